' Builds one sale's A4 receipt as a single markup string and returns it. Each text line is one
' printed row. Cells are separated by pipes, and tokens such as ~~column size~~, ~~alignDef~~,
' ~~font size~~, ~~line~~ and ~~pagefooter_start~~ carry the layout. The method reads the sale,
' customer and header data through one shared command. It then emits, in order, the header, the
' customer block, the optional job sheet, appointment and vehicle sections, the item table (flat
' or grouped by category), the totals footer, the payment history, the card and voucher details
' and the closing footer. While the item rows are written, the loop also fills an array of tax
' item details, and the footer totals are computed from that array, so the item loop must run
' before the payment figures. Flags on WELSALIXAdmin3x switch most sections on or off.
Imports System.IO

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns an empty string for an empty posuuid; otherwise it returns the whole markup.
    ''' Secondary queries open and close their own connections inside their blocks. The shared cmd
    ''' and its latest reader stay open until the very end, because the footer choice near the
    ''' bottom still reads the payment type from that reader.
    ''' </summary>
    Public Function prepareReceiptA4layout2(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String

        Dim cn As String = ""
        ' The suffix goes only on the sale tables pos, pos_payment and posdetail, so "pos" becomes
        ' "pos_dummy". Customer, layout, header, terms, history and inventory tables are always
        ' read without it.
        If dummy = True Then cn = "_dummy"

        ' An empty id stops here, before any cache lookup or connection is opened, so the caller
        ' gets empty markup instead of a database error.
        If posuuid = "" Then Return ""

        Dim cmd As SqlClient.SqlCommand

        ' Item options and barcodes for the whole sale are loaded once here and then passed into
        ' every item row. The per-row helpers look rows up in these tables instead of querying the
        ' database for each item.
        Dim dt_po_opt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dt_barc As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim dt_exchange_goods As New DataTable
        ' When goods-exchange detail is switched off, the table is Nothing and each item row
        ' passes Nothing to getGoodsExchangeInPOSDtlFromDT.
        If WELSALIXAdmin3x.varDtlGoodsExchange = True Then
            dt_exchange_goods = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_exchange_goods = Nothing
        End If


        Dim custuuid As String

        ' cmd is the shared command. Its connection is opened once, and its @posuuid and
        ' @companyid parameters are reused by the header, category, item and payment queries; only
        ' CommandText changes between them.
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        '3.9.1.17 begin
        Dim dr As SqlClient.SqlDataReader

        '3.9.3.4 begin
        Dim pickup_date As Date

        '3.9.0 begin
        Dim localstr As String = ""

        Dim transno As String
        Dim transdate As String
        Dim paymentType As String
        Dim companyname As String
        Dim officeno As String
        Dim email As String
        Dim gstnumber As String

        '3.9.2.2 begin
        Dim status As String
        '3.9.2.2 end
        Dim remark_uuid As String


        ' Header query for the sale. Left joins keep the row even when there is no customer,
        ' terms, table layout or custom header; missing values come back as DBNull, which ToString
        ' turns into "". If the sale has several pos_payment rows, the join yields several rows
        ' and only the first is read.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic, c.office_no, c.custom_member_no, " &
            "p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, " &
            "c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, " &
            "pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label," &
            "p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person " &
            "From pos" & cn & " p " &
            "Left Join customer c On p.customeruuid = c.customeruuid " &
            "Left Join pos_payment" & cn & " r on p.posuuid=r.posuuid " &
            "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " &
            "left join pos_layout pl on pl.pos_layout_id = p.tableno " &
            "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " &
            "left join customerterms ct on ct.custtermuuid = c.term " &
            "Where p.posuuid =@posuuid and p.companyid=@companyid" '3.9.6.5

        dr = cmd.ExecuteReader()
        ' The single Read positions the reader on the first header row. Every dr(...) column read
        ' below, up to the point where this reader is closed, depends on that position.
        dr.Read()

        Dim pos_personid As String = dr("personid").ToString

        transno = dr("transno").ToString
        ' The date uses varHeaderDateFormat followed by a 12-hour time with AM/PM. With format
        ' "dd/MM/yyyy", a transaction at 14:05 prints its date followed by "02:05:00 PM".
        transdate = Date.Parse(dr("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

        ' The payment type comes from getPaymenttype, not from the joined payment_type column.
        ' This value drives the allowance, room, credit-card, voucher, cash and change branches
        ' further down.
        paymentType = runningReceipt3x.getPaymenttype(posuuid)

        companyname = dr("comname").ToString
        '3.9.3.3 begin
        Dim contact_pic As String = dr("contact_person").ToString
        '3.9.3.3 end
        officeno = dr("office_no").ToString
        email = dr("email").ToString
        gstnumber = dr("gstno").ToString
        '3.9.3.9 begin
        Dim verbal_term As String = dr("verbal").ToString
        '3.9.3.9 end

        '3.9.2.2 begin
        status = dr("status").ToString
        '3.9.2.2 end
        custuuid = dr("customeruuid").ToString
        remark_uuid = dr("remark").ToString

        Dim duedate_str As String = ""
        Dim duedate_str_2 As String = ""
        Dim duedate_done_str As String = ""
        Dim duedate_done_str_2 As String = ""
        ' If TryParse fails, pickup_date is left at its default with year 1, and the year test
        ' also drops any date in 2010 or earlier, so such values count as not set. The done date
        ' is checked only when the due date itself qualified. pickup_date is reused as scratch
        ' space by the warranty and service blocks.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            ' Any failure inside this block is swallowed and the strings stay empty, so the pickup
            ' rows are simply left out of the receipt.
            Try
                Date.TryParse(dr("duedate").ToString, pickup_date)
                If dr("duedate").ToString <> "" And pickup_date.Year > Val("2010") Then
                    duedate_str = pickup_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    duedate_str_2 = "Pickup Date: "

                    Date.TryParse(dr("pickup_donedate").ToString, pickup_date)
                    If dr("pickup_donedate").ToString <> "" And pickup_date.Year > Val("2010") Then
                        duedate_done_str = pickup_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        duedate_done_str_2 = "Pickup Done Date: "
                    End If
                End If


            Catch ex As Exception

            End Try

        End If


        Dim warranty_str As String = ""
        Dim warranty_str_2 As String = ""
        Dim warranty_done_str As String = ""
        Dim warranty_done_str_2 As String = ""
        ' Same rule as the pickup block: "Warranty End" is considered only when the warranty date
        ' itself is present and later than 2010.
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            Try
                Date.TryParse(dr("warrantydate").ToString, pickup_date)
                If dr("warrantydate").ToString <> "" And pickup_date.Year > Val("2010") Then
                    warranty_str = pickup_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    warranty_str_2 = "Warranty Date: "

                    Date.TryParse(dr("warranty_donedate").ToString, pickup_date)
                    If dr("warranty_donedate").ToString <> "" And pickup_date.Year > Val("2010") Then
                        warranty_done_str = pickup_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        warranty_done_str_2 = "Warranty End: "
                    End If
                End If


            Catch ex As Exception

            End Try

        End If


        Dim servicedate_str As String = ""
        Dim servicedate_str_2 As String = ""
        Dim servicedate_done_str As String = ""
        Dim servicedate_done_str_2 As String = ""
        ' Same rule again for service dates: the done date is read only after the service date
        ' passes the parse and year checks.
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            Try
                Date.TryParse(dr("servicedate").ToString, pickup_date)
                If dr("servicedate").ToString <> "" And pickup_date.Year > Val("2010") Then
                    servicedate_str = pickup_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    servicedate_str_2 = "Service Date: "

                    Date.TryParse(dr("service_donedate").ToString, pickup_date)
                    If dr("service_donedate").ToString <> "" And pickup_date.Year > Val("2010") Then
                        servicedate_done_str = pickup_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        servicedate_done_str_2 = "Service Done Date: "
                    End If
                End If


            Catch ex As Exception

            End Try

        End If


        ' The blank row is followed by ~~header start~~. Everything up to the ~~header end~~
        ' written with the item column titles belongs to the header block.
        localstr += " " & vbNewLine
        localstr += "~~header start~~" & vbNewLine

        ' Both A4 margins come straight from the settings and are emitted before any content row.
        localstr += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
        localstr += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine


        ' The corporate-logo directive is independent of the varUseLogo image row below; either
        ' image setting is enough to emit it.
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then
            localstr += "~~corporate logo~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            ' The receipt number is wrapped in barcode start and end markers on its own row.
            localstr += "~~barcode_start~~" & transno & "~~barcode_end~~" & vbNewLine
        End If


        Dim operby_str As String = ""
        Dim operby_str_2 As String = ""
        '3.9.3.4 begin
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            ' Val turns an empty or non-numeric person id into 0, so "Opened By" appears only for
            ' a positive id. Its label and value are added to header_str together so that the two
            ' columns stay aligned.
            If Val(dr("personid").ToString) > 0 Then
                operby_str_2 = "Opened By: "
                operby_str = WELSALIX3x.getAdminUserCodeFromAdminID(dr("personid")).ToString
            End If
        End If

        ' The title block is built only when a title is configured. It uses a three-column row
        ' with the title in the centre cell, bold and at the title font size, then restores the
        ' font and sets a five-column layout. Only the three non-custom header branches below
        ' insert it.
        Dim reportTitle As String = ""
        '3.9.6.13 begin
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            reportTitle += "~~column size~~|||" & vbNewLine
            reportTitle += "~~alignDef~~L|C|R" & vbNewLine
            reportTitle += "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbNewLine
            reportTitle += "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbNewLine
            reportTitle += "~~font size~~default" & vbNewLine
            reportTitle += "~~column size~~300|160|130|200|30" & vbNewLine
            reportTitle += "~~alignDef~~L|R|R|L|" & vbNewLine
        End If


        Dim contactname As String = ""
        Dim roomno As String = ""

        ' For allowance payments, a separate query on its own connection takes the largest
        ' employee name over the sale's payment history. A non-empty result adds an "Employee's
        ' Name" label and value to header_str.
        If paymentType = "Allowance (OC)" Or paymentType = "Allowance (Entertainment)" Then
            Dim cmd_ce As SqlClient.SqlCommand
            Dim dr_ce As SqlClient.SqlDataReader

            cmd_ce = getCmd()
            cmd_ce.Connection.Open()
            cmd_ce.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_ce.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd_ce.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; " '3.9.6.5
            dr_ce = cmd_ce.ExecuteReader
            dr_ce.Read()
            contactname = dr_ce("comname").ToString
            dr_ce.Close()
            cmd_ce.Connection.Close()
        End If

        ' For room-service payments, the room number is taken the same way from payment history
        ' and adds a "Room No." line to the header.
        If paymentType = "Room Service" Then
            Dim cmd_ce As SqlClient.SqlCommand
            Dim dr_ce As SqlClient.SqlDataReader

            cmd_ce = getCmd()
            cmd_ce.Connection.Open()
            cmd_ce.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_ce.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd_ce.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; " '3.9.6.5
            dr_ce = cmd_ce.ExecuteReader
            dr_ce.Read()
            roomno = dr_ce("roomNo").ToString
            dr_ce.Close()
            cmd_ce.Connection.Close()
        End If

        Dim ccType As String = ""
        ' Card types from payment history are grouped, so each appears once. Non-empty types are
        ' joined with commas: types "TypeA", "TypeA" and "TypeB" give "TypeA,TypeB", and the
        ' header then shows "Credit Card(TypeA,TypeB)".
        If paymentType = "Credit Card" Then
            Dim cmd_ce As SqlClient.SqlCommand
            Dim dr_ce As SqlClient.SqlDataReader

            cmd_ce = getCmd()
            cmd_ce.Connection.Open()
            cmd_ce.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_ce.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd_ce.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;" '3.9.6.5
            dr_ce = cmd_ce.ExecuteReader
            Do While dr_ce.Read = True
                Dim tempCCtype As String = dr_ce("card_type").ToString
                If tempCCtype <> "" Then
                    If ccType = "" Then ccType = tempCCtype Else ccType += "," & tempCCtype
                End If
            Loop
            dr_ce.Close()
            cmd_ce.Connection.Close()

        End If


        ' Builds the header block from two cells separated by one "|": the labels joined with
        ' ~~newline~~, then the values in the same order. Every optional label must be added under
        ' the same condition as its value, or the label and value lines drift apart. With
        ' location, storage and extras off, the rows are "Receipt No.:", "Date:" and "Payment
        ' Type:" beside transno, transdate and paymentType.
        Dim header_str As String = (If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & ": ~~newline~~" &
            "Date: ~~newline~~" &
            operby_str_2 &
            If(WELSALIXAdmin3x.varHeaderLocation, "~~newline~~Location: ", "") &
            If(WELSALIXAdmin3x.varHeaderStorage, "~~newline~~Storage: ", "") &
            "~~newline~~Payment Type: " &
            If(contactname <> "", "~~newline~~Employee's Name:", "") &
            If(roomno <> "", "~~newline~~Room No.:", "") &
            "|" & transno & "~~newline~~" & transdate & "~~newline~~" &
        operby_str & If(WELSALIXAdmin3x.varHeaderLocation, "~~newline~~" & WELSALIXAdmin3x.varDefLoc, "") &
        If(WELSALIXAdmin3x.varHeaderStorage, "~~newline~~" & WELSALIXAdmin3x.varHeaderStorageText, "") & "~~newline~~" & paymentType & If(ccType <> "", "(" & ccType & ")", "") & "~~newline~~" & If(contactname <> "", contactname, "") & If(roomno <> "", roomno, ""))

        ' The logo row uses the sale header's image from generalImgPath\custom_header when custom
        ' headers are on and an imagepath exists. When custom headers are off, it uses
        ' receiptLogoNew.jpg from the settings file location instead. With custom headers on but
        ' no imagepath, there is no fallback, and a missing file also leaves imgLoc empty, so no
        ' image row is written.
        If WELSALIXAdmin3x.varUseLogo = True Then
            Dim imgLoc As String = ""

            If WELSALIXAdmin3x.varUseHeaderCustom = True And dr("imagepath").ToString <> "" Then
                If File.Exists(generalImgPath & "\custom_header\" & dr("imagepath").ToString) = True Then
                    imgLoc = generalImgPath & "\custom_header\" & dr("imagepath").ToString
                End If

            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then
                'normal receipt logo
                imgLoc = My.Settings.fileLoc & "\receiptLogoNew.jpg"

            End If

            If imgLoc <> "" Then
                ' The logo column and the third column always add up to 624. A logo size of 200
                ' leaves 424 for the third column, giving widths 200|201|424|1|1.
                Dim logoColumnSize As Integer = 624 - WELSALIXAdmin3x.varA4LogoSize
                localstr += "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & logoColumnSize & "|1|1" & vbNewLine
                localstr += "~~imgpathstart~~" & imgLoc & "~~imgpathend~~||||" & vbNewLine
                ' After the image row, the widths are emptied before the header text row below is
                ' written.
                localstr += "~~column size~~||||" & vbNewLine
            End If

        End If

        Dim header_comp As String = ""
        Dim header_oaa As String = ""

        ' Header text is chosen in priority order: the sale's own header record, then the global
        ' receipt header lines, then the A4 header lines, then headeraddr. Every branch writes the
        ' same row shape: the header text cell, an empty cell, the two header_str cells and a
        ' trailing separator.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And dr("pos_headeruuid").ToString <> "" Then
            Dim tmp_header1 As String = ""

            If dr("pos_line1").ToString <> "" Then
                tmp_header1 += dr("pos_line1").ToString & "~~newline~~"
            End If
            If dr("pos_line2").ToString <> "" Then
                tmp_header1 += dr("pos_line2").ToString & "~~newline~~"
            End If
            If dr("pos_line3").ToString <> "" Then
                tmp_header1 += dr("pos_line3").ToString & "~~newline~~"
            End If
            If dr("pos_line4").ToString <> "" Then
                tmp_header1 += dr("pos_line4").ToString & "~~newline~~"
            End If
            If dr("pos_line5").ToString <> "" Then
                tmp_header1 += dr("pos_line5").ToString & "~~newline~~"
            End If
            If dr("pos_line6").ToString <> "" Then
                tmp_header1 += dr("pos_line6").ToString & "~~newline~~"
            End If

            If dr("pos_receipt_label").ToString <> "" Then
                header_oaa = dr("pos_receipt_label").ToString
            End If

            localstr += tmp_header1 & "||" & header_str & "|" & vbNewLine

        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.varA4UseHeader = False) Then

            Dim tmp_header1 As String = ""
            localstr += reportTitle & vbNewLine

            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", transno) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transno) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
            End If

            localstr += tmp_header1 & "||" & header_str & "|" & vbNewLine

        ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then

            Dim tmp_header1 As String = ""
            localstr += reportTitle & vbNewLine

            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", transno) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", transno) & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varA4ReceiptHeader3 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varA4ReceiptHeader4 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varA4ReceiptHeader5 & "~~newline~~"
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                tmp_header1 += WELSALIXAdmin3x.varA4ReceiptHeader6 & "~~newline~~"
            End If

            localstr += tmp_header1 & "||" & header_str & "|" & vbNewLine

        Else

            localstr += reportTitle & vbNewLine
            ' Line breaks in headeraddr become ~~newline~~, because a raw line break would end the
            ' markup row and break the header layout.
            localstr += WELSALIX3x.headeraddr.Replace(vbNewLine, "~~newline~~") & "||" & header_str & "|" & vbNewLine
        End If

        localstr += " " & vbNewLine

        Dim contact_str As String = ""
        Dim contact_label As String = ""

        Dim redeem_str As String = ""
        Dim redeem_label As String = ""

        Dim prepaid_str_override As String = ""
        Dim prepaid_label As String = ""

        Dim address_str As String = ""
        Dim address_label As String = ""

        'receipt contact-name
        If WELSALIXAdmin3x.varReceiptContactName = True And companyname <> "" Then
            ' The contact row uses varContactLabel, or "Contact" when that is empty. Redeem points
            ' and prepaid credit are looked up only inside this branch, so they appear only when
            ' the sale has a customer name and the contact-name flag is on.
            contact_label = (If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel)) & ": "
            contact_str = dr("comname").ToString

            '3.9.5.0 begin
            If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                ' The reward balance is looked up by customer. Val of the returned text must be
                ' positive for the row to get a label.
                Dim reward_amount As String = contact_dll.getMemberRedeemBalance(custuuid)
                If Val(reward_amount) > 0 Then
                    redeem_label = WELSALIXAdmin3x.varHeaderRedeemPointText & ": " '3.9.6.13
                    redeem_str = reward_amount
                End If
            End If
            If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                ' The prepaid balance is looked up by the sale's posuuid, not by the customer, and
                ' it is shown only when Val of it is positive.
                Dim prepaid_amount As String = contact_dll.getMemberReceiptCreditBalance(posuuid) '3.9.2.1
                If Val(prepaid_amount) > 0 Then
                    prepaid_label = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " '3.9.6.13
                    prepaid_str_override = prepaid_amount
                End If
            End If
        End If

        'receipt contact-contactpic
        If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso contact_pic <> "" Then
            ' The person-in-charge line is appended inside the same contact cell after
            ' ~~newline~~, so the label and value lines stay paired. Without a contact name,
            ' "Name:" becomes the only line in the cell.
            If contact_str <> "" Then
                contact_label += "~~newline~~"
                contact_str += "~~newline~~"
            End If

            contact_label += "Name: "
            contact_str += dr("contact_person").ToString
        End If

        'receipt contact-address
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            ' Line breaks in the address become ~~newline~~ so that a multi-line address stays
            ' inside one cell.
            address_str = contact_dll.getAddress(custuuid)
            address_str = address_str.Replace(vbNewLine, "~~newline~~")
            Dim sa_temp As String = address_str
            ' The label is set only when the trimmed address is non-empty. The address row itself
            ' is written regardless, further down.
            If Trim(address_str) <> "" Then
                address_label = "Address: "
            End If
        End If

        'receipt contact-nric
        Dim nric_str As String = ""
        Dim nric_label As String = ""

        ' The NRIC label is the configured text exactly as stored, with no ": " added as the other
        ' labels get.
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            Dim tempNric As String = dr("ic").ToString
            If tempNric <> "" Then
                nric_str = tempNric
                nric_label = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        'payment terms
        Dim payment_str As String = ""
        Dim payment_label As String = ""

        ' The term text comes from the customer's terms record. "Term:" is shown only when that
        ' text is non-empty.
        If WELSALIXAdmin3x.varHeaderTerm = True AndAlso verbal_term <> "" Then
            payment_str = verbal_term
            payment_label = "Term: "
        End If

        'receipt contact-phoneno
        Dim phone_str As String = ""
        Dim phone_label As String = ""

        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True AndAlso officeno <> "" Then
            phone_str = officeno
            phone_label = "Phone: "
        End If


        'receipt contact-email
        Dim emailaddress_str As String = ""
        Dim emailaddress_label As String = ""

        If WELSALIXAdmin3x.varReceiptContactEmail = True AndAlso email <> "" Then
            emailaddress_str = email
            emailaddress_label = "Email: "
        End If


        'receipt contact-gst
        Dim gstno_str As String = ""
        Dim gstno_label As String = ""

        ' The customer's tax number is shown under the configured tax label.
        If WELSALIXAdmin3x.varReceiptContactGST = True AndAlso gstnumber <> "" Then
            gstno_str = gstnumber
            gstno_label = WELSALIXAdmin3x.varTaxLabel & ": "
        End If

        'receipt contact-remark
        Dim remark_str As String = ""
        Dim remark_label As String = ""

        If WELSALIXAdmin3x.varReceiptContactRemark = True AndAlso remark_uuid <> "" Then
            remark_str = remark_uuid
            remark_label = "Remark: "
        End If

        'receipt contact-customermemno
        Dim customermemno As String = dr("custom_member_no").ToString
        Dim customermembernumber_str As String = ""
        Dim customermembernumber_label As String = ""

        ' The member number comes from the header row. It is shown only when both the value and
        ' the flag are set.
        If customermemno <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then

            customermembernumber_label = "Member No: "
            customermembernumber_str = customermemno
        End If

        Dim table_str As String = ""
        Dim table_str_2 As String = ""
        ' A table number with Val above 0 shows the layout name joined on pos_layout_id = tableno,
        ' not the raw number.
        If WELSALIXAdmin3x.varHeaderTableNo = True AndAlso Val(dr("tableno").ToString) > 0 Then

            table_str_2 = WELSALIXAdmin3x.varHeaderTableNoText & ": "
            table_str = dr("pos_layout_name").ToString
        End If

        Dim pax As String = ""
        Dim pax_2 As String = ""

        ' The pax row prints the header's customerid column. It is shown only when Val of that
        ' column is above 0.
        If WELSALIXAdmin3x.varHeaderPax = True AndAlso Val(dr("customerid").ToString) > 0 Then

            pax_2 = "Pax: "
            pax = dr("customerid").ToString '3.9.6.7
        End If

        ' Five-column layout for the customer block. Each row "label|value|||" fills all five
        ' cells, so the label sits in the 150-wide column and the value in the 260-wide one.
        localstr += "~~column size~~150|260|130|200|30" & vbNewLine
        localstr += "~~alignDef~~L|L|R|L|L" & vbNewLine

        ' The company's own tax number row comes first, using the long tax label.
        If WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "" Then
            localstr += WELSALIXAdmin3x.varTaxLabelLong & " :|" & WELSALIXAdmin3x.varGSTNo & "|||" & vbNewLine
        End If

        ' Only the contact row uses varContactFontSize; the font goes back to default right after
        ' it.
        localstr += "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbNewLine

        localstr += contact_label & "|" & contact_str & "|||" & vbNewLine
        localstr += "~~font size~~default" & vbNewLine
        ' The contact, address, redeem and prepaid rows are always written, so an empty pair still
        ' leaves a blank row. The rows that follow are skipped when both label and value are
        ' empty.
        localstr += address_label & "|" & address_str & "|||" & vbNewLine

        localstr += redeem_label & "|" & redeem_str & "|||" & vbNewLine
        localstr += prepaid_label & "|" & prepaid_str_override & "|||" & vbNewLine
        ' Joining the value and the label and comparing with "" is true only when both parts are
        ' empty, which is the test for leaving the row out.
        If nric_str & nric_label <> "" Then
            localstr += nric_label & "|" & nric_str & "|||" & vbNewLine
        End If
        If payment_str & payment_label <> "" Then
            localstr += payment_label & "|" & payment_str & "|||" & vbNewLine
        End If
        If phone_str & phone_label <> "" Then
            localstr += phone_label & "|" & phone_str & "|||" & vbNewLine
        End If
        If emailaddress_str & emailaddress_label <> "" Then
            localstr += emailaddress_label & "|" & emailaddress_str & "|||" & vbNewLine
        End If
        If gstno_str & gstno_label <> "" Then
            localstr += gstno_label & "|" & gstno_str & "|||" & vbNewLine
        End If
        If remark_str & remark_label <> "" Then
            localstr += remark_label & "|" & remark_str & "|||" & vbNewLine
        End If
        If customermembernumber_label & customermembernumber_str <> "" Then
            localstr += customermembernumber_label & "|" & customermembernumber_str & "|||" & vbNewLine
        End If

        ' Transaction remarks are read from all payment-history rows of the sale. The non-empty
        ' ones are joined with single spaces, and line breaks inside them become ~~newline~~ so
        ' they stay inside one cell.
        If WELSALIXAdmin3x.varDtlTransRemark = True Then
            Dim cmd_local2 As SqlClient.SqlCommand
            Dim dr_local2 As SqlClient.SqlDataReader

            cmd_local2 = getCmd()
            cmd_local2.Connection.Open()
            cmd_local2.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_local2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd_local2.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid" '3.9.6.5
            dr_local2 = cmd_local2.ExecuteReader
            Dim tempRM As String = ""
            Do While dr_local2.Read = True
                Dim remark As String = dr_local2("remark").ToString
                If remark <> "" Then
                    If tempRM = "" Then
                        tempRM = remark
                    Else
                        tempRM &= " " & remark
                    End If
                End If
            Loop
            dr_local2.Close()
            cmd_local2.Connection.Close()

            If tempRM <> "" Then
                localstr += "Tr.Remark: " & "|" & tempRM.Replace(vbNewLine, "~~newline~~") & "|||" & vbNewLine
            End If
        End If
        ' The table and pax rows each switch to varTablePaxFontSize and then reset to default, so
        ' they print larger or smaller than the customer rows around them.
        If table_str_2 & table_str <> "" Then
            localstr += "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
            localstr += table_str_2 & "|" & table_str & "|||" & vbNewLine
            localstr += "~~font size~~default" & vbNewLine
        End If
        If pax_2 & pax <> "" Then
            localstr += "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
            localstr += pax_2 & "|" & pax & "|||" & vbNewLine
            localstr += "~~font size~~default" & vbNewLine
        End If
        If WELSALIXAdmin3x.varHeaderInsertBy Then
            ' The insertby value from the header row is converted to a user code. This row appears
            ' whenever the flag is on, with no emptiness check.
            localstr += "Insert By:|" & (WELSALIX3x.getAdminUserCodeFromAdminID(dr("insertby"))).ToString() & "|||" & vbNewLine
        End If

        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            If duedate_str_2 & duedate_str <> "" Then
                localstr += duedate_str_2 & "|" & duedate_str & "|||" & vbNewLine
            End If
            If duedate_done_str_2 & duedate_done_str <> "" Then
                localstr += duedate_done_str_2 & "|" & duedate_done_str & "|||" & vbNewLine
            End If
        End If


        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            If warranty_str_2 & warranty_str <> "" Then
                localstr += warranty_str_2 & "|" & warranty_str & "|||" & vbNewLine
            End If
            If warranty_done_str_2 & warranty_done_str <> "" Then
                localstr += warranty_done_str_2 & "|" & warranty_done_str & "|||" & vbNewLine
            End If
        End If


        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            If servicedate_str_2 & servicedate_str <> "" Then
                localstr += servicedate_str_2 & "|" & servicedate_str & "|||" & vbNewLine
            End If
            If servicedate_done_str_2 & servicedate_done_str <> "" Then
                localstr += servicedate_done_str_2 & "|" & servicedate_done_str & "|||" & vbNewLine
            End If
        End If

        ' The header reader must be closed here because the same cmd runs the category and item
        ' queries next. A SqlCommand cannot start a new reader on a connection that still has an
        ' open one unless multiple active result sets are enabled.
        dr.Close()
        localstr += " " & vbNewLine

        '3.9.3.5 end
        localstr += "~~line~~" & vbNewLine
        Dim sql As String


        ' Takes the job sheet with the latest jobdate whose offline flag is not '3' or is null.
        ' The summary row puts number and date in four cells. The detail rows switch to a
        ' nine-column grid for the right and left eye values, then restore the five-column
        ' customer layout.
        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
            sql = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " &
            "R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD" &
            " from jobsheet_opto where refuuid = '" & posuuid.Replace("'", "''") & "' and (offline != '3' or offline is null) order by jobdate desc"
            sql = ixlavel.tsql_mysql.t_my_select(sql)

            Dim dt_opto As New DataTable
            Dim da_opto As SqlClient.SqlDataAdapter = getAdp(sql)
            da_opto.Fill(dt_opto)

            If dt_opto.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    localstr = localstr + "Job No.:|" & dt_opto.Rows(0)("jobno") & "|Job Date:|" & dt_opto.Rows(0)("jobdate") & "|" & vbNewLine
                End If
                If WELSALIXAdmin3x.varPrintJobDtl = True Then
                    localstr = localstr + "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(dt_opto.Rows(0)("optician_admin_uuid")) & "|Frame:|" & dt_opto.Rows(0)("frame") & "|" & vbNewLine
                    localstr = localstr + "Lenses:|" & dt_opto.Rows(0)("lenses") & "|Remark:|" & dt_opto.Rows(0)("remark") & "|" & vbNewLine

                    localstr += "~~column size~~150|50|50|50|50|50|50|50|270" & vbNewLine
                    localstr += "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbNewLine
                    localstr = localstr + "Records:|[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbNewLine
                    localstr += "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbNewLine
                    ' Each eye row has eight filled cells: the side label, then SPH, CYL, AX, ADD,
                    ' VA, segment height and OC height. These line up under the bracketed titles
                    ' above.
                    localstr = localstr + " R-|" + dt_opto.Rows(0)("R_SPH") + "|" + dt_opto.Rows(0)("R_CYL") + "|" + dt_opto.Rows(0)("R_AX") + "|" + dt_opto.Rows(0)("R_ADD") + "|" + dt_opto.Rows(0)("R_VA") + "|" + dt_opto.Rows(0)("SEG_HT") + "|" + dt_opto.Rows(0)("OC_HT") + "|" + vbNewLine
                    localstr = localstr + " L-|" + dt_opto.Rows(0)("L_SPH") + "|" + dt_opto.Rows(0)("L_CYL") + "|" + dt_opto.Rows(0)("L_AX") + "|" + dt_opto.Rows(0)("L_ADD") + "|" + dt_opto.Rows(0)("L_VA") + "|" + dt_opto.Rows(0)("L_SEG_HT") + "|" + dt_opto.Rows(0)("L_OC_HT") + "|" + vbNewLine
                    ' The PD row puts the combined PD in the first value cell and "right/left" in
                    ' the second: 62, 31 and 31 print as "62" and "31/31".
                    localstr = localstr + WELSALIXAdmin3x.varJobSheetNPDText & ":|" + dt_opto.Rows(0)("PD") + "|" + dt_opto.Rows(0)("R_PD") + "/" + dt_opto.Rows(0)("L_PD") + "||||||" + vbNewLine

                    ' Restoring the five-column layout keeps the appointment and vehicle rows
                    ' aligned like the customer block.
                    localstr += "~~column size~~150|260|130|200|30" & vbNewLine
                    localstr += "~~alignDef~~L|L|R|L|L" & vbNewLine
                End If

                localstr += " " & vbNewLine
            End If
        End If

        ' Uses the appointment with the latest events_time linked to this sale. The description
        ' row is added only when the appointment detail flag is also on.
        If WELSALIXAdmin3x.varPrintAppSumm = True Then
            sql = "select top(1) subject, events_time, events_body" &
                " from doc_event de left join events e on e.events_uuid = de.event_uuid" &
                " where de.refuuid = '" & posuuid.Replace("'", "''") & "' and (e.offline != '3' or e.offline is null) order by events_time desc"
            sql = ixlavel.tsql_mysql.t_my_select(sql)

            Dim dt_app As New DataTable
            Dim da_app As SqlClient.SqlDataAdapter = getAdp(sql)
            da_app.Fill(dt_app)

            If dt_app.Rows.Count > 0 Then
                localstr = localstr + "Appointment:|" & dt_app.Rows(0)("subject") & "|App Date:|" & dt_app.Rows(0)("events_time") & "|" & vbNewLine
                If WELSALIXAdmin3x.varPrintAppDtl = True Then
                    localstr = localstr + "Desc:|" & dt_app.Rows(0)("events_body") & "|||" & vbNewLine
                End If

                localstr += " " & vbNewLine
            End If
        End If

        ' Only the first vehicle row returned is printed: registration and mileage, plus model,
        ' colour, maker and remark when detail is on.
        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            sql = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage" &
                " from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid" &
                " where vd.refuuid = '" & posuuid.Replace("'", "''") & "' and (vd.offline != '3' or vd.offline is null);"

            Dim dt_carSum As New DataTable
            Dim da_carSum As SqlClient.SqlDataAdapter = getAdp(sql)
            da_carSum.Fill(dt_carSum)

            If dt_carSum.Rows.Count > 0 Then
                localstr = localstr + "Reg. No.:|" & dt_carSum.Rows(0)("regno") & "|Mileage:|" & dt_carSum.Rows(0)("mileage") & "|" & vbNewLine
                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    localstr = localstr + "Model:|" & dt_carSum.Rows(0)("model") & "|Color:|" & dt_carSum.Rows(0)("color") & "|" & vbNewLine
                    localstr = localstr + "Maker:|" & dt_carSum.Rows(0)("maker") & "|Remark:|" & dt_carSum.Rows(0)("remark") & "|" & vbNewLine
                End If

                localstr += " " & vbNewLine
            End If
        End If

        ' Widths are cleared before the item table, which sets its own ten-column layout.
        localstr += "~~column size~~" & vbNewLine

        ' itemTtlAmt sums line discounts, itemTtlAmt2 sums price times quantity, and itemTtlQtys
        ' sums quantities. Rows that are skipped with Continue Do add nothing to any of them.
        Dim itemTtlAmt2 As Decimal = 0 '3.3.2.0
        Dim itemTtlAmt As Decimal = 0 '3.4
        Dim instruction As String = ""
        Dim itemTtlQtys As Decimal = 0 '3.4

        ' A VB array declared with bound i_count has i_count + 1 slots. Only rows that are not set
        ' components are stored here, in order, indexed by bln_skip_batch. The tax totals in the
        ' footer are computed from this array.
        Dim i_count As Integer = tax_cls.getItemCountInPOSDetail(posuuid, cn)
        Dim dt_item(i_count) As ixlavel.clsTax.itemdetail

        Dim bln_skip_batch As Integer = 0

        Dim arr_skip_ucode As New List(Of String) '3.9.2.4 begin

        ' Maps categoryuuid to the category name. It is filled only in categorized mode and drives
        ' one table block per category.
        Dim dic_cat As New Dictionary(Of String, String)

        ' In categorized mode, each category gets its own bold title, column layout, title row and
        ' ~~header end~~. Item numbering restarts for each category, and one dashline follows each
        ' category instead of each item.
        If WELSALIXAdmin3x.varCategorizeItem = True Then
            cmd.CommandText = "Select c.category, c.categoryuuid " &
                "From posdetail" & cn & " as posdetail " &
                "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " &
                "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " &
                "Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category" '3.9.6.5
            dr = cmd.ExecuteReader()

            Do While dr.Read = True
                ' The group by returns each categoryuuid once, so Add meets no duplicate keys.
                ' Items without a category read as "" and form their own group.
                dic_cat.Add(dr("categoryuuid").ToString, dr("category").ToString)
            Loop
            dr.Close()

            '3.9.6.5 end
            For Each kvp As KeyValuePair(Of String, String) In dic_cat
                ' The bold title row uses an empty-width layout before the ten-column item layout
                ' is set for the category.
                localstr += "~~font style~~bold" & vbNewLine
                localstr += "~~column size~~||" & vbNewLine & vbNewLine
                localstr += "Category : " & kvp.Value & vbNewLine
                localstr += "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbNewLine
                localstr += "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbNewLine
                localstr += "~~line~~" & vbNewLine
                localstr += "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbNewLine '0.8.7.7.14
                ' The UNIT and TAX CODE titles become empty strings when disabled, but their
                ' separators stay in place, so every column keeps its position.
                localstr +=
                 "NO|" &
                 "ITEM|" &
                 "QTY|" &
                  If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|" &
                 "PRICE(" & WELSALIXAdmin3x.varCurrency & ")|" &
                 "TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|" &
                 "DISC|" &
                 "TAX|" &
                 WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" &
                 If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbNewLine
                localstr += "~~line~~" & vbNewLine
                localstr += "~~font style~~default" & vbNewLine
                localstr += "~~header end~~" & vbNewLine
                localstr += "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbNewLine

                sql = ""
                ' An empty key stands for items with no category, which must be matched with "is
                ' null" because comparing to "" would not find them.
                If kvp.Key <> "" Then
                    sql = " and c.categoryuuid='" & kvp.Key.Replace("'", "''") & "' "
                Else
                    sql = " and c.categoryuuid is null "
                End If

                ' The percent column is discount ÷ price ÷ qty × 100, rounded to 4 places, or 0
                ' when the discount or price is 0. Price 10, quantity 2 and discount 4 give 20.
                ' Rows are ordered by itemid_drink.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, " &
                    "posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, " &
                       "posdetail.discount, u.unitname, " &
                       "ext.tax_type, ext.tax_amount, " &
                       "c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, " &
                       "case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                       "From posdetail" & cn & " as posdetail " &
                       "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                       "Left Join unit u On posdetail.unituuid = u.unituuid " &
                       "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                       "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                       "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                       "Where posdetail.posuuid =@posuuid " & sql & " order by posdetail.itemid_drink" '3.9.6.5
                cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
                dr = cmd.ExecuteReader()
                ' bck_iii is declared inside the category loop, so numbering starts at 1 again in
                ' each category.
                Dim bck_iii As Integer = 0
                Do While dr.Read = True

                    Dim tempitemuuid As String = dr("itemuuid").ToString.Replace("'", "")
                    Dim tempItemTotal As String = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString
                    '0.8.7.7  end
                    Dim tempprice As String = dr("price").ToString.Replace("'", "")
                    '0.8.7.8 end
                    Dim tempQty As String = dr("itemqty").ToString.Replace("'", "")
                    Dim tempitemcode As String = dr("itemcode").ToString
                    Dim tempdtlitemcode As String = dr("dtlitemcode").ToString

                    ' The code stored on the detail row overrides the inventory item code. The
                    ' nickname, when enabled and present, overrides both.
                    If tempdtlitemcode <> "" Then
                        tempitemcode = tempdtlitemcode
                    End If
                    Dim tempitemdesc As String = dr("itemdesc").ToString
                    Dim tempremark As String = dr("remark").ToString
                    Dim tempserialno As String = dr("serialno").ToString.Replace("'", "")
                    Dim tempdisc As String = dr("discount").ToString.Replace("'", "")
                    Dim temppercentdisc As String = dr("percent").ToString.Replace("'", "")
                    Dim tempitemunit As String = dr("unitname").ToString.Replace("'", "")
                    Dim tempitemoptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_po_opt, dr("posdetailuuid").ToString.Replace("'", ""))
                    instruction = dr("instruction").ToString.Replace("'", "")
                    Dim tempvoucher As String = dr("voucher").ToString.Replace("'", "")
                    Dim tempDtlUuid As String = dr("posdetailuuid").ToString.Replace("'", "")
                    Dim tempPtoAA As String = dr("adminuuid").ToString.Replace("'", "")
                    Dim tempSetID As String = dr("setid").ToString.Replace("'", "")

                    Dim tempTaxType As String = dr("tax_type").ToString.Replace("'", "")
                    Dim tempTaxAmount As Double = Val(dr("tax_amount").ToString.Replace("'", ""))
                    Dim tempTaxCode As String = dr("taxcode").ToString.Replace("'", "")

                    '3.9.1.13 begin
                    Dim tempItemNickname As String = dr("nickname").ToString.Replace("'", "")

                    Dim tempSerialOnline As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))

                    Dim tempExchangeGoodsStr As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_exchange_goods, dr("posdetailuuid").ToString.Replace("'", ""))


                    '3.9.1.13 end
                    If WELSALIXAdmin3x.varDtlNameWithNick = True AndAlso Not (tempItemNickname = "") Then
                        ' The nickname also replaces the code passed as tempitemcode, while still
                        ' being passed separately to the row builder.
                        tempitemcode = tempItemNickname
                    End If

                    '3.9.2.7 begin
                    arr_skip_ucode.Add(tempitemuuid & "~~" & tempItemTotal & "~~" & tempQty & "~~" & tempdisc)

                    Dim stritem As String = ""
                    Dim tempTaxChargeStr As String = ""

                    ' Rows with setid "1" are printed without a number and never enter dt_item.
                    ' With varDtlHideSetDetails on, they are skipped entirely, before any markup
                    ' or totals.
                    If tempSetID = "1" Then
                        stritem = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            'skip
                            Continue Do
                        End If

                    Else
                        bck_iii += 1
                        stritem = bck_iii.ToString

                        '3.9.4.4 begin
                        Dim tempItemPrice As Double = tempprice

                        ' Stores the unit price net of the line discount: price 10 at 20% gives 10
                        ' - 10 × 20 / 100 = 8. The string values of quantity and percent convert
                        ' implicitly to numbers here.
                        dt_item(bln_skip_batch).unitPrice = tempItemPrice - (tempItemPrice * temppercentdisc / 100)
                        dt_item(bln_skip_batch).qty = tempQty
                        dt_item(bln_skip_batch).discount_percentage = temppercentdisc

                        ' A positive tax amount is turned into a charge string, which is both
                        ' printed on the row and stored, with its type, for the footer tax totals.
                        If tempTaxAmount > 0 Then
                            tempTaxChargeStr = tax_cls.getTaxChargeString(tempTaxType, tempTaxAmount)
                            dt_item(bln_skip_batch).tax = tempTaxChargeStr '3.9.2.1

                            '3.9.5.0 begin
                            dt_item(bln_skip_batch).tax_type = tempTaxType
                            '3.9.5.0 end
                        Else
                            ' A zero-amount inclusive-percentage item is marked "0% incl" in
                            ' dt_item. Other zero-tax items keep whatever the tax field already
                            ' held.
                            If tempTaxType = "Inclusive Percentage" Then
                                '3.9.6.2 begin
                                dt_item(bln_skip_batch).tax = "0% incl"
                                '3.9.6.2 end
                            End If
                        End If
                        '3.9.4.4 end

                        bln_skip_batch += 1
                    End If

                    ' prepareReceiptString_itemDtl produces the full row markup for the item. The
                    ' number cell is empty for set components.
                    localstr +=
                        prepareReceiptString_itemDtl(stritem, posuuid, tempitemuuid, tempItemTotal, tempprice, tempQty, tempitemcode, tempitemdesc, tempremark, tempserialno, tempdisc, tempitemunit, tempitemoptions,
                                                     instruction, tempvoucher, tempDtlUuid, tempPtoAA, tempSetID, tempTaxChargeStr, tempTaxCode, dt_barc, tempSerialOnline, tempItemNickname, tempExchangeGoodsStr) '0.8.7.7.14 '0.8.7.4.4 '0.8.7.7 '0.8.7.8 '3.9.1.21
                    ' The totals are added after the row markup is written. Only rows that reached
                    ' this point are counted, so hidden set components are excluded.
                    itemTtlAmt += CDec(Val(tempdisc))
                    itemTtlAmt2 += Val(tempItemTotal)
                    itemTtlQtys += Val(tempQty)

                Loop
                ' Closes the vertical rules opened for this category's table and separates
                ' categories with a dashline.
                localstr += "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine '0.8.7.7.14
                localstr += "~~dashline~~" & vbNewLine '0.8.7.7.13
                ' The reader is closed before the next category reuses cmd for its own
                ' ExecuteReader.
                dr.Close()
            Next

        Else '3.9.6.13 end
            ' Flat mode uses the same item query without a category filter. The column titles are
            ' written once, numbering runs across all items, and a dashline follows every item.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, " &
               "posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, " &
                                  "posdetail.discount, u.unitname,  " &
                                  "c.instruction, c.voucher, posdetail.posdetailuuid, " &
                                  "ext.tax_type, ext.tax_amount, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, " &
                                  "case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                                  "From posdetail" & cn & " as posdetail " &
                                  "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                                  "Left Join unit u On posdetail.unituuid = u.unituuid " &
                                  "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                                  "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                                  "Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid  " &
                                  " Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink" '3.9.6.5 
            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
            dr = cmd.ExecuteReader()

            localstr += "~~font style~~bold" & vbNewLine
            localstr += "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbNewLine
            localstr += "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbNewLine

            localstr += "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbNewLine

            localstr +=
             "NO|" &
             "ITEM|" &
             "QTY|" &
              If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|" &
             "PRICE(" & WELSALIXAdmin3x.varCurrency & ")|" &
             "TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|" &
             "DISC|" &
             "TAX|" &
             WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" &
             If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbNewLine
            localstr += "~~font style~~default" & vbNewLine
            localstr += "~~line~~" & vbNewLine
            localstr += "~~header end~~" & vbNewLine
            localstr += "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbNewLine

            ' icount numbers only the rows that are not set components, so a set's parts do not
            ' use up numbers.
            Dim icount As Integer = 0 '3.9.0.4

            Do While dr.Read = True


                '3.9.4.4 begin
                Dim tempitemuuid As String = dr("itemuuid").ToString.Replace("'", "")
                Dim tempItemTotal As String = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString
                '0.8.7.7  end
                Dim tempprice As String = dr("price").ToString.Replace("'", "")
                '0.8.7.8 end
                Dim tempQty As String = dr("itemqty").ToString.Replace("'", "")
                Dim tempitemcode As String = dr("itemcode").ToString

                Dim tempdtlitemcode As String = dr("dtlitemcode").ToString

                If tempdtlitemcode <> "" Then
                    tempitemcode = tempdtlitemcode
                End If
                Dim tempitemdesc As String = dr("itemdesc").ToString
                Dim tempremark As String = dr("remark").ToString

                Dim tempserialno As String = dr("serialno").ToString.Replace("'", "")
                Dim tempdisc As String = dr("discount").ToString.Replace("'", "")
                Dim temppercentdisc As String = dr("percent").ToString.Replace("'", "")
                Dim tempitemunit As String = dr("unitname").ToString.Replace("'", "")
                Dim tempitemoptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_po_opt, dr("posdetailuuid").ToString.Replace("'", ""))
                instruction = dr("instruction").ToString.Replace("'", "")
                Dim tempvoucher As String = dr("voucher").ToString.Replace("'", "")

                Dim tempDtlUuid As String = dr("posdetailuuid").ToString.Replace("'", "")
                Dim tempPtoAA As String = dr("adminuuid").ToString.Replace("'", "")
                Dim tempSetID As String = dr("setid").ToString.Replace("'", "")

                Dim tempTaxType As String = dr("tax_type").ToString.Replace("'", "")
                Dim tempTaxAmount As Double = Val(dr("tax_amount").ToString.Replace("'", ""))
                Dim tempTaxCode As String = dr("taxcode").ToString.Replace("'", "")

                '3.9.1.13 begin
                Dim tempItemNickname As String = dr("nickname").ToString.Replace("'", "")

                Dim tempSerialOnline As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))

                Dim tempExchangeGoodsStr As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_exchange_goods, dr("posdetailuuid").ToString.Replace("'", ""))

                If WELSALIXAdmin3x.varDtlNameWithNick = True AndAlso Not (tempItemNickname = "") Then
                    tempitemcode = tempItemNickname
                End If

                '3.9.2.7 begin
                arr_skip_ucode.Add(tempitemuuid & "~~" & tempItemTotal & "~~" & tempQty & "~~" & tempdisc)

                Dim stritem As String = ""
                Dim tempTaxChargeStr As String = ""

                ' Same set-component rule as in categorized mode: no number, no dt_item entry, and
                ' the row is dropped entirely when set details are hidden.
                If tempSetID = "1" Then
                    stritem = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        'skip
                        Continue Do
                    End If

                Else
                    icount += 1
                    stritem = icount.ToString

                    '3.9.4.4 begin
                    Dim tempItemPrice As Double = tempprice

                    dt_item(bln_skip_batch).unitPrice = tempItemPrice - (tempItemPrice * temppercentdisc / 100)
                    dt_item(bln_skip_batch).qty = tempQty
                    dt_item(bln_skip_batch).discount_percentage = temppercentdisc

                    If tempTaxAmount > 0 Then
                        tempTaxChargeStr = tax_cls.getTaxChargeString(tempTaxType, tempTaxAmount)
                        dt_item(bln_skip_batch).tax = tempTaxChargeStr '3.9.2.1

                        '3.9.5.0 begin
                        dt_item(bln_skip_batch).tax_type = tempTaxType
                        '3.9.5.0 end
                    Else
                        If tempTaxType = "Inclusive Percentage" Then
                            '3.9.6.2 begin
                            dt_item(bln_skip_batch).tax = "0% incl"
                            '3.9.6.2 end
                        End If

                    End If
                    '3.9.4.4 end

                    bln_skip_batch += 1
                End If

                ' Same row builder and arguments as in categorized mode, so both layouts render
                ' item rows the same way.
                localstr +=
                        prepareReceiptString_itemDtl(stritem, posuuid, tempitemuuid, tempItemTotal, tempprice, tempQty, tempitemcode, tempitemdesc, tempremark, tempserialno, tempdisc, tempitemunit, tempitemoptions,
                                                     instruction, tempvoucher, tempDtlUuid, tempPtoAA, tempSetID, tempTaxChargeStr, tempTaxCode, dt_barc, tempSerialOnline, tempItemNickname, tempExchangeGoodsStr) '0.8.7.7.14 '0.8.7.4.4 '0.8.7.7 '0.8.7.8 '3.9.1.21

                '0.8.7.7.13 begin
                localstr += "~~dashline~~" & vbNewLine
                '0.8.7.7.13 end
                itemTtlAmt += CDec(Val(tempdisc))
                itemTtlAmt2 += Val(tempItemTotal)
                itemTtlQtys += Val(tempQty)
            Loop
            dr.Close()
        End If

        ' Restores the default font after the item rows, which used varItemFontSizeA4.
        localstr += "~~font size~~default" & vbNewLine

        ' Lists attachments whose offline flag is null or not '3'. A load error is shown in a
        ' message box and leaves the table empty, so the section is skipped. Each row shows
        ' attach_dtl, followed by " - type" unless the type is "OTHER".
        If WELSALIXAdmin3x.varPosAttach = True Then '3.9.5.6
            Dim dt_attach As New DataTable
            Dim sql_attach As String = "select * from pos_attach where posuuid = '" & posuuid.Replace("'", "''") & "' and (offline is null or offline != '3');"
            Dim da_attach As SqlClient.SqlDataAdapter = getAdp(sql_attach)
            Try
                da_attach.Fill(dt_attach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt_attach.Rows.Count > 0 Then
                localstr += "|Attached Items List||||||||" & vbNewLine
                For Each dr_attach As DataRow In dt_attach.Rows
                    ' The text goes in the second cell, and the trailing separators fill the
                    ' ten-column item layout.
                    localstr += "|" & dr_attach.Item("attach_dtl").ToString & If(dr_attach.Item("attach_type").ToString = "OTHER", "", " - " & dr_attach.Item("attach_type").ToString) & "||||||||" & vbNewLine
                Next
                localstr += "~~dashline~~" & vbNewLine
            End If
        End If

        ' Lists locker items that have no effective end date: end date null or empty, before 1999,
        ' or with a year before 2010 (a null end date is read as the current time in that last
        ' test). Each item prints as "- 3x CODE".
        If WELSALIXAdmin3x.varCustomerLocker = True And custuuid <> "" Then '3.9.6.7
            Dim dt_locker_item As New DataTable
            Dim sql_locker As String = "select i.itemcode, cl.qty" &
                " from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid" &
                " where cl.customeruuid = '" & custuuid.Replace("'", "''") & "' and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"

            sql_locker = ixlavel.tsql_mysql.t_my_select(sql_locker)

            Dim da_locker_item As SqlClient.SqlDataAdapter = getAdp(sql_locker)
            Try
                da_locker_item.Fill(dt_locker_item)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt_locker_item.Rows.Count > 0 Then
                localstr += "|List Of Items In Locker||||||||" & vbNewLine
                For Each dr_locker_item As DataRow In dt_locker_item.Rows
                    localstr += "|- " & dr_locker_item.Item("qty").ToString & "x " & dr_locker_item.Item("itemcode").ToString & "||||||||" & vbNewLine
                Next
                localstr += "~~dashline~~" & vbNewLine
            End If
        End If

        '0.8.7.7.14 begin
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            ' With "Display In All Pages", the page-footer marker comes before the totals, so the
            ' totals block sits inside the page footer.
            localstr += "~~pagefooter_start~~" & vbNewLine
        End If
        '0.8.7.7.14 end

        '0.8.7.4.4  begin
        cmd.CommandText = "Select p.paidamount, p.discount, " &
                          "pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher " &
                          " ,p.otax_type, p.otax_amount," &
                          "p.s_charge_type, p.s_charge_amount, " &
                          "coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, " &
                          "coalesce(p.tourism_tax_type, '') as tourism_tax_type, " &
                          "coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, " &
                          "coalesce(p.tourism_tax_value, 0) as tourism_tax_value " &
                          "From pos_payment" & cn & " p " &
                          "Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id " &
                          " Where p.posuuid =@posuuid" '3.9.6.5
        ' Reads the sale's payment row on the shared cmd. This reader is left open until the end
        ' of the method, because the footer choice near the bottom reads payment_type from it.
        dr = cmd.ExecuteReader()
        dr.Read()

        ' Paid amount and extra discount from the payment row. Val turns an empty value into 0.
        Dim paidamount As Double = CDec(Val(dr("paidamount").ToString.Replace("'", "")))

        Dim edisc2 As Double = CDec(Val(dr("discount").ToString.Replace("'", "")))

        ' The voucher column is the part of a voucher payment that later prints on its own
        ' "Voucher" line.
        Dim paidtocust As Double = Val(dr("voucher").ToString.Replace("'", ""))

        ' amount2 is the item total from dt_item before the extra discount, and it feeds the gross
        ' TOTAL cell of the totals row.
        Dim amount2 As Double = tax_cls.getGrandTotalBeforeExtraDiscount(dt_item)

        '0.8.7.7.14 start

        Dim tttlItem As Double = tax_cls.getTotalItem(dt_item)

        '3.9.3.1 begin

        Dim dt_cpn As New DataTable
        ' Fills dt_cpn with the coupon rows and returns their total, computed against the item
        ' total. dt_cpn is reused later to print the coupon numbers.
        Dim coupon_ttl As Double = pos_cls.loadOfflineVoucher(dt_cpn, posuuid, tttlItem)

        '3.9.4.4 end
        Dim dt_party As New DataTable
        ' Same pattern for third-party vouchers: dt_party keeps the rows for the voucher numbers
        ' printed later.
        Dim party3 As Double = pos_cls.load3rdPartyVoucher(dt_party, posuuid, tttlItem)

        Dim amount3 As Double = tax_cls.getGrandTotalBeforeExtraDiscount(dt_item) - edisc2 - coupon_ttl - party3

        '0.8.7.7.14 end
        Dim sa As String = ""
        Dim sa_amount As Double = 0

        ' The service charge amount and type, and the tax amount, start from the admin defaults
        ' and are then overridden from the payment row. A missing column is swallowed and leaves
        ' the default in place.
        Dim sc_amount As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            sc_amount = dr("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim sc_type As String = WELSALIXAdmin3x.varSrvcType
        Try
            sc_type = dr("s_charge_type").ToString
        Catch ex As Exception

        End Try
        Dim ta_amount2 As String = WELSALIXAdmin3x.varTaxAmount
        Try
            ta_amount2 = dr("otax_amount").ToString
        Catch ex As Exception

        End Try

        ' accountLabel describes the service charge. It is both passed into the total calculation
        ' and optionally printed after the service-charge label.
        Dim accountLabel As String = tax_cls.getServiceChargeString(sc_type, sc_amount)

        Dim totaltaxed As Double = 0

        Dim totalTemp As Double = 0

        '3.9.5.5 begin
        Dim tourism_tax_value As Double = dr("tourism_tax_value").ToString '3.9.5.6
        ' The tourism tax fields arrive as strings and convert implicitly. The coalesce calls in
        ' the query keep them from being DBNull.
        Dim tourism_tax_enabled As Integer = dr("tourism_tax_enabled").ToString '3.9.5.6
        Dim tourism_tax_type As String = dr("tourism_tax_type").ToString '3.9.5.6
        Dim tourism_tax_amount As Double = dr("tourism_tax_amount").ToString '3.9.5.6

        ' Caps the coupon and voucher deduction so that the extra discount plus deductions never
        ' exceed the item total. With items 100, extra discount 30, coupon 50 and party 40,
        ' consoAmt goes from 90 to 70, for a total deduction of 100.
        Dim consoAmt As Double = coupon_ttl + party3
        If edisc2 + consoAmt > tttlItem Then

            If consoAmt > 0 Then
                consoAmt = tttlItem - edisc2
            End If
        End If

        ' The total before tax includes the items, the deductions and the service charge, with the
        ' tourism tax value added on top. The taxed amount is computed from the same dt_item and
        ' deduction. sa is formatted from sa_amount after these calls.
        totalTemp = tax_cls.getTotalValueInclusiveTaxAndSrvc(dt_item, tttlItem, edisc2 + consoAmt, sa_amount, accountLabel, sc_type) + tourism_tax_value
        totaltaxed = tax_cls.getTotalValueTaxed(dt_item, tttlItem, edisc2 + consoAmt, sa_amount, ta_amount2)
        sa = sa_amount.ToString("0.00")


        localstr += "~~line~~" & vbNewLine

        If WELSALIXAdmin3x.varCategorizeItem = True Then
            localstr += "~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbNewLine
        End If
        ' Totals row in the item columns: the quantity sum under QTY when enabled, then the gross
        ' under TOTAL, the line discounts under DISC, and the net item total under the nett
        ' column. A net of 90 with 10 of discounts prints 100, 10 and 90. FormatNumber with -1
        ' uses the regional default number of decimals.
        localstr +=
             "||" &
              (If(WELSALIXAdmin3x.varFooterItemCount, itemTtlQtys.ToString, Nothing)) & "|||" &
             (FormatNumber(Val((amount2 + itemTtlAmt).ToString(WELSALIXAdmin3x.setDecimal())), -1).ToString) & "|" &
             (FormatNumber(Val(itemTtlAmt.ToString("0.00")), -1).ToString) & "||" &
             (FormatNumber(Val(tttlItem.ToString(WELSALIXAdmin3x.setDecimal())), -1).ToString) & "|" & vbNewLine

        localstr += "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine
        localstr += "~~line~~" & vbNewLine
        ' Footer layout: six empty columns, then a 200-wide label, a 10-wide gap, a 100-wide
        ' amount and a 40-wide last column. Every summary row below has the shape
        ' "||||||label||amount|".
        localstr += "~~column size~~||||||200|10|100|40" & vbNewLine

        ' A zero item total is turned into 1 only so that the extra-discount percentage below
        ' cannot divide by zero. tttlItem is not used after this except in that percentage.
        If tttlItem = 0 Then tttlItem = 1

        'extra discount
        If WELSALIXAdmin3x.varFooterExtraDisc = True Or edisc2 > 0 Then
            localstr += "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbNewLine
            ' The percentage is discount ÷ item total × 100, rounded away from zero to
            ' varExtraDiscPercentDecimal places: 10 on 200 shows "5.00%". This row shows whenever
            ' the flag is on or a discount exists.
            localstr += "||||||Extra Disc (" & Math.Round((edisc2 / tttlItem) * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & (FormatNumber(Val(edisc2.ToString("0.00")), -1).ToString) & "|" & vbNewLine

            localstr += "~~font size~~default" & vbNewLine
        End If

        'coupon
        If coupon_ttl > 0 Then
            localstr += "||||||Coupon||" & (FormatNumber(Val(coupon_ttl.ToString("0.00")), -1).ToString) & "|" & vbNewLine
        End If
        'party
        If party3 > 0 Then
            localstr += "||||||3rd Party Voucher||" & (FormatNumber(Val(party3.ToString("0.00")), -1).ToString) & "|" & vbNewLine
        End If
        'service
        If WELSALIXAdmin3x.varFooterSrvc = True Then
            localstr += "||||||" & WELSALIXAdmin3x.varSrvcChargeLabel &
                (If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & accountLabel & ")", "")) &
                "||" & (FormatNumber(Val(sa), -1).ToString) & "|" & vbNewLine

        End If


        'tax
        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim accountTaxLabel As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                ' The tax description uses the configured rate varTaxAmount, not the payment row's
                ' otax_amount that went into totaltaxed.
                accountTaxLabel = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If

            localstr += "||||||" & WELSALIXAdmin3x.varTaxLabel & accountTaxLabel &
                "||" & (FormatNumber(Val(totaltaxed.ToString("0.00")), -1).ToString) & "|" & vbNewLine

        End If

        '3.9.5.5 begin
        If tourism_tax_enabled <> 0 Then
            Dim tourism_disp_str As String = ""

            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then

                ' "%n" in the configured description becomes the tourism tax amount with two
                ' decimals, so "rate %n" prints as "(rate 10.00)".
                tourism_disp_str = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"

            End If

            localstr += "||||||" & WELSALIXAdmin3x.varTourismTaxLabel & tourism_disp_str &
                "||" & (FormatNumber(Val(tourism_tax_value.ToString("0.00")), -1).ToString) & "|" & vbNewLine
        End If
        '3.9.5.5 end

        '0.8.7.4.4 end

        Dim sg As Decimal = modGlobals.roundup(totalTemp + totaltaxed, 0.05)

        ' sg2 is the exact total rounded to two places, while sg is the result of
        ' modGlobals.roundup with step 0.05. Their difference is the rounding adjustment.
        Dim sg2 As Double = Val((totalTemp + totaltaxed).ToString("0.00"))

        If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
            ' The before-rounding total is shown only when the rounded total is positive.
            If sg > 0 Then
                localstr += "||||||" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & (FormatNumber(sg2, -1).ToString) & "|" & vbNewLine
            End If
        End If

        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            '0.8.8.1.5 begin
            localstr += "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbNewLine
            '0.8.8.1.5 end
            If sg <= 0 Then
                localstr += "||||||Rounding Adj.||" & "0.00" & "|" & vbNewLine '3.4.3
            Else
                ' The adjustment is sg minus sg2. If roundup returns 12.35 for a total of 12.32,
                ' this prints 0.03. A rounded total of zero or less prints 0.00.
                localstr += "||||||Rounding Adj.||" & (CDbl(sg) - sg2).ToString("0.00") & "|" & vbNewLine
            End If

            '0.8.8.1.5 begin
            localstr += "~~font size~~default" & vbNewLine
            '0.8.8.1.5 end
        End If


        '0.8.7.6.14
        Dim dt As New DataTable
        ' Bank charge rows for the sale. Their values are summed, while the percentage shown is
        ' taken from the last row in the loop.
        pos_cls.loadCCBankCharges(dt, posuuid)

        Dim accountOtherCosts As Double = 0 '3.4
        Dim accountOtherPercent As Double = 0
        '0.8.7.6.14 end


        If dt.Rows.Count > 0 Then

            For Each df_othercost As DataRow In dt.Rows
                accountOtherCosts += df_othercost("ccbankchargesvalue")
                accountOtherPercent = df_othercost("ccbankchargespercent")

            Next
        End If
        Dim ext_charges As Double = 0
        ' Extra charges on other payment types are added to the nett, the balance and the change
        ' the same way as bank charges.
        ext_charges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        If WELSALIXAdmin3x.varFooterNett = True Then

            ' The amount in words uses the nett including bank and other charges. Converter's
            ' English text gets " only" appended when it is not empty.
            Dim nett_val As Double = Val((CDbl(sg) + accountOtherCosts + ext_charges).ToString("0.00"))
            Dim i As New Converter(nett_val, Converter.ConvertStyle.English)

            Dim converterString As String = i.Convert
            If converterString <> "" Then
                converterString += " only"
            End If

            localstr += "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbNewLine
            ' The first Nett line shows the rounded total alone. When charges exist, bank and
            ' other charge lines follow, then a second "Nett" with the charges included.
            localstr += "||||||" & WELSALIXAdmin3x.varTextNett & "||" & (FormatNumber(Val(sg.ToString("0.00")), -1).ToString) & "|" & vbNewLine
            If accountOtherCosts > 0 Or ext_charges > 0 Then
                If accountOtherCosts > 0 Then
                    localstr += "||||||Bank Charges(" & accountOtherPercent & "%)" & "||" & (FormatNumber(Val(accountOtherCosts.ToString("0.00")), -1).ToString) & "|" & vbNewLine
                End If
                If ext_charges > 0 Then
                    localstr += "||||||Other Charges||" & (FormatNumber(Val(ext_charges.ToString("0.00")), -1).ToString) & "|" & vbNewLine
                End If
                localstr += "||||||Nett||" & (FormatNumber(Val((CDbl(sg) + accountOtherCosts + ext_charges).ToString("0.00")), -1).ToString) & "|" & vbNewLine
            End If
            localstr += "~~line~~" & vbNewLine
            localstr += "~~font size~~default" & vbNewLine

            '3.9.5.6 begin
            localstr += "~~column size~~10|740|10|10|10|10|10|10||" & vbNewLine
            ' The words go in a 740-wide second column so a long amount fits on one line, and the
            ' footer layout is restored right after.
            localstr += "|" & converterString & "||||||||" & vbNewLine

            localstr += "~~column size~~||||||200|10|100|40" & vbNewLine
            localstr += "~~line~~" & vbNewLine
        End If

        If WELSALIXAdmin3x.varPrintPaymentHist = True Then
            Dim cmd_pph As SqlClient.SqlCommand
            Dim dr_pph As SqlClient.SqlDataReader

            cmd_pph = getCmd()
            cmd_pph.Connection.Open()
            cmd_pph.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_pph.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            ' Payment history amounts are cast to two decimals, so a zero payment reads as "0.00"
            ' and can be skipped by a string comparison.
            cmd_pph.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
            dr_pph = cmd_pph.ExecuteReader

            Dim tempPaidTotal As Double = 0

            localstr += "~~dashline~~" & vbNewLine
            localstr += "||||||Paid History:|||" & vbNewLine

            Do While dr_pph.Read = True
                Dim pph_amount As String = dr_pph("paidamount").ToString.Replace("'", "")
                Dim pph_charges As String = dr_pph("amount").ToString.Replace("'", "")
                Dim pph_cc_no As String = dr_pph("card_type").ToString.Replace("'", "")

                Dim pph_paytype As String = dr_pph("payment_type").ToString.Replace("'", "")

                Dim paydate As Date = dr_pph("insertdate")
                ' Prepaid credit and redeem payments print as "Cash", and "Other" prints its
                ' stored payment type name. Each line shows the card type in brackets, if there is
                ' one, and the time paid.
                If pph_paytype = "Prepaid Credit" Or pph_paytype = "Redeem" Then
                    pph_paytype = "Cash"
                ElseIf pph_paytype = "Other" Then
                    pph_paytype = dr_pph("payment_type_name").ToString
                End If

                ' Only rows whose amount is not "0.00" are printed and counted in the running
                ' total.
                If pph_amount <> "0.00" Then
                    localstr += "||||||" & pph_paytype & (If(pph_cc_no <> "", "(" & pph_cc_no & ")", "")) & "(" & paydate.ToString("yyyy-MM-dd HH:mm") & ")||" & (FormatNumber(Val(pph_amount), -1).ToString) & "|" & vbNewLine
                    tempPaidTotal += Val(pph_amount)
                End If
            Loop

            If WELSALIXAdmin3x.varHistSumPaid = True Then
                localstr += "||||||Total Paid: ||" & (FormatNumber(Val(tempPaidTotal.ToString("0.00")), -1).ToString) & "|" & vbNewLine
            End If

            ' Balance is the rounded total plus charges minus what has been paid: 105.00 + 0 -
            ' 60.00 prints 45.00.
            localstr += "||||||Balance: ||" & (FormatNumber(Val((CDbl(sg) + accountOtherCosts + ext_charges - tempPaidTotal).ToString("0.00")), -1).ToString) & "|" & vbNewLine
            localstr += "~~dashline~~" & vbNewLine

            dr_pph.Close()
            cmd_pph.Connection.Close()
        End If

        If paymentType = "Voucher" Then
            ' For a voucher sale, the cash line is the paid amount minus the voucher part: paid 50
            ' with a voucher of 20 shows Cash 30.
            localstr += "||||||Voucher||" & (FormatNumber(Val(paidtocust.ToString("0.00")), -1).ToString) & "|" & vbNewLine
            localstr += "||||||Cash||" & (FormatNumber(Val((paidamount - paidtocust).ToString("0.00")), -1).ToString) & "|" & vbNewLine
        End If

        ' "Tendered" appears only for a non-zero paid amount. The ElseIf handles an unpaid cash
        ' sale instead.
        If WELSALIXAdmin3x.varFooterTendered = True And Not paidamount = 0 Then
            localstr += "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbNewLine
            localstr += "||||||Tendered||" & (FormatNumber(Val(paidamount.ToString("0.00")), -1).ToString) & "|" & vbNewLine

            localstr += "~~font size~~default" & vbNewLine
        ElseIf paymentType = "Cash" And paidamount = 0 Then
            ' Replaces every "~~newline~~Cash" already in the markup, so the header's payment-type
            ' value reads "None" for an unpaid cash sale.
            localstr = localstr.Replace("~~newline~~Cash", "~~newline~~None")
        End If

        '3.9.1.2 begin
        If WELSALIXAdmin3x.varFooterChange = True Then

            '3.9.3.8 begin
            localstr += "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbNewLine

            ' And binds tighter than Or, so change is 0.00 when the type has no "Cash" and is
            ' neither "Multi" nor empty, when the total is zero or less, or when the payment does
            ' not exceed the total. Cash paid 50 against 42.35 with no charges prints 7.65.
            If Not paymentType.Contains("Cash") And Not paymentType = "Multi" And Not paymentType = "" Or sg <= 0 Or Val(paidamount - (CDbl(sg) + accountOtherCosts + ext_charges)) <= 0 Then
                localstr += "||||||Change||" & "0.00" & "|" & vbNewLine
            Else
                localstr += "||||||Change||" & (paidamount - (CDbl(sg) + accountOtherCosts + ext_charges)).ToString("0.00") & "|" & vbNewLine '3.4.3  '3.9.3.8 '0.8.7.6.14
            End If
            localstr += "~~Double line~~" & vbNewLine
            localstr += "~~font size~~default" & vbNewLine
        End If
        '3.9.1.2 end

        Dim cmd_pph2 As SqlClient.SqlCommand
        Dim dr_pph2 As SqlClient.SqlDataReader

        cmd_pph2 = getCmd()
        cmd_pph2.Connection.Open()
        cmd_pph2.Parameters.AddWithValue("@posuuid", posuuid)
        cmd_pph2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' Card and cheque details grouped per payment type, card, cheque, privilege card and trace
        ' number. The approval code and expiry are reduced to their maximum within each group.
        cmd_pph2.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pt.payment_type,pph.privilege_card_no " &
            " ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN " &
            "pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid" &
            " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        dr_pph2 = cmd_pph2.ExecuteReader
        Do While dr_pph2.Read = True
            Dim paymentCardType As String = dr_pph2("card_type").ToString
            Dim paymentType2 As String = dr_pph2("payment_type").ToString
            Dim tempCCno As String = dr_pph2("cc_no").ToString
            Dim tempchkno As String = dr_pph2("check_no").ToString
            Dim tempPrivilegeCardno As String = dr_pph2("privilege_card_no").ToString
            Dim tempCCTraceNo As String = dr_pph2("cc_trace_no").ToString
            Dim tempCCApprovalCode As String = dr_pph2("cc_approval_code").ToString
            ' The expiry is formatted with the header date format and also serves as the date
            ' printed for a cheque.
            Dim tempCCExpirationDate As String = Date.Parse(dr_pph2("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try
                ' Each non-cash row gets a blank line, then one detail line. A failure while
                ' building it adds a blank line instead of stopping the receipt.
                If paymentType2 <> "Cash" Then
                    localstr += " " & vbNewLine

                    If paymentType2 = "Credit Card" Or paymentType2 = "Debit Card" Then

                        Dim ccend As String = ""
                        Dim tracenumberstr As String = ""
                        Dim appCodestr As String = ""

                        ' Longer card numbers keep only their last four digits: "1234567890123456"
                        ' prints "3456". Numbers of four digits or fewer print whole.
                        If tempCCno.Length > 4 Then
                            ccend = "Card last 4 digits : " & tempCCno.Substring(tempCCno.Length - 4)
                        ElseIf tempCCno.Length > 0 Then
                            ccend = "Card last 4 digits : " & tempCCno
                        End If

                        If tempCCTraceNo <> "" Then
                            tracenumberstr = " Trace #: " & tempCCTraceNo
                        End If
                        If tempCCApprovalCode <> "" Then
                            appCodestr = " App Code: " & tempCCApprovalCode
                        End If

                        localstr += ccend & tracenumberstr & appCodestr & vbNewLine

                    ElseIf paymentType2 = "Cheque" Then
                        localstr += "Cheque No : " & tempchkno & " Date : " & tempCCExpirationDate & vbNewLine
                    ElseIf paymentType2 = "Privilege Card" Then
                        localstr += "Privilege Card No. : " & tempPrivilegeCardno & vbNewLine
                    End If
                End If

            Catch ex As Exception
                localstr += " " & vbNewLine

            End Try
        Loop

        dr_pph2.Close()
        cmd_pph2.Connection.Close()

        If dt_cpn.Rows.Count > 0 Then

            For i As Integer = 0 To dt_cpn.Rows.Count - 1

                If coupon_ttl > 0 Then
                    ' Coupon numbers come from the first column of dt_cpn and are listed only when
                    ' coupons reduced the total.
                    localstr = localstr + "Coupon No. : " + dt_cpn.Rows(i).Item(0) + vbCrLf
                End If

            Next
        End If

        If dt_party.Rows.Count > 0 Then

            For i As Integer = 0 To dt_party.Rows.Count - 1

                If party3 > 0 Then
                    ' Third-party voucher numbers print from the first column, followed by the
                    ' fifth column in brackets when it is not empty.
                    localstr = localstr + "3rd Party Voucher No. : " + dt_party.Rows(i).Item(0) +
                        If(dt_party.Rows(i).Item(4) <> "", "(" + dt_party.Rows(i).Item(4) + ")", "") + vbCrLf
                End If

            Next
        End If

        '0.8.7.7.14 begin
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            ' With "Display In Last Page Only", the page footer starts after the payment details,
            ' and a closing straight line is emitted with it.
            localstr += "~~pagefooter_start~~" & vbNewLine
            localstr += "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine
        End If
        '0.8.7.7.14 end

        Dim pt As String = ""
        '3.9.4.4 begin
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            ' pt holds a three-column layout whose alignment follows varFooterAlignment. Any value
            ' other than "Left" or "Right" gives the centred layout.
            pt = pt & "~~column size~~|1|1" & vbNewLine
            pt &= "~~alignDef~~L|L|L" & vbNewLine

        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then

            pt = pt & "~~column size~~1|1|" & vbNewLine
            pt &= "~~alignDef~~R|R|R" & vbNewLine
        Else
            pt = pt & "~~column size~~1||1" & vbNewLine
            pt &= "~~alignDef~~C|C|C" & vbNewLine

        End If

        ' instruction holds the category instruction of the last item row read, because each row
        ' overwrites it; in categorized mode, that is the last row of the last category.
        If instruction <> "" Then
            localstr += " " & vbNewLine
            localstr += pt '3.9.4.6
            localstr += instruction & vbNewLine
        End If
        '3.9.4.4 end


        localstr += " " & vbNewLine


        If WELSALIXAdmin3x.varFooterCustDltandSign = True Then
            ' The customer detail and signature fields come from
            ' prepareFeildForCustDtlandSignStringA4 and sit before the receipt footer text.
            localstr += prepareFeildForCustDtlandSignStringA4()
        End If

        '3.9.3.0 begin

        If paidamount < CDbl(sg) And dr("payment_type").ToString = "Cash" Then
            ' Reached when the paid amount is below the rounded total and the payment row read
            ' above has type "Cash"; the order-receipt footer flag then decides whether footer
            ' text prints.
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                localstr += pt '3.9.4.4
                ' The configured footer may hold bare Chr(10) breaks. They become vbNewLine so
                ' each footer line is its own centred, left or right row.
                localstr += WELSALIXAdmin3x.varReceiptFooter.Replace(Chr(10), vbNewLine) & vbNewLine
            End If
        Else
            ' Any other case, including fully paid sales and non-cash payments, uses the normal
            ' receipt footer flag.
            If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                localstr += pt '3.9.4.4
                localstr += WELSALIXAdmin3x.varReceiptFooter.Replace(Chr(10), vbNewLine) & vbNewLine

            End If
        End If
        '3.9.3.0 end
        localstr += QRCodePrint()

        ' Closes the page footer opened by whichever ~~pagefooter_start~~ placement was chosen
        ' above.
        localstr += "~~pagefooter_end~~" & vbNewLine

        ' Closing the payment reader and then the shared connection ends the single connection
        ' that served the header, item and payment queries.
        dr.Close()
        cmd.Connection.Close()

        Return localstr


    End Function

End Class
