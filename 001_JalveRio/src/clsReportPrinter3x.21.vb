' Builds the printable text of an A4 receipt for one POS transaction. The result is a single
' string of pipe-separated cells mixed with ~~...~~ layout directives for the printing side to
' render. The one method reads the transaction header, customer, payment and detail rows through
' several database commands, and WELSALIXAdmin3x settings switch each block and label on or off.
' Output follows a fixed order: logo and company header, customer and receipt-info block, optional
' job sheet, appointment and vehicle summaries, item lines, attachments and locker contents,
' totals footer, payment history, payment references, footer text and signature lines. The item
' loop fills tax_item_array, which the tax_cls calls in the footer read, so items must be
' processed before any totals are computed.
Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns the receipt markup for posuuid, or an empty string when posuuid is empty. rpt_type
    ''' is not read in this body. When dummy is True, every pos, pos_payment and posdetail table
    ''' name gets the suffix "_dummy", so the same layout is produced from that parallel set of
    ''' tables. The connection opened on cmd stays open for the whole method and is closed only just
    ''' before the return.
    ''' </summary>
    Public Function prepareReceiptA4layout10(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String

        Dim _tbl As String = ""
        ' The suffix is appended directly to table names in the SQL text, for example "pos" +
        ' "_dummy" becomes "pos_dummy".
        If dummy Then _tbl = "_dummy"

        ' Exits before any connection is opened, so nothing needs closing on this path.
        If posuuid = "" Then Return ""

        ' Option and barcode data are loaded once here. Each detail row then looks up its own
        ' entries by posdetailuuid in these tables rather than querying per row.
        Dim doc_option_dt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim tax_item_array() As ixlavel.clsTax.itemdetail
        Dim cache_dt_inventory_barcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim pos_goods_exchange_dt As New DataTable
        ' With the goods-exchange detail setting off, Nothing is passed to
        ' getGoodsExchangeInPOSDtlFromDT for every item row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            pos_goods_exchange_dt = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            pos_goods_exchange_dt = Nothing
        End If

        Dim _date As String
        Dim chkdate As Date

        ' cmd is reused for the header, category, item and payment queries. SqlClient allows one
        ' open reader per connection by default, so each reader on cmd is closed before the next
        ' ExecuteReader. Side lookups made while a cmd reader is open go through separate commands
        ' from getCmd or adapters from getAdp.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim cmd2 As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        cmd.Connection.Open()

        Dim receiptstr As String = ""

        Dim persontb As String = ""

        Dim paxid As String = ""
        Dim compname As String = ""
        Dim gstno As String = ""
        Dim transno As String = ""
        Dim paymenttype As String = ""
        Dim headeraddrs_count As Integer = 0

        Dim customeruuid As String = ""
        Dim contact_name As String = ""
        Dim offTel As String = ""
        Dim office_email As String = ""
        Dim office_remark As String = ""
        Dim term As String = ""

        Dim offTelLabel As String = ""
        Dim termLabel As String = ""

        Dim duedate As String = ""
        Dim warrantydate As String = ""
        Dim servicedate As String = ""
        Dim pickup_done_date As String = ""
        Dim warranty_done_date As String = ""
        Dim service_done_date As String = ""

        Dim pickupdateLabel As String = ""
        Dim warrantydateLabel As String = ""
        Dim servicedateLabel As String = ""
        Dim pickup_done_dateLabel As String = ""
        Dim warranty_done_dateLabel As String = ""
        Dim service_done_dateLabel As String = ""

        Dim opened_by As String = ""
        Dim opened_byLabel As String = ""

        Dim InsertBy As String = ""
        Dim InsertByLabel As String = ""

        Dim pickup_location As String = ""
        Dim pickup_locationLabel As String = ""

        Dim roomNo As String = ""

        Dim creditcardtype As String = ""


        ' Fetches the transaction with its customer, payment type, table layout, per-transaction
        ' header and customer term in one row, scoped to the current company. Because pos_payment
        ' is LEFT JOINed, several payment rows can multiply the result. Only the first row is read
        ' below. Many later blocks (contact, IC, term, phone, email, GST, member number, table,
        ' pax, header lines, image path) read this same open reader, so it stays open until the
        ' customer block is finished.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno, p.insertby, p.duedate, p.warrantydate, p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" + _tbl + " p " & _
            "Left Join customer c On p.customeruuid = c.customeruuid " & _
            "Left Join pos_payment" + _tbl + " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id " & _
            "left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " & _
            "left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=@companyid"
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        reader = cmd.ExecuteReader
        ' A single Read positions on the first row. Every later reader(...) call on this reader
        ' uses that row.
        reader.Read()

        paxid = reader("personid").ToString

        transno = reader("transno").ToString
        ' The transaction date is rendered with the configured header date format plus a 12-hour
        ' clock time, for example "hh:mm:ss tt" giving "03:15:00 PM".
        _date = DateTime.Parse(reader("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")

        ' The payment type label comes from runningReceipt3x.getPaymenttype rather than from the
        ' t.payment_type column of the query. The Select Case, credit-card check, voucher lines
        ' and change logic further down all compare against this string.
        paymenttype = runningReceipt3x.getPaymenttype(posuuid)

        compname = reader("comname").ToString
        contact_name = reader("contact_person").ToString
        offTel = reader("office_no").ToString
        office_email = reader("email").ToString
        gstno = reader("gstno").ToString
        term = reader("verbal").ToString
        Dim receipt_status As String = reader("status").ToString
        customeruuid = reader("customeruuid").ToString
        office_remark = reader("remark").ToString

        pickupdateLabel = ""
        duedate = ""
        pickup_done_dateLabel = ""
        pickup_done_date = ""
        ' Each optional date pair (pickup, warranty, service) follows the same rule. The main date
        ' is shown only when it is non-empty and parses to a year after 2010. Its "done" date is
        ' only examined when the main date is shown. A stored 1900-01-01 gives year 1900 and is
        ' hidden. An unparsable value leaves chkdate at DateTime.MinValue (year 1) and is hidden
        ' too. Any exception leaves both label and value empty.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Date.TryParse(reader("duedate").ToString, chkdate)
                If reader("duedate").ToString <> "" And chkdate.Year > Val("2010") Then
                    duedate = chkdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    pickupdateLabel = "Pickup Date: "

                    ' chkdate is reused here. If this TryParse fails it resets to
                    ' DateTime.MinValue, so a stale due date cannot leak into the done date.
                    Date.TryParse(reader("pickup_donedate").ToString, chkdate)
                    If reader("pickup_donedate").ToString <> "" And chkdate.Year > Val("2010") Then
                        pickup_done_date = chkdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        pickup_done_dateLabel = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        warrantydateLabel = ""
        warrantydate = ""
        warranty_done_dateLabel = ""
        warranty_done_date = ""
        ' Same year-after-2010 rule as the pickup block, applied to the warranty date and its end
        ' date.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Date.TryParse(reader("warrantydate").ToString, chkdate)
                If reader("warrantydate").ToString <> "" And chkdate.Year > Val("2010") Then
                    warrantydate = chkdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    warrantydateLabel = "Warranty Date: "

                    Date.TryParse(reader("warranty_donedate").ToString, chkdate)
                    If reader("warranty_donedate").ToString <> "" And chkdate.Year > Val("2010") Then
                        warranty_done_date = chkdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        warranty_done_dateLabel = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        servicedateLabel = ""
        servicedate = ""
        service_done_dateLabel = ""
        service_done_date = ""
        ' Same rule again for the service date and its done date.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Date.TryParse(reader("servicedate").ToString, chkdate)
                If reader("servicedate").ToString <> "" And chkdate.Year > Val("2010") Then
                    servicedate = chkdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    servicedateLabel = "Service Date: "

                    Date.TryParse(reader("service_donedate").ToString, chkdate)
                    If reader("service_donedate").ToString <> "" And chkdate.Year > Val("2010") Then
                        service_done_date = chkdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        service_done_dateLabel = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Start of the page-header section. The left and right A4 margins are emitted before any
        ' content so they apply to the whole page.
        receiptstr += " " & vbCrLf
        receiptstr += "~~header start~~" & vbCrLf
        receiptstr += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        receiptstr += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        ' The logo directive is written when either the custom receipt image or the
        ' use-both-images setting is on.
        If WELSALIXAdmin3x.varReceiptImageCustom Or WELSALIXAdmin3x.varUseBothImage Then
            receiptstr += "~~corporate logo~~" + vbCrLf
        End If
        ' The transaction number is wrapped in barcode markers so the renderer can draw it as a
        ' barcode.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            receiptstr += "~~barcode_start~~" + transno + "~~barcode_end~~" + vbCrLf
        End If

        Dim titleforA4 As String = ""
        ' The optional A4 title is prepared here but appended only after the company header in
        ' whichever header branch runs. It uses a three-column row with the text in the centred
        ' middle cell, then resets the font size to default.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            titleforA4 += "~~column size~~||" & vbCrLf
            titleforA4 += "~~alignDef~~L|C|R" & vbCrLf
            titleforA4 += "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" + vbCrLf
            titleforA4 += "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            titleforA4 += "~~font size~~default" + vbCrLf
        End If

        opened_byLabel = ""
        opened_by = ""
        ' A personid greater than zero is mapped to an admin user code. Zero, empty or non-numeric
        ' values give Val 0, so the "Opened By" row is skipped.
        If WELSALIXAdmin3x.varHeaderOpenedBy Then
            If Val(reader("personid").ToString) > 0 Then
                opened_byLabel = "Opened By: "
                opened_by = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(reader("personid"))).ToString
            End If
        End If

        InsertByLabel = ""
        InsertBy = ""
        ' The insert-by row appears only when the admin lookup returns a non-empty code. The
        ' lookup is repeated to fill the value.
        If WELSALIXAdmin3x.varHeaderInsertBy Then
            If WELSALIX3x.getAdminUserCodeFromAdminID(CInt(reader("insertby"))) <> "" Then
                InsertBy = CStr(WELSALIX3x.getAdminUserCodeFromAdminID(CInt(reader("insertby"))))
                InsertByLabel = "Insert By: "
            End If
        End If

        pickup_locationLabel = ""
        pickup_location = ""
        ' For allowance payments, the employee's customer name is fetched into pickup_location,
        ' which the header later shows as "Employee's Name". For room service, the room number is
        ' fetched. Both queries use MAX with GROUP BY posuuid, so at most one row comes back per
        ' transaction.
        Select Case paymenttype
            Case "Allowance (OC)", "Allowance (Entertainment)"
                cmd2 = getCmd()
                cmd2.Connection.Open()
                cmd2.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd2.Parameters.AddWithValue("@posuuid", posuuid)
                cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim reader2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
                reader2.Read()
                pickup_location = reader2("comname").ToString
                reader2.Close()
                cmd2.Connection.Close()
            ' roomNo stays empty for every other payment type, which suppresses the "Room No."
            ' row.
            Case "Room Service"
                cmd2 = getCmd()
                cmd2.Connection.Open()
                cmd2.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd2.Parameters.AddWithValue("@posuuid", posuuid)
                cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim reader2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
                reader2.Read()
                roomNo = reader2("roomNo").ToString
                reader2.Close()
                cmd2.Connection.Close()
        End Select

        creditcardtype = ""
        ' Distinct card types across this transaction's payment history are joined with commas.
        ' For example, card rows of types A and B give "A,B", which the header prints as "Credit
        ' Card(A,B)". Empty card types are skipped.
        If paymenttype = "Credit Card" Then
            cmd2 = getCmd()
            cmd2.Connection.Open()
            cmd2.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim reader2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
            While reader2.Read
                Dim ct As String = reader2("card_type").ToString
                If ct <> "" Then
                    If creditcardtype = "" Then
                        creditcardtype = ct
                    Else
                        creditcardtype += "," & ct
                    End If
                End If
            End While
            reader2.Close()
            cmd2.Connection.Close()
        End If

        ' Labels for the right-hand receipt-info block. Every conditional here has a twin with the
        ' same test in headerright, so labels and values stay on matching lines. A condition
        ' changed in one must be changed in the other.
        Dim headerleft As String = _
            If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel & ": ~~newline~~", "Receipt No. : ~~newline~~") & _
            "Date: ~~newline~~" & _
            If(opened_byLabel & opened_by <> "", opened_byLabel + "~~newline~~", "") & _
            If(InsertByLabel & InsertBy <> "", InsertByLabel & "~~newline~~", "") & _
            If(WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "", "Location: ~~newline~~", "") & _
            If(WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "", "Storage: ~~newline~~", "") & _
            "Payment Type: ~~newline~~" & _
            If(pickup_location <> "", "Employee's Name: ~~newline~~", "") & _
            If(roomNo <> "", "Room No.: ~~newline~~", "")

        ' Values for the receipt-info block. The leading "|" makes headerleft & headerright two
        ' adjacent cells. Payment type is always present and may carry the credit card list in
        ' brackets.
        Dim headerright As String = "|" & transno & "~~newline~~" & _
            _date & "~~newline~~" & _
            If(opened_byLabel & opened_by <> "", opened_by & "~~newline~~", "") & _
            If(InsertByLabel & InsertBy <> "", InsertBy & "~~newline~~", "") & _
            If(WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "", WELSALIXAdmin3x.varDefLoc & "~~newline~~", "") & _
            If(WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "", WELSALIXAdmin3x.varHeaderStorageText & "~~newline~~", "") & _
            paymenttype & _
            If(creditcardtype <> "", "(" & creditcardtype & ")", "") & _
            "~~newline~~" & _
            If(pickup_location <> "", pickup_location & "~~newline~~", "") & _
            If(roomNo <> "", roomNo & "~~newline~~", "")

        ' Only in both-images mode is a second image row added. The image is the per-transaction
        ' header image when custom headers are used and the file exists under
        ' generalImgPath\custom_header, or otherwise receiptLogoNew.jpg from the settings folder
        ' if present. If no file is found, no row is written.
        If WELSALIXAdmin3x.varUseBothImage Then
            Dim imgpath As String = ""
            If WELSALIXAdmin3x.varUseHeaderCustom And reader("imagepath").ToString <> "" Then
                If System.IO.File.Exists(generalImgPath + "\custom_header\" + reader("imagepath").ToString) Then imgpath = generalImgPath + "\custom_header\" + reader("imagepath").ToString
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                imgpath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If imgpath <> "" Then
                Dim a2size As Integer
                ' The logo column width plus the third column always total 624. With a logo size
                ' of 200, the row becomes 200|201|424|1|1. The empty five-column size line
                ' afterwards resets the widths.
                a2size = 624 - WELSALIXAdmin3x.varA4LogoSize
                receiptstr += "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & a2size & "|1|1" & vbNewLine
                receiptstr += "~~imgpathstart~~" + imgpath + "~~imgpathend~~||||" + vbNewLine
                receiptstr += "~~column size~~||||" & vbNewLine
            End If
        End If

        Dim gstlbl As String = ""
        Dim gstvalue As String = ""
        ' The company tax registration line is printed only when the header GST setting is on and
        ' the combined long tax label and number are not both empty. Each header branch below
        ' appends it after the company text.
        If WELSALIXAdmin3x.varHeaderGSTNo Then
            If WELSALIXAdmin3x.varTaxLabelLong & WELSALIXAdmin3x.varGSTNo <> "" Then
                gstlbl = WELSALIXAdmin3x.varTaxLabelLong
                gstvalue = WELSALIXAdmin3x.varGSTNo
            End If
        End If

        Dim defaultLayout_label As String = ""

        ' Sets a three-column layout (100, flexible, 100) with left, centre and right alignment.
        ' Each header branch then writes its text into the centred middle cell.
        receiptstr += "~~column size~~100||100" & vbNewLine
        receiptstr += "~~alignDef~~L|C|R" & vbNewLine

        ' Header source, in priority order: the transaction's pos_header row, the global custom
        ' receipt header, the A4 header, then WELSALIX3x.headeraddr.
        If WELSALIXAdmin3x.varUseHeaderCustom And reader("pos_headeruuid").ToString <> "" Then
            Dim corp_header As String = ""
            If reader("pos_line1").ToString <> "" Then corp_header += reader("pos_line1").ToString & "~~newline~~"
            If reader("pos_line2").ToString <> "" Then corp_header += reader("pos_line2").ToString & "~~newline~~"
            If reader("pos_line3").ToString <> "" Then corp_header += reader("pos_line3").ToString & "~~newline~~"
            If reader("pos_line4").ToString <> "" Then corp_header += reader("pos_line4").ToString & "~~newline~~"
            If reader("pos_line5").ToString <> "" Then corp_header += reader("pos_line5").ToString & "~~newline~~"
            If reader("pos_line6").ToString <> "" Then corp_header += reader("pos_line6").ToString & "~~newline~~"

            ' A receipt label set on the pos_header row is stored in defaultLayout_label. It is
            ' only set on this branch.
            If reader("pos_receipt_label").ToString <> "" Then defaultLayout_label = reader("pos_receipt_label").ToString

            receiptstr += "|" & corp_header & "|" & vbNewLine

            If gstlbl & gstvalue <> "" Then
                receiptstr += "|" & gstlbl & ": " & gstvalue & "|" & vbNewLine
            End If

            receiptstr += titleforA4 & vbNewLine
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.varA4UseHeader) Then

            Dim corp_header As String = ""
            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then

                corp_header += "~~font size~~" + WELSALIXAdmin3x.varHeaderFirstRowFontSize + vbNewLine
                corp_header += "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", transno) & "|" + vbNewLine
                corp_header += "~~font size~~default" + vbNewLine

            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then

                corp_header += "~~font size~~" + WELSALIXAdmin3x.varHeaderSecondRowFontSize + vbNewLine
                corp_header += "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transno) & "|" & vbNewLine
                corp_header += "~~font size~~default" + vbNewLine
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                corp_header += "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbNewLine
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                corp_header += "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbNewLine
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                corp_header += "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbNewLine
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                corp_header += "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbNewLine
            End If

            receiptstr += "|" & corp_header & "|" & vbNewLine

            If gstlbl & gstvalue <> "" Then
                receiptstr += "|" & gstlbl & ": " & gstvalue & "|" & vbNewLine
            End If

            receiptstr += titleforA4 & vbNewLine
        ElseIf WELSALIXAdmin3x.varA4UseHeader Then

            Dim A4_header As String = ""
            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then

                A4_header += "~~font size~~" + WELSALIXAdmin3x.varA4HeaderFirstRowFontSize + vbNewLine
                A4_header += "|" & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", transno) & "|" + vbNewLine
                A4_header += "~~font size~~default" + vbNewLine

            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then

                A4_header += "~~font size~~" + WELSALIXAdmin3x.varA4HeaderSecondRowFontSize + vbNewLine
                A4_header += "|" & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", transno) & "|" & vbNewLine
                A4_header += "~~font size~~default" + vbNewLine
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                A4_header += "|" & WELSALIXAdmin3x.varA4ReceiptHeader3 & "|" & vbNewLine
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                A4_header += "|" & WELSALIXAdmin3x.varA4ReceiptHeader4 & "|" & vbNewLine
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                A4_header += "|" & WELSALIXAdmin3x.varA4ReceiptHeader5 & "|" & vbNewLine
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                A4_header += "|" & WELSALIXAdmin3x.varA4ReceiptHeader6 & "|" & vbNewLine
            End If

            receiptstr += "|" & A4_header & "|" & vbNewLine

            If gstlbl & gstvalue <> "" Then
                receiptstr += "|" & gstlbl & ": " & gstvalue & "|" & vbNewLine
            End If

            receiptstr += titleforA4 & vbNewLine
        Else
            ' Fallback header: WELSALIX3x.headeraddr with real line breaks turned into
            ' ~~newline~~, so the whole address stays in one centred cell.
            receiptstr += "|" & WELSALIX3x.headeraddr.Replace(vbNewLine, "~~newline~~") & "|" & vbNewLine

            If gstlbl & gstvalue <> "" Then
                receiptstr += "|" & gstlbl & ": " & gstvalue & "|" & vbNewLine
            End If

            receiptstr += titleforA4 & vbNewLine
        End If

        receiptstr += " " & vbCrLf

        Dim svctaxinvoiceLabel As String = ""
        ' The contact row uses the configured contact label, or "Contact" when that setting is
        ' empty. The value is the customer's company name from the header row.
        If WELSALIXAdmin3x.varReceiptContactName Then
            If compname <> "" Then
                svctaxinvoiceLabel = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) + ": "
                persontb = reader("comname").ToString

            End If
        End If

        ' When both the company name and the contact person are shown, a ~~newline~~ is added to
        ' both the label and the value text first. This keeps "Name:" on the same rendered line as
        ' its value.
        If WELSALIXAdmin3x.varReceiptContactPIC Then
            If contact_name <> "" Then
                If persontb <> "" Then
                    svctaxinvoiceLabel += "~~newline~~"
                    persontb += "~~newline~~"
                End If
                svctaxinvoiceLabel += "Name: "
                persontb += reader("contact_person").ToString
            End If
        End If

        Dim redeem As String = ""
        Dim redeemLabel As String = ""
        Dim creditreceipt As String = ""
        Dim creditreceiptLabel As String = ""

        ' Redeem points and prepaid credit rows appear only when their setting is on and the
        ' balance is positive by Val. A balance of "0", an empty string or non-numeric text hides
        ' the row.
        If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
            Dim point As String = contact_dll.getMemberRedeemBalance(customeruuid)
            If Val(point) > 0 Then
                redeemLabel = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                redeem = point
            End If
        End If

        If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
            Dim receiptcredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
            If Val(receiptcredit) > 0 Then
                creditreceiptLabel = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                creditreceipt = receiptcredit
            End If
        End If

        Dim addressLabel As String = ""
        Dim addressValue As String = ""
        ' The customer address from contact_dll has its line count recorded before the line breaks
        ' are converted to ~~newline~~. The count drives the padding added to the label column
        ' later.
        If WELSALIXAdmin3x.varReceiptContactAddress Then
            addressValue = contact_dll.getAddress(customeruuid)
            ' Splitting on vbCr counts the lines of a CR/LF text. For example, "A\r\nB\r\nC"
            ' splits into 3 parts, giving a count of 3. An empty address still gives 1.
            headeraddrs_count = addressValue.Split(vbCr).Length
            addressValue = addressValue.Replace(vbNewLine, "~~newline~~")
            If Trim(addressValue) <> "" Then
                addressLabel = "Address: "
            End If
        End If

        Dim NRICno As String = ""
        Dim NRICLabel As String = ""
        ' The NRIC label text comes entirely from settings, with no colon added, unlike most other
        ' labels here.
        If WELSALIXAdmin3x.varReceiptContactNRIC Then
            NRICno = reader("ic").ToString
            If NRICno <> "" Then
                NRICLabel = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        ' term and offTel were filled from the header row earlier. They are cleared and refilled
        ' here, so they are shown only when their own setting is on.
        termLabel = ""
        term = ""
        If WELSALIXAdmin3x.varHeaderTerm Then
            If reader("verbal").ToString <> "" Then
                termLabel = "Term: "
                term = reader("verbal").ToString
            End If
        End If

        offTelLabel = ""
        offTel = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
            If reader("office_no").ToString <> "" Then
                offTel = reader("office_no").ToString
                offTelLabel = "Phone: "
            End If
        End If

        Dim emailLabel As String = ""
        ' The email is cleared first so it appears only when the email setting is on and the
        ' column is non-empty.
        office_email = ""
        If WELSALIXAdmin3x.varReceiptContactEmail Then
            If reader("email").ToString <> "" Then
                office_email = reader("email").ToString
                emailLabel = "Email: "
            End If
        End If

        Dim gstnoValue As String = ""
        Dim gstnoLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST Then
            If reader("gstno").ToString <> "" Then
                gstnoValue = reader("gstno").ToString
                gstnoLabel = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        Dim remarkValue As String = ""
        Dim remarkLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark Then
            If office_remark <> "" Then
                remarkValue = office_remark
                remarkLabel = "Remark: "
            End If
        End If

        Dim setUserCustomMemNo As String = ""
        Dim setUserCustomMemNoLabel As String = ""
        ' The member number row requires both a non-empty custom_member_no and the setting.
        Dim new_customercode As String = reader("custom_member_no").ToString
        If new_customercode <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
            setUserCustomMemNoLabel = "Member No: "
            setUserCustomMemNo = new_customercode
        End If

        Dim tablenoLabel As String = ""
        Dim tablenoValue As String = ""
        ' The table row shows the layout name joined by tableno, and only when tableno is
        ' numerically greater than zero.
        If WELSALIXAdmin3x.varHeaderTableNo Then
            If Val(reader("tableno").ToString) > 0 Then
                tablenoLabel = WELSALIXAdmin3x.varHeaderTableNoText & ": "
                tablenoValue = reader("pos_layout_name").ToString
            End If
        End If

        Dim paxValue As String = ""
        Dim paxLabel As String = ""
        ' The pax count is read from the customerid column of the pos row. It is shown when
        ' greater than zero.
        If WELSALIXAdmin3x.varHeaderPax Then
            If Val(reader("customerid").ToString) > 0 Then
                paxLabel = "Pax: "
                paxValue = reader("customerid").ToString
            End If
        End If

        Dim TransactionRemarkTitle As String = ""
        Dim TransactionRemark As String = ""
        ' Collects remarks from every payment-history row of the transaction, skipping empty ones
        ' and joining the rest with single spaces. For example, "paid half" and "balance later"
        ' become "paid half balance later". Line breaks inside remarks become ~~newline~~.
        If WELSALIXAdmin3x.varDtlTransRemark Then
            Dim reader2 As SqlClient.SqlDataReader
            cmd2 = getCmd()
            cmd2.Connection.Open()

            cmd2.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            reader2 = cmd2.ExecuteReader
            Dim hist_remark As String = ""
            While reader2.Read
                Dim temp_hist_remark As String = reader2("remark").ToString
                If temp_hist_remark <> "" Then
                    If hist_remark = "" Then
                        hist_remark = temp_hist_remark
                    Else
                        hist_remark = hist_remark & " " & temp_hist_remark
                    End If
                End If
            End While
            reader2.Close()
            cmd2.Connection.Close()

            If hist_remark <> "" Then
                TransactionRemarkTitle = "Trans.Remark"
                TransactionRemark = hist_remark.Replace(vbNewLine, "~~newline~~")
            End If

        End If
        Dim paxline As String = ""

        ' Adds one extra ~~newline~~ for each address line after the first, so labels below
        ' "Address:" line up with their values. A three-line address gives a count of 3 and adds 2
        ' newlines. With the address setting off the count is 0, and the loop does not run.
        For i As Integer = 1 To headeraddrs_count - 1
            paxline += "~~newline~~"
        Next

        ' Label column of the customer block. The order of entries here must match the value
        ' column built next, entry for entry, with the same tests, or labels and values drift
        ' apart.
        Dim customerinfo As String = If(svctaxinvoiceLabel & persontb <> "", svctaxinvoiceLabel & "~~newline~~", "") + _
            If(addressLabel & addressValue <> "", addressLabel & "~~newline~~", "") + _
            paxline + _
            If(redeemLabel & redeem <> "", redeemLabel & "~~newline~~", "") + _
            If(creditreceiptLabel & creditreceipt <> "", creditreceiptLabel & "~~newline~~", "") + _
            If(NRICLabel & NRICno <> "", NRICLabel & "~~newline~~", "") + _
            If(termLabel & term <> "", termLabel & "~~newline~~", "") + _
            If(offTelLabel & offTel <> "", offTelLabel & "~~newline~~", "") + _
            If(emailLabel & office_email <> "", emailLabel & "~~newline~~", "") + _
            If(gstnoLabel & gstnoValue <> "", gstnoLabel & "~~newline~~", "") + _
            If(remarkLabel & remarkValue <> "", remarkLabel & "~~newline~~", "") + _
            If(setUserCustomMemNoLabel & setUserCustomMemNo <> "", setUserCustomMemNoLabel & "~~newline~~", "") + _
            If(TransactionRemarkTitle & TransactionRemark <> "", TransactionRemarkTitle & "~~newline~~", "") + _
            If(tablenoLabel & tablenoValue <> "", tablenoLabel & "~~newline~~", "") + _
            If(paxLabel & paxValue <> "", paxLabel & "~~newline~~", "") + _
            If(pickupdateLabel & duedate <> "", pickupdateLabel & "~~newline~~", "") + _
            If(pickup_done_dateLabel & pickup_done_date <> "", pickup_done_dateLabel & "~~newline~~", "") + _
            If(warrantydateLabel & warrantydate <> "", warrantydateLabel & "~~newline~~", "") + _
            If(warranty_done_dateLabel & warranty_done_date <> "", warranty_done_dateLabel & "~~newline~~", "") + _
            If(servicedateLabel & servicedate <> "", servicedateLabel & "~~newline~~", "") + _
            If(service_done_dateLabel & service_done_date <> "", service_done_dateLabel & "~~newline~~", "")

        ' Value column, opened by "|" so it becomes the next cell after the labels. Each value
        ' sits on the same line index as its label above.
        customerinfo += _
            "|" & _
            If(svctaxinvoiceLabel & persontb <> "", persontb & "~~newline~~", "") & _
             If(addressLabel & addressValue <> "", addressValue & "~~newline~~", "") & _
             If(redeemLabel & redeem <> "", redeem & "~~newline~~", "") & _
             If(creditreceiptLabel & creditreceipt <> "", creditreceipt & "~~newline~~", "") & _
             If(NRICLabel & NRICno <> "", NRICno & "~~newline~~", "") & _
             If(termLabel & term <> "", term & "~~newline~~", "") & _
             If(offTelLabel & offTel <> "", offTel & "~~newline~~", "") & _
             If(emailLabel & office_email <> "", office_email & "~~newline~~", "") & _
             If(gstnoLabel & gstnoValue <> "", gstnoValue & "~~newline~~", "") & _
             If(remarkLabel & remarkValue <> "", remarkValue & "~~newline~~", "") & _
             If(setUserCustomMemNoLabel & setUserCustomMemNo <> "", setUserCustomMemNo & "~~newline~~", "") & _
             If(TransactionRemarkTitle & TransactionRemark <> "", TransactionRemark & "~~newline~~", "") & _
             If(tablenoLabel & tablenoValue <> "", tablenoValue & "~~newline~~", "") & _
             If(paxLabel & paxValue <> "", paxValue & "~~newline~~", "") & _
             If(pickupdateLabel & duedate <> "", duedate & "~~newline~~", "") & _
             If(pickup_done_dateLabel & pickup_done_date <> "", pickup_done_date & "~~newline~~", "") & _
             If(warrantydateLabel & warrantydate <> "", warrantydate & "~~newline~~", "") & _
             If(warranty_done_dateLabel & warranty_done_date <> "", warranty_done_date & "~~newline~~", "") & _
             If(servicedateLabel & servicedate <> "", servicedate & "~~newline~~", "") & _
             If(service_done_dateLabel & service_done_date <> "", service_done_date & "~~newline~~", "")

        ' The header reader is closed only now, because the customer block above still read
        ' columns from it. This frees cmd for the category and item queries.
        reader.Close()

        ' The label column is widened from 60 to 100 when any of the longer labels are present,
        ' and the value column shrinks by the same 40. Both layouts total 770.
        If creditreceiptLabel <> "" Or warrantydateLabel <> "" Or pickupdateLabel <> "" Or servicedateLabel <> "" Or setUserCustomMemNoLabel <> "" Or redeemLabel <> "" Then
            receiptstr += "~~column size~~100|250|150|100|170" & vbNewLine
        Else
            receiptstr += "~~column size~~60|290|150|100|170" & vbNewLine
        End If

        receiptstr += "~~alignDef~~L|L||L|L" & vbNewLine

        ' Produces the five cells of the info row: customer labels, customer values, an empty
        ' spacer, receipt-info labels and receipt-info values. This matches the five widths set
        ' above.
        receiptstr += customerinfo & "||" & headerleft & headerright & vbNewLine
        receiptstr += " " & vbCrLf

        receiptstr += "~~line~~" + vbNewLine

        Dim jobsheet_dt As DataTable
        Dim jobsheet_adp As SqlClient.SqlDataAdapter
        Dim jobsheet_sql As String

        ' Job sheet details are read from the most recent jobsheet_opto row for this transaction
        ' by jobdate. Rows marked offline '3' are excluded.
        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
            jobsheet_sql = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, " & _
            "L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            jobsheet_sql = ixlavel.tsql_mysql.t_my_select(jobsheet_sql)
            jobsheet_dt = New DataTable
            jobsheet_adp = getAdp(jobsheet_sql)
            jobsheet_adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            jobsheet_adp.Fill(jobsheet_dt)
            If jobsheet_dt.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then

                    ' The summary prints the job number and date as two label/value pairs across
                    ' the four left-hand columns of the current layout.
                    receiptstr += "Job No.:|" & jobsheet_dt.Rows(0)("jobno") & "|Job Date:|" & jobsheet_dt.Rows(0)("jobdate") & "|" & vbNewLine

                End If

                If WELSALIXAdmin3x.varPrintJobDtl Then
                    receiptstr += "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(CStr(jobsheet_dt.Rows(0)("optician_admin_uuid"))) & "|Frame:|" & jobsheet_dt.Rows(0)("frame") & "|" & vbNewLine
                    receiptstr += "Lenses:|" & jobsheet_dt.Rows(0)("lenses") & "|Remark:|" & jobsheet_dt.Rows(0)("remark") & "|" & vbNewLine
                    '-------------------------------------------------------------
                    receiptstr += "~~column size~~150|50|50|50|50|50|50|50|270" & vbNewLine
                    ' The prescription grid uses a nine-column layout (label plus seven values
                    ' plus spare). Right eye and left eye rows follow, then the PD row shows the
                    ' combined PD and the right/left split as "R/L".
                    receiptstr += "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbNewLine
                    receiptstr += "Records:|" & "[SPH]" & "|" & "[CYL]" & "|" & "[AX]" & "|" & "[ADD]" & "|" & "[VA]" & "|" & "[Seg HT]" & "|" & "[OC HT]" & "|" & vbNewLine

                    receiptstr += "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbNewLine

                    ' The + operator on these DataRow values relies on late-bound string
                    ' concatenation, so each value is expected to be text. The left row uses the
                    ' L_SEG_HT and L_OC_HT columns, while the right row uses the unprefixed SEG_HT
                    ' and OC_HT.
                    receiptstr += " R-|" + jobsheet_dt.Rows(0)("R_SPH") + "|" + jobsheet_dt.Rows(0)("R_CYL") + "|" + jobsheet_dt.Rows(0)("R_AX") + "|" + _
                                            jobsheet_dt.Rows(0)("R_ADD") + "|" + jobsheet_dt.Rows(0)("R_VA") + "|" + _
                                            jobsheet_dt.Rows(0)("SEG_HT") + "|" + jobsheet_dt.Rows(0)("OC_HT") + "|" + vbNewLine

                    receiptstr += " L-|" + jobsheet_dt.Rows(0)("L_SPH") + "|" + jobsheet_dt.Rows(0)("L_CYL") + "|" + jobsheet_dt.Rows(0)("L_AX") + "|" + _
                            jobsheet_dt.Rows(0)("L_ADD") + "|" + jobsheet_dt.Rows(0)("L_VA") + "|" + _
                                            jobsheet_dt.Rows(0)("L_SEG_HT") + "|" + jobsheet_dt.Rows(0)("L_OC_HT") + "|" + vbNewLine
                    receiptstr += WELSALIXAdmin3x.varJobSheetNPDText & ":|" + jobsheet_dt.Rows(0)("PD") + "|" + jobsheet_dt.Rows(0)("R_PD") + "/" + jobsheet_dt.Rows(0)("L_PD") + "||||||" + vbNewLine
                    '-------------------------------------------------------------
                    receiptstr += "~~column size~~150|260|130|200|30" & vbNewLine
                    ' Restores a five-column layout after the prescription grid, so the
                    ' appointment and vehicle blocks that follow print as label/value pairs.
                    receiptstr += "~~alignDef~~L|L|R|L|L" & vbNewLine
                End If
                receiptstr += " " & vbCrLf
            End If
        End If

        ' Shows the latest linked event by events_time, skipping offline '3' events. The
        ' description row needs both the appointment summary and detail settings.
        If WELSALIXAdmin3x.varPrintAppSumm Then

            jobsheet_sql = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            jobsheet_sql = ixlavel.tsql_mysql.t_my_select(jobsheet_sql)
            jobsheet_dt = New DataTable
            jobsheet_adp = getAdp(jobsheet_sql)
            jobsheet_adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            jobsheet_adp.Fill(jobsheet_dt)
            If jobsheet_dt.Rows.Count > 0 Then

                receiptstr += "Appointment:|" & jobsheet_dt.Rows(0)("subject") & "|App Date:|" & jobsheet_dt.Rows(0)("events_time") & "|" & vbNewLine

                If WELSALIXAdmin3x.varPrintAppDtl Then
                    receiptstr += "Desc:|" & jobsheet_dt.Rows(0)("events_body") & "|||" & vbNewLine
                End If

                receiptstr += " " & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varPrintCarSumm Then

            ' The vehicle query has no ORDER BY, so when several vehicle_doc rows exist, the row
            ' printed is whichever comes first.
            jobsheet_sql = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
            jobsheet_dt = New DataTable
            jobsheet_adp = getAdp(jobsheet_sql)
            jobsheet_adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            jobsheet_adp.Fill(jobsheet_dt)
            If jobsheet_dt.Rows.Count > 0 Then
                receiptstr += "Reg. No.:|" & jobsheet_dt.Rows(0)("regno") & "|Mileage:|" & jobsheet_dt.Rows(0)("mileage") & "|" & vbNewLine

                If WELSALIXAdmin3x.varPrintCarDtl Then
                    receiptstr += "Model:|" & jobsheet_dt.Rows(0)("model") & "|Color:|" & jobsheet_dt.Rows(0)("color") & "|" & vbNewLine
                    receiptstr += "Maker:|" & jobsheet_dt.Rows(0)("maker") & "|Remark:|" & jobsheet_dt.Rows(0)("remark") & "|" & vbNewLine
                End If

                receiptstr += " " & vbCrLf
            End If
        End If

        ' An empty column size clears the previous layout before the item section sets its own.
        receiptstr += "~~column size~~" + vbCrLf

        Dim totaldue As Decimal = 0
        Dim totalitemdisc As Decimal = 0
        Dim instruction As String = ""
        Dim totalqty As Decimal = 0

        ' tax_item_array gets indices 0 through itemCount. Only non-set rows are stored in it, at
        ' positions 0 upward, counted by tax_array_item_count.
        Dim itemCount As Integer = tax_cls.getItemCountInPOSDetail(posuuid, _tbl)
        ReDim tax_item_array(itemCount)
        Dim tax_array_item_count As Integer = 0
        Dim dr_list As New List(Of String)

        Dim dt_dr_ct As New Dictionary(Of String, String)
        ' In category mode, the distinct categories of the transaction's items are collected
        ' first. Items without a category come back with an empty key. GROUP BY on categoryuuid
        ' keeps the keys unique, so Dictionary.Add does not see duplicates.
        If WELSALIXAdmin3x.varCategorizeItem Then
            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" + _tbl + " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"

            reader = cmd.ExecuteReader
            While reader.Read
                dt_dr_ct.Add(reader("categoryuuid").ToString, reader("category").ToString)
            End While
            reader.Close()

            ' The @categoryuuid parameter is added once. Each category then changes only its
            ' value, because adding it again inside the loop would duplicate the name.
            cmd.Parameters.AddWithValue("@categoryuuid", "")

            'START printing items
            For Each kvp In dt_dr_ct
                receiptstr += "~~font style~~bold" + vbCrLf

                receiptstr += "~~column size~~||" + vbCrLf + vbCrLf
                receiptstr += "Category : " & kvp.Value & vbCrLf              'kvp.Value = category
                receiptstr += "~~column size~~40|340|60|60|80|80|70|80" + vbCrLf
                receiptstr += "~~alignDef~~L|L|R|R|R|R|R|R" + vbCrLf

                ' Each category starts its own bold heading, column layout and table header,
                ' closed by ~~header end~~. The straight-line start marker is added only when the
                ' price summary is shown on the last page only.
                If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then receiptstr += "~~straightline_start~~1|1|1|1|1|1|1|1" + vbCrLf

                receiptstr += "~~line~~" + vbNewLine
                receiptstr += "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf
                receiptstr += "~~line~~" + vbNewLine
                receiptstr += "~~font style~~default" + vbCrLf
                receiptstr += "~~header end~~" + vbCrLf

                receiptstr += "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

                Dim category_condition As String = ""
                ' The empty key stands for uncategorised items and selects them with "is null"
                ' instead of the parameter.
                If kvp.Key <> "" Then    'kvp.key = category uuid
                    category_condition = " and c.categoryuuid=@categoryuuid "
                    cmd.Parameters("@categoryuuid").Value = kvp.Key
                Else
                    category_condition = " and c.categoryuuid is null "
                End If

                ' The percent column is the discount as a percentage of the line total, rounded to
                ' 4 places. With price 10, qty 2 and discount 4, it is 4 / 10 / 2 × 100 = 20. A
                ' zero discount or zero price gives 0, which avoids dividing by zero.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, ext.tax_type, ext.tax_amount, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" + _tbl + " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
                            "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " & _
                            "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " & _
                            "Where posdetail.posuuid =@posuuid " + category_condition + " order by posdetail.itemid_drink"

                cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)

                reader = cmd.ExecuteReader
                ' Numbering restarts at 1 for each category, because the counter is declared
                ' inside the category loop.
                Dim count_item As Integer = 0
                While reader.Read()
                    Dim itemuuid As String = reader("itemuuid").ToString.Replace("'", "")
                    ' The line total is price times quantity as text, before discount. For
                    ' example, price 12.5 and qty 3 give "37.5". Single quotes are stripped from
                    ' the values.
                    Dim total As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                    Dim priceitem As String = reader("price").ToString.Replace("'", "")
                    Dim qtyitem As String = reader("itemqty").ToString.Replace("'", "")
                    Dim itemcode As String = reader("itemcode").ToString
                    Dim dtlitemcode As String = reader("dtlitemcode").ToString
                    ' The item code stored on the detail row takes priority over the inventory
                    ' item code. When nick names are enabled, a non-empty nickname replaces both.
                    If dtlitemcode <> "" Then itemcode = dtlitemcode
                    Dim itemdesc As String = reader("itemdesc").ToString
                    Dim remark As String = reader("remark").ToString
                    Dim serialno As String = reader("serialno").ToString.Replace("'", "")
                    Dim discamount As String = reader("discount").ToString.Replace("'", "")
                    Dim disc As String = reader("percent").ToString.Replace("'", "")
                    Dim unitname As String = reader("unitname").ToString.Replace("'", "")
                    Dim Item_options As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_option_dt, reader("posdetailuuid").ToString.Replace("'", ""))
                    instruction = reader("instruction").ToString.Replace("'", "")
                    Dim voucher As String = reader("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid As String = reader("posdetailuuid").ToString.Replace("'", "")
                    Dim adminid As String = reader("adminuuid").ToString.Replace("'", "")
                    Dim setid As String = reader("setid").ToString.Replace("'", "")
                    Dim tax_type As String = reader("tax_type").ToString.Replace("'", "")
                    Dim tax_amount As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                    Dim taxcode As String = reader("taxcode").ToString.Replace("'", "")
                    Dim nickname As String = reader("nickname").ToString.Replace("'", "")
                    Dim istable As Integer = CInt(Val(reader("serial_ctrl_online").ToString.Replace("'", "")))

                    Dim goodsexchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(pos_goods_exchange_dt, reader("posdetailuuid").ToString.Replace("'", ""))

                    If WELSALIXAdmin3x.varDtlNameWithNick And nickname <> "" Then
                        itemcode = nickname
                    End If

                    'for sum group by items
                    dr_list.Add(itemuuid & "~~" & total & "~~" & qtyitem & "~~" & discamount)

                    Dim ctstr As String = ""
                    Dim tax_charge_str As String = ""
                    ' Rows with setid "1" get no line number and no tax entry. When set details
                    ' are hidden, they are skipped entirely after being added to dr_list, so they
                    ' do not add to the totals.
                    If setid = "1" Then
                        ctstr = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then Continue While
                    Else
                        count_item += 1
                        ctstr = count_item.ToString

                        ' The discounted unit price is stored for the tax calculations. With price
                        ' 10 and 20%, it is 10 − 10 × 20 / 100 = 8.
                        Dim unitprice As Double = CDbl(priceitem)
                        tax_item_array(tax_array_item_count).unitPrice = unitprice - unitprice * CDbl(disc) / 100
                        tax_item_array(tax_array_item_count).qty = CDbl(qtyitem)
                        tax_item_array(tax_array_item_count).discount_percentage = CDbl(disc)

                        ' A positive tax amount is stored as the formatted tax string with its
                        ' type. A zero amount on an "Inclusive Percentage" line is marked "0%
                        ' incl". Other zero-tax lines leave tax unset.
                        If tax_amount > 0 Then
                            tax_charge_str = tax_cls.getTaxChargeString(tax_type, CStr(tax_amount))
                            tax_item_array(tax_array_item_count).tax = tax_charge_str
                            tax_item_array(tax_array_item_count).tax_type = tax_type
                        Else
                            If tax_type = "Inclusive Percentage" Then
                                tax_item_array(tax_array_item_count).tax = "0% incl"
                            End If
                        End If
                        tax_array_item_count += 1
                    End If

                    ' The row markup itself comes from prepareReceiptString_itemDtl_noTax, with
                    ' ctstr as the printed line number (empty for set rows).
                    receiptstr += prepareReceiptString_itemDtl_noTax(ctstr, posuuid, itemuuid, total, priceitem, qtyitem, itemcode, itemdesc, remark, serialno, discamount, unitname, Item_options, instruction, voucher, posdetailuuid, adminid, setid, tax_charge_str, taxcode, cache_dt_inventory_barcode, istable, nickname, goodsexchange, False)

                    ' Running totals of item discount, pre-discount line totals and quantity feed
                    ' the summary row under the item table.
                    totalitemdisc += Val(discamount)
                    totaldue += Val(total)
                    totalqty += Val(qtyitem)
                End While
                reader.Close()
            Next
        Else
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.tax_type, ext.tax_amount, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" + _tbl + " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
                            "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " & _
                            "Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid  " & _
                            " Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"

            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)

            reader = cmd.ExecuteReader
            receiptstr += "~~font style~~bold" + vbCrLf
            receiptstr += "~~column size~~40|340|60|60|80|80|70|80" + vbCrLf
            receiptstr += "~~alignDef~~L|L|R|R|R|R|R|R" + vbCrLf
            receiptstr += "~~straightline_start~~1|1|1|1|1|1|1|1" + vbCrLf
            receiptstr += "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf
            receiptstr += "~~font style~~default" + vbCrLf
            receiptstr += "~~line~~" + vbNewLine
            receiptstr += "~~header end~~" + vbCrLf
            receiptstr += "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

            ' The non-category path reuses itemCount as the line counter, starting from 0, so
            ' lines are numbered once across the whole transaction.
            itemCount = 0
            While reader.Read()
                Dim itemuuid As String = reader("itemuuid").ToString.Replace("'", "")
                Dim total As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                Dim priceitem As String = reader("price").ToString.Replace("'", "")
                Dim qtyitem As String = reader("itemqty").ToString.Replace("'", "")
                Dim itemcode As String = reader("itemcode").ToString
                Dim dtlitemcode As String = reader("dtlitemcode").ToString
                If dtlitemcode <> "" Then itemcode = dtlitemcode
                Dim itemdesc As String = reader("itemdesc").ToString
                Dim remark As String = reader("remark").ToString
                Dim serialno As String = reader("serialno").ToString.Replace("'", "")
                Dim discamount As String = reader("discount").ToString.Replace("'", "")
                Dim disc As String = reader("percent").ToString.Replace("'", "")
                Dim unitname As String = reader("unitname").ToString.Replace("'", "")
                Dim Item_options As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_option_dt, reader("posdetailuuid").ToString.Replace("'", ""))
                instruction = reader("instruction").ToString.Replace("'", "")
                Dim voucher As String = reader("voucher").ToString.Replace("'", "")
                Dim posdetailuuid As String = reader("posdetailuuid").ToString.Replace("'", "")
                Dim adminid As String = reader("adminuuid").ToString.Replace("'", "")
                Dim setid As String = reader("setid").ToString.Replace("'", "")
                Dim tax_type As String = reader("tax_type").ToString.Replace("'", "")
                Dim tax_amount As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                Dim taxcode As String = reader("taxcode").ToString.Replace("'", "")
                Dim nickname As String = reader("nickname").ToString.Replace("'", "")
                Dim istable As Integer = CInt(Val(reader("serial_ctrl_online").ToString.Replace("'", "")))

                Dim goodsexchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(pos_goods_exchange_dt, reader("posdetailuuid").ToString.Replace("'", ""))

                If WELSALIXAdmin3x.varDtlNameWithNick And nickname <> "" Then
                    itemcode = nickname
                End If

                'for sum group by items
                dr_list.Add(itemuuid & "~~" & total & "~~" & qtyitem & "~~" & discamount)

                Dim ctstr As String = ""
                Dim tax_charge_str As String = ""
                ' Same set-row, tax-array and totals rules as in the category loop.
                If setid = "1" Then
                    ctstr = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails Then Continue While
                Else
                    itemCount += 1
                    ctstr = itemCount.ToString

                    Dim unitprice As Double = CDbl(priceitem)
                    tax_item_array(tax_array_item_count).unitPrice = unitprice - unitprice * CDbl(disc) / 100
                    tax_item_array(tax_array_item_count).qty = CDbl(qtyitem)
                    tax_item_array(tax_array_item_count).discount_percentage = CDbl(disc)

                    If tax_amount > 0 Then
                        tax_charge_str = tax_cls.getTaxChargeString(tax_type, CStr(tax_amount))
                        tax_item_array(tax_array_item_count).tax = tax_charge_str
                        tax_item_array(tax_array_item_count).tax_type = tax_type
                    Else
                        If tax_type = "Inclusive Percentage" Then
                            tax_item_array(tax_array_item_count).tax = "0% incl"
                        End If
                    End If
                    tax_array_item_count += 1
                End If

                receiptstr += prepareReceiptString_itemDtl_noTax(ctstr, posuuid, itemuuid, total, priceitem, qtyitem, itemcode, itemdesc, remark, serialno, discamount, unitname, Item_options, instruction, voucher, posdetailuuid, adminid, setid, tax_charge_str, taxcode, cache_dt_inventory_barcode, istable, nickname, goodsexchange, False)

                totalitemdisc += Val(discamount)
                totaldue += Val(total)
                totalqty += Val(qtyitem)
            End While
            reader.Close()
        End If

        ' Restores the default font after the item rows, which used the A4 item font size.
        receiptstr += "~~font size~~default" + vbCrLf

        '-------------------------------------- START Attached item list
        If WELSALIXAdmin3x.varPosAttach Then
            Dim attach_dt As New DataTable
            ' Attached items exclude rows marked offline '3'. A fill error is shown in a message
            ' box and the list is treated as empty. A type of "OTHER" prints the detail alone, and
            ' any other type is appended after " - ".
            Dim attach_sql As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim attach_adp As SqlClient.SqlDataAdapter = getAdp(attach_sql)
            attach_adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                attach_adp.Fill(attach_dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If attach_dt.Rows.Count > 0 Then
                receiptstr += "|Attached Items List||||||" + vbCrLf
                For Each attach_dr As DataRow In attach_dt.Rows
                    receiptstr += "|" & attach_dr("attach_dtl").ToString & If(attach_dr("attach_type").ToString = "OTHER", "", " - " & attach_dr("attach_type").ToString) & "||||||" + vbCrLf
                Next
                receiptstr += "~~dashline~~" + vbCrLf
            End If
        End If
        '-------------------------------------- END Attached item list

        '------------------------------------------------------------------------START print Locker
        If WELSALIXAdmin3x.varCustomerLocker And customeruuid <> "" Then
            Dim pos_locker_dt As New DataTable
            ' The locker query keeps only entries without a usable end date: null, empty, before
            ' 1999, or a year before 2010. The current time is injected as the COALESCE fallback,
            ' so a null end date is converted safely.
            Dim pos_locker_sql As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            pos_locker_sql = ixlavel.tsql_mysql.t_my_select(pos_locker_sql)

            Dim pos_locker_adp As SqlClient.SqlDataAdapter = getAdp(pos_locker_sql)
            pos_locker_adp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)

            Try
                pos_locker_adp.Fill(pos_locker_dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' Each locker entry prints as "- {qty}x {itemcode}". The block is closed by a dashed
            ' line.
            If pos_locker_dt.Rows.Count > 0 Then

                receiptstr += "|List Of Items In Locker||||||" + vbCrLf

                For Each locker_dr As DataRow In pos_locker_dt.Rows
                    receiptstr += "|- " & locker_dr("qty").ToString & "x " & locker_dr("itemcode").ToString & "||||||" + vbCrLf
                Next

                receiptstr += "~~dashline~~" + vbCrLf

            End If

        End If
        '------------------------------------------------------------------------END print Locker

        'cash, discount
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & _tbl & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid =@posuuid"

        ' The payment row read here stays open until the end of the method. The footer choice
        ' further down reads payment_type from it, so every other query from here on uses its own
        ' command or adapter.
        reader = cmd.ExecuteReader()
        reader.Read()
        Dim total_paid As Double = CDec(Val(reader("paidamount").ToString.Replace("'", "")))   'paidamount
        Dim extra_discount As Double = CDec(Val(reader("discount").ToString.Replace("'", "")))   'extra discount
        Dim vp As Double = Val(reader("voucher").ToString.Replace("'", ""))    'offline voucher
        ' tax_item_extra_disc and totalitem come from the item entries collected above. totalitem
        ' is the base for extra-discount percentages, voucher clamping and the tax totals.
        Dim tax_item_extra_disc As Double = tax_cls.getGrandTotalBeforeExtraDiscount(tax_item_array)
        Dim totalitem As Double = tax_cls.getTotalItem(tax_item_array)

        Dim tourism_offline, tourism_3rd_party As Double
        Dim tourism_offline_dt As New DataTable
        ' Coupon and third-party voucher totals are loaded with their row details into the two
        ' tables. Those rows are listed by number after the payment references.
        tourism_offline = pos_cls.loadOfflineVoucher(tourism_offline_dt, posuuid, totalitem)
        Dim tourism_3rd_party_dt As New DataTable
        tourism_3rd_party = pos_cls.load3rdPartyVoucher(tourism_3rd_party_dt, posuuid, totalitem)
        Dim newtotaldue As Double = tax_cls.getGrandTotalBeforeExtraDiscount(tax_item_array) - extra_discount - tourism_offline - tourism_3rd_party

        Dim svctaxEuroMode As String = ""
        Dim incsvctax As Double = 0
        Dim svctaxamount As String = WELSALIXAdmin3x.varSrvcAmount
        ' Service charge and tax rates start from the global settings and are replaced by the
        ' values stored on the payment row. If reading a column throws, the setting stays in
        ' effect.
        Try
            svctaxamount = reader("s_charge_amount").ToString
        Catch ex As Exception
        End Try
        Dim svctaxtype As String = WELSALIXAdmin3x.varSrvcType
        Try
            svctaxtype = reader("s_charge_type").ToString
        Catch ex As Exception
        End Try
        Dim gstamount As String = WELSALIXAdmin3x.varTaxAmount
        Try
            gstamount = reader("otax_amount").ToString
        Catch ex As Exception
        End Try
        Dim svc_charge_str As String = tax_cls.getServiceChargeString(svctaxtype, svctaxamount)
        Dim totalgst As Double = 0
        Dim _grandtotal As Double = 0
        Dim newdecimal As Decimal

        Dim tourism_tax_value As Double
        Dim tourism_tax_enabled As Integer
        Dim tourism_tax_type As String
        Dim tourism_tax_amount As Double
        Dim offline_total As Double

        ' The tourism tax columns are COALESCEd in the query, so they convert even when the
        ' payment row never stored them.
        tourism_tax_value = CDbl(reader("tourism_tax_value").ToString)
        tourism_tax_enabled = CInt(reader("tourism_tax_enabled").ToString)
        tourism_tax_type = reader("tourism_tax_type").ToString
        tourism_tax_amount = CDbl(reader("tourism_tax_amount").ToString)

        '------------------------------------------------------------------------
        offline_total = tourism_offline + tourism_3rd_party
        ' Vouchers are capped so extra discount plus vouchers never exceed the item total. With
        ' items 100, extra discount 30 and vouchers 90, the voucher part becomes 70, and the
        ' combined deduction is 100.
        If extra_discount + offline_total > totalitem And offline_total > 0 Then offline_total = totalitem - extra_discount
        '------------------------------------------------------------------------

        _grandtotal = tax_cls.getTotalValueInclusiveTaxAndSrvc(tax_item_array, totalitem, extra_discount + offline_total, incsvctax, svc_charge_str, svctaxtype) + tourism_tax_value
        ' The tax total and the grand total computed just before it both use the same deduction of
        ' extra discount plus capped vouchers. The service charge shown in the footer is then
        ' taken from incsvctax after these calls.
        totalgst = tax_cls.getTotalValueTaxed(tax_item_array, totalitem, extra_discount + offline_total, incsvctax, CDbl(gstamount))
        svctaxEuroMode = incsvctax.ToString("0.00")

        receiptstr += vbCrLf
        ' In "Display In All Pages" mode, the price summary is opened as a page footer here, so it
        ' repeats on each page.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then receiptstr += "~~pagefooter_start~~" + vbCrLf
        receiptstr += "~~line~~" & vbNewLine

        ' The summary row under the item table shows the quantity total (only when item count is
        ' enabled) and the pre-discount total, computed as the value before extra discount plus
        ' the item discounts. It then shows the item discount sum and the item total, in the
        ' TOTAL, DISC and nett columns.
        receiptstr += "||" + If(WELSALIXAdmin3x.varFooterItemCount, totalqty.ToString, Nothing) + "|||" & FormatNumber(Val((tax_item_extra_disc + totalitemdisc).ToString(WELSALIXAdmin3x.setDecimal()))) & "|" & FormatNumber(Val(totalitemdisc.ToString("0.00"))) & "|" & FormatNumber(Val(totalitem.ToString(WELSALIXAdmin3x.setDecimal()))) & vbCrLf

        receiptstr += "~~straightline_end~~1|1|1|1|1|1|1|1" + vbCrLf
        receiptstr += "~~line~~" & vbNewLine

        receiptstr += "~~alignDef~~R||R" + vbCrLf
        receiptstr += "~~column size~~700|40|80" + vbCrLf
        ' Forcing a zero item total to 1 happens after the tax totals are computed. It only
        ' prevents a division by zero in the extra-discount percentage.
        If totalitem = 0 Then totalitem = 1
        If WELSALIXAdmin3x.varFooterExtraDisc Or extra_discount > 0 Then
            receiptstr += "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
            ' The percentage is the extra discount over the item total, rounded away from zero to
            ' the configured decimals. With a discount of 5 on 50, the label shows "Extra Disc
            ' (10.00%)".
            receiptstr += "Extra Disc (" & Math.Round((extra_discount / totalitem) * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(extra_discount.ToString("0.00"))) & vbCrLf
            receiptstr += "~~font size~~default" & vbCrLf
        End If
        ' Coupons and third-party vouchers each get their own footer line, and only when positive.
        If tourism_offline > 0 Then receiptstr += "Coupon||" & FormatNumber(Val(tourism_offline.ToString("0.00"))) & vbCrLf
        If tourism_3rd_party > 0 Then receiptstr += "3rd Party Voucher||" & FormatNumber(Val(tourism_3rd_party.ToString("0.00"))) & vbCrLf

        If WELSALIXAdmin3x.varFooterSrvc Then
            receiptstr += WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & svc_charge_str & ")", "") & "||" & FormatNumber(Val(svctaxEuroMode)) & vbCrLf
        End If
        If WELSALIXAdmin3x.varFooterTax Then
            Dim gstlabel As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then gstlabel = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            receiptstr += WELSALIXAdmin3x.varTaxLabel & gstlabel & "||" & FormatNumber(Val(totalgst.ToString("0.00"))) & vbCrLf
        End If
        ' A non-zero tourism_tax_enabled counts as True. The optional description replaces %n with
        ' the tourism tax amount to two decimals.
        If tourism_tax_enabled Then
            Dim tourismtaxlabel As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then tourismtaxlabel = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
            receiptstr += WELSALIXAdmin3x.varTourismTaxLabel & tourismtaxlabel & "||" & FormatNumber(Val(tourism_tax_value.ToString("0.00"))) & vbCrLf
        End If
        ' newdecimal is the payable amount after roundup to a 0.05 step. twodecimal is the same
        ' sum only rounded to two places, and the difference between them is the rounding
        ' adjustment.
        newdecimal = roundup(_grandtotal + totalgst, 0.05)
        Dim twodecimal As Double = Val((_grandtotal + totalgst).ToString("0.00"))
        If WELSALIXAdmin3x.varFooterBeforeRounding Then
            If newdecimal > 0 Then receiptstr += WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(twodecimal) & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterRoundUp Then
            receiptstr += "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
            ' A payable amount of zero or less prints a 0.00 adjustment. Otherwise the adjustment
            ' is the rounded amount minus the two-decimal amount. For example, 47.50 − 47.48
            ' prints "0.02".
            If newdecimal <= 0 Then
                receiptstr += "Rounding Adj.||" & "0.00" & vbCrLf
            Else
                receiptstr += "Rounding Adj.||" & (CDbl(newdecimal) - twodecimal).ToString("0.00") & vbCrLf
            End If
            receiptstr += "~~font size~~default" & vbCrLf
        End If

        Dim chargesdt As New DataTable
        ' Bank charge values from all rows are summed. The percent shown is the one from the last
        ' row read.
        pos_cls.loadCCBankCharges(chargesdt, posuuid)
        Dim ccbankchargesvalue, ccbankchargespercent As Double

        ccbankchargesvalue = 0
        ccbankchargespercent = 0

        If chargesdt.Rows.Count > 0 Then
            For Each chargesdr As DataRow In chargesdt.Rows
                ccbankchargesvalue += chargesdr("ccbankchargesvalue")
                ccbankchargespercent = chargesdr("ccbankchargespercent")
            Next
        End If

        Dim other_extra_charges As Double = 0
        other_extra_charges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        If WELSALIXAdmin3x.varFooterNett Then
            ' The nett total in words covers the rounded payable amount plus bank and other
            ' charges, and gets " only" appended when the converter returns text.
            Dim finaltotal As Double = Val((newdecimal + ccbankchargesvalue + other_extra_charges).ToString("0.00"))
            Dim dollars As New Converter(finaltotal, Converter.ConvertStyle.English)
            Dim toword As String = dollars.Convert
            If toword <> "" Then toword += " only"
            receiptstr += "~~font size~~" + WELSALIXAdmin3x.varNettFontSize.ToString + vbCrLf
            receiptstr += WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(newdecimal.ToString("0.00"))) & vbCrLf
            ' A separate "Nett" line with charges added appears only when bank or other charges
            ' are positive. The first nett line always shows the payable amount without them.
            If ccbankchargesvalue > 0 Or other_extra_charges > 0 Then
                If ccbankchargesvalue > 0 Then receiptstr += "Bank Charges(" & ccbankchargespercent & "%)||" & FormatNumber(Val(ccbankchargesvalue.ToString("0.00"))) & vbCrLf
                If other_extra_charges > 0 Then receiptstr += "Other Charges||" & FormatNumber(Val(other_extra_charges.ToString("0.00"))) & vbCrLf
                receiptstr += "Nett||" & FormatNumber(Val((newdecimal + ccbankchargesvalue + other_extra_charges).ToString("0.00"))) & vbCrLf
            End If

            ' After the nett block, a one-column left-aligned layout prints the amount in words.
            ' The three-column totals layout is then restored for the remaining footer lines.
            receiptstr += "~~line~~" & vbNewLine
            receiptstr += "~~font size~~default" & vbCrLf
            receiptstr += "~~column size~~" & vbCrLf
            receiptstr += "~~alignDef~~L" & vbCrLf
            receiptstr += toword & vbCrLf
            receiptstr += "~~alignDef~~R||R" + vbCrLf
            receiptstr += "~~column size~~700|40|80" + vbCrLf
            receiptstr += "~~line~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varPrintPaymentHist Then

            Dim paymemthist_reader As SqlClient.SqlDataReader
            Dim sum_paid As Double
            Dim cardtype As String

            Dim paid_cmd As SqlClient.SqlCommand = getCmd()
            paid_cmd.Connection.Open()
            ' Amounts are cast to DEC(12,2), so a zero payment reads back as "0.00" and is skipped
            ' by the text comparison below.
            paid_cmd.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
            paid_cmd.Parameters.AddWithValue("@posuuid", posuuid)
            paid_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            paymemthist_reader = paid_cmd.ExecuteReader

            Dim paid_value As String
            Dim amount_value As String
            Dim paymentdate As DateTime
            Dim paymentname As String
            sum_paid = 0
            receiptstr += "~~dashline~~" & vbCrLf
            receiptstr += "Paid History:||" & vbCrLf
            While paymemthist_reader.Read
                paid_value = paymemthist_reader("paidamount").ToString.Replace("'", "")
                amount_value = paymemthist_reader("amount").ToString.Replace("'", "")
                cardtype = paymemthist_reader("card_type").ToString.Replace("'", "")
                paymentname = paymemthist_reader("payment_type").ToString.Replace("'", "")
                paymentdate = paymemthist_reader("insertdate")
                ' Prepaid credit and redeem payments are listed as "Cash". "Other" payments show
                ' their stored payment_type_name instead of the generic type.
                If paymentname = "Prepaid Credit" Or paymentname = "Redeem" Then
                    paymentname = "Cash"
                ElseIf paymentname = "Other" Then
                    paymentname = paymemthist_reader("payment_type_name").ToString
                End If

                ' Each listed payment shows its type, card type if any, and date as yyyy-MM-dd
                ' HH:mm. It also adds to sum_paid for the total and the balance.
                If paid_value <> "0.00" Then
                    receiptstr += paymentname & If(cardtype <> "", "(" & cardtype & ")", "") & "(" & paymentdate.ToString("yyyy-MM-dd HH:mm") & ")" & "||" & FormatNumber(Val(paid_value)) & vbCrLf
                    sum_paid += Val(paid_value)
                End If
            End While

            If WELSALIXAdmin3x.varHistSumPaid Then receiptstr += "Total Paid: ||" & FormatNumber(Val(sum_paid.ToString("0.00"))) & vbCrLf

            ' Balance is the rounded payable amount plus charges minus the sum paid in the
            ' history. For example, 100.00 + 2.00 − 60.00 gives 42.00.
            receiptstr += "Balance: ||" & FormatNumber(Val((newdecimal + ccbankchargesvalue + other_extra_charges - sum_paid).ToString("0.00"))) & vbCrLf
            receiptstr += "~~dashline~~" & vbCrLf
            paymemthist_reader.Close()
            paid_cmd.Connection.Close()
        End If

        ' For voucher payments, the offline voucher value and the remaining cash portion (amount
        ' paid minus voucher) are printed as separate lines.
        If paymenttype = "Voucher" Then
            receiptstr += "Voucher||" & FormatNumber(Val(vp.ToString("0.00"))) & vbCrLf
            receiptstr += "Cash||" & FormatNumber(Val((total_paid - vp).ToString("0.00"))) & vbCrLf
        End If

        ' When tendered is not printed and a cash sale has zero paid, every "~~newline~~Cash"
        ' already in the receipt becomes "~~newline~~None". This changes the payment type shown in
        ' the header info block.
        If WELSALIXAdmin3x.varFooterTendered And total_paid <> 0 Then
            receiptstr += "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
            receiptstr += "Tendered||" & FormatNumber(Val(total_paid.ToString("0.00"))) & vbCrLf
            receiptstr += "~~font size~~default" & vbCrLf
        ElseIf paymenttype = "Cash" And total_paid = 0 Then
            receiptstr = receiptstr.Replace("~~newline~~Cash", "~~newline~~None")
        End If
        If WELSALIXAdmin3x.varFooterChange Then
            receiptstr += "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
            ' VB evaluates And before Or, so change is forced to 0.00 in three cases: a non-cash
            ' single payment type, a payable amount of zero or less, or a payment that does not
            ' exceed the payable amount plus charges. For example, cash 50 against 47.50 prints
            ' 2.50.
            If Not paymenttype.Contains("Cash") And paymenttype <> "Multi" And paymenttype <> "" Or newdecimal <= 0 Or Val(total_paid - (newdecimal + ccbankchargesvalue + other_extra_charges)) <= 0 Then
                receiptstr += "Change||0.00" & vbCrLf
            Else
                receiptstr += "Change||" & (total_paid - (newdecimal + ccbankchargesvalue + other_extra_charges)).ToString("0.00") & vbCrLf
            End If

            receiptstr += "~~Double line~~" & vbNewLine
            receiptstr += "~~font size~~default" & vbCrLf
        End If

        receiptstr += "~~column size~~" & vbCrLf
        receiptstr += "~~alignDef~~L" & vbCrLf

        ''start query get reference
        cmd2 = getCmd()
        cmd2.Connection.Open()
        ' Payment references are grouped per payment type, card number, card type, cheque,
        ' privilege card and trace number. Approval code and expiry are taken as MAX within each
        ' group.
        cmd2.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pt.payment_type,pph.privilege_card_no  ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        cmd2.Parameters.AddWithValue("@posuuid", posuuid)
        cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim ref_reader As SqlClient.SqlDataReader = cmd2.ExecuteReader
        Dim cctrace As String
        Dim ccapp As String
        Dim ccexp As String
        Dim cctype As String
        Dim paymentsummary As String
        Dim chequeno As String

        While ref_reader.Read()

            cctype = ref_reader("card_type").ToString
            paymentsummary = ref_reader("payment_type").ToString
            cctrace = ref_reader("cc_no").ToString
            chequeno = ref_reader("check_no").ToString
            Dim PrivID As String = ref_reader("privilege_card_no").ToString
            Dim cctraceno As String = ref_reader("cc_trace_no").ToString
            ccapp = ref_reader("cc_approval_code").ToString
            ' cc_expiration is formatted with the header date format. It is printed as the cheque
            ' date on cheque lines.
            ccexp = DateTime.Parse(ref_reader("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try
                If paymentsummary <> "Cash" Then
                    receiptstr += " " & vbCrLf
                    If paymentsummary = "Credit Card" Or paymentsummary = "Debit Card" Then
                        Dim cardnostr As String = ""
                        Dim ctraceno As String = ""
                        Dim appcode As String = ""

                        ' Card numbers longer than four characters are cut to their last four. For
                        ' example, "123456789" prints "6789". Shorter non-empty numbers print as
                        ' stored.
                        If cctrace.Length > 4 Then
                            cardnostr = "Card last 4 digits : " & cctrace.Substring(cctrace.Length - 4)
                        ElseIf cctrace.Length > 0 Then
                            cardnostr = "Card last 4 digits : " & cctrace
                        End If

                        If cctraceno <> "" Then ctraceno = " Trace #: " & cctraceno
                        If ccapp <> "" Then appcode = " App Code: " & ccapp

                        receiptstr += cardnostr & ctraceno & appcode & vbCrLf

                    ElseIf paymentsummary = "Cheque" Then

                        receiptstr += "Cheque No : " & chequeno & " Date : " & ccexp & vbCrLf

                    ElseIf paymentsummary = "Privilege Card" Then

                        receiptstr += "Privilege Card No. : " & PrivID & vbCrLf

                    End If
                End If
            Catch ex As Exception
                receiptstr += " " & vbCrLf
            End Try

        End While
        ref_reader.Close()
        cmd2.Connection.Close()
        ''end query get reference

        If tourism_offline_dt.Rows.Count > 0 Then
            Dim i As Integer = 0
            ' Each coupon row prints the value in its first column as the coupon number, and only
            ' when the coupon total is positive.
            For i = 0 To tourism_offline_dt.Rows.Count - 1
                If tourism_offline > 0 Then receiptstr += "Coupon No. : " + tourism_offline_dt.Rows(i)(0) + vbCrLf
            Next
        End If


        If tourism_3rd_party_dt.Rows.Count > 0 Then
            Dim j As Integer = 0
            For j = 0 To tourism_3rd_party_dt.Rows.Count - 1
                ' Third-party vouchers print the first column as the number. A non-empty fifth
                ' column is added in brackets.
                If tourism_3rd_party > 0 Then receiptstr += "3rd Party Voucher No. : " + tourism_3rd_party_dt.Rows(j)(0) + If((tourism_3rd_party_dt.Rows(j)(4) <> ""), "(" + tourism_3rd_party_dt.Rows(j)(4) + ")", "") + vbCrLf
            Next
        End If

        ' In last-page-only mode, the page footer and the closing straight-line marker are emitted
        ' here, after all totals and references.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            receiptstr += "~~pagefooter_start~~" + vbCrLf
            receiptstr += "~~straightline_end~~1|1|1|1|1|1|1|1" + vbCrLf
        End If

        Dim sh As String = ""

        ' sh holds the footer layout: one flexible column placed left, right or centre, with two
        ' 1-wide spacers. It is written before the instruction and before the receipt footer text.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            sh += "~~column size~~|1|1" & vbCrLf
            sh += "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            sh += "~~column size~~1|1|" & vbCrLf
            sh += "~~alignDef~~R|R|R" & vbCrLf
        Else
            sh += "~~column size~~1||1" & vbCrLf
            sh += "~~alignDef~~C|C|C" & vbCrLf
        End If

        ' instruction holds the value from the last item row read, so the printed instruction is
        ' the one of the last detail line.
        If instruction <> "" Then
            receiptstr += " " & vbCrLf
            receiptstr += sh
            receiptstr += instruction + vbCrLf
        End If

        receiptstr += " " & vbCrLf

        If WELSALIXAdmin3x.varFooterCustDltandSign Then
            receiptstr += prepareFeildForCustDtlandSignStringA4()
        End If

        ' If the amount paid is below the payable amount and the payment row's type is Cash, the
        ' order-receipt footer setting decides whether the footer text is printed. Otherwise the
        ' normal receipt footer setting decides. Either way the same footer text is used, with
        ' bare line feeds turned into CR/LF.
        If total_paid < newdecimal And reader("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                receiptstr += sh
                receiptstr += WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbNewLine) + vbCrLf
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt Then
                receiptstr += sh
                receiptstr += WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbNewLine) + vbCrLf
            End If
        End If

        receiptstr += "~~newline~~" & vbCrLf
        receiptstr += " " & vbCrLf
        receiptstr += "~~newline~~" & vbCrLf
        receiptstr += " " & vbCrLf

        ' The signature row uses a wide empty first column and two centred columns for the
        ' authorised signature and the receiver.
        receiptstr += "~~column size~~450|180|180" & vbCrLf
        receiptstr += "~~alignDef~~|C|C" & vbCrLf
        receiptstr += "|_________________________|________________________" & vbCrLf
        receiptstr += "|(AUTHORISED SIGNATURE)|(RECEIVED BY)" & vbCrLf

        ' The QR code markup from QRCodePrint is appended after the signatures and before the
        ' trailing blank lines that close the page footer.
        receiptstr += QRCodePrint()

        receiptstr += "~~newline~~" & vbCrLf
        receiptstr += " " & vbCrLf
        receiptstr += "~~newline~~" & vbCrLf
        receiptstr += " " & vbCrLf
        receiptstr += "~~newline~~" & vbCrLf
        receiptstr += " " & vbCrLf
        receiptstr += "~~newline~~" & vbCrLf
        receiptstr += " " & vbCrLf

        receiptstr += "~~pagefooter_end~~" + vbCrLf

        ' Closing the payment reader here releases cmd's connection for the final close.
        reader.Close()

        cmd.Connection.Close()
        Return receiptstr
    End Function


End Class
