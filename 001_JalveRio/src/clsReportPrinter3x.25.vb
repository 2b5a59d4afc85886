' Builds the text layout for an A4 receipt of one POS document and returns it as a string of rows,
' where cells are split by "|" and lines wrapped in "~~...~~" carry layout directives such as
' column sizes, alignment, fonts, rules, logo, barcode and page footer. The function reads the
' document header row, optional payment-history, job-sheet, appointment and vehicle rows, then the
' detail rows and the payment row, and appends each section in the order it should print. One
' command, cmd_a, keeps its connection open from the first query to the end and runs four queries
' in turn through reader_a. Each reader is closed before the next ExecuteReader on that
' connection. Numbered detail rows fill an itemdetail array that tax_cls later turns into the
' totals.
Imports DevExpress.XtraPrinting
Imports System.Drawing.Image
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports ixlavel.clsTax.item3RDPartyVoucherDetail
Imports System.Text.RegularExpressions

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the layout string for the document posuuid, or "" when posuuid is empty. When dummy
    ''' is True, every document table name is built with a "_dummy" suffix, so the same code reads
    ''' that set of tables instead.
    ''' </summary>
    Function prepareReceiptA4layoutDO(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String

        ' Suffix appended to the pos, pos_payment and posdetail table names in every query built
        ' below, and passed to tax_cls for the item count. With dummy set, "pos" becomes
        ' "pos_dummy". Otherwise names stay as written.
        Dim trim_string As String = ""

        If dummy = True Then
            trim_string = "_dummy"
        End If

        'normal print 
        If posuuid = "" Then
            ' An empty posuuid ends the call before any cache lookup or connection is opened.
            Return ""
        End If

        ' Option and barcode rows for the whole document are loaded once here. Each detail row is
        ' then resolved against these tables by its posdetailuuid inside the row helpers.
        Dim dt_opt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dt_bar As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim dt_goodsexchange As New DataTable
        ' Goods-exchange rows are loaded only when that detail setting is on. Otherwise the
        ' variable is Nothing, and getGoodsExchangeInPOSDtlFromDT receives Nothing for every row.
        If WELSALIXAdmin3x.varDtlGoodsExchange = True Then
            dt_goodsexchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_goodsexchange = Nothing
        End If

        Dim final_string As String
        Dim result, comname, attn, Telno, email, GSTno, ic, custid, Status As String
        Dim itemcode, itemdesc, Qty, ItemRemark, u_price, cust_memo, versionNum, headerline1, custmemnostring As String
        ' cmd_a and its connection are shared by the header, category, detail and payment queries.
        ' The connection opened here is closed only at the very end, and reader_a is reassigned
        ' for each query.
        Dim cmd_a As SqlCommand = getCmd()
        Dim custuuid, item_serial_no, textAlign, payment_type_text As String
        cmd_a.Connection.Open()
        final_string = ""
        Dim reader_a As SqlDataReader
        ' Every join is a LEFT JOIN, so the document row comes back even without a customer,
        ' payment, table layout, custom header or terms. Missing columns arrive as DBNull, which
        ' ToString turns into "". A document with several pos_payment rows yields several result
        ' rows, and only the first is read below.
        cmd_a.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno, p.insertby, p.duedate, p.warrantydate, p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & trim_string & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & trim_string & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=@companyid"
        cmd_a.Parameters.AddWithValue("@posuuid", posuuid)
        cmd_a.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        reader_a = cmd_a.ExecuteReader
        ' Read is called once and its result is not tested. If no row matches posuuid and
        ' companyid, the column reads that follow raise an exception instead of yielding blanks.
        reader_a.Read()
        custid = reader_a("personid").ToString
        versionNum = reader_a("transno").ToString

        ' The transaction time is printed with the configured date format plus a 12-hour clock. A
        ' time of 14:07:09 prints as 02:07:09 PM after the date part.
        headerline1 = DateTime.Parse(CStr(reader_a("transdate"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")

        ' The payment type text is compared below with fixed labels ("Allowance (OC)", "Allowance
        ' (Entertainment)", "Room Service", "Credit Card") to decide which extra payment-history
        ' lookups run.
        payment_type_text = runningReceipt3x.getPaymenttype(posuuid)

        comname = reader_a("comname").ToString
        attn = reader_a("contact_person").ToString
        Telno = reader_a("office_no").ToString
        email = reader_a("email").ToString
        GSTno = reader_a("gstno").ToString
        result = reader_a("verbal").ToString
        Status = reader_a("status").ToString
        custuuid = reader_a("customeruuid").ToString
        cust_memo = reader_a("remark").ToString

        Dim scheduleDate1 As String
        Dim scheduleDate2 As String
        Dim scheduleDate1Title As String
        Dim scheduleDate2Title As String


        ' All schedule strings start empty, so a switched-off or unparsable date adds nothing to
        ' the customer block. The block tests each title and value pair for emptiness.
        scheduleDate1 = ""
        scheduleDate2 = ""
        scheduleDate1Title = ""


        scheduleDate2Title = ""

        ' A pickup date prints only when the column is non-empty and parses to a year after 2010.
        ' A failed TryParse leaves DateTime.MinValue (year 1), which this test rejects. A year of
        ' 2010 also fails, while 2011 passes. The done date is considered only once the due date
        ' qualifies. The Catch keeps any parsing or formatting error from stopping the receipt.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then

            Dim scheduleDate As DateTime
            Dim scheduleDate_donedate As DateTime
            Try
                DateTime.TryParse(reader_a("duedate").ToString, scheduleDate)

                If reader_a("duedate").ToString <> ("") And scheduleDate.Year > Val("2010") Then
                    scheduleDate1 = scheduleDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")

                    scheduleDate1Title = "Pickup Date: "

                    DateTime.TryParse(reader_a("pickup_donedate").ToString, scheduleDate_donedate)
                    If reader_a("pickup_donedate").ToString <> ("") And scheduleDate_donedate.Year > Val("2010") Then
                        scheduleDate2 = scheduleDate_donedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        scheduleDate2Title = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try


        End If

        Dim scheduleWarrantyDate1 As String
        Dim scheduleWarrantyDate2 As String
        Dim scheduleWarrantyDate1Title As String
        Dim scheduleWarrantyDate2Title As String

        scheduleWarrantyDate1 = ""
        scheduleWarrantyDate2 = ""
        scheduleWarrantyDate1Title = ""
        scheduleWarrantyDate2Title = ""

        ' Warranty dates follow the same rules as the pickup dates: a non-empty column, a year
        ' above 2010, and the end date checked only after the start date qualifies. Errors are
        ' swallowed.
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then

            Dim scheduleWarrantyDate As DateTime
            Dim scheduleWarrantyDate_donedate As DateTime
            Try
                DateTime.TryParse(reader_a("warrantydate").ToString, scheduleWarrantyDate)
                If reader_a("warrantydate").ToString <> ("") And scheduleWarrantyDate.Year > Val("2010") Then
                    scheduleWarrantyDate1 = scheduleWarrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    scheduleWarrantyDate1Title = "Warranty Date: "

                    DateTime.TryParse(reader_a("warranty_donedate").ToString, scheduleWarrantyDate_donedate)
                    If reader_a("warranty_donedate").ToString <> ("") And scheduleWarrantyDate_donedate.Year > Val("2010") Then
                        scheduleWarrantyDate2 = scheduleWarrantyDate_donedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        scheduleWarrantyDate2Title = "Warranty End: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        Dim scheduleServiceDate1 As String
        Dim scheduleServiceDate2 As String
        Dim scheduleServiceDate1Title As String
        Dim scheduleServiceDate2Title As String

        scheduleServiceDate1 = ""
        scheduleServiceDate2 = ""
        scheduleServiceDate1Title = ""
        scheduleServiceDate2Title = ""

        ' Service dates use the same two-step check as the pickup and warranty dates, with their
        ' own titles.
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then

            Dim scheduleServiceDate As DateTime
            Dim scheduleServiceDate_donedate As DateTime
            Try
                DateTime.TryParse(reader_a("servicedate").ToString, scheduleServiceDate)
                If reader_a("servicedate").ToString <> ("") And scheduleServiceDate.Year > Val("2010") Then
                    scheduleServiceDate1 = scheduleServiceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                    scheduleServiceDate1Title = "Service Date: "

                    DateTime.TryParse(reader_a("service_donedate").ToString, scheduleServiceDate_donedate)
                    If reader_a("service_donedate").ToString <> ("") And scheduleServiceDate_donedate.Year > Val("2010") Then
                        scheduleServiceDate2 = scheduleServiceDate_donedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat + " hh:mm:ss tt")
                        scheduleServiceDate2Title = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        final_string &= " " & vbCrLf

        ' Opens the header region. It stays open through the item column titles, where "~~header
        ' end~~" is written.
        final_string &= "~~header start~~" & vbCrLf

        ' Margins are passed through exactly as configured. The renderer interprets the numbers.
        final_string &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        final_string &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        ' The logo marker is written when either image setting is on. The marker carries no path,
        ' unlike the image row built further down.
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then
            final_string &= "~~corporate logo~~" & vbCrLf
        End If

        'Barcode
        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            ' The transaction number is wrapped in barcode markers, so the barcode encodes the
            ' same value printed as the receipt number.
            final_string &= "~~barcode_start~~" & versionNum & "~~barcode_end~~" & vbCrLf
        End If
        ' The A4 title block is prepared here but appended later, after the company header lines,
        ' by whichever header branch runs. Its "|title|" row puts the text in the middle of three
        ' columns, and the font size is reset to default afterwards.
        Dim prepareTitle As String = ""
        If Not WELSALIXAdmin3x.varTitleForA4 = "" Then
            prepareTitle &= "~~column size~~||" & vbCrLf
            prepareTitle &= "~~alignDef~~" + "L|C|R" & vbCrLf
            prepareTitle &= "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~" & "bold" & vbCrLf
            prepareTitle &= "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            prepareTitle &= "~~font size~~" & "default" & vbCrLf
        End If

        Dim openBy_Admin As String = ""
        Dim openBy_Label As String = ""
        ' The opened-by row needs a personid that Val reads as greater than zero. An empty or
        ' non-numeric personid gives 0 and leaves both label and value empty.
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            If Val(reader_a("personid").ToString) > 0 Then
                openBy_Label = "Opened By: "
                openBy_Admin = WELSALIX3x.getAdminUserCodeFromAdminID(reader_a("personid")).ToString
            End If
        End If

        Dim insertBy_Admin As String = ""
        Dim insertBy_Label As String = ""
        If WELSALIXAdmin3x.varHeaderInsertBy = True Then
            ' The insert-by row appears only when the user-code lookup for insertby returns text.
            ' The lookup runs once for the test and again for the value.
            If WELSALIX3x.getAdminUserCodeFromAdminID(reader_a("insertby")) <> ("") Then
                insertBy_Admin = WELSALIX3x.getAdminUserCodeFromAdminID(reader_a("insertby"))
                insertBy_Label = "Insert By: "
            End If
        End If


        Dim emp_name As String = ""
        Dim room_no As String = ""
        ' For the two allowance payment types, the employee name comes from the customer linked to
        ' the payment history. Grouping by posuuid with MAX returns one row per document. The side
        ' command opens and closes its own connection, so the shared reader_a stays untouched.
        If payment_type_text = "Allowance (OC)" Or payment_type_text = "Allowance (Entertainment)" Then
            Dim cmd_emp_receipt As SqlCommand = getCmd()
            cmd_emp_receipt.Connection.Open()
            cmd_emp_receipt.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
            cmd_emp_receipt.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_emp_receipt.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim reader_emp_receipt = cmd_emp_receipt.ExecuteReader()
            reader_emp_receipt.Read()
            emp_name = reader_emp_receipt("comname").ToString
            reader_emp_receipt.Close()
            cmd_emp_receipt.Connection.Close()
        End If

        ' For room-service payments, the room number is taken as the largest room_no in this
        ' document's payment history.
        If payment_type_text = "Room Service" Then
            Dim cmd_room_receipt As SqlCommand = getCmd()
            cmd_room_receipt.Connection.Open()
            cmd_room_receipt.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
            cmd_room_receipt.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_room_receipt.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim reader_room_receipt = cmd_room_receipt.ExecuteReader()
            reader_room_receipt.Read()
            room_no = reader_room_receipt("roomNo").ToString
            reader_room_receipt.Close()
            cmd_room_receipt.Connection.Close()
        End If

        Dim credit_card_type As String = ""
        ' Collects the distinct card types of the document's payment history, joined by commas.
        ' Types "A" and "B" give "A,B", and empty types are skipped.
        If payment_type_text = "Credit Card" Then
            Dim cmd_credit_card As SqlCommand = getCmd()
            cmd_credit_card.Connection.Open()
            cmd_credit_card.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
            cmd_credit_card.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_credit_card.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim reader_credit_card_receipt = cmd_credit_card.ExecuteReader()
            While reader_credit_card_receipt.Read()
                Dim card_type As String = reader_credit_card_receipt("card_type").ToString
                If card_type <> "" Then
                    If credit_card_type = "" Then
                        credit_card_type = card_type
                    Else
                        credit_card_type = credit_card_type & "," & card_type
                    End If
                End If
            End While
            reader_credit_card_receipt.Close()
            cmd_credit_card.Connection.Close()
        End If

        ' Builds two cells, labels then values, for the transaction block. Each optional row is
        ' added to both halves under the same condition, so the nth label sits beside the nth
        ' value. With only opened-by enabled, the labels are "Receipt No. : ", "Date: ", "Opened
        ' By: " and the values are the transno, the formatted date and the user code, each ended
        ' by ~~newline~~. A custom receipt-number label replaces "Receipt No." when set.
        Dim posTransaction = If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel & ": " & "~~newline~~", "Receipt No. : " & "~~newline~~") & "Date: " & "~~newline~~" + If(openBy_Label & openBy_Admin <> "", openBy_Label & "~~newline~~", "") + If(insertBy_Label & insertBy_Admin <> "", insertBy_Label & "~~newline~~", "") + If(WELSALIXAdmin3x.varHeaderLocation = True And WELSALIXAdmin3x.varDefLoc <> "", "Location: " & "~~newline~~", "") + If(WELSALIXAdmin3x.varHeaderStorage = True And WELSALIXAdmin3x.varHeaderStorageText <> "", "Storage: " & "~~newline~~", "") + If(emp_name <> "", "Employee's Name: " & "~~newline~~", "") + If(room_no <> "", "Room No.: " & "~~newline~~", "") &
            "|" & versionNum & "~~newline~~" & headerline1 & "~~newline~~" + If(openBy_Label & openBy_Admin <> "", openBy_Admin & "~~newline~~", "") + If(insertBy_Label & insertBy_Admin <> "", insertBy_Admin & "~~newline~~", "") + If(WELSALIXAdmin3x.varHeaderLocation = True And WELSALIXAdmin3x.varDefLoc <> "", WELSALIXAdmin3x.varDefLoc & "~~newline~~", "") + If(WELSALIXAdmin3x.varHeaderStorage = True And WELSALIXAdmin3x.varHeaderStorageText <> "", WELSALIXAdmin3x.varHeaderStorageText & "~~newline~~", "") + If(emp_name <> "", emp_name & "~~newline~~", "") + If(room_no <> "", room_no & "~~newline~~", "")

        ' When both images are used, a header logo row is added. With the custom-header setting
        ' on, the file named by imagepath under custom_header must exist. With it off,
        ' receiptLogoNew.jpg under fileLoc must exist. Neither case falls back to the other file.
        ' No existing file means no row.
        If WELSALIXAdmin3x.varUseBothImage = True Then

            Dim posHeaderCLogoPath As String = ""

            If WELSALIXAdmin3x.varUseHeaderCustom = True And Not reader_a("imagepath").ToString = "" Then

                If System.IO.File.Exists(generalImgPath & "\custom_header\" & reader_a("imagepath").ToString) Then
                    posHeaderCLogoPath = generalImgPath & "\custom_header\" & reader_a("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                posHeaderCLogoPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If


            If posHeaderCLogoPath <> "" Then
                ' The logo column and the third column together fill 624. A logo size of 200 gives
                ' "200|201|424|1|1". The image goes in the first cell, and the following row
                ' clears the column sizes again.
                Dim boxSizeCust As Integer = 624 - WELSALIXAdmin3x.varA4LogoSize
                final_string &= "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & boxSizeCust & "|1|1" & vbCrLf
                final_string &= "~~imgpathstart~~" & posHeaderCLogoPath & "~~imgpathend~~" & "||||" & vbCrLf
                final_string &= "~~column size~~||||" & vbCrLf

            End If

        End If
        Dim gstnostring As String = ""
        Dim gstnolabel As String = ""
        If WELSALIXAdmin3x.varHeaderGSTNo = True Then
            ' The tax-registration row is enabled when the label or the number is non-empty,
            ' because the concatenation is tested as a whole. It is written by each header branch
            ' after the header lines.
            If WELSALIXAdmin3x.varTaxLabelLong + WELSALIXAdmin3x.varGSTNo <> ("") Then
                gstnolabel = WELSALIXAdmin3x.varTaxLabelLong
                gstnostring = WELSALIXAdmin3x.varGSTNo
            End If
        End If

        Dim receiptLabelTitle As String = ""
        ' The header lines sit in the middle cell of a three-column row whose outer columns are
        ' 100 wide.
        final_string = final_string & "~~column size~~100||100" & vbCrLf
        final_string = final_string & "~~alignDef~~" + "L|C|R" & vbCrLf

        ' The first matching header source wins. First a custom pos_header row linked to the
        ' document, then the global receipt header lines, then the A4 header lines, and finally
        ' the company address. Every branch then appends the tax-registration row and the title
        ' block in the same order.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And Not reader_a("pos_headeruuid").ToString = "" Then
            Dim posheaderline As String = ""

            ' The non-empty custom header lines are joined with ~~newline~~ into one cell. Empty
            ' lines leave no gap.
            If Not reader_a("pos_line1").ToString = ("") Then
                posheaderline = posheaderline & reader_a("pos_line1").ToString & "~~newline~~"
            End If

            If Not reader_a("pos_line2").ToString = ("") Then
                posheaderline = posheaderline & reader_a("pos_line2").ToString & "~~newline~~"
            End If

            If Not reader_a("pos_line3").ToString = ("") Then
                posheaderline = posheaderline & reader_a("pos_line3").ToString & "~~newline~~"
            End If

            If Not reader_a("pos_line4").ToString = ("") Then
                posheaderline = posheaderline & reader_a("pos_line4").ToString & "~~newline~~"
            End If

            If Not reader_a("pos_line5").ToString = ("") Then
                posheaderline = posheaderline & reader_a("pos_line5").ToString & "~~newline~~"
            End If

            If Not reader_a("pos_line6").ToString = ("") Then
                posheaderline = posheaderline & reader_a("pos_line6").ToString & "~~newline~~"
            End If

            If Not reader_a("pos_receipt_label").ToString = ("") Then
                receiptLabelTitle = reader_a("pos_receipt_label").ToString
            End If

            final_string = final_string & "|" & posheaderline & "|" & vbCrLf

            If gstnolabel & gstnostring <> ("") Then
                final_string = final_string & "|" & gstnolabel & ": " & gstnostring & "|" & vbCrLf
            End If

            final_string = final_string & prepareTitle & vbCrLf

        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.varA4UseHeader = False) Then

            Dim posheaderline As String = ""

            If Not WELSALIXAdmin3x.varReceiptHeader1 = "" Then
                posheaderline = posheaderline & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbNewLine
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", versionNum) & "|" & vbNewLine
                posheaderline = posheaderline & "~~font size~~" & "default" & vbNewLine
            End If


            If Not WELSALIXAdmin3x.varReceiptHeader2 = "" Then
                posheaderline = posheaderline & "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbNewLine
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", versionNum) & "|" & vbNewLine
                posheaderline = posheaderline & "~~font size~~" & "default" & vbNewLine
            End If

            If Not WELSALIXAdmin3x.varReceiptHeader3 = "" Then
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbNewLine
            End If
            If Not WELSALIXAdmin3x.varReceiptHeader4 = "" Then
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbNewLine
            End If
            If Not WELSALIXAdmin3x.varReceiptHeader5 = "" Then
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbNewLine
            End If
            If Not WELSALIXAdmin3x.varReceiptHeader6 = "" Then
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbNewLine
            End If

            final_string = final_string & "|" & posheaderline & "|" & vbCrLf

            If gstnolabel & gstnostring <> ("") Then
                final_string = final_string & "|" & gstnolabel & ": " & gstnostring & "|" & vbCrLf
            End If

            final_string = final_string & prepareTitle & vbCrLf

        ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then

            Dim posheaderline As String = ""

            If Not WELSALIXAdmin3x.varA4ReceiptHeader1 = "" Then
                posheaderline = posheaderline & "~~font size~~" & WELSALIXAdmin3x.varA4HeaderFirstRowFontSize & vbNewLine
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", versionNum) & "|" & vbNewLine
                posheaderline = posheaderline & "~~font size~~" & "default" & vbNewLine
            End If


            If Not WELSALIXAdmin3x.varA4ReceiptHeader2 = "" Then
                posheaderline = posheaderline & "~~font size~~" & WELSALIXAdmin3x.varA4HeaderSecondRowFontSize & vbNewLine
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", versionNum) & "|" & vbNewLine
                posheaderline = posheaderline & "~~font size~~" & "default" & vbNewLine
            End If

            If Not WELSALIXAdmin3x.varA4ReceiptHeader3 = "" Then
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varA4ReceiptHeader3 & "|" & vbNewLine
            End If
            If Not WELSALIXAdmin3x.varA4ReceiptHeader4 = "" Then
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varA4ReceiptHeader4 & "|" & vbNewLine
            End If
            If Not WELSALIXAdmin3x.varA4ReceiptHeader5 = "" Then
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varA4ReceiptHeader5 & "|" & vbNewLine
            End If
            If Not WELSALIXAdmin3x.varA4ReceiptHeader6 = "" Then
                posheaderline = posheaderline & "|" & WELSALIXAdmin3x.varA4ReceiptHeader6 & "|" & vbNewLine
            End If

            final_string = final_string & "|" & posheaderline & "|" & vbCrLf

            If gstnolabel & gstnostring <> ("") Then
                final_string = final_string & "|" & gstnolabel & ": " & gstnostring & "|" & vbCrLf
            End If

            final_string = final_string & prepareTitle & vbCrLf

        Else

            ' The fallback header uses the company address. Its CRLFs become ~~newline~~ so that
            ' the whole address stays in one middle cell.
            final_string = final_string & "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf

            If gstnolabel & gstnostring <> ("") Then
                final_string = final_string & "|" & gstnolabel & ": " & gstnostring & "|" & vbCrLf

            End If

            final_string = final_string & prepareTitle & vbCrLf

        End If

        final_string &= " " & vbCrLf


        Dim receipeNamestring As String = ""
        Dim receipeNameLabelstring As String = ""
        ' Contact name and person in charge share one cell pair. When both are present, each half
        ' gets a ~~newline~~ before "Name: " so the two labels line up with their two values. The
        ' name label defaults to "Contact".
        If WELSALIXAdmin3x.varReceiptContactName = True Then
            If comname <> ("") Then
                receipeNameLabelstring = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                receipeNamestring = reader_a("comname").ToString
            End If
        End If
        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If attn <> ("") Then
                If receipeNamestring <> "" Then
                    receipeNameLabelstring = receipeNameLabelstring & "~~newline~~"
                    receipeNamestring = receipeNamestring & "~~newline~~"
                End If
                receipeNameLabelstring = receipeNameLabelstring & "Name: "
                receipeNamestring = receipeNamestring & reader_a("contact_person").ToString

            End If
        End If

        Dim point As String = ""
        Dim pointtitle As String = ""
        If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
            ' The redeem-point balance is looked up by customer uuid and shown only when Val reads
            ' it as greater than zero.
            Dim redeem_balance = contact_dll.getMemberRedeemBalance(custuuid)
            If Val(redeem_balance) > 0 Then
                pointtitle = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                point = redeem_balance
            End If

        End If


        Dim prepaidCredit As String = ""
        Dim prepaidCreditValue As String = ""
        If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then

            ' The prepaid-credit balance is looked up by the document uuid, not the customer. It
            ' is shown only when Val reads it as greater than zero.
            Dim receiptCredit_balance = contact_dll.getMemberReceiptCreditBalance(posuuid)
            If Val(receiptCredit_balance) > 0 Then
                prepaidCredit = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                prepaidCreditValue = receiptCredit_balance

            End If


        End If

        Dim receipeAddressstring As String = ""
        Dim receipeAddressLabelstring As String = ""
        Dim addreessLineNo As Integer
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            ' The address piece count is taken before CRLFs are replaced, because the label column
            ' later needs that many rows of padding. The value then becomes a single cell joined
            ' by ~~newline~~.
            receipeAddressstring = contact_dll.getAddress(custuuid)

            addreessLineNo = receipeAddressstring.Split(vbCrLf).Length

            receipeAddressstring = receipeAddressstring.Replace(vbCrLf, "~~newline~~")

            Dim result6 As String = receipeAddressstring

            ' Whitespace-only addresses get no "Address: " label, but the value string is still
            ' kept.
            If Trim(receipeAddressstring) <> ("") Then
                receipeAddressLabelstring = "Address: "
            End If

        End If

        Dim receipeIcstring As String = ""
        Dim receipeIcLabelstring As String = ""
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            ' The ic value is read only when this setting is on. The label text comes from
            ' settings, as configured.
            ic = reader_a("ic").ToString
            If ic <> ("") Then
                receipeIcstring = ic
                receipeIcLabelstring = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        Dim remarkstring As String = ""
        Dim remarktitle As String = ""
        If WELSALIXAdmin3x.varHeaderTerm = True Then
            ' The term text comes from the customer terms joined on the customer's term column.
            If result <> ("") Then
                remarkstring = result
                remarktitle = "Term: "
            End If
        End If


        Dim phoneNostring As String = ""
        Dim phoneNolabelstring As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then

            If Telno <> ("") Then
                phoneNostring = Telno
                phoneNolabelstring = "Phone: "
            End If

        End If

        Dim receipeEmailstring As String = ""
        Dim receipeEmailLabelstring As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If email <> ("") Then
                receipeEmailstring = email
                receipeEmailLabelstring = "Email: "
            End If

        End If

        Dim receipeGSTstring As String = ""
        Dim receipeGSTLabelstring As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If GSTno <> ("") Then
                receipeGSTstring = GSTno
                receipeGSTLabelstring = WELSALIXAdmin3x.varTaxLabel + ": "
            End If

        End If

        Dim remarkpost As String = ""
        Dim remarkpostlabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark = True Then
            If cust_memo <> ("") Then
                remarkpost = cust_memo
                remarkpostlabel = "Remark: "
            End If

        End If

        Dim custmemnostring_print As String = ""
        Dim custmemnolabel As String = ""
        custmemnostring = reader_a("custom_member_no").ToString()
        ' The member number prints only when present and enabled.
        If Not custmemnostring = ("") And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            custmemnolabel = "Member No: "
            custmemnostring_print = custmemnostring


        End If

        Dim tableno_name As String = ""
        Dim tableno_text As String = ""
        If WELSALIXAdmin3x.varHeaderTableNo = True Then
            ' A table row needs a tableno that Val reads as greater than zero. The printed value
            ' is the linked layout name, not the number.
            If Val(reader_a("tableno").ToString) > 0 Then
                tableno_text = WELSALIXAdmin3x.varHeaderTableNoText & ": "
                tableno_name = reader_a("pos_layout_name").ToString
            End If
        End If

        Dim pax_no As String = ""
        Dim pax_no_text As String = ""
        If WELSALIXAdmin3x.varHeaderPax = True Then
            ' The document's customerid column is printed under the "Pax: " label when Val reads
            ' it as greater than zero.
            If Val(reader_a("customerid").ToString) > 0 Then
                pax_no_text = "Pax: "
                pax_no = reader_a("customerid").ToString
            End If
        End If

        Dim remarklabelstring As String = ""
        Dim remarkstring_trans As String = ""

        ' Every non-empty remark in the document's payment history is joined with single spaces.
        ' Remarks "A" and "B" give "A B". Embedded CRLFs become ~~newline~~ so the text stays in
        ' one cell.
        If WELSALIXAdmin3x.varDtlTransRemark = True Then
            Dim cmd_pos_rmk As SqlCommand = getCmd()
            cmd_pos_rmk.Connection.Open()
            cmd_pos_rmk.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
            cmd_pos_rmk.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_pos_rmk.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim reader_pos_rmk = cmd_pos_rmk.ExecuteReader()
            Dim trans_remarkstring As String

            trans_remarkstring = ""
            While reader_pos_rmk.Read()
                Dim remark_line As String = reader_pos_rmk("remark").ToString
                If remark_line <> "" Then
                    If trans_remarkstring = "" Then
                        trans_remarkstring = remark_line
                    Else
                        trans_remarkstring = trans_remarkstring & " " & remark_line
                    End If
                End If
            End While
            reader_pos_rmk.Close()
            cmd_pos_rmk.Connection.Close()

            If trans_remarkstring <> "" Then
                remarklabelstring = "Trans.Remark"
                remarkstring_trans = trans_remarkstring.Replace(vbCrLf, "~~newline~~")
            End If
        End If
        Dim newline_custtemp As String = ""
        ' Adds one ~~newline~~ per extra address piece to the label column only, because the value
        ' column's address already spans those rows. A three-piece address gives two padding
        ' breaks, so "Phone:" lines up with the phone value. When the address setting is off, the
        ' count is 0 and the loop does not run.
        For k = 1 To addreessLineNo - 1
            newline_custtemp = newline_custtemp & "~~newline~~"
        Next


        ' The customer block is a label cell, then "|", then a value cell. Each entry uses the
        ' same condition and the same position in both halves. Adding, removing or reordering an
        ' entry in one half without the other shifts every later label against its value.
        Dim customerDetail As String = If((receipeNameLabelstring & receipeNamestring <> ""), receipeNameLabelstring & "~~newline~~", "")
        customerDetail &= If((receipeAddressLabelstring & receipeAddressstring <> ""), receipeAddressLabelstring & "~~newline~~", "")

        customerDetail &= newline_custtemp

        customerDetail &= If((pointtitle & point <> ""), pointtitle & "~~newline~~", "")
        customerDetail &= If((prepaidCredit & prepaidCreditValue <> ""), prepaidCredit & "~~newline~~", "")
        customerDetail &= If((receipeIcstring & receipeIcLabelstring <> ""), receipeIcLabelstring & "~~newline~~", "")
        customerDetail &= If((remarkstring & remarktitle <> ""), remarktitle & "~~newline~~", "")

        customerDetail &= If((phoneNostring & phoneNolabelstring <> ""), phoneNolabelstring & "~~newline~~", "")

        customerDetail &= If((receipeEmailstring & receipeEmailLabelstring <> ""), receipeEmailLabelstring & "~~newline~~", "")

        customerDetail &= If((receipeGSTstring & receipeGSTLabelstring <> ""), receipeGSTLabelstring & "~~newline~~", "")

        customerDetail &= If((remarkpost & remarkpostlabel <> ""), remarkpostlabel & "~~newline~~", "")

        customerDetail &= If((custmemnolabel & custmemnostring_print <> ""), custmemnolabel & "~~newline~~", "")

        customerDetail &= If((remarklabelstring & remarkstring_trans <> ""), remarklabelstring & "~~newline~~", "")
        customerDetail &= If((tableno_text & tableno_name <> ""), tableno_text & "~~newline~~", "")

        customerDetail &= If((pax_no_text & pax_no <> ""), pax_no_text & "~~newline~~", "")


        customerDetail &= If((scheduleDate1Title & scheduleDate1 <> ""), scheduleDate1Title & "~~newline~~", "")

        customerDetail &= If((scheduleDate2Title & scheduleDate2 <> ""), scheduleDate2Title & "~~newline~~", "")

        customerDetail &= If((scheduleWarrantyDate1Title & scheduleWarrantyDate1 <> ""), scheduleWarrantyDate1Title & "~~newline~~", "")

        customerDetail &= If((scheduleWarrantyDate2Title & scheduleWarrantyDate2 <> ""), scheduleWarrantyDate2Title & "~~newline~~", "")
        customerDetail &= If((scheduleServiceDate1Title & scheduleServiceDate1 <> ""), scheduleServiceDate1Title & "~~newline~~", "")
        customerDetail &= If((scheduleServiceDate2Title & scheduleServiceDate2 <> ""), scheduleServiceDate2Title & "~~newline~~", "")
        customerDetail &= "|"
        ' The value half, in exactly the label order above, without the address padding.
        customerDetail &= If((receipeNameLabelstring & receipeNamestring <> ""), receipeNamestring & "~~newline~~", "")
        customerDetail &= If((receipeAddressLabelstring & receipeAddressstring <> ""), receipeAddressstring & "~~newline~~", "")

        customerDetail &= If((pointtitle & point <> ""), point & "~~newline~~", "")
        customerDetail &= If((prepaidCredit & prepaidCreditValue <> ""), prepaidCreditValue & "~~newline~~", "")
        customerDetail &= If((receipeIcstring & receipeIcLabelstring <> ""), receipeIcstring & "~~newline~~", "")
        customerDetail &= If((remarkstring & remarktitle <> ""), remarkstring & "~~newline~~", "")

        customerDetail &= If((phoneNostring & phoneNolabelstring <> ""), phoneNostring & "~~newline~~", "")

        customerDetail &= If((receipeEmailstring & receipeEmailLabelstring <> ""), receipeEmailstring & "~~newline~~", "")

        customerDetail &= If((receipeGSTstring & receipeGSTLabelstring <> ""), receipeGSTstring & "~~newline~~", "")

        customerDetail &= If((remarkpost & remarkpostlabel <> ""), remarkpost & "~~newline~~", "")

        customerDetail &= If((custmemnolabel & custmemnostring_print <> ""), custmemnostring_print & "~~newline~~", "")

        customerDetail &= If((remarklabelstring & remarkstring_trans <> ""), remarkstring_trans & "~~newline~~", "")
        customerDetail &= If((tableno_text & tableno_name <> ""), tableno_name & "~~newline~~", "")
        customerDetail &= If((pax_no_text & pax_no <> ""), pax_no & "~~newline~~", "")
        customerDetail &= If((scheduleDate1Title & scheduleDate1 <> ""), scheduleDate1 & "~~newline~~", "")

        customerDetail &= If((scheduleDate2Title & scheduleDate2 <> ""), scheduleDate2 & "~~newline~~", "")

        customerDetail &= If((scheduleWarrantyDate1Title & scheduleWarrantyDate1 <> ""), scheduleWarrantyDate1 & "~~newline~~", "")

        customerDetail &= If((scheduleWarrantyDate2Title & scheduleWarrantyDate2 <> ""), scheduleWarrantyDate2 & "~~newline~~", "")


        customerDetail &= If((scheduleServiceDate1Title & scheduleServiceDate1 <> ""), scheduleServiceDate1 & "~~newline~~", "")

        customerDetail &= If((scheduleServiceDate2Title & scheduleServiceDate2 <> ""), scheduleServiceDate2 & "~~newline~~", "")

        ' The header reader is closed only here because several header columns are read after the
        ' transaction block. Any further read of header columns must come before this line, since
        ' reader_a is reassigned next.
        reader_a.Close()
        ' Five columns hold customer labels, customer values, an empty 140-wide gap, transaction
        ' labels and transaction values. The "||" between the two blocks creates the empty middle
        ' cell.
        final_string = final_string & "~~column size~~150|200|140|100|180" & vbCrLf
        final_string = final_string & "~~alignDef~~" + "L|L||L|L" & vbCrLf

        final_string = final_string & customerDetail & "||" & posTransaction & vbCrLf

        final_string = final_string & " " & vbCrLf

        final_string = final_string & "~~line~~" & vbCrLf
        Dim sql_job As String

        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
            ' Takes the newest job sheet for the document by jobdate and ignores rows whose
            ' offline flag is '3'. The text is passed through t_my_select before the adapter uses
            ' it.
            sql_job = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            sql_job = ixlavel.tsql_mysql.t_my_select(sql_job)

            Dim dt_job As DataTable = New DataTable
            Dim adp_job = getAdp(sql_job)
            adp_job.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp_job.Fill(dt_job)

            If dt_job.Rows.Count > 0 Then

                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    ' The summary row uses the current four-cell layout: label, value, label,
                    ' value.
                    final_string = final_string & "Job No.:|" & dt_job.Rows(0)("jobno") & "|Job Date:|" & dt_job.Rows(0)("jobdate") & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varPrintJobDtl = True Then
                    final_string = final_string & "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(dt_job.Rows(0)("optician_admin_uuid")) & "|Frame:|" & dt_job.Rows(0)("frame") & "|" & vbCrLf
                    final_string = final_string & "Lenses:|" & dt_job.Rows(0)("lenses") & "|Remark:|" & dt_job.Rows(0)("remark") & "|" & vbCrLf

                    ' The measurement grid uses nine columns. A header row is followed by R- and
                    ' L- rows from the matching right and left columns and a final row with the
                    ' combined value and the right/left pair. The row strings are joined with "+".
                    final_string = final_string & "~~column size~~150|50|50|50|50|50|50|50|270" & vbCrLf
                    final_string = final_string & "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbCrLf
                    final_string = final_string & "Records:|" & "[SPH]" & "|[CYL]" & "|[AX]" & "|[ADD]" & "|[VA]" & "|[Seg HT]" & "|[OC HT]" & "|" & vbCrLf

                    final_string = final_string & "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbCrLf
                    final_string = final_string + " R-|" + dt_job.Rows(0)("R_SPH") + "|" + dt_job.Rows(0)("R_CYL") + "|" + dt_job.Rows(0)("R_AX") + "|" + dt_job.Rows(0)("R_ADD") + "|" + dt_job.Rows(0)("R_VA") + "|" + dt_job.Rows(0)("SEG_HT") + "|" + dt_job.Rows(0)("OC_HT") + "|" + vbCrLf

                    final_string = final_string + " L-|" + dt_job.Rows(0)("L_SPH") + "|" + dt_job.Rows(0)("L_CYL") + "|" + dt_job.Rows(0)("L_AX") + "|" + dt_job.Rows(0)("L_ADD") + "|" + dt_job.Rows(0)("L_VA") + "|" + dt_job.Rows(0)("L_SEG_HT") + "|" + dt_job.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    final_string = final_string & WELSALIXAdmin3x.varJobSheetNPDText & ":|" + dt_job.Rows(0)("PD") + "|" + dt_job.Rows(0)("R_PD") + "/" + dt_job.Rows(0)("L_PD") + "||||||" + vbCrLf

                    ' Restores a five-column layout after the grid so the rows that follow are not
                    ' drawn on nine columns.
                    final_string = final_string & "~~column size~~150|260|130|200|30" & vbCrLf
                    final_string = final_string & "~~alignDef~~L|L|R|L|L" & vbCrLf
                End If
                final_string = final_string & " " & vbCrLf
            End If
        End If

        Dim sql_apps As String

        If WELSALIXAdmin3x.varPrintAppSumm = True Then

            ' Takes the newest event linked to the document through doc_event, skipping events
            ' flagged offline '3'. The description row is added only when the detail setting is
            ' on.
            sql_apps = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            sql_apps = ixlavel.tsql_mysql.t_my_select(sql_apps)

            Dim dt_apps As DataTable = New DataTable
            Dim adp_apps = getAdp(sql_apps)
            adp_apps.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp_apps.Fill(dt_apps)

            If dt_apps.Rows.Count > 0 Then

                final_string = final_string & "Appointment:|" & dt_apps.Rows(0)("subject") & "|App Date:|" & dt_apps.Rows(0)("events_time") & "|" & vbCrLf

                If WELSALIXAdmin3x.varPrintAppDtl = True Then
                    final_string = final_string & "Desc:|" & dt_apps.Rows(0)("events_body") & "|||" & vbCrLf
                End If

                final_string = final_string & " " & vbCrLf
            End If
        End If

        Dim sql_car As String

        If WELSALIXAdmin3x.varPrintCarSumm = True Then

            ' Vehicle rows linked to the document. Only the first returned row is printed, and no
            ' ORDER BY fixes which one that is.
            sql_car = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"

            Dim dt_car As DataTable = New DataTable
            Dim adp_car = getAdp(sql_car)
            adp_car.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp_car.Fill(dt_car)

            If dt_car.Rows.Count > 0 Then

                final_string = final_string & "Reg. No.:|" & dt_car.Rows(0)("regno") & "|Mileage:|" & dt_car.Rows(0)("mileage") & "|" & vbCrLf

                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    final_string = final_string & "Model:|" & dt_car.Rows(0)("model") & "|Color:|" & dt_car.Rows(0)("color") & "|" & vbCrLf
                    final_string = final_string & "Maker:|" & dt_car.Rows(0)("maker") & "|Remark:|" & dt_car.Rows(0)("remark") & "|" & vbCrLf
                End If

                final_string = final_string & " " & vbCrLf
            End If
        End If

        ' Clears the column sizes before the item section sets its own.
        final_string = final_string & "~~column size~~" & vbCrLf
        Dim totalitem_inctax As Decimal = 0.0
        Dim total_item_discount As Decimal = 0.0
        Dim instruction As String = ""
        Dim total_item_qty As Decimal = 0
        ' The VB array bound is item_count, so the array holds item_count + 1 slots. Only numbered
        ' rows (setid other than "1") fill slots, counted by _item. Unfilled slots keep default
        ' values, and the whole array is passed to tax_cls for the totals.
        Dim item_count = tax_cls.getItemCountInPOSDetail(posuuid, trim_string)
        Dim itemdetail(item_count) As ixlavel.clsTax.itemdetail

        Dim _item As Integer = 0
        Dim itemList As List(Of String) = New List(Of String)

        Dim uidUnitList As New Dictionary(Of String, String)

        ' Category mode prints one titled item table per category. The distinct categories are
        ' read first, keyed by categoryuuid, and items without a category fall under the key "".
        ' The shared @posuuid parameter from the header query is reused here.
        If WELSALIXAdmin3x.varCategorizeItem = True Then

            cmd_a.CommandText = "Select c.category, c.categoryuuid From posdetail" + trim_string + " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            reader_a = cmd_a.ExecuteReader()
            While reader_a.Read()
                uidUnitList.Add(reader_a("categoryuuid").ToString, reader_a("category").ToString)
            End While
            reader_a.Close()

            ' @categoryuuid is added once, outside the loop, and only its Value changes per
            ' category. Adding it inside the loop would create a second parameter with the same
            ' name. The "is null" clause for uncategorised items leaves the parameter in place but
            ' unreferenced.
            cmd_a.Parameters.AddWithValue("@categoryuuid", "")

            For Each kvp As KeyValuePair(Of String, String) In uidUnitList

                ' Each category gets a bold title row, an eight-column item header framed by
                ' lines, and its own "~~header end~~", then switches to the item font size.
                final_string = final_string & "~~font style~~" & "bold" & vbCrLf
                final_string = final_string & "~~column size~~" & "||" & vbCrLf & vbCrLf
                final_string = final_string & "Category : " & kvp.Value & vbCrLf
                final_string = final_string & "~~column size~~40|340|60|60|80|80|70|80" & vbCrLf
                final_string = final_string & "~~alignDef~~" + "L|L|R|R|R|R|R|R" & vbCrLf
                ' Vertical column lines start only in the "Display In Last Page Only" mode. The
                ' matching straightline_end for eight columns is written when that mode opens the
                ' page footer.
                If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
                    final_string = final_string & "~~straightline_start~~" & "1|1|1|1|1|1|1|1" & vbCrLf
                End If
                final_string = final_string & "~~line~~" & vbCrLf
                final_string = final_string & "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit = True, "UNIT", "") & "|PRICE(" + WELSALIXAdmin3x.varCurrency + ")|TOTAL(" + WELSALIXAdmin3x.varCurrency + ")|DISC|" + WELSALIXAdmin3x.varDtlNettTitle + "(" + WELSALIXAdmin3x.varCurrency + ")" & vbCrLf
                final_string = final_string & "~~line~~" & vbCrLf
                final_string = final_string & "~~font style~~" & "default" & vbCrLf
                final_string = final_string & "~~header end~~" & vbCrLf
                final_string = final_string & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf
                Dim grpBy_getd_category As String

                If kvp.Key <> "" Then
                    grpBy_getd_category = " and c.categoryuuid=@categoryuuid "
                    cmd_a.Parameters("@categoryuuid").Value = kvp.Key
                Else
                    grpBy_getd_category = " and c.categoryuuid is null "
                End If

                ' The discount percent is computed in SQL as discount / price / itemqty × 100,
                ' rounded to four places, and is 0 when discount or price is 0. Price 20, quantity
                ' 2 and discount 4 give 10. The expression divides by itemqty, so a row with
                ' non-zero price and discount needs a non-zero quantity.
                cmd_a.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, ext.tax_type, ext.tax_amount, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & trim_string & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid " & grpBy_getd_category
                ' Rows print in itemid_drink order within each category.
                cmd_a.CommandText = cmd_a.CommandText + " order by posdetail.itemid_drink"

                cmd_a.CommandText = ixlavel.tsql_mysql.t_my_select(cmd_a.CommandText)

                reader_a = cmd_a.ExecuteReader
                Dim setIndex As Integer = 0
                While reader_a.Read

                    item_serial_no = reader_a("itemuuid").ToString.Replace("'", "")
                    ' The line total is price times quantity through Val, so a blank price or
                    ' quantity counts as 0. Single quotes are stripped from each text value before
                    ' use.
                    Dim totalPrice As String = (Val(reader_a("price").ToString.Replace("'", "")) * Val(reader_a("itemqty").ToString.Replace("'", ""))).ToString
                    u_price = reader_a("price").ToString.Replace("'", "")
                    Qty = reader_a("itemqty").ToString.Replace("'", "")
                    itemcode = reader_a("itemcode").ToString
                    Dim dtlitemcode As String = reader_a("dtlitemcode").ToString
                    ' The detail row's own item code overrides the inventory code, and the
                    ' nickname overrides both when the nickname setting is on and one exists.
                    If Not dtlitemcode = "" Then
                        itemcode = dtlitemcode
                    End If
                    itemdesc = reader_a("itemdesc").ToString
                    ItemRemark = reader_a("remark").ToString
                    Dim serialno As String = reader_a("serialno").ToString.Replace("'", "")
                    Dim discountAmount As String = reader_a("discount").ToString.Replace("'", "")
                    Dim discountPercent As String = reader_a("percent").ToString.Replace("'", "")
                    Dim unitName As String = reader_a("unitname").ToString.Replace("'", "")
                    ' instruction is overwritten on every row, so the footer later prints the
                    ' category instruction of the last row read, even when that row is skipped.
                    Dim OptionName As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_opt, reader_a("posdetailuuid").ToString.Replace("'", ""))
                    instruction = reader_a("instruction").ToString.Replace("'", "")
                    Dim voucher_apply As String = reader_a("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid_apply As String = reader_a("posdetailuuid").ToString.Replace("'", "")
                    Dim adminuuid_apply As String = reader_a("adminuuid").ToString.Replace("'", "")
                    Dim setid_apply As String = reader_a("setid").ToString.Replace("'", "")
                    Dim taxType_apply As String = reader_a("tax_type").ToString.Replace("'", "")
                    Dim taxAmount_apply As Double = Val(reader_a("tax_amount").ToString.Replace("'", ""))
                    Dim taxCode_apply As String = reader_a("taxcode").ToString.Replace("'", "")
                    Dim nickName_apply As String = reader_a("nickname").ToString.Replace("'", "")
                    Dim itemSerialCountrol As Integer = Val(reader_a("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim GoodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goodsexchange, reader_a("posdetailuuid").ToString.Replace("'", ""))
                    If WELSALIXAdmin3x.varDtlNameWithNick = True And Not nickName_apply = "" Then
                        itemcode = nickName_apply
                    End If

                    itemList.Add(item_serial_no & "~~" & totalPrice & "~~" & Qty & "~~" & discountAmount)

                    Dim NolabelString As String = ""
                    Dim TaxLabelString As String = ""
                    ' Rows with setid "1" get no number and no itemdetail slot, so they take no
                    ' part in the tax_cls totals. When set details are hidden, Continue While also
                    ' skips their printing and the running totals below.
                    If setid_apply = "1" Then
                        NolabelString = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else
                        setIndex = setIndex + 1
                        NolabelString = setIndex.ToString

                        ' The unit price stored for tax is reduced by the row's percent. Price 20
                        ' at 10% gives 18. Text values convert implicitly, so a non-numeric price
                        ' or percent raises an exception here.
                        Dim itemSubtotal As Double = u_price

                        itemdetail(_item).unitPrice = itemSubtotal - (itemSubtotal * discountPercent / 100)
                        itemdetail(_item).qty = Qty
                        itemdetail(_item).discount_percentage = discountPercent

                        ' A positive tax amount stores the label from getTaxChargeString along
                        ' with the tax type. A zero amount under "Inclusive Percentage" still
                        ' records "0% incl". Other zero-tax rows keep an empty tax.
                        If taxAmount_apply > 0 Then
                            TaxLabelString = tax_cls.getTaxChargeString(taxType_apply, taxAmount_apply)
                            itemdetail(_item).tax = TaxLabelString
                            itemdetail(_item).tax_type = taxType_apply

                        Else
                            If taxType_apply = "Inclusive Percentage" Then
                                itemdetail(_item).tax = "0% incl"
                            End If
                        End If
                        _item = _item + 1
                    End If

                    ' Category mode formats each row with prepareReceiptString_itemDtl_noTax. The
                    ' flat list uses prepareReceiptString_itemDtl_DO with the same arguments.
                    final_string = final_string & prepareReceiptString_itemDtl_noTax(NolabelString, posuuid, item_serial_no, totalPrice, u_price, Qty, itemcode, itemdesc, ItemRemark, serialno, discountAmount, unitName, OptionName, instruction, voucher_apply, posdetailuuid_apply, adminuuid_apply, setid_apply, TaxLabelString, taxCode_apply, dt_bar, itemSerialCountrol, nickName_apply, GoodsExchange, False)

                    ' The running totals include every printed row, set rows among them, whereas
                    ' the itemdetail totals cover numbered rows only.
                    total_item_discount = total_item_discount + CDec(Val(discountAmount))

                    totalitem_inctax = totalitem_inctax + Val(totalPrice)
                    total_item_qty = total_item_qty + Val(Qty)
                End While
                reader_a.Close()
            Next

        Else

            ' The flat list reads every detail row of the document in itemid_drink order. The
            ' columns match the category query, without the category filter.
            cmd_a.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.tax_type, ext.tax_amount, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & trim_string & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid   Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            cmd_a.CommandText = ixlavel.tsql_mysql.t_my_select(cmd_a.CommandText)
            reader_a = cmd_a.ExecuteReader

            final_string = final_string & "~~font style~~" & "bold" & vbCrLf
            ' The flat list header has four sized columns (number, item, quantity, unit) and
            ' starts vertical lines for those four columns. The straightline_end for four columns
            ' follows the item rows.
            final_string = final_string & "~~column size~~40|650|60|60" & vbCrLf
            final_string = final_string & "~~alignDef~~" + "L|L|R|R|R|R|R|R" & vbCrLf
            final_string = final_string & "~~straightline_start~~1|1|1|1" & vbCrLf
            final_string = final_string & "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit = True, "UNIT", "") & vbCrLf
            final_string = final_string & "~~font style~~" & "default" & vbCrLf
            final_string = final_string & "~~line~~" & vbCrLf
            final_string = final_string & "~~header end~~" & vbCrLf
            final_string = final_string & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

            Dim setIndex As Integer = 0
            ' Row handling matches the category loop: the same field extraction, code overrides,
            ' set-row rules and itemdetail filling.
            While reader_a.Read

                item_serial_no = reader_a("itemuuid").ToString.Replace("'", "")
                Dim totalPrice As String = (Val(reader_a("price").ToString.Replace("'", "")) * Val(reader_a("itemqty").ToString.Replace("'", ""))).ToString
                u_price = reader_a("price").ToString.Replace("'", "")
                Qty = reader_a("itemqty").ToString.Replace("'", "")
                itemcode = reader_a("itemcode").ToString
                Dim dtlitemcode As String = reader_a("dtlitemcode").ToString
                If Not dtlitemcode = "" Then
                    itemcode = dtlitemcode
                End If
                itemdesc = reader_a("itemdesc").ToString
                ItemRemark = reader_a("remark").ToString
                Dim serialno As String = reader_a("serialno").ToString.Replace("'", "")
                Dim discountAmount As String = reader_a("discount").ToString.Replace("'", "")
                Dim discountPercent As String = reader_a("percent").ToString.Replace("'", "")
                Dim unitName As String = reader_a("unitname").ToString.Replace("'", "")
                Dim OptionName As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_opt, reader_a("posdetailuuid").ToString.Replace("'", ""))
                instruction = reader_a("instruction").ToString.Replace("'", "")
                Dim voucher_apply As String = reader_a("voucher").ToString.Replace("'", "")
                Dim posdetailuuid_apply As String = reader_a("posdetailuuid").ToString.Replace("'", "")
                Dim adminuuid_apply As String = reader_a("adminuuid").ToString.Replace("'", "")
                Dim setid_apply As String = reader_a("setid").ToString.Replace("'", "")
                Dim taxType_apply As String = reader_a("tax_type").ToString.Replace("'", "")
                Dim taxAmount_apply As Double = Val(reader_a("tax_amount").ToString.Replace("'", ""))
                Dim taxCode_apply As String = reader_a("taxcode").ToString.Replace("'", "")
                Dim nickName_apply As String = reader_a("nickname").ToString.Replace("'", "")
                Dim itemSerialCountrol As Integer = Val(reader_a("serial_ctrl_online").ToString.Replace("'", ""))
                Dim GoodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goodsexchange, reader_a("posdetailuuid").ToString.Replace("'", ""))
                If WELSALIXAdmin3x.varDtlNameWithNick = True And Not nickName_apply = "" Then
                    itemcode = nickName_apply
                End If

                itemList.Add(item_serial_no & "~~" & totalPrice & "~~" & Qty & "~~" & discountAmount)

                Dim NolabelString As String = ""
                Dim TaxLabelString As String = ""
                If setid_apply = "1" Then
                    NolabelString = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    setIndex = setIndex + 1
                    NolabelString = setIndex.ToString

                    Dim itemSubtotal As Double = u_price

                    itemdetail(_item).unitPrice = itemSubtotal - (itemSubtotal * discountPercent / 100)
                    itemdetail(_item).qty = Qty
                    itemdetail(_item).discount_percentage = discountPercent

                    If taxAmount_apply > 0 Then
                        TaxLabelString = tax_cls.getTaxChargeString(taxType_apply, taxAmount_apply)
                        itemdetail(_item).tax = TaxLabelString
                        itemdetail(_item).tax_type = taxType_apply

                    Else
                        If taxType_apply = "Inclusive Percentage" Then
                            itemdetail(_item).tax = "0% incl"
                        End If
                    End If
                    _item = _item + 1
                End If

                final_string = final_string & prepareReceiptString_itemDtl_DO(NolabelString, posuuid, item_serial_no, totalPrice, u_price, Qty, itemcode, itemdesc, ItemRemark, serialno, discountAmount, unitName, OptionName, instruction, voucher_apply, posdetailuuid_apply, adminuuid_apply, setid_apply, TaxLabelString, taxCode_apply, dt_bar, itemSerialCountrol, nickName_apply, GoodsExchange, False)

                total_item_discount = total_item_discount + CDec(Val(discountAmount))

                totalitem_inctax = totalitem_inctax + Val(totalPrice)
                total_item_qty = total_item_qty + Val(Qty)
            End While

            reader_a.Close()

        End If

        ' Restores the default font after the item rows.
        final_string = final_string & "~~font size~~default" & vbCrLf
        'price summary
        cmd_a.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" + trim_string + " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid =@posuuid"
        reader_a = cmd_a.ExecuteReader

        reader_a.Read()

        Dim pMoney As Double = CDec(Val(reader_a("paidamount").ToString.Replace("'", "")))
        Dim total_discount As Double = CDec(Val(reader_a("discount").ToString.Replace("'", "")))
        Dim voucher_amount As Double = Val(reader_a("voucher").ToString.Replace("'", ""))

        Dim totalitem As Double
        Dim totalamtbeforediscount As Double

        ' Both figures come from the itemdetail slots, so hidden or unnumbered set rows do not
        ' affect them.
        totalamtbeforediscount = CDbl(tax_cls.getGrandTotalBeforeExtraDiscount(itemdetail))
        totalitem = CDbl(tax_cls.getTotalItem(itemdetail))

        Dim dt_v As DataTable = New DataTable
        ' Voucher amounts are loaded against totalitem, and each call also fills the DataTable it
        ' is given.
        Dim totalAmountOfVoucherLoad As Double = pos_cls.loadOfflineVoucher(dt_v, posuuid, totalitem)

        Dim dt_3_party_v As DataTable = New DataTable
        Dim totalAmountOf3rdPartyVoucherLoad As Double = pos_cls.load3rdPartyVoucher(dt_3_party_v, posuuid, totalitem)

        Dim totalAmount As Double = CDbl(tax_cls.getGrandTotalBeforeExtraDiscount(itemdetail)) - total_discount - totalAmountOfVoucherLoad - totalAmountOf3rdPartyVoucherLoad

        Dim item_inclusive_tax As String = ""
        Dim inclusive_tax As Double = 0
        Dim serviceChargeStr As String = WELSALIXAdmin3x.varSrvcAmount
        ' Service charge and tax start from the settings and are replaced by the payment row's
        ' columns when present. An unknown column name throws, and the Catch then keeps the
        ' setting value. A DBNull column instead yields "".
        Try
            serviceChargeStr = reader_a("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim serviceChargeType As String = WELSALIXAdmin3x.varSrvcType

        Try
            serviceChargeType = reader_a("s_charge_type").ToString
        Catch ex As Exception

        End Try

        Dim totalTax As String = WELSALIXAdmin3x.varTaxAmount
        Try         'must important incase disable this function
            totalTax = reader_a("otax_amount").ToString
        Catch ex As Exception

        End Try

        ' The service-charge string from tax_cls is built from the type and amount chosen above.
        Dim serviceCharge As String = tax_cls.getServiceChargeString(serviceChargeType, serviceChargeStr)

        Dim grandTotalTaxedAmt As Double = 0.0
        Dim grandTotalServiceChargedTaxedAmt As Double = 0.0

        Dim total_tourism_tax As Double = CDbl(reader_a("tourism_tax_value").ToString)
        Dim tourism_tax_enabled As Integer = CInt(reader_a("tourism_tax_enabled").ToString)
        Dim tourism_tax_type As String = reader_a("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = CDbl(reader_a("tourism_tax_amount").ToString)
        Dim total_voucher_amount As Double = totalAmountOfVoucherLoad + totalAmountOf3rdPartyVoucherLoad
        ' Vouchers are capped so that discount plus vouchers never exceeds the item total. With a
        ' total of 100, discount 30 and vouchers 90, the vouchers become 70. Without vouchers, no
        ' cap applies.
        If total_discount + total_voucher_amount > totalitem And total_voucher_amount > 0 Then
            total_voucher_amount = totalitem - total_discount
        End If
        ' The service-charged total adds the stored tourism-tax value. The taxed total is computed
        ' separately from the same items, with the same discount plus vouchers and the tax amount
        ' chosen above.
        grandTotalServiceChargedTaxedAmt = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemdetail, totalitem, total_discount + total_voucher_amount, inclusive_tax, serviceCharge, serviceChargeType) + total_tourism_tax

        grandTotalTaxedAmt = tax_cls.getTotalValueTaxed(itemdetail, totalitem, total_discount + total_voucher_amount, inclusive_tax, totalTax)
        item_inclusive_tax = inclusive_tax.ToString("0.00")

        final_string = final_string & vbCrLf

        'Footer

        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            'Start Footer
            final_string = final_string & "~~pagefooter_start~~" & vbCrLf
        End If

        ' Closing rule, then the total quantity in the third cell when the footer item-count
        ' setting is on, then the end of the four vertical lines.
        final_string = final_string & "~~line~~" & vbCrLf
        final_string = final_string & "||" & If(WELSALIXAdmin3x.varFooterItemCount, total_item_qty.ToString, "") & "|" & vbCrLf
        final_string = final_string & "~~straightline_end~~" & "1|1|1|1" & vbCrLf
        final_string = final_string & "~~line~~" & vbCrLf

        final_string = final_string & "~~alignDef~~" + "R||R" & vbCrLf

        final_string = final_string & "~~column size~~" & "700|40|80" & vbCrLf

        ' The two totals are added and passed to roundup with a 0.05 step. This rounded figure is
        ' used only to compare against the cash paid.
        Dim _grandTotal As Decimal = roundup(grandTotalServiceChargedTaxedAmt + grandTotalTaxedAmt, 0.05)

        final_string = final_string & "~~column size~~" & vbCrLf
        final_string = final_string & "~~alignDef~~" + "L" & vbCrLf

        ' In last-page mode, the page footer opens only after the item count. Both modes share the
        ' single pagefooter_end written at the end.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            final_string = final_string & "~~pagefooter_start~~" & vbCrLf
            final_string = final_string & "~~straightline_end~~" & "1|1|1|1|1|1|1|1" & vbCrLf

        End If

        ' Footer text goes in the one unsized column of three. The left, right and centre settings
        ' give "|1|1", "1|1|" and "1||1" with matching alignment, and anything else counts as
        ' centre.
        textAlign = ""
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            textAlign = textAlign & "~~column size~~|1|1" & vbCrLf
            textAlign = textAlign & "~~alignDef~~" + "L|L|L" & vbCrLf

        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            textAlign = textAlign & "~~column size~~1|1|" & vbCrLf
            textAlign = textAlign & "~~alignDef~~" + "R|R|R" & vbCrLf
        Else
            textAlign = textAlign & "~~column size~~1||1" & vbCrLf
            textAlign = textAlign & "~~alignDef~~" + "C|C|C" & vbCrLf
        End If


        ' Category instruction text, from the last detail row read, is printed with the footer
        ' alignment when non-empty.
        If instruction <> "" Then
            final_string = final_string & " " & vbCrLf

            final_string = final_string & textAlign
            final_string = final_string & instruction & vbCrLf
        End If

        final_string = final_string & " " & vbCrLf

        If WELSALIXAdmin3x.varFooterCustDltandSign = True Then
            ' The customer-detail and signature fields are added when that footer setting is on.
            final_string = final_string & prepareFeildForCustDtlandSignStringA4()
        End If

        ' When the first payment row is Cash and the paid amount is below the rounded grand total,
        ' the order-receipt footer setting decides whether the footer text prints. In every other
        ' case, the receipt footer setting decides. The text is the same receipt footer either
        ' way, with each LF widened to CRLF so every line becomes its own row.
        If pMoney < _grandTotal And reader_a("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                final_string = final_string & textAlign
                final_string = final_string & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                final_string = final_string & textAlign
                final_string = final_string & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        End If


        ' Spacer rows, then two signature columns under a 370-wide empty column, then the QR code
        ' block, then more spacers.
        final_string = final_string & "~~newline~~" & vbCrLf
        final_string = final_string & " " & vbCrLf
        final_string = final_string & "~~newline~~" & vbCrLf
        final_string = final_string & " " & vbCrLf
        final_string = final_string & "~~column size~~" & "370|220|220" & vbCrLf
        final_string = final_string & "~~alignDef~~" + "|C|C" & vbCrLf
        final_string = final_string & "|________________________|________________________" & vbCrLf
        final_string = final_string & "|(AUTHORISED SIGNATURE)|(RECEIVED BY)" & vbCrLf
        final_string += QRCodePrint()
        final_string = final_string & "~~newline~~" & vbCrLf
        final_string = final_string & " " & vbCrLf
        final_string = final_string & "~~newline~~" & vbCrLf
        final_string = final_string & " " & vbCrLf
        final_string = final_string & "~~newline~~" & vbCrLf
        final_string = final_string & " " & vbCrLf
        final_string = final_string & "~~newline~~" & vbCrLf
        final_string = final_string & " " & vbCrLf
        ' Closes the page footer, whichever mode opened it.
        final_string = final_string & "~~pagefooter_end~~" & vbCrLf

        ' Closes the payment reader, then the shared connection opened before the header query.
        reader_a.Close()
        cmd_a.Connection.Close()
        Return final_string
    End Function

End Class
