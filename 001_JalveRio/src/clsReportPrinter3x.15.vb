' Builds an A4 receipt for one POS document as a single markup string and returns it to the caller
' for rendering. prepareReceiptA4layout4 reads the document's header row once on cmd1 and keeps
' that reader open while it writes the logo, header, contact, job sheet, appointment and vehicle
' blocks. It then closes that reader and reuses the same command for the item lines and the
' payment footer. Side lookups such as allowance, room, card, remark and payment history run on
' their own commands from getCmd or adapters from getAdp. Numbered item lines fill an itemdetail
' array that tax_cls turns into totals, taxes and the rounded nett, and WELSALIXAdmin3x switches
' decide which rows appear.
Imports System.IO
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports
Imports Zen.Barcode
Imports DevExpress.XtraEditors
Imports System.Text
Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' dummy switches the pos, pos_payment and posdetail reads to their _dummy tables; the result
    ''' is the full markup string, or an empty string when posuuid is empty.
    ''' </summary>
    Public Function prepareReceiptA4layout4(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim receiptString As String
        ' tableOption is appended only to the pos, pos_payment and posdetail table names, so a
        ' dummy call reads pos_dummy, pos_payment_dummy and posdetail_dummy, while history,
        ' customer, layout and header tables keep their plain names.
        Dim tableOption As String = ""
        If (dummy) Then
            tableOption = "_dummy"
        End If
        ' An empty id returns before any cache is loaded or any connection is opened, so the
        ' caller gets an empty string rather than a partial receipt.
        If posuuid = "" Then
            Return ""
        End If
        ' Document options and inventory barcodes are loaded once for the whole document; each
        ' item row later looks up its own entries in these tables instead of querying again.
        Dim doc_opt_cache As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dtitemcode_cache As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim goods_exchange_dt As DataTable = New DataTable
        ' When goods exchange detail is off, goods_exchange_dt is Nothing rather than an empty
        ' table, and that Nothing is what getGoodsExchangeInPOSDtlFromDT receives for every item
        ' line.
        If WELSALIXAdmin3x.varDtlGoodsExchange = True Then
            goods_exchange_dt = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            goods_exchange_dt = Nothing
        End If

        Dim cmdtxt As String

        Dim itemlist As List(Of String)
        Dim detailCount As Integer
        ' itemdt holds the discounted unit price, quantity, discount percentage and tax of each
        ' numbered line, set components excluded; tax_cls reads it later for the grand total, item
        ' total and tax values.
        Dim itemdt() As ixlavel.clsTax.itemdetail

        Dim reader As SqlClient.SqlDataReader
        Dim cmd1 As SqlClient.SqlCommand
        Dim cmd0 As SqlClient.SqlCommand

        cmd1 = getCmd()
        cmd1.Connection.Open()
        receiptString = ""
        Dim tempString As String
        ' cmd0 and cmd1 name the same command object, so text or parameters set through cmd0 are
        ' what cmd1 executes; the @posuuid and @companyid parameters added here stay on it for
        ' every later reuse.
        cmd0 = cmd1
        ' One row carries everything the header needs through left joins to customer, payment,
        ' payment type, table layout, POS header and customer terms. The pos_payment join can
        ' return more than one row, but only the first is read.
        cmd0.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & tableOption & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & tableOption & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=@companyid"
        cmd0.Parameters.AddWithValue("@posuuid", posuuid)
        cmd0.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' This reader stays open until it is closed after the header rows; every reader(...)
        ' access, including insertby and the date columns, must come before that close, and cmd1
        ' cannot run another query until then.
        reader = cmd1.ExecuteReader
        reader.Read()

        Dim invoicedate As Date
        Dim salesperson, invoiceno, customer_name, contact_name, comTel, invoicedatestring, YourPvTax, customerEmail, docStatus, paymentType, customeruuid, term_verbal, remark As String
        salesperson = reader("personid").ToString

        invoiceno = reader("transno").ToString
        ' transdate is parsed twice: invoicedate keeps the Date value for the separate date and
        ' time cells of the standard layout, while invoicedatestring is the combined date and
        ' 12-hour time used in the logo layout block.
        invoicedate = Date.Parse(reader("transdate").ToString)
        invoicedatestring = Date.Parse(reader("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' The payment type comes from runningReceipt3x.getPaymenttype, not from the payment_type
        ' column of the header query; the allowance, room service, credit card, voucher and change
        ' logic below all compare against this string.
        paymentType = runningReceipt3x.getPaymenttype(posuuid)
        customer_name = reader("comname").ToString
        contact_name = reader("contact_person").ToString
        comTel = reader("office_no").ToString
        YourPvTax = reader("gstno").ToString
        customerEmail = reader("email").ToString
        docStatus = reader("status").ToString
        customeruuid = reader("customeruuid").ToString
        term_verbal = reader("verbal").ToString
        remark = reader("remark").ToString

        Dim pickupLabel As String = ""
        Dim pickupString As String = ""
        Dim pickupDoneLabel As String = ""
        Dim pickupDoneString As String = ""
        ' A date counts as set only when the column is non-empty and its year is after 2010
        ' (Val("2010") is 2010). A failed TryParse leaves DateTime.MinValue, year 1, so it also
        ' counts as unset; a stored due date of 2009-12-31 prints nothing.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            ' Any exception while reading or formatting these dates is swallowed, leaving the
            ' labels empty so the rows are simply left out.
            Try
                Dim pickupDate As DateTime
                DateTime.TryParse(reader("duedate").ToString, pickupDate)
                If reader("duedate").ToString <> "" And pickupDate.Year > Val("2010") Then
                    pickupString = pickupDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    pickupLabel = "Pickup Date: "
                    ' The done date is examined only when the due date itself qualifies, so a done
                    ' date without a valid due date is not printed.
                    Dim pickupDoneDate As DateTime
                    DateTime.TryParse(reader("pickup_donedate").ToString, pickupDoneDate)
                    If reader("pickup_donedate").ToString <> "" And pickupDoneDate.Year > Val("2010") Then
                        pickupDoneString = pickupDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        pickupDoneLabel = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        Dim warrantyLabel As String = ""
        Dim warrantyString As String = ""
        Dim warrantyEndLabel As String = ""
        Dim warrantyEndString As String = ""
        ' Warranty start and end follow the same rule as pickup: each needs a non-empty value with
        ' a year after 2010, and the end date is considered only when the start date qualifies.
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            Try
                Dim warrantyDate As DateTime
                DateTime.TryParse(reader("warrantydate").ToString, warrantyDate)
                If reader("warrantydate").ToString <> "" And warrantyDate.Year > Val("2010") Then
                    warrantyString = warrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    warrantyLabel = "Warranty Date: "

                    Dim warrantyEndDate As DateTime
                    DateTime.TryParse(reader("warranty_donedate").ToString, warrantyEndDate)
                    If reader("warranty_donedate").ToString <> "" And warrantyEndDate.Year > Val("2010") Then
                        warrantyEndString = warrantyEndDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        warrantyEndLabel = "Warranty End: "
                    End If


                End If
            Catch ex As Exception
            End Try
        End If

        Dim serviceLabel As String = ""
        Dim serviceString As String = ""
        Dim serviceDoneLabel As String = ""
        Dim serviceDoneString As String = ""
        ' Service dates use the same year-after-2010 test, and the service done date prints only
        ' alongside a valid service date.
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            Try
                Dim serviceDate As DateTime
                DateTime.TryParse(reader("servicedate").ToString, serviceDate)
                If reader("servicedate").ToString <> "" And serviceDate.Year > Val("2010") Then
                    serviceString = serviceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    serviceLabel = "Service Date: "

                    Dim serviceDoneDate As DateTime
                    DateTime.TryParse(reader("service_donedate").ToString, serviceDoneDate)
                    If reader("service_donedate").ToString <> "" And serviceDoneDate.Year > Val("2010") Then
                        serviceDoneString = serviceDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        serviceDoneLabel = "Service Done Date: "
                    End If

                End If
            Catch ex As Exception
            End Try
        End If
        ' The receipt opens with a blank row and the header start marker, followed by the
        ' configured left and right A4 margins as directives.
        receiptString = receiptString & " " & vbCrLf
        receiptString = receiptString & "~~header start~~" & vbCrLf
        receiptString = receiptString & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        receiptString = receiptString & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        ' The corporate logo directive is written when either the custom receipt image or the
        ' both-image option is on.
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then
            receiptString = receiptString & "~~corporate logo~~" & vbCrLf
        End If
        ' The transaction number is placed between the barcode start and end markers, so the
        ' number itself is the barcode content.
        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            receiptString = receiptString & "~~barcode_start~~" & invoiceno & "~~barcode_end~~" & vbCrLf
        End If


        Dim openedLabel As String = ""
        Dim openedString As String = ""
        ' The opener's user code is looked up only for a positive personid; a 0 or non-numeric
        ' value (Val gives 0) leaves both label and value empty.
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            If Val(reader("personid").ToString) > 0 Then
                openedLabel = "Opened By: "
                openedString = WELSALIX3x.getAdminUserCodeFromAdminID(reader("personid")).ToString
            End If
        End If

        Dim titleString As String = ""
        ' The title row has three cells with the title in the centre, bold at the configured title
        ' font size; the font is then reset and a five-column layout set. titleString is written
        ' into the receipt only inside the logo branch further down.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            titleString = titleString & "~~column size~~|||" & vbCrLf
            titleString = titleString & "~~alignDef~~L|C|R" & vbCrLf

            titleString = titleString & "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            titleString = titleString & "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            titleString = titleString & "~~font size~~default" & vbCrLf

            titleString = titleString & "~~column size~~100|200|300|180|30" & vbCrLf
            titleString = titleString & "~~alignDef~~L|R|R|L|" & vbCrLf
        End If


        Dim doneby As String = ""
        Dim roomNo As String = ""
        ' For the two allowance payment types the employee's name comes from the history's
        ' allowance_employee_uuid joined to customer; Max with group by posuuid collapses the
        ' history to one row, so one name is shown.
        If paymentType = "Allowance (OC)" Or paymentType = "Allowance (Entertainment)" Then
            Dim cmdAllowance As SqlClient.SqlCommand
            cmdAllowance = getCmd()
            Dim allowanceReader As SqlClient.SqlDataReader
            cmdAllowance.Connection.Open()
            cmdAllowance.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
            cmdAllowance.Parameters.AddWithValue("@posuuid", posuuid)
            cmdAllowance.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            allowanceReader = cmdAllowance.ExecuteReader
            allowanceReader.Read()
            doneby = allowanceReader("comname").ToString
            allowanceReader.Close()
            cmdAllowance.Connection.Close()
        End If

        ' Room service reads the room number from the payment history, again aggregated with Max
        ' to a single value for the document.
        If paymentType = "Room Service" Then
            Dim cmdRoom As SqlClient.SqlCommand
            cmdRoom = getCmd()
            Dim roomReader As SqlClient.SqlDataReader
            cmdRoom.Connection.Open()
            cmdRoom.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
            cmdRoom.Parameters.AddWithValue("@posuuid", posuuid)
            cmdRoom.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            roomReader = cmdRoom.ExecuteReader
            roomReader.Read()
            roomNo = roomReader("roomNo").ToString
            roomReader.Close()
            cmdRoom.Connection.Close()
        End If

        Dim cardType As String = ""
        ' For credit card payments the distinct card types in the history (group by card_type) are
        ' joined with commas, skipping empty ones; types A and B give "A,B", later printed as
        ' "Credit Card(A,B)".
        If paymentType = "Credit Card" Then
            Dim cardCmd As SqlClient.SqlCommand
            cardCmd = getCmd()
            Dim cardReader As SqlClient.SqlDataReader
            cardCmd.Connection.Open()
            cardCmd.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
            cardCmd.Parameters.AddWithValue("@posuuid", posuuid)
            cardCmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cardReader = cardCmd.ExecuteReader
            While cardReader.Read
                Dim tmpCardType As String = cardReader("card_type").ToString
                If tmpCardType <> "" Then
                    If cardType = "" Then
                        cardType = tmpCardType
                    Else
                        cardType = cardType & "," & tmpCardType
                    End If
                End If
            End While
            cardReader.Close()
            cardCmd.Connection.Close()
        End If

        ' tempString is a two-cell row: the left cell stacks labels and the right cell stacks
        ' values, each separated by the newline token in the same order. Every optional label
        ' (opened by, location, storage, employee, room) has a value at the same position, so
        ' adding a line means adding to both halves.
        tempString = If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & ": ~~newline~~Date: ~~newline~~" & openedLabel & If(WELSALIXAdmin3x.varHeaderLocation = True, "~~newline~~Location:", "") & If(WELSALIXAdmin3x.varHeaderStorage = True, "~~newline~~Storage:", "") & "~~newline~~Payment Type: " & If(doneby <> "", "~~newline~~Employee's Name:", "") & If(roomNo <> "", "~~newline~~Room No.:", "") & "|" & invoiceno & "~~newline~~" & invoicedatestring & "~~newline~~" & openedString & If(WELSALIXAdmin3x.varHeaderLocation = True, "~~newline~~" + WELSALIXAdmin3x.varDefLoc, "") & If(WELSALIXAdmin3x.varHeaderStorage = True, "~~newline~~" + WELSALIXAdmin3x.varHeaderStorageText, "") & "~~newline~~" & paymentType & If(cardType <> "", "(" & cardType & ")", "") & "~~newline~~" & If(doneby <> "", doneby, "") & If(roomNo <> "", roomNo, "")
        ' In both-image mode the logo sits in the first column and tempString in the third; when
        ' no image file is found this whole block, tempString included, is not written.
        If WELSALIXAdmin3x.varUseBothImage = True Then
            Dim custLogoImgPath As String = ""
            ' A custom header image is used when custom headers are on and the header row names a
            ' file that exists under custom_header; with custom headers off, receiptLogoNew.jpg in
            ' the settings folder is used if present. Custom headers on with an empty imagepath
            ' gives no image.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And reader("imagepath").ToString <> "" Then
                If File.Exists(generalImgPath & "\custom_header\" & reader("imagepath").ToString) = True Then
                    custLogoImgPath = generalImgPath & "\custom_header\" & reader("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then
                custLogoImgPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If
            If custLogoImgPath <> "" Then

                Dim space_firstcom As Integer
                ' The two remaining columns split what is left of an 826-wide row after the logo
                ' and the 201 column. With a logo size of 200, (826 - 200 - 201) / 2 = 212.5 is
                ' floored to 212, giving 200|201|212|212|1, which sums to 826.
                space_firstcom = Math.Floor((826 - WELSALIXAdmin3x.varA4LogoSize - 201) / 2)
                receiptString = receiptString & titleString & vbCrLf
                receiptString = receiptString & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & space_firstcom & "|" & space_firstcom & "|1" & vbCrLf
                receiptString = receiptString & "~~imgpathstart~~" & custLogoImgPath & "~~imgpathend~~||" & tempString & "|" & vbCrLf
                receiptString = receiptString & "~~column size~~||||" & vbCrLf
            End If
        End If


        ' Header text is chosen in priority order: the POS header linked to this document when
        ' custom headers are on; otherwise the receipt header lines when receipt header custom is
        ' on and either the global flag is set or A4 headers are off; otherwise the A4 header
        ' lines when A4 headers are on; otherwise the default header address.
        Dim custom_header As String = ""
        Dim headerName As String = ""
        'header part
        If WELSALIXAdmin3x.varUseHeaderCustom = True And reader("pos_headeruuid").ToString <> "" Then
            Dim custom_header_string As String = ""
            ' Each non-empty header line is followed by the newline token, so empty lines are
            ' skipped instead of leaving blank rows inside the header cell.
            If reader("pos_line1").ToString <> "" Then
                custom_header_string = custom_header_string & reader("pos_line1").ToString & "~~newline~~"
            End If
            If reader("pos_line2").ToString <> "" Then
                custom_header_string = custom_header_string & reader("pos_line2").ToString & "~~newline~~"
            End If
            If reader("pos_line3").ToString <> "" Then
                custom_header_string = custom_header_string & reader("pos_line3").ToString & "~~newline~~"
            End If
            If reader("pos_line4").ToString <> "" Then
                custom_header_string = custom_header_string & reader("pos_line4").ToString & "~~newline~~"
            End If
            If reader("pos_line5").ToString <> "" Then
                custom_header_string = custom_header_string & reader("pos_line5").ToString & "~~newline~~"
            End If
            If reader("pos_line6").ToString <> "" Then
                custom_header_string = custom_header_string & reader("pos_line6").ToString & "~~newline~~"
            End If

            If reader("pos_receipt_label").ToString <> "" Then
                headerName = reader("pos_receipt_label").ToString
            End If

            receiptString = receiptString + custom_header_string & vbCrLf
        Else
            'use header name option
            If WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.varA4UseHeader = False) Then
                Dim custom_header_string As String = ""
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    ' Only the first two receipt header lines replace %receiptno with the
                    ' transaction number; lines three to six are copied as written.
                    custom_header_string = custom_header_string & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", invoiceno) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    custom_header_string = custom_header_string & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", invoiceno) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    custom_header_string = custom_header_string & WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    custom_header_string = custom_header_string & WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    custom_header_string = custom_header_string & WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    custom_header_string = custom_header_string & WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
                End If
                receiptString = receiptString + custom_header_string & vbCrLf
            ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then
                'A4 header name
                Dim a4_header_string As String = ""
                If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                    ' As with the receipt header, %receiptno is replaced only in the first two A4
                    ' header lines.
                    a4_header_string = a4_header_string & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", invoiceno) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                    a4_header_string = a4_header_string & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", invoiceno) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                    a4_header_string = a4_header_string & WELSALIXAdmin3x.varA4ReceiptHeader3 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                    a4_header_string = a4_header_string & WELSALIXAdmin3x.varA4ReceiptHeader4 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                    a4_header_string = a4_header_string & WELSALIXAdmin3x.varA4ReceiptHeader5 & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                    a4_header_string = a4_header_string & WELSALIXAdmin3x.varA4ReceiptHeader6 & "~~newline~~"
                End If
                receiptString = receiptString & a4_header_string & vbCrLf
            Else
                receiptString = receiptString + WELSALIX3x.headeraddr & vbCrLf
            End If
        End If


        ' The company tax registration row prints only when the option is on and a number is
        ' configured, using the long tax label.
        If WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "" Then
            receiptString = receiptString & WELSALIXAdmin3x.varTaxLabelLong & " : " & WELSALIXAdmin3x.varGSTNo & vbCrLf
        End If
        receiptString = receiptString & " " & vbCrLf

        Dim contactLabel As String = ""
        Dim contactString As String = ""
        Dim balanceLabel As String = ""
        Dim balanceString As String = ""
        Dim prepaidBalanceLabel As String = ""
        Dim prepaidBalanceString As String = ""
        Dim contactAddressLabel As String = ""
        Dim contactAddressString As String = ""

        'contact name
        If WELSALIXAdmin3x.varReceiptContactName = True Then
            ' Contact name, redeem balance and prepaid balance all depend on a customer name: with
            ' no name, none of the three is filled.
            If customer_name <> "" Then
                contactLabel = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                contactString = reader("comname").ToString
                ' The redeem contact is found by company name, so the balance shown belongs to
                ' whichever contact contact_dll resolves for that name.
                Dim redeemContactuuid = modGlobals.contact_dll.selectContactbyname_returnuuid(reader("comname").ToString)
                'balance
                If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                    ' Balances come back as strings and are shown only when Val of them is above
                    ' zero; a zero, negative or non-numeric balance leaves label and value empty.
                    Dim customerBalane As String = modGlobals.contact_dll.getMemberRedeemBalance(redeemContactuuid)
                    If Val(customerBalane) > 0 Then
                        balanceLabel = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                        balanceString = customerBalane
                    End If
                End If

                'prepaid credit balance
                If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then


                    ' The prepaid credit balance is fetched by the document id rather than by the
                    ' contact.
                    Dim customerCreditBalane As String = modGlobals.contact_dll.getMemberReceiptCreditBalance(posuuid)
                    If Val(customerCreditBalane) > 0 Then
                        prepaidBalanceLabel = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                        prepaidBalanceString = customerCreditBalane
                    End If
                End If

            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If contact_name <> "" Then
                ' When a contact name is already present, the person-in-charge line goes under it
                ' by appending the newline token to both label and value, keeping the two cells
                ' aligned.
                If contactString <> "" Then
                    contactLabel = contactLabel & "~~newline~~"
                    contactString = contactString & "~~newline~~"
                End If
                contactLabel = contactLabel & "Name: "
                contactString = contactString + reader("contact_person").ToString
            End If
        End If

        'contact address
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then

            ' CRLF breaks in the address from contact_dll become newline tokens so a multi-line
            ' address stays inside one cell; the label is set only when the trimmed address has
            ' text.
            contactAddressString = contact_dll.getAddress(customeruuid)
            contactAddressString = contactAddressString.Replace(vbCrLf, "~~newline~~")
            Dim test As String = contactAddressString
            If Trim(contactAddressString) <> "" Then
                contactAddressLabel = "Address: "
            End If
        End If

        'contact nric
        Dim contactNRICLabel As String = ""
        Dim contactNRICString As String = ""
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            ' contactNRICLabel holds the IC value and contactNRICString holds the configured
            ' caption; the row written later puts the caption first, so the caption lands in the
            ' label cell and the IC in the value cell.
            Dim contactNRIC As String = reader("ic").ToString
            If contactNRIC <> "" Then
                contactNRICLabel = contactNRIC
                contactNRICString = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        'term
        Dim termString As String = ""
        Dim termLabel As String = ""
        If WELSALIXAdmin3x.varHeaderTerm = True Then
            If term_verbal <> "" Then
                termString = term_verbal
                termLabel = "Term: "
            End If
        End If

        'phone no
        Dim tempcomTel As String = ""
        Dim tempcomTelTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If comTel <> "" Then
                tempcomTel = comTel
                tempcomTelTitle = "Phone: "
            End If
        End If

        'email
        Dim tempcomEmail As String = ""
        Dim tempcomEmailTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If customerEmail <> "" Then
                tempcomEmail = customerEmail
                tempcomEmailTitle = "Email: "
            End If
        End If

        'gst
        Dim tempYourCusTax As String = ""
        Dim tempYourCusTaxTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If YourPvTax <> "" Then
                tempYourCusTax = YourPvTax
                tempYourCusTaxTitle = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        'remark
        Dim tempremark As String = ""
        Dim tempremarkTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark = True Then
            If remark <> "" Then
                tempremark = remark
                tempremarkTitle = "Remark: "
            End If
        End If


        ' The member number row appears only when the customer has a custom member number and the
        ' option is on.
        Dim customMemberNo As String = reader("custom_member_no").ToString
        Dim memberNoString As String = ""
        Dim memberNoLabel As String = ""
        If customMemberNo <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            memberNoLabel = "Member No: "
            memberNoString = customMemberNo
        End If

        Dim tableNoString As String = ""
        Dim tableNoLabel As String = ""
        ' tableno is tested numerically, and when above zero the printed value is the layout name
        ' joined through pos_layout_id, not the number itself.
        If WELSALIXAdmin3x.varHeaderTableNo = True Then
            If Val(reader("tableno").ToString) > 0 Then
                tableNoLabel = WELSALIXAdmin3x.varHeaderTableNoText & ": "
                tableNoString = reader("pos_layout_name").ToString
            End If
        End If

        Dim paxString As String = ""
        Dim paxLabel As String = ""
        If WELSALIXAdmin3x.varHeaderPax = True Then
            ' The document's customerid column is printed as the pax value when it is above zero.
            If Val(reader("customerid").ToString) > 0 Then
                paxLabel = "Pax: "
                paxString = reader("customerid").ToString
            End If
        End If

        ' The contact block uses five columns: label, value, a right-aligned second label, its
        ' value and a narrow spacer; each row below supplies four pipes to fill them.
        receiptString = receiptString & "~~column size~~150|395|130|90|5" & vbCrLf
        receiptString = receiptString & "~~alignDef~~L|L|R|L|L" & vbCrLf
        ' Without both-image mode the receipt number, date and payment type sit in the right half
        ' of the contact rows; in both-image mode they were already printed beside the logo, so
        ' these rows use only the left half. In the date row the label cell has an extra blank
        ' line after Date: so it lines up with the time under the date value.
        If WELSALIXAdmin3x.varUseBothImage = False Then
            'row 1
            'first line place name, receipt no
            receiptString = receiptString & contactLabel & "|" & contactString & "|" & If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & " |" & invoiceno & "|" & vbCrLf
            'row 2
            'line 2 place address, date
            receiptString = receiptString & contactAddressLabel & "|" & contactAddressString & "|" & "Date: ~~newline~~" _
            & "~~newline~~" & openedLabel & "|" _
              & invoicedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat) & "~~newline~~" _
              & invoicedate.ToString("h:mm:ss tt") & "~~newline~~" & openedString & "|" & vbCrLf
            ' The phone row also carries the payment type, with card types in brackets when the
            ' credit card lookup found any.
            receiptString = receiptString & tempcomTelTitle & "|" & tempcomTel & "|" & "Type: |" & paymentType & If(cardType <> "", "(" & cardType & ")", "") & "|" & vbCrLf
            If paymentType = "Allowance (OC)" Or paymentType = "Allowance (Entertainment)" Then
                receiptString = receiptString & "||Employee's Name: |" & doneby & "|" & vbCrLf
            End If
            If paymentType = "Room Service" Then
                receiptString = receiptString & "||Room No.: |" & roomNo & "|" & vbCrLf
            End If
        Else
            ' In both-image mode the contact name row uses its own font size, and the font is
            ' reset to default before the address row.
            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbCrLf
            receiptString = receiptString & contactLabel & "|" & contactString & "|||" & vbCrLf
            receiptString = receiptString & "~~font size~~default" & vbCrLf
            receiptString = receiptString & contactAddressLabel & "|" & contactAddressString & "|||" & vbCrLf
            receiptString = receiptString & tempcomTelTitle & "|" & tempcomTel & "|||" & vbCrLf
        End If
        ' The redeem and prepaid balance rows are written unconditionally, so an empty row appears
        ' when no balance applies.
        receiptString = receiptString & balanceLabel & "|" & balanceString & "|||" & vbCrLf
        receiptString = receiptString & prepaidBalanceLabel & "|" & prepaidBalanceString & "|||" & vbCrLf

        ' The remaining optional rows are written only when label or value is non-empty, tested by
        ' concatenating the two and comparing with an empty string.
        If contactNRICLabel & contactNRICString <> "" Then
            receiptString = receiptString & contactNRICString & "|" & contactNRICLabel & "|||" & vbCrLf
        End If

        If termLabel & termString <> "" Then
            receiptString = receiptString & termLabel & "|" & termString & "|||" & vbCrLf
        End If
        If tempcomEmailTitle & tempcomEmail <> "" Then
            receiptString = receiptString & tempcomEmailTitle & "|" & tempcomEmail & "|||" & vbCrLf
        End If
        If tempYourCusTax & tempYourCusTaxTitle <> "" Then
            receiptString = receiptString & tempYourCusTaxTitle & "|" & tempYourCusTax & "|||" & vbCrLf
        End If
        If tempremark & tempremarkTitle <> "" Then
            receiptString = receiptString & tempremarkTitle & "|" & tempremark & "|||" & vbCrLf
        End If
        If memberNoLabel & memberNoString <> "" Then
            receiptString = receiptString & memberNoLabel & "|" & memberNoString & "|||" & vbCrLf
        End If
        '-----------Tr. remark---------
        If WELSALIXAdmin3x.varDtlTransRemark = True Then
            ' Remarks from every payment history row are joined with single spaces, skipping empty
            ' ones, and CRLF inside them becomes the newline token so the text stays in one cell.
            Dim cmdremark As SqlClient.SqlCommand
            Dim sdrremark As SqlClient.SqlDataReader

            cmdremark = getCmd()
            cmdremark.Connection.Open()
            cmdremark.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
            cmdremark.Parameters.AddWithValue("@posuuid", posuuid)
            cmdremark.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            sdrremark = cmdremark.ExecuteReader
            Dim tempremark2 As String = ""
            While sdrremark.Read
                Dim histRemark As String = sdrremark("remark").ToString
                If histRemark <> "" Then
                    If tempremark2 = "" Then
                        tempremark2 = histRemark
                    Else
                        tempremark2 = tempremark2 & " " & histRemark
                    End If
                End If
            End While
            sdrremark.Close()
            cmdremark.Connection.Close()
            If tempremark2 <> "" Then
                receiptString = receiptString & "Tr.Remark: |" & tempremark2.Replace(vbCrLf, "~~newline~~") & "|||" & vbCrLf
            End If
        End If
        '------------------
        If tableNoLabel & tableNoString <> "" Then

            ' Table and pax rows are printed at the table/pax font size, with the font reset to
            ' default right after each.
            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
            receiptString = receiptString & tableNoLabel & "|" & tableNoString & "|||" & vbCrLf
            receiptString = receiptString & "~~font size~~default" & vbCrLf
        End If

        If paxLabel & paxString <> "" Then
            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
            receiptString = receiptString & paxLabel & "|" & paxString & "|||" & vbCrLf
            receiptString = receiptString & "~~font size~~default" & vbCrLf
        End If

        ' insertby is converted to a user code while the header reader is still open, so this row
        ' must stay above the reader.Close below.
        If WELSALIXAdmin3x.varHeaderInsertBy = True Then
            receiptString = receiptString & "Insert By:|" & WELSALIX3x.getAdminUserCodeFromAdminID(reader("insertby")).ToString & "|||" & vbCrLf
        End If


        ' The date rows re-check the switches that filled them; with a switch off the strings are
        ' already empty, so the inner tests would skip them anyway.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            If pickupLabel & pickupString <> "" Then
                receiptString = receiptString & pickupLabel & "|" & pickupString & "|||" & vbCrLf
            End If

            If pickupDoneLabel & pickupDoneString <> "" Then
                receiptString = receiptString & pickupDoneLabel & "|" & pickupDoneString & "|||" & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then


            If warrantyLabel & warrantyString <> "" Then
                receiptString = receiptString & warrantyLabel & "|" & warrantyString & "|||" & vbCrLf
            End If
            If warrantyEndLabel & warrantyEndString <> "" Then
                receiptString = receiptString & warrantyEndLabel & "|" & warrantyEndString & "|||" & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then

            If serviceLabel & serviceString <> "" Then
                receiptString = receiptString & serviceLabel & "|" & serviceString & "|||" & vbCrLf
            End If
            If serviceDoneLabel & serviceDoneString <> "" Then
                receiptString = receiptString & serviceDoneLabel & "|" & serviceDoneString & "|||" & vbCrLf
            End If
        End If


        ' Closing the header reader frees cmd1 for the category and item queries; no reader(...)
        ' access on the header row may come after this.
        reader.Close()
        receiptString = receiptString & " " & vbCrLf
        receiptString = receiptString & "~~line~~" & vbCrLf

        ' Only the newest job sheet for the document (top 1 by jobdate) is used, leaving out rows
        ' whose offline flag is '3'.
        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
            cmdtxt = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            cmdtxt = ixlavel.tsql_mysql.t_my_select(cmdtxt)
            Dim dtJobOpto As DataTable = New DataTable
            Dim adpJobOpto As SqlClient.SqlDataAdapter
            adpJobOpto = getAdp(cmdtxt)
            adpJobOpto.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpJobOpto.Fill(dtJobOpto)
            If dtJobOpto.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    receiptString = receiptString & "Job No.:|" & dtJobOpto.Rows(0)("jobno") & "|Job Date:|" & dtJobOpto.Rows(0)("jobdate") & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varPrintJobDtl = True Then
                    receiptString = receiptString & "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(dtJobOpto.Rows(0)("optician_admin_uuid")) & "|Frame:|" & dtJobOpto.Rows(0)("frame") & "|" & vbCrLf
                    receiptString = receiptString & "Lenses:|" & dtJobOpto.Rows(0)("lenses") & "|Remark:|" & dtJobOpto.Rows(0)("remark") & "|" & vbCrLf

                    ' The measurement grid switches to nine columns for its header and right/left
                    ' rows; after the PD row the five-column contact layout is restored so later
                    ' rows line up again.
                    receiptString = receiptString & "~~column size~~150|50|50|50|50|50|50|50|270" & vbCrLf
                    receiptString = receiptString & "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbCrLf

                    receiptString = receiptString & "Records:|[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    receiptString = receiptString & "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbCrLf

                    receiptString = receiptString + " R-|" + dtJobOpto.Rows(0)("R_SPH") + "|" + dtJobOpto.Rows(0)("R_CYL") + "|" + dtJobOpto.Rows(0)("R_AX") + "|" + dtJobOpto.Rows(0)("R_ADD") + "|" + dtJobOpto.Rows(0)("R_VA") + "|" + dtJobOpto.Rows(0)("SEG_HT") + "|" + dtJobOpto.Rows(0)("OC_HT") + "|" + vbCrLf
                    receiptString = receiptString + " L-|" + dtJobOpto.Rows(0)("L_SPH") + "|" + dtJobOpto.Rows(0)("L_CYL") + "|" + dtJobOpto.Rows(0)("L_AX") + "|" + dtJobOpto.Rows(0)("L_ADD") + "|" + dtJobOpto.Rows(0)("L_VA") + "|" + dtJobOpto.Rows(0)("L_SEG_HT") + "|" + dtJobOpto.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    ' The PD row shows the overall PD in the first value column and right and left
                    ' PD as "R/L" in the second.
                    receiptString = receiptString & WELSALIXAdmin3x.varJobSheetNPDText & ":|" + dtJobOpto.Rows(0)("PD") + "|" + dtJobOpto.Rows(0)("R_PD") + "/" + dtJobOpto.Rows(0)("L_PD") + "||||||" + vbCrLf
                    receiptString = receiptString & "~~column size~~150|260|130|200|30" & vbCrLf
                    receiptString = receiptString & "~~alignDef~~L|L|R|L|L" & vbCrLf
                End If
                receiptString = receiptString & " " & vbCrLf

            End If

        End If

        ' The appointment summary uses the latest linked event by events_time, skipping events
        ' flagged offline '3'; the description row needs the detail option as well.
        If WELSALIXAdmin3x.varPrintAppSumm = True Then
            cmdtxt = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            cmdtxt = ixlavel.tsql_mysql.t_my_select(cmdtxt)
            Dim dtAppointment As DataTable = New DataTable
            Dim adpAppointment As SqlClient.SqlDataAdapter
            adpAppointment = getAdp(cmdtxt)
            adpAppointment.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpAppointment.Fill(dtAppointment)
            If dtAppointment.Rows.Count > 0 Then
                receiptString = receiptString & "Appointment:|" & dtAppointment.Rows(0)("subject") & "|App Date:|" & dtAppointment.Rows(0)("events_time") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl = True Then
                    receiptString = receiptString & "Desc:|" & dtAppointment.Rows(0)("events_body") & "|||" & vbCrLf
                End If
                receiptString = receiptString & " " & vbCrLf
            End If
        End If

        ' Vehicle details come from the first row returned for the document; the query has no
        ' ordering, so with several linked vehicles the printed one is whichever the database
        ' returns first.
        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            cmdtxt = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
            Dim dtVehicle As DataTable = New DataTable
            Dim adpVehicle As SqlClient.SqlDataAdapter
            adpVehicle = getAdp(cmdtxt)
            adpVehicle.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpVehicle.Fill(dtVehicle)
            If dtVehicle.Rows.Count > 0 Then
                receiptString = receiptString & "Reg. No.:|" & dtVehicle.Rows(0)("regno") & "|Mileage:|" & dtVehicle.Rows(0)("mileage") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    receiptString = receiptString & "Model:|" & dtVehicle.Rows(0)("model") & "|Color:|" & dtVehicle.Rows(0)("color") & "|" & vbCrLf
                    receiptString = receiptString & "Maker:|" & dtVehicle.Rows(0)("maker") & "|Remark:|" & dtVehicle.Rows(0)("remark") & "|" & vbCrLf
                End If
                receiptString = receiptString & " " & vbCrLf

            End If
        End If

        ' An empty column size list ends the header-area layout before the item table sets its own
        ' eight columns.
        receiptString = receiptString & "~~column size~~" & vbCrLf

        Dim subtotal As Decimal = 0
        Dim tmpSubDisc As Decimal = 0
        Dim instruction As String = ""
        Dim sumqty As Decimal = 0

        ' ReDim with detailCount as upper bound gives detailCount + 1 slots indexed from 0;
        ' itemIndex advances only for numbered lines, so set components take no slot.
        detailCount = tax_cls.getItemCountInPOSDetail(posuuid, tableOption)
        ReDim itemdt(detailCount)
        Dim itemIndex As Integer = 0
        itemlist = New List(Of String)
        ' categoryList maps categoryuuid to category name. The query groups by category, so each
        ' key is added once; items without a category give an empty key (DBNull converts to an
        ' empty string), handled by an is-null filter below.
        Dim categoryList As New Dictionary(Of String, String)
        If WELSALIXAdmin3x.varCategorizeItem = True Then
            cmd0 = cmd1

            cmd0.CommandText = "Select c.category, c.categoryuuid From posdetail" & tableOption & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            reader = cmd1.ExecuteReader
            While reader.Read()
                categoryList.Add(reader("categoryuuid").ToString, reader("category").ToString)
            End While
            reader.Close()
            ' Each category gets its own bold heading, column header row and boxed item table, and
            ' a header end marker is written once per category.
            For Each categoryItem As KeyValuePair(Of String, String) In categoryList

                receiptString = receiptString & "~~font style~~bold" & vbCrLf
                receiptString = receiptString & "~~column size~~||" & vbCrLf
                receiptString = receiptString & vbCrLf
                receiptString = receiptString & "Category : " & categoryItem.Value & vbCrLf

                receiptString = receiptString & "~~column size~~50|220|60|80|90|90|90|90" & vbCrLf
                receiptString = receiptString & "~~alignDef~~L|L|R|R|R|R|R|R" & vbCrLf

                receiptString = receiptString & "~~line~~" & vbCrLf

                ' The straight line flags give one value per item column, eight in all, matching
                ' the eight widths set just above.
                receiptString = receiptString & "~~straightline_start~~1|1|1|1|1|1|1|0" & vbCrLf
                receiptString = receiptString & "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit = True, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf

                receiptString = receiptString & "~~line~~" & vbCrLf
                receiptString = receiptString & "~~font style~~default" & vbCrLf

                receiptString = receiptString & "~~header end~~" & vbCrLf

                receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

                ' The same command is reused for every category, so @categoryuuid is added once
                ' and afterwards only its value is updated; adding it again would duplicate the
                ' parameter name.
                Dim subtotalFilter As String = ""
                If categoryItem.Key <> "" Then
                    subtotalFilter = " and c.categoryuuid=@categoryuuid "
                    If cmd0.Parameters.Contains("@categoryuuid") Then
                        cmd0.Parameters("@categoryuuid").Value = categoryItem.Key
                    Else
                        cmd0.Parameters.AddWithValue("@categoryuuid", categoryItem.Key)
                    End If
                Else
                    subtotalFilter = " and c.categoryuuid is null "
                End If
                ' percent is the line discount as a percentage of price times quantity, rounded to
                ' 4 places, and 0 when discount or price is 0. For price 10, qty 2 and discount 3:
                ' 3 / 10 / 2 * 100 = 15.
                cmd0.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode,ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100,4) end AS [percent], ext.tax_code, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & tableOption & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid  Where posdetail.posuuid =@posuuid " & subtotalFilter & " order by posdetail.itemid_drink"

                ' The text set through cmd0 is passed through t_my_select and written back to the
                ' shared command before it executes.
                cmd1.CommandText = ixlavel.tsql_mysql.t_my_select(cmd1.CommandText)
                reader = cmd1.ExecuteReader
                ' itemCount is declared inside the category loop, so line numbers restart at 1 in
                ' each category.
                Dim itemCount As Integer = 0
                While reader.Read()
                    Dim itemuuid As String = reader("itemuuid").ToString.Replace("'", "")
                    ' totalAmount is the gross line value before discount, price times quantity
                    ' (10 x 2 gives "20"), kept as a string for the line renderer and summed into
                    ' subtotal.
                    Dim totalAmount As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                    Dim price As String = reader("price").ToString.Replace("'", "")
                    Dim qty As String = reader("itemqty").ToString.Replace("'", "")
                    Dim itemCode As String = reader("itemcode").ToString
                    Dim dtlitemcode As String = reader("dtlitemcode").ToString
                    ' A code stored on the detail row overrides the inventory code, and the
                    ' nickname, when that option is on and a nickname exists, overrides both.
                    If dtlitemcode <> "" Then
                        itemCode = dtlitemcode
                    End If
                    Dim itemDesc As String = reader("itemdesc").ToString
                    Dim itemRemark As String = reader("remark").ToString
                    Dim serialNo As String = reader("serialno").ToString.Replace("'", "")
                    Dim discount As String = reader("discount").ToString.Replace("'", "")
                    Dim dtlpercentdisc As String = reader("percent").ToString.Replace("'", "")
                    Dim itemunit As String = reader("unitname").ToString.Replace("'", "")
                    Dim itemoptionsResult As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_opt_cache, reader("posdetailuuid").ToString.Replace("'", ""))
                    instruction = reader("instruction").ToString.Replace("'", "")
                    Dim voucher As String = reader("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid As String = reader("posdetailuuid").ToString.Replace("'", "")
                    Dim dtladminuuid As String = reader("adminuuid").ToString.Replace("'", "")
                    Dim setid As String = reader("setid").ToString.Replace("'", "")
                    Dim tax_type As String = reader("tax_type").ToString.Replace("'", "")
                    Dim amount_calc As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                    Dim tax_code As String = reader("tax_code").ToString.Replace("'", "")
                    Dim nickname As String = reader("nickname").ToString.Replace("'", "")
                    Dim serial_ctrl_online As Integer = Val(reader("serial_ctrl_online").ToString.Replace("'", ""))

                    Dim goods_exchange_raw As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goods_exchange_dt, reader("posdetailuuid").ToString.Replace("'", ""))
                    If WELSALIXAdmin3x.varDtlNameWithNick = True And nickname <> "" Then
                        itemCode = nickname
                    End If

                    ' Every row, hidden set components included, is added to itemlist as
                    ' uuid~~total~~qty~~discount before the set check runs.
                    itemlist.Add(itemuuid & "~~" & totalAmount & "~~" & qty & "~~" & discount)

                    Dim number As String = ""
                    Dim tempTax As String = ""
                    ' Rows with setid "1" are set components: they get no line number and no
                    ' itemdt entry, and when set details are hidden Continue While skips their
                    ' printing and their share of discount, subtotal and quantity.
                    If setid = "1" Then
                        number = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else
                        itemCount = itemCount + 1
                        number = itemCount.ToString

                        Dim rawUnit As Double
                        rawUnit = CDbl(price)
                        ' unitPrice is the price after the line discount: with price 10 and 15
                        ' percent, 10 - 10 * 15 / 100 = 8.5, and 8.5 x 2 = 17 matches the gross 20
                        ' less the discount 3.
                        itemdt(itemIndex).unitPrice = rawUnit - (rawUnit * CDbl(dtlpercentdisc) / 100)
                        itemdt(itemIndex).qty = CDbl(qty)
                        itemdt(itemIndex).discount_percentage = CDbl(dtlpercentdisc)
                        ' A positive stored tax amount gives a tax charge string from tax_cls for
                        ' both itemdt and the printed line; an inclusive percentage type with no
                        ' amount is recorded in itemdt as "0% incl" and prints no tax text.
                        If amount_calc > 0 Then
                            tempTax = tax_cls.getTaxChargeString(tax_type, amount_calc)
                            itemdt(itemIndex).tax = tempTax
                            itemdt(itemIndex).tax_type = tax_type
                        ElseIf tax_type = "Inclusive Percentage" Then
                            itemdt(itemIndex).tax = "0% incl"
                        End If

                        itemIndex = itemIndex + 1
                    End If

                    ' The line markup comes from prepareReceiptString_itemDtl_noTax using the
                    ' values read above, with an empty number for set components and the cached
                    ' option, barcode and goods exchange data.
                    receiptString = receiptString & prepareReceiptString_itemDtl_noTax(number, posuuid, itemuuid, totalAmount, price, qty, itemCode, itemDesc, itemRemark, serialNo, discount, itemunit, itemoptionsResult, instruction, voucher, posdetailuuid, dtladminuuid, setid, tempTax, tax_code, dtitemcode_cache, serial_ctrl_online, nickname, goods_exchange_raw, False)

                    ' The running totals use Val, so an empty or non-numeric discount, total or
                    ' quantity adds 0.
                    tmpSubDisc = tmpSubDisc + CDec(Val(discount))
                    subtotal = subtotal + Val(totalAmount)
                    sumqty = sumqty + Val(qty)
                End While
                ' Each category's table is closed with its own straight line end marker and a
                ' line.
                receiptString = receiptString & "~~straightline_end~~1|1|1|1|1|1|1|1" & vbCrLf
                receiptString = receiptString & "~~line~~" & vbCrLf
                reader.Close()

            Next
        Else
            ' Without categorisation one table holds every line, ordered by itemid_drink, with a
            ' single header row and a dash line after each item.
            cmd0 = cmd1

            cmd0.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, ext.tax_type, ext.tax_amount, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], i.tax_code, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & tableOption & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid  Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            cmd1.CommandText = ixlavel.tsql_mysql.t_my_select(cmd1.CommandText)
            reader = cmd1.ExecuteReader

            receiptString = receiptString & "~~font style~~bold" & vbCrLf

            receiptString = receiptString & "~~column size~~50|220|60|80|90|90|90|90" & vbCrLf
            receiptString = receiptString & "~~alignDef~~L|L|R|R|R|R|R|R" & vbCrLf

            receiptString = receiptString & "~~straightline_start~~1|1|1|1|1|1|1|0" & vbCrLf


            receiptString = receiptString & "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit = True, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf

            receiptString = receiptString & "~~font style~~default" & vbCrLf
            receiptString = receiptString & "~~line~~" & vbCrLf
            receiptString = receiptString & "~~header end~~" & vbCrLf

            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

            ' cnt0 numbers the lines across the whole document and, as in the category branch,
            ' counts only rows that are not set components.
            Dim cnt0 As Integer = 0
            While reader.Read()
                Dim itemuuid As String = reader("itemuuid").ToString.Replace("'", "")
                Dim totalAmount As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                Dim price As String = reader("price").ToString.Replace("'", "")
                Dim qty As String = reader("itemqty").ToString.Replace("'", "")
                Dim itemCode As String = reader("itemcode").ToString
                Dim dtlitemcode As String = reader("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    itemCode = dtlitemcode
                End If
                Dim itemDesc As String = reader("itemdesc").ToString
                Dim itemRemark As String = reader("remark").ToString
                Dim serialNo As String = reader("serialno").ToString.Replace("'", "")
                Dim discount As String = reader("discount").ToString.Replace("'", "")
                Dim dtlpercentdisc As String = reader("percent").ToString.Replace("'", "")
                Dim itemunit As String = reader("unitname").ToString.Replace("'", "")
                Dim itemoptionsResult As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_opt_cache, reader("posdetailuuid").ToString.Replace("'", ""))
                instruction = reader("instruction").ToString.Replace("'", "")
                Dim voucher As String = reader("voucher").ToString.Replace("'", "")
                Dim posdetailuuid As String = reader("posdetailuuid").ToString.Replace("'", "")
                Dim dtladminuuid As String = reader("adminuuid").ToString.Replace("'", "")
                Dim setID As String = reader("setid").ToString.Replace("'", "")
                Dim tax_type As String = reader("tax_type").ToString.Replace("'", "")
                Dim amount_calc As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                Dim tax_code As String = reader("tax_code").ToString.Replace("'", "")
                Dim nickname As String = reader("nickname").ToString.Replace("'", "")
                Dim serial_ctrl_online As Integer = Val(reader("serial_ctrl_online").ToString.Replace("'", ""))

                Dim goods_exchange_raw As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goods_exchange_dt, reader("posdetailuuid").ToString.Replace("'", ""))

                If WELSALIXAdmin3x.varDtlNameWithNick = True And nickname <> "" Then
                    itemCode = nickname
                End If
                itemlist.Add(itemuuid & "~~" & totalAmount & "~~" & qty & "~~" & discount)

                Dim number As String = ""
                Dim tempTax As String = ""
                If setID = "1" Then
                    number = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    cnt0 = cnt0 + 1
                    number = cnt0.ToString
                    Dim rawUnit As Double
                    rawUnit = CDbl(price)
                    itemdt(itemIndex).unitPrice = rawUnit - (rawUnit * CDbl(dtlpercentdisc) / 100)
                    itemdt(itemIndex).qty = CDbl(qty)
                    itemdt(itemIndex).discount_percentage = CDbl(dtlpercentdisc)
                    If amount_calc > 0 Then
                        tempTax = tax_cls.getTaxChargeString(tax_type, amount_calc)
                        itemdt(itemIndex).tax = tempTax
                        itemdt(itemIndex).tax_type = tax_type
                    ElseIf tax_type = "Inclusive Percentage" Then
                        itemdt(itemIndex).tax = "0% incl"
                    End If

                    itemIndex = itemIndex + 1
                End If

                receiptString = receiptString & prepareReceiptString_itemDtl_noTax(number, posuuid, itemuuid, totalAmount, price, qty, itemCode, itemDesc, itemRemark, serialNo, discount, itemunit, itemoptionsResult, instruction, voucher, posdetailuuid, dtladminuuid, setID, tempTax, tax_code, dtitemcode_cache, serial_ctrl_online, nickname, goods_exchange_raw, False)
                receiptString = receiptString & "~~dashline~~" & vbCrLf & vbCrLf

                tmpSubDisc = tmpSubDisc + CDec(Val(discount))
                subtotal = subtotal + Val(totalAmount)
                sumqty = sumqty + Val(qty)
            End While
            reader.Close()
        End If

        receiptString = receiptString & "~~font size~~default" & vbCrLf

        ' Attachments exclude rows flagged offline '3'; a fill error is shown in a message box,
        ' and the section prints only if rows were loaded.
        If WELSALIXAdmin3x.varPosAttach = True Then
            Dim posAttachment As New DataTable
            Dim posAttachmentStr As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim adp As SqlClient.SqlDataAdapter
            adp = getAdp(posAttachmentStr)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                adp.Fill(posAttachment)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If posAttachment.Rows.Count > 0 Then
                receiptString = receiptString & "|Attached Items List||||||" & vbCrLf
                For Each attachedDT As DataRow In posAttachment.Rows
                    ' The attachment type follows the detail after a dash unless the type is
                    ' OTHER.
                    receiptString = receiptString & "|" & attachedDT("attach_dtl").ToString & If(attachedDT("attach_type").ToString = "OTHER", "", " - " & attachedDT("attach_type").ToString) & "||||||" & vbCrLf
                Next
                receiptString = receiptString & "~~dashline~~" & vbCrLf
            End If

        End If

        ' Locker items are listed only for a document with a customer; the filter keeps entries
        ' whose end date is null, empty, earlier than 1999-01-01 00:00:01, or in a year before
        ' 2010, substituting the current time when the end date is null.
        If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then
            Dim customerItemCheck As String = ""
            Dim customerItem As New DataTable
            customerItemCheck = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            customerItemCheck = ixlavel.tsql_mysql.t_my_select(customerItemCheck)
            Dim adpItem As SqlClient.SqlDataAdapter
            adpItem = getAdp(customerItemCheck)
            adpItem.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                adpItem.Fill(customerItem)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If customerItem.Rows.Count > 0 Then
                receiptString = receiptString & "|List Of Items In Locker||||||" & vbCrLf
                For Each locker_dt As DataRow In customerItem.Rows
                    receiptString = receiptString & "|- " & locker_dt("qty").ToString & "x " & locker_dt("itemcode").ToString & "||||||" & vbCrLf
                Next
                receiptString = receiptString & "~~dashline~~" & vbCrLf
            End If
        End If

        ' With the all-pages option the page footer marker opens before the totals, so totals
        ' through footer text sit in the page footer; the last-page option opens it further down
        ' instead.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            receiptString = receiptString + "~~pagefooter_start~~" + vbCrLf
        End If
        Dim sdrfooter As SqlClient.SqlDataReader
        cmd0 = cmd1
        ' The footer reader also runs on cmd1 and stays open to the end, because its payment_type
        ' is read again when choosing the footer text.
        cmd0.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & tableOption & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid =@posuuid"
        sdrfooter = cmd1.ExecuteReader
        sdrfooter.Read()

        ' bfcost is the tendered amount stored on the payment row; it drives the tendered, voucher
        ' cash, change and footer-choice logic.
        Dim bfcost As Double = CDec(Val(sdrfooter("paidamount").ToString.Replace("'", "")))

        Dim extraDisc As Double = CDec(Val(sdrfooter("discount").ToString.Replace("'", "")))
        Dim vcher As Double = Val(sdrfooter("voucher").ToString.Replace("'", ""))
        ' The grand total and item total are computed by tax_cls from itemdt, so they reflect
        ' numbered lines only, not set components.
        Dim grandTotal As Double = tax_cls.getGrandTotalBeforeExtraDiscount(itemdt)
        Dim totalItem As Double = tax_cls.getTotalItem(itemdt)

        'calculate offline voucher
        Dim offlineVoucherAmount As Double

        Dim offlineDt As New DataTable
        ' Offline coupons and third-party vouchers are each loaded into a table, whose number
        ' columns are printed near the end, and each call returns the amount to deduct; both
        ' receive the item total.
        offlineVoucherAmount = pos_cls.loadOfflineVoucher(offlineDt, posuuid, totalItem)

        'new method for get third party voucher amount
        Dim _3rd_party_dt As New DataTable
        Dim _3rd_party_voucher As Double = pos_cls.load3rdPartyVoucher(_3rd_party_dt, posuuid, totalItem)

        Dim receiptAmount As Double = tax_cls.getGrandTotalBeforeExtraDiscount(itemdt) - extraDisc - offlineVoucherAmount - _3rd_party_voucher
        Dim printtoalTaxValue As String = ""

        Dim totoalTaxValue As Double = 0
        Dim serviceAmount As String = WELSALIXAdmin3x.varSrvcAmount
        ' Service charge amount and type, and the other tax amount, start from configuration and
        ' are replaced by the values stored on the payment row; if reading a column throws, the
        ' configured value stays.
        Try
            serviceAmount = sdrfooter("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim serviceType As String = WELSALIXAdmin3x.varSrvcType
        Try
            serviceType = sdrfooter("s_charge_type").ToString
        Catch ex As Exception

        End Try

        'new method
        Dim other_tax As String = WELSALIXAdmin3x.varTaxAmount

        Try
            other_tax = sdrfooter("otax_amount").ToString

        Catch ex As Exception

        End Try


        ' salesCharge_draft is the service charge description from tax_cls; it feeds the inclusive
        ' total and, when enabled, the service charge label.
        Dim salesCharge_draft As String = tax_cls.getServiceChargeString(serviceType, serviceAmount)

        Dim totalTaxedValue As Double = 0
        Dim totaltaxamount As Double = 0

        ' The tourism columns are coalesced to 0 or empty in the query, so a null column becomes 0
        ' or an empty string before these implicit conversions.
        Dim tourism_tax_value As Double = sdrfooter("tourism_tax_value").ToString
        Dim tourism_tax_enabled As Integer = sdrfooter("tourism_tax_enabled").ToString
        Dim tourism_tax_type As String = sdrfooter("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = sdrfooter("tourism_tax_amount").ToString

        ' Voucher deductions are capped so that, with the extra discount, they do not go past the
        ' item total. For item total 50, extra discount 10 and vouchers 45: 55 > 50, so vouchers
        ' count as 40 and the combined deduction is 50.
        Dim otherDiscTotal As Double = offlineVoucherAmount + _3rd_party_voucher
        If extraDisc + otherDiscTotal > totalItem And otherDiscTotal > 0 Then
            otherDiscTotal = totalItem - extraDisc
        End If
        ' totoalTaxValue starts at 0 and is passed to both tax_cls calls; its value afterwards is
        ' what the service charge row prints. totaltaxamount adds tourism tax to the inclusive
        ' total, and totalTaxedValue is the tax from the other tax amount.
        totaltaxamount = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemdt, totalItem, extraDisc + otherDiscTotal, totoalTaxValue, salesCharge_draft, serviceType) + tourism_tax_value
        totalTaxedValue = tax_cls.getTotalValueTaxed(itemdt, totalItem, extraDisc + otherDiscTotal, totoalTaxValue, CDbl(other_tax))

        printtoalTaxValue = totoalTaxValue.ToString("0.00")

        receiptString = receiptString & "~~line~~" & vbCrLf
        If WELSALIXAdmin3x.varCategorizeItem = True Then
            receiptString = receiptString & "~~straightline_start~~1|1|1|1|1|1|1|1" & vbCrLf
        End If
        ' The summary row under the item table holds the quantity sum when enabled, the gross
        ' total (grandTotal plus line discounts), the line discount total and the item total;
        ' totals use setDecimal places and the discount two places.
        receiptString = receiptString & "||" & If(WELSALIXAdmin3x.varFooterItemCount, sumqty.ToString, Nothing) & "|||" & FormatNumber(Val((grandTotal + tmpSubDisc).ToString(WELSALIXAdmin3x.setDecimal())), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & "|" & FormatNumber(Val(tmpSubDisc.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & "|" & FormatNumber(Val(totalItem.ToString(WELSALIXAdmin3x.setDecimal())), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
        receiptString = receiptString & "~~straightline_end~~1|1|1|1|1|1|1|1" & vbCrLf
        receiptString = receiptString & "~~line~~" & vbCrLf
        ' Footer amounts use an eight-column layout whose last three are label (200), spacer (10)
        ' and amount (100), so each footer row starts with five pipes.
        receiptString = receiptString & "~~column size~~|||||200|10|100" & vbCrLf
        ' totalItem is forced to 1 when zero so the extra discount percentage below never divides
        ' by zero; only that percentage reads it after this point.
        If totalItem = 0 Then
            totalItem = 1
        End If
        If WELSALIXAdmin3x.varFooterExtraDisc = True Or extraDisc > 0 Then
            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
            ' The percentage is extra discount over item total, rounded away from zero to the
            ' configured places: 5 over 40 gives 12.5, printed as 12.50.
            receiptString = receiptString & "|||||Extra Disc (" & Math.Round(extraDisc / totalItem * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(extraDisc.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
            receiptString = receiptString & "~~font size~~default" & vbCrLf
        End If
        If offlineVoucherAmount > 0 Then
            receiptString = receiptString & "|||||Coupon||" & FormatNumber(Val(offlineVoucherAmount.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
        End If
        If _3rd_party_voucher > 0 Then
            receiptString = receiptString & "|||||3rd Party Voucher||" & FormatNumber(Val(_3rd_party_voucher.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterSrvc = True Then
            receiptString = receiptString & "|||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & salesCharge_draft & ")", "") & "||" & FormatNumber(Val(printtoalTaxValue), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
        End If
        ' The tax description shows the configured rate, not a rate derived from this document's
        ' lines.
        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim taxDesc As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                taxDesc = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If

            receiptString = receiptString & "|||||" & WELSALIXAdmin3x.varTaxLabel & taxDesc & "||" & FormatNumber(Val(totalTaxedValue.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
        End If
        ' The tourism description replaces %n with the stored tourism tax amount at two decimals.
        If tourism_tax_enabled <> 0 Then
            Dim tourismTaxDesc As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                tourismTaxDesc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
            End If
            receiptString = receiptString & "|||||" & WELSALIXAdmin3x.varTourismTaxLabel & tourismTaxDesc & "||" & FormatNumber(Val(tourism_tax_value.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
        End If
        ' finalRounding is the inclusive total plus tax passed through roundup with a 0.05 step,
        ' and test_totaltaxamounttotalTaxedValue is the same sum at two decimals. The rounding
        ' adjustment is their difference, and 0.00 is printed when finalRounding is not positive.
        Dim finalRounding As Decimal = roundup(totaltaxamount + totalTaxedValue, 0.05)
        Dim test_totaltaxamounttotalTaxedValue As Double = Val((totaltaxamount + totalTaxedValue).ToString("0.00"))
        If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
            If finalRounding > 0 Then
                receiptString = receiptString & "|||||" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(test_totaltaxamounttotalTaxedValue, , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf

            If finalRounding <= 0 Then
                receiptString = receiptString & "|||||Rounding Adj.||0.00" & vbCrLf
            Else
                receiptString = receiptString & "|||||Rounding Adj.||" & (finalRounding - test_totaltaxamounttotalTaxedValue).ToString("0.00") & vbCrLf
            End If
            receiptString = receiptString & "~~font size~~default" & vbCrLf
        End If


        'creditcard term
        Dim dt As New DataTable
        ' Bank charge values are summed over all returned rows, while the printed percentage is
        ' the one from the last row.
        pos_cls.loadCCBankCharges(dt, posuuid)
        Dim bankcharges As Double = 0
        Dim bankchargesPercent As Double = 0
        If dt.Rows.Count > 0 Then
            For Each hist_dt As DataRow In dt.Rows
                bankcharges = bankcharges + hist_dt("ccbankchargesvalue")
                bankchargesPercent = hist_dt("ccbankchargespercent")
            Next
        End If

        'other payment charges
        Dim otherExtraCharges As Double = 0
        otherExtraCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        If WELSALIXAdmin3x.varFooterNett = True Then

            ' The amount in words covers nett plus bank and other charges at two decimals, and
            ' gets " only" appended when the converter returns text.
            Dim test_finalRounding_bankcharges_otherExtraCharges As Double = Val((finalRounding + bankcharges + otherExtraCharges).ToString("0.00"))
            Dim aConverter As New Converter(test_finalRounding_bankcharges_otherExtraCharges, Converter.ConvertStyle.English)
            Dim mDollarText As String = aConverter.Convert()
            If mDollarText <> "" Then
                mDollarText = mDollarText & " only"
            End If
            'Nett
            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
            ' The first nett row shows the rounded total alone; a second Nett row with charges
            ' included is added only when bank or other charges are positive.
            receiptString = receiptString & "|||||" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(finalRounding.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf

            If bankcharges > 0 Or otherExtraCharges > 0 Then
                If bankcharges > 0 Then
                    receiptString = receiptString & "|||||Bank Charges(" & bankchargesPercent & "%)||" & FormatNumber(Val(bankcharges.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
                End If
                If otherExtraCharges > 0 Then

                    receiptString = receiptString & "|||||Other Charges||" & FormatNumber(Val(otherExtraCharges.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
                End If
                receiptString = receiptString & "|||||Nett||" & FormatNumber(Val((finalRounding + bankcharges + otherExtraCharges).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
            End If
            receiptString = receiptString & "~~line~~" & vbCrLf
            receiptString = receiptString & "~~font size~~default" & vbCrLf
            ' The amount in words sits in one wide 740 column, and the footer layout is restored
            ' right after it.
            receiptString = receiptString & "~~column size~~10|740|10|10|10|10|10|10" & vbCrLf
            receiptString = receiptString & "|" & mDollarText & "||||||" & vbCrLf
            receiptString = receiptString & "~~column size~~|||||200|10|100" & vbCrLf
            receiptString = receiptString & "~~line~~" & vbCrLf

        End If

        ' Each payment is listed with its type and insert time. Prepaid Credit and Redeem are
        ' shown as Cash, Other shows its stored name, and zero payments are skipped: paidamount is
        ' cast to DEC(12, 2), so a zero reads as "0.00".
        If WELSALIXAdmin3x.varPrintPaymentHist = True Then
            'insert payment history
            Dim cmdhist As SqlClient.SqlCommand
            cmdhist = getCmd()
            cmdhist.Connection.Open()
            cmdhist.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
            cmdhist.Parameters.AddWithValue("@posuuid", posuuid)
            cmdhist.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim sdrhist As SqlClient.SqlDataReader
            sdrhist = cmdhist.ExecuteReader
            Dim historyTotalPaidValue As Double = 0
            Dim paymentcard As String
            Dim paidAmount As String
            Dim paymentAmount As String
            Dim histPaymentType As String
            Dim posUpdateDate As Date
            receiptString = receiptString & "~~dashline~~" & vbCrLf
            receiptString = receiptString & "|||||Paid History:||" & vbCrLf
            While sdrhist.Read
                paidAmount = sdrhist("paidamount").ToString.Replace("'", "")
                paymentAmount = sdrhist("amount").ToString.Replace("'", "")
                paymentcard = sdrhist("card_type").ToString.Replace("'", "")
                histPaymentType = sdrhist("payment_type").ToString.Replace("'", "")
                posUpdateDate = sdrhist("insertdate")
                If histPaymentType = "Prepaid Credit" Or histPaymentType = "Redeem" Then
                    histPaymentType = "Cash"
                ElseIf histPaymentType = "Other" Then
                    histPaymentType = sdrhist("payment_type_name").ToString
                End If
                If paidAmount <> "0.00" Then
                    receiptString = receiptString & "|||||" & histPaymentType & If(paymentcard <> "", "(" + paymentcard + ")", "") & "(" & posUpdateDate.ToString("yyyy-MM-dd HH:mm") & ")||" & FormatNumber(Val(paidAmount), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
                    historyTotalPaidValue = historyTotalPaidValue + Val(paidAmount)
                End If
            End While

            If WELSALIXAdmin3x.varHistSumPaid = True Then
                receiptString = receiptString & "|||||Total Paid: ||" & FormatNumber(Val(historyTotalPaidValue.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
            End If

            ' Balance is the nett with charges minus the listed payments; nett 100.00 with
            ' payments of 60.00 and 30.00 shows 10.00.
            receiptString = receiptString & "|||||Balance: ||" & FormatNumber(Val((finalRounding + bankcharges + otherExtraCharges - historyTotalPaidValue).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
            receiptString = receiptString & "~~dashline~~" & vbCrLf
            sdrhist.Close()
            cmdhist.Connection.Close()
        End If

        ' For a voucher payment the cash part is the tendered amount minus the voucher value.
        If paymentType = "Voucher" Then
            receiptString = receiptString & "|||||Voucher||" & FormatNumber(Val(vcher.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
            receiptString = receiptString & "|||||Cash||" & FormatNumber(Val((bfcost - vcher).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTendered = True And bfcost <> 0 Then
            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
            receiptString = receiptString & "|||||Tendered||" & FormatNumber(Val(bfcost.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbCrLf
            receiptString = receiptString & "~~font size~~default" & vbCrLf
        ElseIf paymentType = "Cash" And bfcost = 0 Then
            ' A cash document with nothing tendered has "Cash" replaced by "None" wherever it
            ' directly follows the newline token in the text built so far, such as the payment
            ' type value in tempString.
            receiptString = receiptString.Replace("~~newline~~Cash", "~~newline~~None")
        End If


        If WELSALIXAdmin3x.varFooterChange = True Then
            receiptString = receiptString & "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
            ' And binds tighter than Or, so change is 0.00 when the type is neither
            ' Cash-containing, Multi nor empty, or the total is not positive, or tendered does not
            ' exceed the nett with charges. Cash with 50.00 tendered against a nett of 42.35 gives
            ' 7.65.
            If paymentType.Contains("Cash") = False And paymentType <> "Multi" And paymentType <> "" Or finalRounding <= 0 Or Val(bfcost - (finalRounding + bankcharges + otherExtraCharges)) <= 0 Then
                receiptString = receiptString & "|||||Change||0.00" & vbCrLf
            Else
                receiptString = receiptString & "|||||Change||" & (bfcost - (finalRounding + bankcharges + otherExtraCharges)).ToString("0.00") & vbCrLf
            End If
            receiptString = receiptString & "~~Double line~~" & vbCrLf
            receiptString = receiptString & "~~font size~~default" & vbCrLf
        End If


        'payment card details
        Dim cmdhist1 As SqlClient.SqlCommand
        Dim sdrhist1 As SqlClient.SqlDataReader
        cmdhist1 = getCmd()
        cmdhist1.Connection.Open()
        ' Card details group the history by type, card, cheque, privilege number and trace number,
        ' taking the largest approval code and expiry per group, so repeated payments with the
        ' same card print once.
        cmdhist1.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pt.payment_type  ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        cmdhist1.Parameters.AddWithValue("@posuuid", posuuid)
        cmdhist1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        sdrhist1 = cmdhist1.ExecuteReader
        While sdrhist1.Read
            Dim histCardType As String = sdrhist1("card_type").ToString
            Dim paymenttype1 As String = sdrhist1("payment_type").ToString
            Dim cc_no As String = sdrhist1("cc_no").ToString
            Dim check_no As String = sdrhist1("check_no").ToString
            Dim privilege_card_no As String = sdrhist1("privilege_card_no").ToString
            Dim cc_trace_no As String = sdrhist1("cc_trace_no").ToString
            Dim cc_approval_code As String = sdrhist1("cc_approval_code").ToString
            ' The expiry column also serves as the cheque date printed for cheque payments.
            Dim cc_expiration As String = Date.Parse(sdrhist1("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try
                If paymenttype1 <> "Cash" Then
                    receiptString = receiptString & " " & vbCrLf

                    If paymenttype1 = "Credit Card" Or paymenttype1 = "Debit Card" Then

                        Dim lastFourDigits As String = ""
                        Dim cc_traceString As String = ""
                        Dim cc_approvalCodeString As String = ""


                        ' Only the last four card digits are printed: "1234567812345678" gives
                        ' "5678"; a number of four or fewer characters is printed whole, and an
                        ' empty one prints nothing.
                        If cc_no.Length > 4 Then
                            lastFourDigits = "Card last 4 digits : " & cc_no.Substring(cc_no.Length - 4)
                        ElseIf cc_no.Length > 0 Then
                            lastFourDigits = "Card last 4 digits : " & cc_no
                        End If

                        If cc_trace_no <> "" Then
                            cc_traceString = " Trace #: " & cc_trace_no
                        End If
                        If cc_approval_code <> "" Then
                            cc_approvalCodeString = " App Code: " & cc_approval_code
                        End If

                        receiptString = receiptString & lastFourDigits & cc_traceString & cc_approvalCodeString & vbCrLf
                    ElseIf paymenttype1 = "Cheque" Then
                        receiptString = receiptString & "Cheque No : " & check_no & " Date : " & cc_expiration & vbCrLf
                    ElseIf paymenttype1 = "Privilege Card" Then
                        receiptString = receiptString + "Privilege Card No. : " & privilege_card_no & vbCrLf
                    End If
                End If

            Catch ex As Exception
                receiptString = receiptString & " " & vbCrLf
            End Try
        End While

        sdrhist1.Close()
        cmdhist1.Connection.Close()

        'get coupon no
        If offlineDt.Rows.Count > 0 Then
            ' Coupon numbers come from the first column of the offline voucher table and print
            ' only when the coupon amount is positive.
            For offline As Integer = 0 To offlineDt.Rows.Count - 1
                If offlineVoucherAmount > 0 Then
                    receiptString = receiptString + "Coupon No. : " + offlineDt.Rows(offline)(0) + vbCrLf
                End If
            Next
        End If

        'get Third Party Voucher no
        If _3rd_party_dt.Rows.Count > 0 Then
            For _3rd_party_voucher_no_index As Integer = 0 To _3rd_party_dt.Rows.Count - 1
                If _3rd_party_voucher > 0 Then
                    ' Third-party voucher numbers print from column 0, followed by column 4 in
                    ' brackets when it is non-empty.
                    receiptString = receiptString + "3rd Party Voucher No. : " + _3rd_party_dt.Rows(_3rd_party_voucher_no_index)(0) + If(_3rd_party_dt(_3rd_party_voucher_no_index)(4) <> "", "(" + _3rd_party_dt(_3rd_party_voucher_no_index)(4) + ")", "") + vbCrLf
                End If
            Next
        End If

        ' With the last-page option the page footer begins here, after totals and payment details,
        ' together with a ten-flag straight line end.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            receiptString = receiptString + "~~pagefooter_start~~" + vbCrLf
            receiptString = receiptString & "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If

        Dim footerAlignString As String = ""
        ' The three footer layouts differ in which of the three columns has no width in the size
        ' list, with matching alignment letters: first for Left, last for Right, middle otherwise.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            footerAlignString = footerAlignString & "~~column size~~|1|1" & vbCrLf
            footerAlignString = footerAlignString & "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            footerAlignString = footerAlignString & "~~column size~~1|1|" & vbCrLf
            footerAlignString = footerAlignString & "~~alignDef~~R|R|R" & vbCrLf
        Else
            footerAlignString = footerAlignString & "~~column size~~1||1" & vbCrLf
            footerAlignString = footerAlignString & "~~alignDef~~C|C|C" & vbCrLf
        End If

        ' instruction holds the category instruction of the last item row read, since each row
        ' overwrites it; it is printed once under the totals.
        If instruction <> "" Then
            receiptString = receiptString & " " & vbCrLf
            receiptString = receiptString & footerAlignString
            receiptString = receiptString & instruction & vbCrLf
        End If

        receiptString = receiptString & " " & vbCrLf
        If WELSALIXAdmin3x.varFooterCustDltandSign = True Then
            receiptString = receiptString & prepareFeildForCustDtlandSignStringA4()
        End If
        ' An underpaid cash document, tendered below the rounded total, depends on the order
        ' receipt footer switch; every other case uses the receipt footer switch, and both print
        ' the same footer text.
        If bfcost < (finalRounding) And sdrfooter("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                receiptString = receiptString & footerAlignString
                receiptString = receiptString & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        ElseIf WELSALIXAdmin3x.varFooterAtReceipt = True Then
            receiptString = receiptString & footerAlignString
            receiptString = receiptString & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
        End If

        ' The QR code markup is added before the page footer end marker, so it falls inside the
        ' page footer.
        receiptString = receiptString + QRCodePrint()

        receiptString = receiptString & "~~pagefooter_end~~" & vbCrLf

        ' The footer reader is closed only after its payment_type was read for the footer choice,
        ' and then the shared connection of cmd1 is closed.
        sdrfooter.Close()
        cmd1.Connection.Close()

        Return receiptString
    End Function

End Class
