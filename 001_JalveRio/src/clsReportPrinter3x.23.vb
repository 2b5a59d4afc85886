' Builds one A4 receipt for a single POS transaction as a line-based markup string, where "|"
' separates cells and "~~...~~" lines set margins, column widths, alignment, fonts, images, rules
' and page-footer boundaries. The method reads the transaction header row first and turns the many
' WELSALIXAdmin3x settings into optional header blocks and a label/value grid. It then streams the
' item lines and fills an itemdetail array that the tax helpers use to compute totals. A second
' reader on the same command supplies payment data for the totals, tendered, change and footer
' sections. Every optional section depends on a setting flag or on data being present, so the
' shape of the output varies from call to call.
Imports System.Text
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the finished markup for posuuid, or an empty string when posuuid is empty. When
    ''' dummy is True, the transaction tables pos, pos_payment and posdetail are read from their
    ''' "_dummy" counterparts. Customer, layout, header, category, payment-history and other lookup
    ''' tables keep their plain names.
    ''' </summary>
    Public Function prepareReceiptA4layout12(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim cs As String = ""

        If dummy = True Then
            ' Example: with dummy = True, "From pos" & cs becomes "From pos_dummy", and the same
            ' suffix is applied to pos_payment and posdetail further down.
            cs = "_dummy"
        End If

        ' An empty id ends the call before any cache lookup or connection is opened, so callers
        ' get "" back and nothing is built.
        If posuuid = "" Then Return ""

        ' Option and barcode tables are fetched once for the whole transaction. They are then
        ' passed to each item line further down, together with the posdetail id that identifies
        ' the line.
        Dim docoption As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim ibarcode_dt As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim goods_exchange_dt As New DataTable
        ' Goods-exchange data is loaded only when the detail setting is on; otherwise Nothing is
        ' passed to the per-line goods-exchange lookup for every row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            goods_exchange_dt = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            goods_exchange_dt = Nothing
        End If

        ' ws and its connection stay open for almost the whole method: it runs the header query,
        ' the category and item queries, and the payment query, and it is closed only at the end.
        ' SqlClient allows one open reader per connection unless multiple active result sets are
        ' enabled. For that reason each reader on ws is closed before the next ExecuteReader, and
        ' side lookups use separate commands or data adapters.
        Dim ws As SqlCommand = getCmd()
        ws.Connection.Open()
        Dim result As String = ""
        With ws
            ' Left joins keep the transaction row even when the customer, layout, header or terms
            ' record is missing. Those columns then come back as DBNull, which ToString turns into
            ' empty strings, and the empty checks further down treat that as "not shown". The join
            ' to pos_payment can repeat the row once per payment, but only the first row is read.
            .CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno, p.insertby, p.duedate, p.warrantydate, p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person " & _
                        "From pos" & cs & " p " & _
                        "Left Join customer c On p.customeruuid = c.customeruuid " & _
                        "Left Join pos_payment" & cs & " r on p.posuuid=r.posuuid " & _
                        "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " & _
                        "left join pos_layout pl on pl.pos_layout_id = p.tableno " & _
                        "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " & _
                        "left join customerterms ct on ct.custtermuuid = c.term " & _
                        "Where p.posuuid =@posuuid and p.companyid=@companyid"
            ' The @posuuid parameter stays in ws.Parameters, and the later category, item and
            ' payment queries on ws use it without adding it again.
            .Parameters.AddWithValue("@posuuid", posuuid)
            .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        End With

        Dim posmain As SqlDataReader
        posmain = ws.ExecuteReader
        ' A single Read: the method expects one matching transaction for the current company and
        ' takes every header field from this row. The reader stays open until the label grid is
        ' built, because several blocks below read further columns from it.
        posmain.Read()

        Dim personid As String = posmain.Item("personid").ToString

        Dim transno As String = posmain.Item("transno").ToString
        ' The date uses the configured header date format followed by a 12-hour time with seconds
        ' and an AM/PM marker.
        Dim transdate As String = DateTime.Parse(posmain.Item("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

        Dim paymenttype As String = ""
        ' This payment type text decides several later branches: the allowance, room-service and
        ' credit-card lookups, the Voucher lines, the Cash-to-None swap and the Change rule.
        paymenttype = runningReceipt3x.getPaymenttype(posuuid)

        Dim custname As String = posmain.Item("comname").ToString
        Dim ctcname As String = posmain.Item("contact_person").ToString
        Dim phoneno As String = posmain.Item("office_no").ToString
        Dim email As String = posmain.Item("email").ToString
        Dim gstno As String = posmain.Item("gstno").ToString
        Dim custterm As String = posmain.Item("verbal").ToString
        Dim docstatus As String = posmain.Item("status").ToString
        Dim custuuid As String = posmain.Item("customeruuid").ToString
        Dim remark As String = posmain.Item("remark").ToString

        Dim dt_pickup_date As String = ""
        Dim header_pickup_date As String = ""
        Dim dt_pickup_done_date As String = ""
        Dim header_pickup_done_date As String = ""
        ' The pickup, warranty and service blocks follow one rule. Each fills a label and value
        ' only when its setting is on, the date text is not empty and the parsed year is after
        ' 2010. The matching done date is considered only after the main date has passed that
        ' test. Example: a duedate with year 1900, or a blank duedate, leaves both strings empty,
        ' so no Pickup rows appear in the grid.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim temp_date As Date
                Date.TryParse(posmain.Item("duedate").ToString, temp_date)
                Dim rec_temp_date As Date

                ' When TryParse fails, temp_date keeps its default value, whose year is 1, so
                ' placeholder or unreadable dates fail the year test. And does not short-circuit,
                ' so both sides are evaluated.
                If posmain.Item("duedate").ToString <> "" And temp_date.Year > Val("2010") Then
                    dt_pickup_date = temp_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                    header_pickup_date = "Pickup Date: "

                    Date.TryParse(posmain.Item("pickup_donedate").ToString, rec_temp_date)
                    If posmain.Item("pickup_donedate").ToString <> "" And rec_temp_date.Year > Val("2010") Then
                        dt_pickup_done_date = rec_temp_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        header_pickup_done_date = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Dim dt_warranty_date As String = ""
        Dim header_warranty_date As String = ""
        Dim dt_warranty_done_date As String = ""
        Dim header_warranty_done_date As String = ""
        ' Same rule as the pickup block: a warranty date after 2010 produces the "Warranty Date: "
        ' row, and only then can warranty_donedate produce the "Warranty End: " row.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim temp_date As Date
                Date.TryParse(posmain.Item("warrantydate").ToString, temp_date)
                Dim rec_temp_date As Date

                If posmain.Item("warrantydate").ToString <> "" And temp_date.Year > Val("2010") Then
                    dt_warranty_date = temp_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    header_warranty_date = "Warranty Date: "

                    Date.TryParse(posmain.Item("warranty_donedate").ToString, rec_temp_date)
                    If posmain.Item("warranty_donedate").ToString <> "" And rec_temp_date.Year > Val("2010") Then
                        dt_warranty_done_date = rec_temp_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        header_warranty_done_date = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Dim dt_service_date As String = ""
        Dim header_service_date As String = ""
        Dim dt_service_done_date As String = ""
        Dim header_service_done_date As String = ""
        ' Same rule again for service dates. If the setting is off, or any step throws, the
        ' strings stay empty because the Catch swallows the error, and the grid simply leaves
        ' these rows out.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim temp_date As Date
                Date.TryParse(posmain.Item("servicedate").ToString, temp_date)
                Dim rec_temp_date As Date

                If posmain.Item("servicedate").ToString <> "" And temp_date.Year > Val("2010") Then
                    dt_service_date = temp_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    header_service_date = "Service Date: "

                    Date.TryParse(posmain.Item("service_donedate").ToString, rec_temp_date)
                    If posmain.Item("service_donedate").ToString <> "" And rec_temp_date.Year > Val("2010") Then
                        dt_service_done_date = rec_temp_date.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        header_service_done_date = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' From here on the method only appends to result. The leading blank line and "~~header
        ' start~~" open the header section, which ends when "~~header end~~" is written just
        ' before the first item row.
        result = result & " " & vbCrLf
        result = result & "~~header start~~" & vbCrLf

        ' The A4 margins come from settings and are written as their raw values directly after the
        ' tags.
        result = result & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        result = result & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        ' The logo marker is written when either the custom receipt image or the both-images
        ' setting is on. With both-images, an explicit image path row may also be written further
        ' down.
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then
            result = result & "~~corporate logo~~" & vbCrLf
        End If

        ' The transaction number is placed between the barcode start and end markers so the header
        ' can render it as a barcode.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            result = result & "~~barcode_start~~" & transno & "~~barcode_end~~" & vbCrLf
        End If

        Dim title As String = ""
        ' The title block is built here but appended after whichever company header is chosen
        ' below, in every branch. It resets the row to three cells aligned L|C|R so the title sits
        ' in the middle cell, applies the configured bold size, and restores the default font
        ' afterwards.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            title &= "~~column size~~||" & vbCrLf
            title &= "~~alignDef~~L|C|R" & vbCrLf
            title &= "~~font size~~" + WELSALIXAdmin3x.varTitleForA4Font.ToString + "~~font style~~bold" & vbCrLf
            title &= "|" + WELSALIXAdmin3x.varTitleForA4 + "|" & vbCrLf
            title &= "~~font size~~default" & vbCrLf
        End If

        Dim opener As String = ""
        Dim openerByHead As String = ""
        If WELSALIXAdmin3x.varHeaderOpenedBy Then
            ' Opened By needs a numeric personid above zero. A blank or non-numeric id gives Val
            ' 0, and the row is left out.
            If Val(posmain.Item("personid").ToString) > 0 Then
                openerByHead = "Opened By: "
                opener = WELSALIX3x.getAdminUserCodeFromAdminID(posmain.Item("personid")).ToString
            End If
        End If

        Dim op As String = ""
        Dim opByHead As String = ""
        If WELSALIXAdmin3x.varHeaderInsertBy Then
            ' Insert By is shown only when the user code lookup returns text; the lookup runs a
            ' second time to fill op.
            If WELSALIX3x.getAdminUserCodeFromAdminID(posmain.Item("insertby")) <> "" Then
                op = WELSALIX3x.getAdminUserCodeFromAdminID(posmain.Item("insertby"))
                opByHead = "Insert By: "
            End If
        End If

        Dim text_empName As String = ""
        Dim roomNo As String = ""
        ' For the two allowance payment types, the employee charged comes from the payment
        ' history. It is the customer name joined to allowance_employee_uuid, with Max collapsing
        ' this transaction's history rows to one value.
        If paymenttype = "Allowance (OC)" Or paymenttype = "Allowance (Entertainment)" Then
            Dim ws_emp As SqlCommand = getCmd()
            ws_emp.Connection.Open()

            With ws_emp
                .CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
                .Parameters.AddWithValue("@posuuid", posuuid)
                .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            End With

            Dim ws_empObj As SqlDataReader
            Dim empName As String
            ws_empObj = ws_emp.ExecuteReader
            ws_empObj.Read()

            empName = ws_empObj.Item("comname").ToString
            text_empName = empName

            ws_empObj.Close()
            ws_emp.Connection.Close()
        End If

        ' Room Service takes the room number from the payment history, again using Max to reduce
        ' several history rows to one.
        If paymenttype = "Room Service" Then
            Dim ws_room As SqlCommand = getCmd()
            ws_room.Connection.Open()

            With ws_room
                .CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                .Parameters.AddWithValue("@posuuid", posuuid)
                .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            End With


            Dim ws_roomObj As SqlDataReader
            ws_roomObj = ws_room.ExecuteReader


            ws_roomObj.Read()

            Dim rn As String
            rn = ws_roomObj.Item("roomNo").ToString

            roomNo = rn

            ws_roomObj.Close()
            ws_room.Connection.Close()
        End If

        Dim ccType As String
        ccType = ""

        ' Card types are gathered from the distinct card_type values in the history rows and
        ' joined with commas, skipping blanks. Example: rows "VISA", "" and "MASTER" produce both
        ' names separated by a comma, in the order returned. The header later shows this as
        ' "Credit Card(...)".
        If paymenttype = "Credit Card" Then
            Dim ws_cc As SqlCommand = getCmd()
            ws_cc.Connection.Open()

            With ws_cc
                .CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
                .Parameters.AddWithValue("@posuuid", posuuid)
                .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            End With

            Dim cctp As String
            Dim ws_ccObj As SqlDataReader
            ws_ccObj = ws_cc.ExecuteReader

            Do While ws_ccObj.Read

                cctp = ws_ccObj.Item("card_type").ToString

                If cctp <> "" Then
                    If ccType = "" Then
                        ccType = cctp
                    Else
                        ccType = ccType & "," & cctp
                    End If
                End If
            Loop

            ws_ccObj.Close()
            ws_cc.Connection.Close()
        End If

        ' With both images enabled, a second logo is written as an image row. The per-document
        ' image under custom_header is used when custom headers are on and the header row names a
        ' file that exists. With custom headers off, receiptLogoNew.jpg in the configured file
        ' location is used if it is present. A missing file leaves logo_path empty, and no image
        ' row is written.
        If WELSALIXAdmin3x.varUseBothImage = True Then
            Dim logo_path As String = ""

            If WELSALIXAdmin3x.varUseHeaderCustom = True And posmain.Item("imagepath").ToString <> "" Then
                If System.IO.File.Exists(generalImgPath & "\custom_header\" & posmain.Item("imagepath").ToString) Then
                    logo_path = generalImgPath & "\custom_header\" & posmain.Item("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then
                logo_path = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If logo_path <> "" Then
                ' The five widths depend on the logo width: logo, 201, the rest of 624, and two
                ' 1-unit columns, so the row always totals 827. Example: a logo size of 200 gives
                ' "200|201|424|1|1".
                Dim remaining As Integer = 624 - WELSALIXAdmin3x.varA4LogoSize
                result = result & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & remaining & "|1|1" & vbCrLf
                result = result & "~~imgpathstart~~" & logo_path & "~~imgpathend~~||||" & vbCrLf

                ' The column definition is reset to four cells with empty widths after the image
                ' row, so following rows do not inherit the logo widths.
                result = result & "~~column size~~||||" & vbCrLf
            End If
        End If

        Dim GSTNo_text As String = ""
        Dim GSTNo_text_label As String = ""
        ' & binds tighter than <>, so the label and number are joined before the comparison. The
        ' tax-number row therefore appears when the header setting is on and either part is set.
        ' Example: a label with an empty number still yields a row reading the label followed by
        ' ": ".
        If WELSALIXAdmin3x.varHeaderGSTNo AndAlso WELSALIXAdmin3x.varTaxLabelLong & WELSALIXAdmin3x.varGSTNo <> "" Then
            GSTNo_text_label = WELSALIXAdmin3x.varTaxLabelLong
            GSTNo_text = WELSALIXAdmin3x.varGSTNo
        End If

        Dim label_text As String = ""

        ' All four header branches below write into this 100||100 layout, centring their text in
        ' the middle cell by framing it as "|text|".
        result = result & "~~column size~~100||100" & vbCrLf
        result = result & "~~alignDef~~L|C|R" & vbCrLf

        ' Branch order matters. The per-document header wins when custom headers are on and the
        ' transaction links a pos_header row. Next comes the global custom header, used when
        ' allowed globally or when the A4 header is off. Then comes the A4-specific header, and
        ' finally the company address from WELSALIX3x.headeraddr. Each branch then adds the
        ' tax-number row and the title.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And posmain.Item("pos_headeruuid").ToString <> "" Then
            Dim res As String = ""

            ' Only non-empty header lines are kept, each followed by a newline marker, so the six
            ' lines collapse without gaps into one middle cell. The receipt label read alongside
            ' is stored in label_text.
            If posmain.Item("pos_line1").ToString <> "" Then
                res = res & posmain.Item("pos_line1").ToString & "~~newline~~"
            End If

            If posmain.Item("pos_line2").ToString <> "" Then
                res = res & posmain.Item("pos_line2").ToString & "~~newline~~"
            End If

            If posmain.Item("pos_line3").ToString <> "" Then
                res = res & posmain.Item("pos_line3").ToString & "~~newline~~"
            End If

            If posmain.Item("pos_line4").ToString <> "" Then
                res = res & posmain.Item("pos_line4").ToString & "~~newline~~"
            End If

            If posmain.Item("pos_line5").ToString <> "" Then
                res = res & posmain.Item("pos_line5").ToString & "~~newline~~"
            End If

            If posmain.Item("pos_line6").ToString <> "" Then
                res = res & posmain.Item("pos_line6").ToString & "~~newline~~"
            End If

            If posmain.Item("pos_receipt_label").ToString <> "" Then
                label_text = posmain.Item("pos_receipt_label").ToString
            End If

            result = result & "|" & res & "|" & vbCrLf

            If GSTNo_text_label & GSTNo_text <> "" Then
                result = result & "|" & GSTNo_text_label & ": " & GSTNo_text & "|" & vbCrLf
            End If
            result = result & title & vbCrLf

        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.varA4UseHeader = False) Then
            Dim cusHead As String = ""

            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                ' The first two rows carry their own font sizes and have %receiptno replaced by
                ' the transaction number. Rows three to six use the current size and get no
                ' substitution. Example: "Invoice %receiptno" becomes "Invoice " followed by
                ' transno.
                cusHead = cusHead & "~~font size~~" + WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", transno) & "|" & vbCrLf
                cusHead = cusHead & "~~font size~~default" + vbCrLf
            End If

            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                cusHead = cusHead & "~~font size~~" + WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transno) & "|" & vbCrLf
                cusHead = cusHead & "~~font size~~default" + vbCrLf
            End If

            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
            End If

            ' The whole multi-line block, including its font directives and line breaks, is
            ' written inside one "|...|" frame.
            result = result & "|" & cusHead & "|" & vbCrLf

            If GSTNo_text_label & GSTNo_text <> "" Then
                result = result & "|" & GSTNo_text_label & ": " & GSTNo_text & "|" & vbCrLf
            End If
            result = result & title & vbCrLf

        ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then
            ' Same shape as the global custom header, but using the A4-specific lines and font
            ' sizes; this branch is reached when neither earlier branch applies and the A4 header
            ' is enabled.
            Dim cusHead As String = ""

            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                cusHead = cusHead & "~~font size~~" + WELSALIXAdmin3x.varA4HeaderFirstRowFontSize & vbCrLf
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", transno) & "|" & vbCrLf
                cusHead = cusHead & "~~font size~~default" + vbCrLf
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                cusHead = cusHead & "~~font size~~" + WELSALIXAdmin3x.varA4HeaderSecondRowFontSize & vbCrLf
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", transno) & "|" & vbCrLf
                cusHead = cusHead & "~~font size~~default" + vbCrLf
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varA4ReceiptHeader3 & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varA4ReceiptHeader4 & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varA4ReceiptHeader5 & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                cusHead = cusHead & "|" & WELSALIXAdmin3x.varA4ReceiptHeader6 & "|" & vbCrLf
            End If

            result = result & "|" & cusHead & "|" & vbCrLf

            If GSTNo_text_label & GSTNo_text <> "" Then
                result = result & "|" & GSTNo_text_label & ": " & GSTNo_text & "|" & vbCrLf
            End If
            result = result & title & vbCrLf
        Else
            ' Fallback: the company address is used, with CRLF turned into newline markers so it
            ' fits in one cell.
            result = result & "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf

            If GSTNo_text_label & GSTNo_text <> "" Then
                result = result & "|" & GSTNo_text_label & ": " & GSTNo_text & "|" & vbCrLf
            End If
            result = result & title & vbCrLf
        End If

        result = result & " " & vbCrLf

        Dim header_cname_text As String = ""
        Dim text_custname As String = ""
        If WELSALIXAdmin3x.varReceiptContactName = True Then
            If custname <> "" Then
                ' The contact label defaults to "Contact" when the setting is blank.
                header_cname_text = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                text_custname = posmain.Item("comname").ToString
            End If

        End If

        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            ' The person-in-charge name is stacked under the company name in the same grid row.
            ' When no company name was added, it stands alone with just the "Name: " label.
            ' Example: a company and a contact give the labels "Contact: ~~newline~~Name: " and
            ' the values company~~newline~~person.
            If ctcname <> "" Then
                If text_custname <> "" Then
                    header_cname_text = header_cname_text + "~~newline~~"
                    text_custname = text_custname + "~~newline~~"
                End If
                header_cname_text = header_cname_text + "Name: "
                text_custname = text_custname & posmain.Item("contact_person").ToString
            End If
        End If

        Dim point_value As String = ""
        Dim point_text As String = ""

        If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
            ' The member's redeem balance is looked up by customer id and shown only when it
            ' parses to a positive number.
            Dim v_redeempoint As String = contact_dll.getMemberRedeemBalance(custuuid)
            If Val(v_redeempoint) > 0 Then
                point_text = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                point_value = v_redeempoint
            End If
        End If

        Dim credit_value As String = ""
        Dim credit_text As String = ""

        If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
            ' Prepaid credit is looked up by transaction rather than by customer, and it is
            ' likewise shown only when positive.
            Dim v_PrepaidCredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
            If Val(v_PrepaidCredit) > 0 Then
                credit_text = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                credit_value = v_PrepaidCredit
            End If
        End If

        Dim header_address_cname As String = ""
        Dim header_address_name As String = ""
        Dim text_address_cname As String = ""
        Dim numOfLines As Integer

        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            ' The address is fetched for the customer and converted to newline markers. numOfLines
            ' counts the original CRLF-separated lines so the label column can be padded later.
            ' When the setting is off it stays 0, and no padding is added.
            header_address_name = contact_dll.getAddress(custuuid)
            numOfLines = header_address_name.Split(vbCrLf).Length
            header_address_name = header_address_name.Replace(vbCrLf, "~~newline~~")

            text_address_cname = header_address_name
            If Trim(header_address_name) <> "" Then header_address_cname = "Address: "
        End If

        Dim nric_text As String = ""
        Dim nric_header As String = ""
        If WELSALIXAdmin3x.varReceiptContactNRIC Then
            ' The NRIC row uses the configurable label exactly as stored, with no ": " appended,
            ' unlike most other labels here.
            Dim temp_nric As String = posmain.Item("ic").ToString
            If temp_nric <> "" Then
                nric_text = temp_nric
                nric_header = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        Dim text_custTerm As String = ""
        Dim header_custTerm As String = ""

        ' Term, phone, email, customer tax number and remark follow one pattern. The setting must
        ' be on and the value non-empty before both a label and a value are set. Otherwise both
        ' stay empty, and the grid skips the row.
        If WELSALIXAdmin3x.varHeaderTerm Then
            If custterm <> "" Then
                text_custTerm = custterm
                header_custTerm = "Term: "
            End If
        End If


        Dim text_custPhoneno As String = ""
        Dim header_custPhoneno As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If phoneno <> "" Then
                text_custPhoneno = phoneno
                header_custPhoneno = "Phone: "
            End If
        End If

        Dim text_custEmail As String = ""
        Dim header_custEmail As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If email <> "" Then
                text_custEmail = email
                header_custEmail = "Email: "
            End If
        End If

        Dim text_custGST As String = ""
        Dim header_custGST As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If gstno <> "" Then
                text_custGST = gstno
                ' The customer tax label reuses the short tax label setting.
                header_custGST = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        Dim text_remark As String = ""
        Dim header_remark As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark = True Then
            If remark <> "" Then
                text_remark = remark
                header_remark = "Remark: "
            End If
        End If

        Dim header_custmemno As String = ""
        Dim text_custmemno As String = ""
        Dim custmemno As String = posmain.Item("custom_member_no").ToString
        ' And evaluates both the value test and the setting flag; a member number appears only
        ' when both hold.
        If custmemno <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
            header_custmemno = "Member No: "
            text_custmemno = custmemno
        End If

        Dim text_tableNo As String = ""
        Dim header_tableNo As String = ""
        If WELSALIXAdmin3x.varHeaderTableNo Then
            ' tableno holds a layout id. A positive value shows the layout name from pos_layout,
            ' not the number itself, under the configurable table label.
            If Val(posmain.Item("tableno").ToString) > 0 Then
                header_tableNo = WELSALIXAdmin3x.varHeaderTableNoText & ": "
                text_tableNo = posmain.Item("pos_layout_name").ToString
            End If
        End If

        Dim text_paxNo As String = ""
        Dim header_paxNo As String = ""
        If WELSALIXAdmin3x.varHeaderPax Then
            ' The pax count is taken from the transaction's customerid column and shown when it is
            ' a positive number.
            If Val(posmain.Item("customerid").ToString) > 0 Then
                header_paxNo = "Pax: "
                text_paxNo = posmain.Item("customerid").ToString
            End If
        End If

        Dim txn_header As String = ""
        Dim txn_text As String = ""
        ' Transaction remarks gather every non-empty remark from the payment history rows, joined
        ' with single spaces. Example: "deliver" and "fragile" give "deliver fragile". CRLF inside
        ' remarks becomes newline markers so the text stays in one cell.
        If WELSALIXAdmin3x.varDtlTransRemark Then
            Dim cmd As SqlCommand

            cmd = getCmd()

            cmd.Connection.Open()
            With cmd
                .CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
                .Parameters.AddWithValue("@posuuid", posuuid)
                .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            End With
            Dim rd As SqlDataReader = cmd.ExecuteReader
            Dim txn_row As String
            Dim txn_res As String = ""
            Do While rd.Read
                txn_row = rd.Item("remark").ToString
                If txn_row <> "" Then
                    If txn_res = "" Then
                        txn_res = txn_row
                    Else
                        txn_res = txn_res & " " & txn_row
                    End If
                End If
            Loop

            rd.Close()

            cmd.Connection.Close()

            If txn_res <> "" Then
                txn_header = "Trans.Remark"
                txn_text = txn_res.Replace(vbCrLf, "~~newline~~")
            End If
        End If

        Dim header_new_line As String = ""
        ' This pads the label side for a multi-line address: numOfLines - 1 extra newline markers
        ' keep the labels after it level with their values. Example: a three-line address gives
        ' two markers; with 0 or 1 lines the loop does not run.
        For i As Integer = 1 To numOfLines - 1
            header_new_line = header_new_line & "~~newline~~"
        Next

        ' Each grid row is pushed as "label|:|value", a three-cell row of label, colon and value
        ' that matches the 150|20|200|450 layout set later. The sequence of pushes fixes the rows'
        ' relative order. A row is pushed only when its label or value is non-empty, using the
        ' same tests as the field blocks above.
        Dim stack_column_header As New Stack(Of String)

        ' The receipt number and date rows are pushed unconditionally; the receipt label falls
        ' back to "Receipt No." when unset.
        stack_column_header.Push(If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & "|:|" & transno)
        stack_column_header.Push("Date" & "|:|" & transdate)
        If openerByHead & opener <> "" Then
            stack_column_header.Push(openerByHead & "|:|" & opener)
        End If
        If opByHead & op <> "" Then
            stack_column_header.Push(opByHead & "|:|" & op)
        End If

        ' The location and storage rows come from settings, not from the transaction, and need
        ' both the flag and a non-empty text.
        If WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "" Then
            stack_column_header.Push("Location" & "|:|" & WELSALIXAdmin3x.varDefLoc)
        End If

        If WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "" Then
            stack_column_header.Push("Storage" & "|:|" & WELSALIXAdmin3x.varHeaderStorageText)
        End If


        ' The payment type row is always pushed, even when the type is empty, and it carries the
        ' card types in parentheses when any were found.
        stack_column_header.Push("Payment Type" & "|:|" & paymenttype & If(ccType <> "", "(" & ccType & ")", ""))
        If text_empName <> "" Then
            stack_column_header.Push("Employee's Name" & "|:|" & text_empName)
        End If
        If roomNo <> "" Then
            stack_column_header.Push("Room No." & "|:|" & roomNo)
        End If
        If header_cname_text & text_custname <> "" Then
            stack_column_header.Push(header_cname_text & "|:|" & text_custname)
        End If
        If header_address_cname & text_address_cname <> "" Then
            stack_column_header.Push(header_address_cname & "|:|" & text_address_cname)
        End If

        If point_text & point_value <> "" Then
            stack_column_header.Push(point_text & "|:|" & point_value)
        End If

        If credit_text & credit_value <> "" Then
            stack_column_header.Push(credit_text & "|:|" & credit_value)
        End If

        If nric_header & nric_text <> "" Then
            stack_column_header.Push(nric_header & "|:|" & nric_text)
        End If
        If header_custTerm & text_custTerm <> "" Then
            stack_column_header.Push(header_custTerm & "|:|" & text_custTerm)
        End If
        If header_custPhoneno & text_custPhoneno <> "" Then
            stack_column_header.Push(header_custPhoneno & "|:|" & text_custPhoneno)
        End If
        If header_custEmail & text_custEmail <> "" Then
            stack_column_header.Push(header_custEmail & "|:|" & text_custEmail)
        End If
        If header_custGST & text_custGST <> "" Then
            stack_column_header.Push(header_custGST & "|:|" & text_custGST)
        End If
        If header_remark & text_remark <> "" Then
            stack_column_header.Push(header_remark & "|:|" & text_remark)
        End If
        If header_custmemno & text_custmemno <> "" Then
            stack_column_header.Push(header_custmemno & "|:|" & text_custmemno)
        End If
        If txn_header & txn_text <> "" Then
            stack_column_header.Push(txn_header & "|:|" & txn_text)
        End If
        If header_tableNo & text_tableNo <> "" Then
            stack_column_header.Push(header_tableNo & "|:|" & text_tableNo)
        End If
        If header_paxNo & text_paxNo <> "" Then
            stack_column_header.Push(header_paxNo & "|:|" & text_paxNo)
        End If

        If header_pickup_date & dt_pickup_date <> "" Then
            stack_column_header.Push(header_pickup_date & "|:|" & dt_pickup_date)
        End If
        If header_pickup_done_date & dt_pickup_done_date <> "" Then
            stack_column_header.Push(header_pickup_done_date & "|:|" & dt_pickup_done_date)
        End If

        If header_warranty_date & dt_warranty_date <> "" Then
            stack_column_header.Push(header_warranty_date & "|:|" & dt_warranty_date)
        End If
        If header_warranty_done_date & dt_warranty_done_date <> "" Then
            stack_column_header.Push(header_warranty_done_date & "|:|" & dt_warranty_done_date)
        End If
        If header_service_date & dt_service_date <> "" Then
            stack_column_header.Push(header_service_date & "|:|" & dt_service_date)
        End If
        If header_service_done_date & dt_service_done_date <> "" Then
            stack_column_header.Push(header_service_done_date & "|:|" & dt_service_done_date)
        End If

        Dim stack_column_text As New Stack(Of String)
        ' column_text_withNewline holds the same rows as the stack, but in a two-cell form. All
        ' labels are joined by newline markers, then come a "|" and all values joined the same
        ' way. header_new_line is inserted after the address label to keep the two columns
        ' aligned. The fixed labels are lowercase, and each condition mirrors the matching stack
        ' push.
        Dim column_text_withNewline As String = If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel & ": " & "~~newline~~", "receipt no. : ~~newline~~") _
                               & "date: ~~newline~~" _
                               & If(openerByHead & opener <> "", openerByHead & "~~newline~~", "") _
                               & If(opByHead & op <> "", opByHead & "~~newline~~", "") _
                               & If(WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "", "location: ~~newline~~", "") _
                               & If(WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "", "storage: ~~newline~~", "") _
                               & "payment type: ~~newline~~" _
                               & If(text_empName <> "", "employee's name: ~~newline~~", "") _
                               & If(roomNo <> "", "room no.: ~~newline~~", "") _
                               & If(header_cname_text & text_custname <> "", header_cname_text & "~~newline~~", "") _
                               & If(header_address_cname & text_address_cname <> "", header_address_cname & "~~newline~~", "") _
                               & header_new_line _
                               & If(point_text & point_value <> "", point_text & "~~newline~~", "") _
                               & If(credit_text & credit_value <> "", credit_text & "~~newline~~", "") _
                               & If(nric_header & nric_text <> "", nric_header & "~~newline~~", "") _
                               & If(header_custTerm & text_custTerm <> "", header_custTerm & "~~newline~~", "") _
                               & If(header_custPhoneno & text_custPhoneno <> "", header_custPhoneno & "~~newline~~", "") _
                               & If(header_custEmail & text_custEmail <> "", header_custEmail & "~~newline~~", "") _
                               & If(header_custGST & text_custGST <> "", header_custGST & "~~newline~~", "") _
                               & If(header_remark & text_remark <> "", header_remark & "~~newline~~", "") _
                               & If(header_custmemno & text_custmemno <> "", header_custmemno & "~~newline~~", "") _
                               & If(txn_header & txn_text <> "", txn_header & "~~newline~~", "") _
                               & If(header_tableNo & text_tableNo <> "", header_tableNo & "~~newline~~", "") _
                               & If(header_paxNo & text_paxNo <> "", header_paxNo & "~~newline~~", "") _
                               & If(header_pickup_date & dt_pickup_date <> "", header_pickup_date & "~~newline~~", "") _
                               & If(header_pickup_done_date & dt_pickup_done_date <> "", header_pickup_done_date & "~~newline~~", "") _
                               & If(header_warranty_date & dt_warranty_date <> "", header_warranty_date & "~~newline~~", "") _
                               & If(header_warranty_done_date & dt_warranty_done_date <> "", header_warranty_done_date & "~~newline~~", "") _
                               & If(header_service_date & dt_service_date <> "", header_service_date & "~~newline~~", "") _
                               & If(header_service_done_date & dt_service_done_date <> "", header_service_done_date & "~~newline~~", "") _
                               & "|" & transno & "~~newline~~" _
                               & transdate & "~~newline~~" _
                               & If(openerByHead & opener <> "", opener & "~~newline~~", "") _
                               & If(opByHead & op <> "", op & "~~newline~~", "") _
                               & If(WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "", WELSALIXAdmin3x.varDefLoc & "~~newline~~", "") _
                               & If(WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "", WELSALIXAdmin3x.varHeaderStorageText & "~~newline~~", "") _
                               & paymenttype & If(ccType <> "", "(" & ccType & ")", "") & "~~newline~~" _
                               & If(text_empName <> "", text_empName & "~~newline~~", "") _
                               & If(roomNo <> "", roomNo & "~~newline~~", "") _
                               & If(header_cname_text & text_custname <> "", text_custname & "~~newline~~", "") _
                               & If(header_address_cname & text_address_cname <> "", text_address_cname & "~~newline~~", "") _
                               & If(point_text & point_value <> "", point_value & "~~newline~~", "") _
                               & If(credit_text & credit_value <> "", credit_value & "~~newline~~", "") _
                               & If(nric_header & nric_text <> "", nric_text & "~~newline~~", "") _
                               & If(header_custTerm & text_custTerm <> "", text_custTerm & "~~newline~~", "") _
                               & If(header_custPhoneno & text_custPhoneno <> "", text_custPhoneno & "~~newline~~", "") _
                               & If(header_custEmail & text_custEmail <> "", text_custEmail & "~~newline~~", "") _
                               & If(header_custGST & text_custGST <> "", text_custGST & "~~newline~~", "") _
                               & If(header_remark & text_remark <> "", text_remark & "~~newline~~", "") _
                               & If(header_custmemno & text_custmemno <> "", text_custmemno & "~~newline~~", "") _
                               & If(txn_header & txn_text <> "", txn_text & "~~newline~~", "") _
                               & If(header_tableNo & text_tableNo <> "", text_tableNo & "~~newline~~", "") _
                               & If(header_paxNo & text_paxNo <> "", text_paxNo & "~~newline~~", "") _
                               & If(header_pickup_date & dt_pickup_date <> "", dt_pickup_date & "~~newline~~", "") _
                               & If(header_pickup_done_date & dt_pickup_done_date <> "", dt_pickup_done_date & "~~newline~~", "") _
                               & If(header_warranty_date & dt_warranty_date <> "", dt_warranty_date & "~~newline~~", "") _
                               & If(header_warranty_done_date & dt_warranty_done_date <> "", dt_warranty_done_date & "~~newline~~", "") _
                               & If(header_service_date & dt_service_date <> "", dt_service_date & "~~newline~~", "") _
                               & If(header_service_done_date & dt_service_done_date <> "", dt_service_done_date & "~~newline~~", "")

        ' The header reader is closed here, before ws is reused for the category and item queries.
        ' The stack and strings above already hold every value still needed from it.
        posmain.Close()

        ' Grid layout: a label column of 150, a colon column of 20, a value column of 200 and a
        ' 450 spare column. The text returned by reportprinter_dll.combineLeftAndRight for the two
        ' stacks is appended as it is.
        result = result & "~~column size~~150|20|200|450" & vbCrLf
        result = result & "~~alignDef~~L|L|L|" & vbCrLf
        result = result & reportprinter_dll.combineLeftAndRight(stack_column_header, stack_column_text, "||", "")
        result = result & " " & vbCrLf
        ' A blank line and a rule close the header grid.
        result = result & "~~line~~" & vbCrLf

        '------------------------------------------------------------------------------------------------------------------
        ' service history
        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then

            ' Job sheet section: the newest job sheet linked to this transaction supplies the
            ' data. It is found by refuuid, newest jobdate first, skipping rows whose offline flag
            ' is '3'. The summary gives job number and date; the detail setting adds staff, frame,
            ' lenses, remark and the right/left optical measurements.
            Dim sql_cmd As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD" &
                                    " from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            sql_cmd = ixlavel.tsql_mysql.t_my_select(sql_cmd)
            Dim sql_dt As New DataTable
            Dim sql_da As SqlClient.SqlDataAdapter = JalveRio.getAdp(sql_cmd)
            sql_da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sql_da.Fill(sql_dt)

            If sql_dt.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then
                    result = result & "Job No.:" & "|" & sql_dt.Rows(0)("jobno") & "|" & "Job Date:" & "|" & sql_dt.Rows(0)("jobdate") & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varPrintJobDtl Then
                    ' Staff is resolved from the optician's admin id to a user code through the
                    ' local admin lookup.
                    result = result & "Staff:" & "|" & WELSALIXAdmin3x_local.getUserCode_Table(sql_dt.Rows(0)("optician_admin_uuid")) & "|" & "Frame:" & "|" & sql_dt.Rows(0)("frame") & "|" & vbCrLf
                    result = result & "Lenses:" & "|" & sql_dt.Rows(0)("lenses") & "|" & "Remark:" & "|" & sql_dt.Rows(0)("remark") & "|" & vbCrLf

                    ' The measurement table switches to nine columns: a 150-wide label, seven
                    ' 50-wide value columns and a 270 spare. The header row names seven values.
                    ' The R- and L- rows fill them in the same order, with the left eye using its
                    ' own seg and OC heights.
                    result = result & "~~column size~~150|50|50|50|50|50|50|50|270" & vbCrLf
                    result = result & "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbCrLf
                    result = result & "Records:" & "|" & "[SPH]" & "|" & "[CYL]" & "|" & "[AX]" & "|" & "[ADD]" & "|" & "[VA]" & "|" & "[Seg HT]" & "|" & "[OC HT]" & "|" & vbCrLf
                    result = result & "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbCrLf
                    result = result + " R-" + "|" + sql_dt.Rows(0)("R_SPH") + "|" + sql_dt.Rows(0)("R_CYL") + "|" + sql_dt.Rows(0)("R_AX") + "|" + sql_dt.Rows(0)("R_ADD") + "|" + sql_dt.Rows(0)("R_VA") + "|" + sql_dt.Rows(0)("SEG_HT") + "|" + sql_dt.Rows(0)("OC_HT") + "|" + vbCrLf
                    result = result + " L-" + "|" + sql_dt.Rows(0)("L_SPH") + "|" + sql_dt.Rows(0)("L_CYL") + "|" + sql_dt.Rows(0)("L_AX") + "|" + sql_dt.Rows(0)("L_ADD") + "|" + sql_dt.Rows(0)("L_VA") + "|" + sql_dt.Rows(0)("L_SEG_HT") + "|" + sql_dt.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    ' The PD row shows the combined PD, then right/left PD as "R/L". The trailing
                    ' empty cells pad the row to the nine-column layout.
                    result = result & WELSALIXAdmin3x.varJobSheetNPDText & ":" + "|" + sql_dt.Rows(0)("PD") + "|" + sql_dt.Rows(0)("R_PD") + "/" + sql_dt.Rows(0)("L_PD") + "||||||" + vbCrLf


                    ' Columns and alignment are reset to a five-column layout after the optical
                    ' grid, so the following sections do not inherit the nine-column settings.
                    result = result & "~~column size~~150|260|130|200|30" & vbCrLf
                    result = result & "~~alignDef~~L|L|R|L|L" & vbCrLf


                End If


                result = result & " " & vbCrLf

            End If

        End If

        '------------------------------------------------------------------------------------------------------------------

        ' appointment history
        If WELSALIXAdmin3x.varPrintAppSumm Then

            ' Appointment section: only the latest linked event by events_time is shown. The
            ' summary gives subject and time, and the detail setting adds the event body.
            Dim sql_cmd As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid" &
                                    " where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            sql_cmd = ixlavel.tsql_mysql.t_my_select(sql_cmd)
            Dim sql_dt As New DataTable
            Dim sql_da As SqlClient.SqlDataAdapter = JalveRio.getAdp(sql_cmd)
            sql_da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sql_da.Fill(sql_dt)

            If sql_dt.Rows.Count > 0 Then
                result = result & "Appointment:" & "|" & sql_dt.Rows(0)("subject") & "|" & "App Date:" & "|" & sql_dt.Rows(0)("events_time") & "|" & vbCrLf

                If WELSALIXAdmin3x.varPrintAppDtl Then
                    result = result & "Desc:" & "|" & sql_dt.Rows(0)("events_body") & "|||" & vbCrLf
                End If

                result = result & " " & vbCrLf
            End If

        End If

        '----------------------------------------------------------------------------------------------------------
        ' car history
        If WELSALIXAdmin3x.varPrintCarSumm Then

            ' Vehicle section: the vehicle linked to the transaction through vehicle_doc gives
            ' registration and mileage. The detail setting adds model, colour, maker and remark.
            ' No ordering is applied, so with several linked vehicles the first row returned is
            ' used.
            Dim sql_cmd As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid" &
                                    " where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"

            Dim sql_dt As New DataTable
            Dim sql_da As SqlClient.SqlDataAdapter = JalveRio.getAdp(sql_cmd)
            sql_da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sql_da.Fill(sql_dt)

            If sql_dt.Rows.Count > 0 Then
                result = result & "Reg. No.:" & "|" & sql_dt.Rows(0)("regno") & "|" & "Mileage:" & "|" & sql_dt.Rows(0)("mileage") & "|" & vbCrLf

                If WELSALIXAdmin3x.varPrintCarDtl Then
                    result = result & "Model:" & "|" & sql_dt.Rows(0)("model") & "|" & "Color:" & "|" & sql_dt.Rows(0)("color") & "|" & vbCrLf
                    result = result & "Maker:" & "|" & sql_dt.Rows(0)("maker") & "|" & "Remark:" & "|" & sql_dt.Rows(0)("remark") & "|" & vbCrLf
                End If

                result = result & " " & vbCrLf
            End If

        End If

        '----------------------------------------------------------------------------------------------------------

        Dim lineTotalTotal As Decimal = 0
        ' These are running totals for the item section. discTotal sums the line discounts,
        ' lineTotalTotal sums price × qty, and itemQtyTotal sums quantities for the footer count.
        Dim discTotal As Decimal = 0
        Dim mycc As String = ""
        Dim itemQtyTotal As Decimal = 0

        ' x numbers the lines in the uncategorised listing. da is the next free slot in inputDt
        ' and keeps counting across all categories.
        Dim x As Integer
        Dim da As Integer
        Dim strCodeArr As List(Of String)

        ' inputDt is declared with upper bound totalRows, which gives totalRows + 1 slots, based
        ' on the posdetail row count for this transaction. Only lines that are not set components
        ' fill slots, so later slots can keep their default values.
        Dim totalRows As Integer = tax_cls.getItemCountInPOSDetail(posuuid, cs)
        Dim inputDt(totalRows) As ixlavel.clsTax.itemdetail
        Dim countNo As Integer

        da = 0
        strCodeArr = New List(Of String)


        Dim dict As New Dictionary(Of String, String)

        ' Categorised layout: the distinct categories present in the transaction are read first.
        ' Each category then gets its own heading, column header and item query. Items with no
        ' category return a DBNull id, which ToString turns into an empty key.
        If WELSALIXAdmin3x.varCategorizeItem = True Then
            With ws
                .CommandText = "Select c.category, c.categoryuuid From posdetail" & cs & " as posdetail Left Join inventoryitem " & _
                                "On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            End With
            posmain = ws.ExecuteReader

            Do While posmain.Read
                ' The query groups by category id, so each key arrives once; Dictionary.Add would
                ' throw on a repeated key.
                dict.Add(posmain.Item("categoryuuid").ToString, posmain.Item("category").ToString)
            Loop

            posmain.Close()

            ' For each category, the heading block repeats the bold column header and writes
            ' "~~header end~~" again before the items. The eight widths 40|340|60|60|80|80|70|80
            ' match the NO, ITEM, QTY, UNIT, PRICE, TOTAL, DISC and nett cells. The UNIT heading
            ' is blank unless the unit setting is on.
            For Each item In dict
                result = result & "~~font style~~bold" & vbCrLf
                result = result & "~~column size~~||" & vbCrLf & vbCrLf
                result = result & "Category : " & item.Value & vbCrLf
                result = result & "~~column size~~40|340|60|60|80|80|70|80" & vbCrLf
                result = result & "~~alignDef~~L|L|R|R|R|R|R|R" & vbCrLf
                result = result & "~~line~~" & vbCrLf
                result = result & "NO" & "|" & "ITEM" & "|" & "QTY" & "|" & If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|" & "PRICE(" & WELSALIXAdmin3x.varCurrency & ")" & "|" & "TOTAL(" & WELSALIXAdmin3x.varCurrency & ")" & "|" & "DISC" & "|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf
                result = result & "~~line~~" & vbCrLf
                result = result & "~~font style~~default" & vbCrLf
                result = result & "~~header end~~" & vbCrLf
                result = result & "~~font size~~" + WELSALIXAdmin3x.varItemFontSizeA4.ToString + vbCrLf

                ' A real category id is bound to @categoryuuid. The parameter is added for the
                ' first category and only updated afterwards, because ws.Parameters keeps it
                ' between iterations. The empty key switches the filter to "is null", so
                ' uncategorised items form their own group.
                Dim c_t As String = ""
                If item.Key <> "" Then
                    c_t = " and c.categoryuuid=@categoryuuid "
                    If ws.Parameters.Contains("@categoryuuid") Then
                        ws.Parameters("@categoryuuid").Value = item.Key
                    Else
                        ws.Parameters.AddWithValue("@categoryuuid", item.Key)
                    End If
                Else
                    c_t = " and c.categoryuuid is null "
                End If

                With ws
                    ' percent is the line discount as a share of price × qty, rounded to four
                    ' places. It is forced to 0 when the discount or the price is 0. Example:
                    ' discount 10, price 50 and qty 2 give 10 / 50 / 2 × 100 = 10. Rows are
                    ' ordered by itemid_drink.
                    .CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, ext.tax_type, ext.tax_amount, c.instruction" &
                        ", c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = " &
                        "0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & cs & " as posdetail " &
                                   "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                                   "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                                   "Where posdetail.posuuid =@posuuid " & c_t & " order by posdetail.itemid_drink"
                End With
                ws.CommandText = ixlavel.tsql_mysql.t_my_select(ws.CommandText)
                posmain = ws.ExecuteReader

                ' Line numbering restarts at 1 for each category, while da keeps counting so
                ' inputDt covers the whole transaction.
                countNo = 0
                Do While posmain.Read

                    Dim itemuuid As String = posmain.Item("itemuuid").ToString.Replace("'", "")
                    ' ItemTotal is the line value before discount, e.g. price 12.5 × qty 4 gives
                    ' "50". Val treats blank or non-numeric text as 0.
                    Dim ItemTotal As String = (Val(posmain.Item("price").ToString.Replace("'", "")) * (Val(posmain.Item("itemqty").ToString.Replace("'", "")))).ToString
                    Dim itemPrice As String = posmain.Item("price").ToString.Replace("'", "")
                    Dim itemqty As String = posmain.Item("itemqty").ToString.Replace("'", "")
                    Dim icodeOriginal As String = posmain.Item("itemcode").ToString
                    Dim dtlitemcode As String = posmain.Item("dtlitemcode").ToString
                    ' Display code precedence: the code stored on the detail line overrides the
                    ' inventory item code. The item nickname overrides both when the nickname
                    ' setting is on and a nickname exists.
                    If dtlitemcode <> "" Then
                        icodeOriginal = dtlitemcode
                    End If
                    Dim idesc As String = posmain.Item("itemdesc").ToString
                    Dim iremark As String = posmain.Item("remark").ToString
                    Dim iSerial As String = posmain.Item("serialno").ToString.Replace("'", "")
                    Dim idisc As String = posmain.Item("discount").ToString.Replace("'", "")
                    Dim ipercent As String = posmain.Item("percent").ToString.Replace("'", "")

                    Dim iunit As String = posmain.Item("unitname").ToString.Replace("'", "")
                    Dim ioption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(docoption, posmain.Item("posdetailuuid").ToString.Replace("'", ""))
                    mycc = posmain.Item("instruction").ToString.Replace("'", "")
                    Dim vouchercode As String = posmain.Item("voucher").ToString.Replace("'", "")
                    Dim itemIDParent As String = posmain.Item("posdetailuuid").ToString.Replace("'", "")
                    Dim iadminuuid As String = posmain.Item("adminuuid").ToString.Replace("'", "")
                    Dim setid As String = posmain.Item("setid").ToString.Replace("'", "")
                    Dim tax_type As String = posmain.Item("tax_type").ToString.Replace("'", "")
                    Dim tax_amount As Double = Val(posmain.Item("tax_amount").ToString.Replace("'", ""))
                    Dim tax_code As String = posmain.Item("taxcode").ToString.Replace("'", "")
                    Dim i_nick As String = posmain.Item("nickname").ToString.Replace("'", "")
                    Dim i_serial_ctrl_online As Integer = Val(posmain.Item("serial_ctrl_online").ToString.Replace("'", ""))

                    Dim goods_exchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goods_exchange_dt, posmain.Item("posdetailuuid").ToString.Replace("'", ""))

                    If WELSALIXAdmin3x.varDtlNameWithNick = True And i_nick <> "" Then
                        icodeOriginal = i_nick
                    End If

                    ' Each line is also recorded in strCodeArr as "itemuuid~~total~~qty~~disc".
                    strCodeArr.Add(itemuuid & "~~" & ItemTotal & "~~" & itemqty & "~~" & idisc)

                    Dim numItem As String = ""
                    Dim tax_text As String = ""

                    ' setid "1" marks a component line of a set. Such a line gets no line number,
                    ' is not added to inputDt, and can be hidden entirely. Continue Do then skips
                    ' its markup and its share of the running totals, though its strCodeArr entry
                    ' has already been added.
                    If setid = "1" Then
                        numItem = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then Continue Do
                    Else
                        countNo = countNo + 1
                        numItem = countNo.ToString

                        Dim tmp_unitp As Double = itemPrice
                        ' The itemdetail unit price is net of the line discount percentage.
                        ' Example: price 50 with percent 10 gives 50 - 50 × 10 / 100 = 45. The qty
                        ' and the percentage are stored alongside for the tax helpers.
                        inputDt(da).unitPrice = tmp_unitp - tmp_unitp * ipercent / 100
                        inputDt(da).qty = itemqty
                        inputDt(da).discount_percentage = ipercent

                        ' A positive tax amount stores the getTaxChargeString text and the tax
                        ' type. An inclusive-percentage line with no amount is still tagged "0%
                        ' incl". Any other line's slot keeps no tax text. tax_text is also passed
                        ' to the line renderer.
                        If tax_amount > 0 Then
                            tax_text = tax_cls.getTaxChargeString(tax_type, tax_amount)
                            inputDt(da).tax = tax_text
                            inputDt(da).tax_type = tax_type
                        ElseIf tax_type = "Inclusive Percentage" Then
                            inputDt(da).tax = "0% incl"
                        End If

                        da = da + 1
                    End If

                    ' The item row markup comes from prepareReceiptString_itemDtl_noTax. It
                    ' receives the computed number (blank for set components), the raw fields, and
                    ' the cached option, barcode and goods-exchange data.
                    result = result & prepareReceiptString_itemDtl_noTax(numItem, posuuid, itemuuid, ItemTotal, itemPrice, itemqty, icodeOriginal, idesc, iremark, iSerial, idisc, iunit, _
                                                                            ioption, mycc, vouchercode, itemIDParent, iadminuuid, setid, tax_text, tax_code, ibarcode_dt, i_serial_ctrl_online, i_nick, _
                                                                         goods_exchange, False)

                    ' The footer running totals include set component lines unless those lines
                    ' were hidden above.
                    discTotal = discTotal + CDec(Val(idisc))
                    lineTotalTotal = lineTotalTotal + Val(ItemTotal)
                    itemQtyTotal = itemQtyTotal + Val(itemqty)

                Loop
                posmain.Close()

            Next

        Else

            ' Uncategorised layout: one item query for the whole transaction, with the same
            ' columns and ordering as the per-category query, preceded by a single column header.
            With ws
                .CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, " &
                    " c.instruction, c.voucher, posdetail.posdetailuuid, ext.tax_type, ext.tax_amount, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode," &
                    " case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end" &
                    " AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & cs & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid" &
                                " Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid " &
                               "  Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            End With
            ws.CommandText = ixlavel.tsql_mysql.t_my_select(ws.CommandText)
            posmain = ws.ExecuteReader

            ' Here the bold header row comes before the rule, and "~~header end~~" is written
            ' once, closing the header section opened at the top.
            result = result & "~~font style~~bold" & vbCrLf
            result = result & "~~column size~~40|340|60|60|80|80|70|80" & vbCrLf
            result = result & "~~alignDef~~L|L|R|R|R|R|R|R" & vbCrLf
            result = result & "NO" & "|" & "ITEM" & "|" & "QTY" & "|" & If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|" & "PRICE(" & WELSALIXAdmin3x.varCurrency & ")" & "|" & "TOTAL(" & WELSALIXAdmin3x.varCurrency & ")" & "|" & "DISC" & "|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf
            result = result & "~~font style~~default" & vbCrLf
            result = result & "~~line~~" & vbCrLf
            result = result & "~~header end~~" & vbCrLf
            result = result & "~~font size~~" + WELSALIXAdmin3x.varItemFontSizeA4.ToString + vbCrLf

            x = 0
            Do While posmain.Read

                Dim itemuuid As String = posmain.Item("itemuuid").ToString.Replace("'", "")
                Dim ItemTotal As String = (Val(posmain.Item("price").ToString.Replace("'", "")) * (Val(posmain.Item("itemqty").ToString.Replace("'", "")))).ToString
                Dim itemPrice As String = posmain.Item("price").ToString.Replace("'", "")
                Dim itemqty As String = posmain.Item("itemqty").ToString.Replace("'", "")
                Dim icodeOriginal As String = posmain.Item("itemcode").ToString
                Dim dtlitemcode As String = posmain.Item("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    icodeOriginal = dtlitemcode
                End If
                Dim idesc As String = posmain.Item("itemdesc").ToString
                Dim iremark As String = posmain.Item("remark").ToString
                Dim iSerial As String = posmain.Item("serialno").ToString.Replace("'", "")
                Dim idisc As String = posmain.Item("discount").ToString.Replace("'", "")
                Dim ipercent As String = posmain.Item("percent").ToString.Replace("'", "")

                Dim iunit As String = posmain.Item("unitname").ToString.Replace("'", "")
                Dim ioption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(docoption, posmain.Item("posdetailuuid").ToString.Replace("'", ""))
                mycc = posmain.Item("instruction").ToString.Replace("'", "")
                Dim vouchercode As String = posmain.Item("voucher").ToString.Replace("'", "")
                Dim itemIDParent As String = posmain.Item("posdetailuuid").ToString.Replace("'", "")
                Dim iadminuuid As String = posmain.Item("adminuuid").ToString.Replace("'", "")
                Dim setid As String = posmain.Item("setid").ToString.Replace("'", "")
                Dim tax_type As String = posmain.Item("tax_type").ToString.Replace("'", "")
                Dim tax_amount As Double = Val(posmain.Item("tax_amount").ToString.Replace("'", ""))
                Dim tax_code As String = posmain.Item("taxcode").ToString.Replace("'", "")
                Dim i_nick As String = posmain.Item("nickname").ToString.Replace("'", "")
                Dim i_serial_ctrl_online As Integer = Val(posmain.Item("serial_ctrl_online").ToString.Replace("'", ""))

                Dim goods_exchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goods_exchange_dt, posmain.Item("posdetailuuid").ToString.Replace("'", ""))

                If WELSALIXAdmin3x.varDtlNameWithNick = True And i_nick <> "" Then
                    icodeOriginal = i_nick
                End If

                strCodeArr.Add(itemuuid & "~~" & ItemTotal & "~~" & itemqty & "~~" & idisc)

                Dim numItem As String = ""
                Dim tax_text As String = ""

                If setid = "1" Then
                    numItem = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then Continue Do
                Else
                    x = x + 1
                    numItem = x.ToString

                    Dim tmp_unitp As Double = itemPrice

                    inputDt(da).unitPrice = tmp_unitp - tmp_unitp * ipercent / 100
                    inputDt(da).qty = itemqty
                    inputDt(da).discount_percentage = ipercent

                    If tax_amount > 0 Then
                        tax_text = tax_cls.getTaxChargeString(tax_type, tax_amount)
                        inputDt(da).tax = tax_text
                        inputDt(da).tax_type = tax_type
                    ElseIf tax_type = "Inclusive Percentage" Then
                        inputDt(da).tax = "0% incl"
                    End If

                    da = da + 1
                End If

                result = result & prepareReceiptString_itemDtl_noTax(numItem, posuuid, itemuuid, ItemTotal, itemPrice, itemqty, icodeOriginal, idesc, iremark, iSerial, idisc, iunit, _
                                                                        ioption, mycc, vouchercode, itemIDParent, iadminuuid, setid, tax_text, tax_code, ibarcode_dt, i_serial_ctrl_online, i_nick, _
                                                                         goods_exchange, False)

                discTotal = discTotal + CDec(Val(idisc))
                lineTotalTotal = lineTotalTotal + Val(ItemTotal)
                itemQtyTotal = itemQtyTotal + Val(itemqty)
            Loop
            posmain.Close()

        End If

        ' This restores the default font after the item rows, which used the configured A4 item
        ' font size.
        result = result & "~~font size~~default" & vbCrLf

        '-----------------------------------------------------------------attachment----------------------
        If WELSALIXAdmin3x.varPosAttach Then
            ' Attachment list: active pos_attach rows (offline flag not '3') each become one row.
            ' A fill error is shown in a message box, and processing continues with whatever rows
            ' dt holds.
            Dim dt As New DataTable
            Dim pos_attach_sql As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim da_attach As SqlClient.SqlDataAdapter = JalveRio.getAdp(pos_attach_sql)
            da_attach.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                da_attach.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt.Rows.Count > 0 Then
                result = result & "|Attached Items List||||||" & vbCrLf
                For Each dr As DataRow In dt.Rows
                    ' Attachments of type "OTHER" show only their detail; other types append " - "
                    ' and the type. The trailing "||||||" pads the row to the eight-column item
                    ' layout.
                    result = result & "|" & dr("attach_dtl").ToString & If(dr("attach_type").ToString = "OTHER", "", " - " & dr("attach_type").ToString) & "||||||" & vbCrLf
                Next
                result = result & "~~dashline~~" & vbCrLf
            End If
        End If
        '-------------------------------------------------------------locker-----------------------------------------
        If WELSALIXAdmin3x.varCustomerLocker = True And custuuid <> "" Then
            Dim dt As New DataTable
            Dim sql As String
            ' Only lockers without a meaningful end date are listed: date_end is null, blank,
            ' before 1999, or has a year before 2010. The current time is embedded as the COALESCE
            ' fallback, which matters only when date_end is null, a case the first test already
            ' covers.
            sql = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and" &
                  " (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or " &
                  " datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"

            sql = ixlavel.tsql_mysql.t_my_select(sql)

            Dim da_locker As SqlClient.SqlDataAdapter = JalveRio.getAdp(sql)
            da_locker.SelectCommand.Parameters.AddWithValue("@customeruuid", custuuid)
            Try
                da_locker.Fill(dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt.Rows.Count > 0 Then
                result = result & "|List Of Items In Locker||||||" & vbCrLf
                For Each dr As DataRow In dt.Rows
                    ' Each locker row prints as "- " followed by the quantity, "x " and the item
                    ' code, e.g. "- 2x " and the code.
                    result = result & "|- " & dr("qty").ToString & "x " & dr("itemcode").ToString & "||||||" & vbCrLf
                Next
                result = result & "~~dashline~~" & vbCrLf
            End If
        End If
        '-------------------------------------------------------------------------------------------------------------
        Dim amt As Double
        ' Totals section: amt is the paid amount, discva the extra discount and voucher the
        ' voucher amount, all taken from the first pos_payment row.
        Dim discva As Double
        Dim voucher As Double
        Dim total_reduce As Double
        Dim total_value As Double
        Dim get_total_line_item As Double

        With ws
            ' This payment reader stays open until the end of the method, because the
            ' order-receipt footer test reads payment_type from it after all other sections. Every
            ' other query from here on uses its own command or adapter.
            .CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher " & _
                                    " ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount," & _
                                    " coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value " & _
                                    "From pos_payment" & cs & " p " & _
                                    "Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id " & _
                                    " Where p.posuuid =@posuuid"
        End With

        posmain = ws.ExecuteReader
        posmain.Read()

        amt = CDec(Val(posmain.Item("paidamount").ToString.Replace("'", "")))
        discva = CDec(Val(posmain.Item("discount").ToString.Replace("'", "")))

        voucher = Val(posmain.Item("voucher").ToString.Replace("'", ""))

        ' total_value and get_total_line_item are computed by the tax helpers from inputDt, which
        ' holds the discounted unit prices of the non-set lines. get_total_line_item is also the
        ' base for the voucher loaders and the extra-discount percentage.
        total_value = tax_cls.getGrandTotalBeforeExtraDiscount(inputDt)
        get_total_line_item = tax_cls.getTotalItem(inputDt)

        Dim vcher_table As New DataTable
        ' The coupon and 3rd-party voucher loaders fill their tables, used later for the voucher
        ' numbers, and return the amounts deducted for the given line total.
        Dim tmp_dedval As Double = pos_cls.loadOfflineVoucher(vcher_table, posuuid, get_total_line_item)

        Dim tmp_3rd_vcher_table As New DataTable
        Dim tmp_3rd_dedval As Double = pos_cls.load3rdPartyVoucher(tmp_3rd_vcher_table, posuuid, get_total_line_item)

        ' total_reduce is the pre-extra-discount total minus the extra discount and both voucher
        ' amounts.
        total_reduce = tax_cls.getGrandTotalBeforeExtraDiscount(inputDt) - discva - tmp_dedval - tmp_3rd_dedval

        Dim serv_charge As String = ""
        Dim calculated_serv_charge As Double = 0
        ' The service-charge amount and type, and the tax rate, start from settings and are then
        ' replaced by the values stored on the payment row. The empty Catch blocks keep the
        ' setting value when a column read throws.
        Dim val_srvc As String = WELSALIXAdmin3x.varSrvcAmount

        Try
            val_srvc = posmain.Item("s_charge_amount").ToString
        Catch

        End Try
        Dim type_srvc As String = WELSALIXAdmin3x.varSrvcType

        Try
            type_srvc = posmain.Item("s_charge_type").ToString
        Catch

        End Try
        Dim mytaxrate As String = WELSALIXAdmin3x.varTaxAmount

        Try
            mytaxrate = posmain.Item("otax_amount").ToString
        Catch

        End Try

        ' serv_charge is the descriptive service-charge text for the type and amount, shown in
        ' brackets when the description setting is on.
        serv_charge = tax_cls.getServiceChargeString(type_srvc, val_srvc)

        Dim total_srvc As Double = 0
        Dim total_tax As Double = 0


        '---------------------------------------------------------------------------------tourism/hotel tax------------------
        Dim t_t_value As Double = posmain.Item("tourism_tax_value").ToString
        ' The tourism tax columns are COALESCEd in SQL, so nulls arrive as 0 or an empty type, and
        ' the conversions from text to numbers get numeric input.
        Dim t_t_enabled As Integer = posmain.Item("tourism_tax_enabled").ToString
        Dim t_t_type As String = posmain.Item("tourism_tax_type").ToString
        Dim t_t_amt As Double = posmain.Item("tourism_tax_amount").ToString

        '--------------------------------------------------------------------------------------------------------------------

        Dim total_dedval As Double = tmp_dedval + tmp_3rd_dedval
        ' This caps the combined vouchers so that extra discount plus vouchers equal the line
        ' total when they would exceed it. Example: line total 100, extra discount 30 and vouchers
        ' 80 give 110 > 100, so total_dedval becomes 70.
        If discva + total_dedval > get_total_line_item And total_dedval > 0 Then
            total_dedval = get_total_line_item - discva
        End If

        ' Both helpers receive the capped deduction and the service-charge inputs. The tourism tax
        ' value is added to total_srvc, and total_tax uses the payment-row tax rate converted with
        ' CDbl. Their sum is the amount that is rounded further down.
        total_srvc = tax_cls.getTotalValueInclusiveTaxAndSrvc(inputDt, get_total_line_item, discva + total_dedval, calculated_serv_charge, serv_charge, type_srvc) + t_t_value
        total_tax = tax_cls.getTotalValueTaxed(inputDt, get_total_line_item, discva + total_dedval, calculated_serv_charge, CDbl(mytaxrate))

        Dim calculated_serv_charge_string As String = calculated_serv_charge.ToString("0.00")
        result = result & "" & vbCrLf
        ' With "Display In All Pages", the page-footer section starts before the totals; with
        ' "Display In Last Page Only", it starts after the payment details instead.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            result = result & "~~pagefooter_start~~" & vbCrLf
        End If
        result = result & "~~line~~" & vbCrLf
        ' The footer row lines up with the item columns. The quantity sits under QTY (blank when
        ' the count setting is off), total_value plus discTotal under TOTAL, discTotal under DISC,
        ' and get_total_line_item under the nett heading. setDecimal supplies the format string
        ' for the decimals.
        result = result & "||" & If(WELSALIXAdmin3x.varFooterItemCount, itemQtyTotal.ToString, Nothing) & "|||" & FormatNumber(Val((total_value + discTotal).ToString(WELSALIXAdmin3x.setDecimal()))).ToString & "|" & FormatNumber(Val(discTotal.ToString("0.00"))).ToString & "|" & FormatNumber(Val(get_total_line_item.ToString(WELSALIXAdmin3x.setDecimal()))).ToString & vbCrLf
        result = result & "~~line~~" & vbCrLf
        ' The summary rows use three cells: a right-aligned label in 700, a 40 gap, and a
        ' right-aligned amount in 80, written as "label||amount".
        result = result & "~~alignDef~~R||R" & vbCrLf
        result = result & "~~column size~~700|40|80" & vbCrLf

        ' The guard comes after every use of the real line total in the tax helpers, so a zero
        ' total only changes the divisor of the extra-discount percentage.
        If get_total_line_item = 0 Then get_total_line_item = 1 'avoid division by zero
        If WELSALIXAdmin3x.varFooterExtraDisc = True Or discva > 0 Then
            result = result & "~~font size~~" + WELSALIXAdmin3x.varDiscountFontSize.ToString + vbCrLf

            ' This is the extra discount as a percentage of the line total, rounded away from zero
            ' to the configured places. Example: a discount of 15 on a line total of 300 gives
            ' 5.00%. The row appears when the setting is on or when any extra discount exists.
            result = result & "Extra Disc (" & Math.Round(((discva / get_total_line_item) * 100), WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(discva.ToString("0.00"))).ToString & vbCrLf

            result = result & "~~font size~~default" + vbCrLf
        End If


        '-----------------------------------------------------3rd party voucher deduction------------------------------
        If tmp_dedval > 0 Then
            ' The coupon and 3rd-party voucher deductions print only when positive, using the
            ' amounts returned by the loaders rather than the capped sum.
            result = result & "Coupon||" & FormatNumber(Val(tmp_dedval.ToString("0.00"))).ToString & vbCrLf
        End If
        If tmp_3rd_dedval > 0 Then
            result = result & "3rd Party Voucher||" & FormatNumber(Val(tmp_3rd_dedval.ToString("0.00"))).ToString & vbCrLf
        End If
        '------------------------------------------------------------------------------------------------------------------

        If WELSALIXAdmin3x.varFooterSrvc = True Then
            ' The service-charge row uses the configurable label, optionally followed by the
            ' serv_charge description in brackets, then the calculated amount.
            result = result & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & serv_charge & ")", "") & "||" & FormatNumber(Val(calculated_serv_charge_string)).ToString & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim taxash As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then
                ' The bracketed rate comes from the configured varTaxAmount setting, formatted
                ' with two decimals.
                taxash = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If
            result = result & WELSALIXAdmin3x.varTaxLabel & taxash & "||" & FormatNumber(Val(total_tax.ToString("0.00"))).ToString & vbCrLf
        End If

        '------------------------------------------------tourism tax----------------------------------------------

        If t_t_enabled <> 0 Then
            ' Tourism tax appears when it is enabled on the payment row. %n in the description is
            ' replaced by the stored amount with two decimals, e.g. "%n per night" with 10 becomes
            ' "10.00 per night".
            Dim serv_tempo As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                serv_tempo = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", t_t_amt.ToString("0.00")) & ")"
            End If
            result = result & WELSALIXAdmin3x.varTourismTaxLabel & serv_tempo & "||" & FormatNumber(Val(t_t_value.ToString("0.00"))).ToString & vbCrLf
        End If
        '----------------------------------------------------------------------------------------------------------------------------

        '-----------------------------------------------round up----------------------
        Dim rounddown As Decimal = roundup(total_srvc + total_tax, 0.05)
        ' rounddown is the value roundup returns for total_srvc + total_tax with a 0.05 step, and
        ' tempo_rounddown is the same sum fixed to two decimals. Their difference is the rounding
        ' adjustment; e.g. if roundup returns 42.35 for 42.33, the row reads 0.02.
        Dim tempo_rounddown As Double = Val((total_srvc + total_tax).ToString("0.00"))

        If WELSALIXAdmin3x.varFooterBeforeRounding Then
            ' The before-rounding total is shown only when the rounded amount is positive.
            If rounddown > 0 Then
                result = result & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(tempo_rounddown).ToString & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            result = result & "~~font size~~" + WELSALIXAdmin3x.varRoundFontSize.ToString + vbCrLf

            ' A zero or negative rounded amount prints a fixed 0.00 adjustment.
            If rounddown <= 0 Then
                result = result & "Rounding Adj.||0.00" & vbCrLf
            Else
                result = result & "Rounding Adj.||" & (rounddown - tempo_rounddown).ToString("0.00") & vbCrLf
            End If

            result = result & "~~font size~~default" + vbCrLf
        End If
        '---------------------------------------------------------------------------------
        '-----------------------------------------------bank charges----------------------
        Dim CCchargestable As New DataTable
        ' Bank charges add up the value of every card-charge row, while the percentage shown is
        ' the one from the last row read.
        Call pos_cls.loadCCBankCharges(CCchargestable, posuuid)
        Dim bank_charges As Double = 0
        Dim bank_charges_percent As Double = 0
        If CCchargestable.Rows.Count > 0 Then
            For Each cc_row As DataRow In CCchargestable.Rows
                bank_charges = bank_charges + cc_row.Item("ccbankchargesvalue")
                bank_charges_percent = cc_row.Item("ccbankchargespercent")
            Next

        End If

        '-----------------------------------------------other extra charges----------------------
        Dim extra_charges As Double = 0
        ' Charges from other payment methods arrive as one amount. Like bank charges, they are
        ' added on top of the rounded amount for the nett, balance and change figures.
        extra_charges = pos_cls.loadOtherPaymentExtraCharges(posuuid)
        '----------------------------------------------

        If WELSALIXAdmin3x.varFooterNett = True Then
            ' The amount in words covers the rounded amount plus bank and other charges, fixed to
            ' two decimals. Converter produces it in English style, and " only" is appended when
            ' the result is not empty.
            Dim temp_amt As Double = Val((rounddown + bank_charges + extra_charges).ToString("0.00"))
            Dim cvtr As New Converter(temp_amt, Converter.ConvertStyle.English)
            Dim convertresult As String = cvtr.Convert
            If convertresult <> "" Then
                convertresult = convertresult & " only"
            End If
            result = result & "~~font size~~" + WELSALIXAdmin3x.varNettFontSize.ToString + vbCrLf
            ' The first nett row shows the rounded amount. When bank or other charges exist, they
            ' are listed and a second "Nett" row shows the sum; e.g. 100.00 with bank charges of
            ' 2.00 gives a final Nett of 102.00.
            result = result & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(rounddown.ToString("0.00"))).ToString & vbCrLf
            If bank_charges > 0 Or extra_charges > 0 Then
                If bank_charges > 0 Then
                    result = result & "Bank Charges(" & bank_charges_percent & "%)||" & FormatNumber(Val(bank_charges.ToString("0.00"))).ToString & vbCrLf
                End If
                If extra_charges > 0 Then
                    result = result & "Other Charges||" & FormatNumber(Val(extra_charges.ToString("0.00"))).ToString & vbCrLf
                End If
                result = result & "Nett||" & FormatNumber(Val((rounddown + bank_charges + extra_charges).ToString("0.00"))).ToString & vbCrLf
            End If
            result = result & "~~line~~" & vbCrLf
            result = result & "~~font size~~default" & vbCrLf
            ' The amount-in-words line is written in a single left-aligned cell, and then the
            ' three-column summary layout is restored for the rows that follow.
            result = result & "~~column size~~" & vbCrLf
            result = result & "~~alignDef~~L" & vbCrLf
            result = result & convertresult & vbCrLf
            result = result & "~~alignDef~~R||R" & vbCrLf
            result = result & "~~column size~~700|40|80" & vbCrLf
            result = result & "~~line~~" & vbCrLf
        End If

        ' ------------------------------------------------------payment history-----------------------------

        If WELSALIXAdmin3x.varPrintPaymentHist Then

            ' Payment history lists each history row with a non-zero paid amount as its type, an
            ' optional card type and its insert time. It then optionally adds the total paid and,
            ' whenever the section is on, the balance.
            Dim cmd As SqlCommand

            cmd = getCmd()

            cmd.Connection.Open()
            With cmd
                .CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
                .Parameters.AddWithValue("@posuuid", posuuid)
                .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            End With
            Dim cmdObj As SqlDataReader = cmd.ExecuteReader
            Dim transval As String
            Dim amtval As String
            Dim cardval As String
            Dim datetimeval As DateTime
            Dim typeval As String
            Dim totalTransval As Double = 0
            result = result & "~~dashline~~" & vbCrLf
            result = result & "Paid History:||" & vbCrLf
            Do While cmdObj.Read
                transval = cmdObj.Item("paidamount").ToString.Replace("'", "")
                amtval = cmdObj.Item("amount").ToString.Replace("'", "")
                cardval = cmdObj.Item("card_type").ToString.Replace("'", "")
                typeval = cmdObj.Item("payment_type").ToString.Replace("'", "")
                datetimeval = cmdObj.Item("insertdate")

                ' Prepaid credit and redeem payments are labelled as Cash here, and "Other"
                ' payments use their stored payment type name instead.
                If typeval = "Prepaid Credit" Or typeval = "Redeem" Then
                    typeval = "Cash"
                ElseIf typeval = "Other" Then
                    typeval = cmdObj.Item("payment_type_name").ToString
                End If

                ' Amounts are cast to DEC(12, 2) in SQL, so a zero payment arrives as "0.00" text
                ' and is left out of both the list and the paid total.
                If transval <> "0.00" Then
                    result = result & typeval & If(cardval <> "", "(" & cardval & ")", "") & "(" & datetimeval.ToString("yyyy-MM-dd HH:mm") & ")||" & FormatNumber(Val(transval)).ToString & vbCrLf
                    totalTransval = totalTransval + Val(transval)
                End If
            Loop

            If WELSALIXAdmin3x.varHistSumPaid Then
                result = result & "Total Paid: ||" & FormatNumber(Val(totalTransval.ToString("0.00"))).ToString & vbCrLf
            End If
            ' Balance = rounded amount + bank charges + other charges - total paid. Example: 42.35
            ' + 1.00 + 0 - 40.00 = 3.35.
            result = result & "Balance: ||" & FormatNumber(Val((rounddown + bank_charges + extra_charges - totalTransval).ToString("0.00"))).ToString & vbCrLf

            result = result & "~~dashline~~" & vbCrLf
            cmdObj.Close()

            cmd.Connection.Close()
        End If


        ' ----------------------------------------------------------------------------------------------

        If paymenttype = "Voucher" Then
            ' For voucher payments, the paid amount is split into the voucher part and the rest as
            ' cash: paid 100 with a voucher of 30 shows Voucher 30.00 and Cash 70.00.
            result = result & "Voucher||" & FormatNumber(Val(voucher.ToString("0.00"))).ToString & vbCrLf
            result = result & "Cash||" & FormatNumber(Val((amt - voucher).ToString("0.00"))).ToString & vbCrLf
        End If

        ' Tendered appears only for a non-zero paid amount.
        If WELSALIXAdmin3x.varFooterTendered = True And amt <> 0 Then
            result = result & "~~font size~~" + WELSALIXAdmin3x.varTenderedFontSize.ToString + vbCrLf
            result = result & "Tendered||" & FormatNumber(Val(amt.ToString("0.00"))).ToString & vbCrLf
            result = result & "~~font size~~default" + vbCrLf
        ElseIf paymenttype = "Cash" And amt = 0 Then
            ' For a Cash transaction with nothing paid, every newline marker followed by "Cash" in
            ' the markup built so far is rewritten to end in "None". This is how the payment type
            ' already written into the header grid changes after the fact.
            result = result.Replace("~~newline~~Cash", "~~newline~~None")
        End If

        If WELSALIXAdmin3x.varFooterChange = True Then
            result = result & "~~font size~~" + WELSALIXAdmin3x.varChangeFontSize.ToString + vbCrLf
            ' And binds tighter than Or, so Change is 0.00 in three cases. The type is non-empty
            ' and neither Cash nor Multi, or the rounded amount is not positive, or the amount
            ' paid does not exceed the rounded amount plus charges. Otherwise change = paid -
            ' (rounded + charges), e.g. 50 - 42.35 = 7.65.
            If Not paymenttype.Contains("Cash") And paymenttype <> "Multi" And paymenttype <> "" Or rounddown <= 0 Or Val(amt - (rounddown + bank_charges + extra_charges)) <= 0 Then
                result = result & "Change||0.00" & vbCrLf
            Else
                result = result & "Change||" & (amt - (rounddown + bank_charges + extra_charges)).ToString("0.00") & vbCrLf
            End If

            result = result & "~~Double line~~" & vbCrLf
            result = result & "~~font size~~default" & vbCrLf

        End If

        result = result & "~~column size~~" & vbCrLf
        result = result & "~~alignDef~~L" & vbCrLf

        ' Payment details: there is one row per distinct combination of payment type, card,
        ' cheque, privilege card and trace number, with the approval code and expiry reduced by
        ' Max. Each non-cash row adds a blank line, then a detail line that depends on its type.
        Dim conn_xnp As SqlCommand = getCmd()
        conn_xnp.Connection.Open()

        With conn_xnp
            .CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pt.payment_type,pph.privilege_card_no " & _
                             " ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration" & _
                            " FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
            .Parameters.AddWithValue("@posuuid", posuuid)
            .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        End With

        Dim get_cc_bankname As String
        Dim get_cc_name As String
        Dim get_cc_bankno As String
        Dim get_cc_cno As String
        Dim get_cc_pcardno As String
        Dim get_cc_trace_no As String
        Dim get_cc_approval_code As String
        Dim get_cc_expiration As String

        Dim wssget As SqlDataReader
        wssget = conn_xnp.ExecuteReader

        Do While wssget.Read
            get_cc_bankname = wssget.Item("card_type").ToString
            get_cc_name = wssget.Item("payment_type").ToString
            get_cc_bankno = wssget.Item("cc_no").ToString
            get_cc_cno = wssget.Item("check_no").ToString
            get_cc_pcardno = wssget.Item("privilege_card_no").ToString
            get_cc_trace_no = wssget.Item("cc_trace_no").ToString
            get_cc_approval_code = wssget.Item("cc_approval_code").ToString
            ' The expiry value is reformatted with the header date format, and it is the value
            ' printed as the cheque date.
            get_cc_expiration = DateTime.Parse(wssget.Item("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try
                If get_cc_name <> "Cash" Then

                    result = result & " " & vbCrLf

                    If get_cc_name = "Credit Card" Or get_cc_name = "Debit Card" Then
                        Dim last4digit As String = ""
                        Dim traceno As String = ""
                        Dim appcode As String = ""
                        ' Only the last four characters of a longer card number are shown, e.g. a
                        ' 16-digit number prints its final four digits. Numbers of four or fewer
                        ' characters are printed in full, and an empty number adds nothing for
                        ' that part.
                        If get_cc_bankno.Length > 4 Then
                            last4digit = "Card last 4 digits : " & get_cc_bankno.Substring(get_cc_bankno.Length - 4)
                        ElseIf get_cc_bankno.Length > 0 Then
                            last4digit = "Card last 4 digits : " & get_cc_bankno
                        End If

                        If get_cc_trace_no <> "" Then
                            traceno = " Trace #: " & get_cc_trace_no
                        End If
                        If get_cc_approval_code <> "" Then
                            appcode = " App Code: " & get_cc_approval_code
                        End If
                        result = result & last4digit & traceno & appcode & vbCrLf
                    ElseIf get_cc_name = "Cheque" Then
                        result = result & "Cheque No : " & get_cc_cno & " Date : " & get_cc_expiration & vbCrLf
                    ElseIf get_cc_name = "Privilege Card" Then
                        result = result & "Privilege Card No. : " & get_cc_pcardno & vbCrLf
                    End If

                End If
            Catch ex As Exception
                ' An error while formatting a row adds a blank line, and the loop continues with
                ' the next row.
                result = result & " " & vbCrLf

            End Try
        Loop


        wssget.Close()
        conn_xnp.Connection.Close()

        ' Coupon numbers are taken from the first column of the coupon table and printed only when
        ' a coupon amount was deducted.
        If vcher_table.Rows.Count > 0 Then
            For a As Integer = 0 To vcher_table.Rows.Count - 1
                If tmp_dedval > 0 Then
                    result = result + "Coupon No. : " + vcher_table.Rows(a).Item(0) + vbCrLf
                End If
            Next
        End If

        If tmp_3rd_vcher_table.Rows.Count > 0 Then
            For a As Integer = 0 To tmp_3rd_vcher_table.Rows.Count - 1
                If tmp_3rd_dedval > 0 Then
                    ' 3rd-party voucher numbers come from the first column, with the fifth column
                    ' appended in brackets when it is not empty.
                    result = result + "3rd Party Voucher No. : " + tmp_3rd_vcher_table.Rows(a).Item(0) + If(tmp_3rd_vcher_table.Rows(a).Item(4) <> "", "(" + tmp_3rd_vcher_table.Rows(a).Item(4) + ")", "") + vbCrLf
                End If
            Next
        End If

        '---------------------------------------------------------------------------------
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            ' In last-page-only mode, the page footer starts here, after the payment details,
            ' followed by a straight-line end marker of ten 1 values.
            result = result & "~~pagefooter_start~~" & vbCrLf
            result = result & "~~straightline_end~~" + "1" + "|" + "1" + "|" + "1" + "|" + "1" + "|" + "1" + "|" + "1" + "|" + "1" + "|" + "1" + "|" + "1" + "|" + "1" + vbCrLf

        End If

        '-------------------------------------------------------------------------------------------------------

        Dim text_chart As String = ""

        ' text_chart holds the column and alignment directives for the footer text, chosen by the
        ' footer alignment setting. Left leaves the first width empty before two 1-wide columns,
        ' Right places the empty width last, and any other value puts it in the middle with centre
        ' alignment.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            text_chart = text_chart & "~~column size~~|1|1" & vbCrLf
            text_chart = text_chart & "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            text_chart = text_chart & "~~column size~~1|1|" & vbCrLf
            text_chart = text_chart & "~~alignDef~~R|R|R" & vbCrLf
        Else
            text_chart = text_chart & "~~column size~~1||1" & vbCrLf
            text_chart = text_chart & "~~alignDef~~C|C|C" & vbCrLf
        End If

        ' mycc holds the category instruction of the last item line read, since each line
        ' overwrites it. When it is non-empty, it is printed once with the footer alignment.
        If mycc <> "" Then
            result = result & " " & vbCrLf
            result = result & text_chart
            result = result & mycc & vbCrLf
        End If

        result = result & " " & vbCrLf

        '------------------------------------------------------custDtl and sign---------------------------------------
        If WELSALIXAdmin3x.varFooterCustDltandSign Then
            ' The customer detail and signature block comes from
            ' prepareFeildForCustDtlandSignStringA4 when its footer setting is on.
            result = result & prepareFeildForCustDtlandSignStringA4()
        End If

        '------------------------------------------------------------------------------------------------------------------
        If amt < rounddown And posmain.Item("payment_type").ToString = "Cash" Then
            ' Cash transactions paid below the rounded amount use the order-receipt footer
            ' setting, and all others use the normal receipt footer setting. Both print the same
            ' footer text, with LF turned into CRLF and the footer alignment applied.
            If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                result = result & text_chart
                result = result & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt Then
                result = result & text_chart
                result = result & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        End If
        result = result & "~~newline~~" & vbCrLf
        result = result & " " & vbCrLf

        result = result & "~~newline~~" & vbCrLf
        result = result & " " & vbCrLf
        ' Signature row: an empty 450 cell, then two centred 180 cells with underlines above the
        ' authorised-signature and received-by captions.
        result = result & "~~column size~~450|180|180" & vbCrLf
        result = result & "~~alignDef~~|C|C" & vbCrLf

        result = result & "|_________________________|________________________" & vbCrLf
        result = result & "|(AUTHORISED SIGNATURE)|(RECEIVED BY)" & vbCrLf

        ' The QRCodePrint markup is appended before the trailing spacer lines and the page-footer
        ' end marker.
        result = result + QRCodePrint()

        result = result & "~~newline~~" & vbCrLf
        result = result & " " & vbCrLf
        result = result & "~~newline~~" & vbCrLf
        result = result & " " & vbCrLf
        result = result & "~~newline~~" & vbCrLf
        result = result & " " & vbCrLf
        result = result & "~~newline~~" & vbCrLf
        result = result & " " & vbCrLf

        result = result & "~~pagefooter_end~~" & vbCrLf

        ' Closing the payment reader and then the shared connection ends the lifetime of ws, and
        ' the markup is returned without further processing.
        posmain.Close()
        ws.Connection.Close()
        Return result
    End Function


End Class
