' Builds the printable A4 receipt for one point-of-sale transaction, with Malay labels, as a
' single string. The string is made of lines of ~~...~~ directives and pipe-separated table rows.
' The one method of clsReportPrinter3x works in a fixed order: it reads the transaction header
' through a command that stays open for the whole method, then adds optional customer, job,
' appointment, vehicle, attachment and locker sections, then the item table, then the totals and
' payment footer. Each item row also fills an array of tax detail records, so the item loop must
' finish before any footer figure is computed. The dummy flag points the pos, pos_payment and
' posdetail queries at their _dummy tables.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Text
Imports CommonTools.Tool_Console
Imports CommonTools.tools
Imports ixlavel

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the complete receipt markup. The caller gets an empty string, and no query runs,
    ''' when posuuid is empty. Everything else is read from the database and from the varXxx
    ''' settings at call time, so two calls on the same transaction can differ if settings change
    ''' between them.
    ''' </summary>
    Function prepareReceiptA4Malay(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim strData As String
        Dim rs As SqlDataReader
        Dim cmd, cmdAcc, cmdCardType As SqlClient.SqlCommand
        Dim adp As SqlClient.SqlDataAdapter
        ' Suffix that is concatenated onto the pos, pos_payment and posdetail table names. It is
        ' also passed to the tax helper's item count, so that count comes from the same table set
        ' as the rows read later.
        Dim str_appendSql As String = ""

        If dummy Then
            str_appendSql = "_dummy"
        End If

        ' Guard clause. Nothing below is meaningful without a transaction key, and no connection
        ' has been opened yet, so an early return leaves nothing open.
        If posuuid = "" Then Return ""

        ' Option and barcode data are loaded into tables once, before the item loop. Each item row
        ' can then look them up by posdetailuuid without another query per row.
        Dim dtDocOpt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dtItemBarcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim dtDocGoodsExchange As New DataTable
        ' The goods exchange table is only loaded when the detail setting is on. Otherwise Nothing
        ' is handed to the per-item lookup helper.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then dtDocGoodsExchange = pos_cls.cache_doc_goods_exchange(posuuid) Else dtDocGoodsExchange = Nothing

        ' This command's connection is opened here and reused for the header, category, item and
        ' payment queries. It is closed only at the very end of the method. Each reader taken from
        ' it must be closed before the next ExecuteReader on it.
        cmd = getCmd()
        cmd.Connection.Open()

        strData = ""

        ' Header query. Customer, layout, header, terms and payment type are all left joins, so a
        ' transaction missing any of them still returns a row with nulls there. Several payment
        ' rows can yield several rows, but only the first row is read.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic,c.gstno,ct.verbal, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.remark,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & str_appendSql & _
                          " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & str_appendSql & _
                          " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid
        ' The @posuuid parameter is added to cmd once here. It stays attached when CommandText is
        ' replaced later, which is why the category, item and payment queries on cmd never add it
        ' again.
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        rs = cmd.ExecuteReader()
        ' The method assumes a matching header row exists. If Read finds nothing, the field reads
        ' that follow raise an exception.
        rs.Read()

        Dim strInvNo As String = rs("transno").ToString
        ' Uses the configured date pattern followed by a 12-hour time with an AM/PM marker. The
        ' same suffix is used for the pickup, warranty and service dates below.
        Dim datetime As String = Date.Parse(rs("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' The English payment type name drives the allowance, room service and credit card lookups
        ' below. It also drives the mapping to a Malay label and the change calculation in the
        ' footer.
        Dim paymenttype As String = runningReceipt3x.getPaymenttype(posuuid)
        Dim strContactName As String = rs("comname").ToString
        Dim strContactPerson As String = rs("contact_person").ToString
        Dim strPersonNumber As String = rs("office_no").ToString
        Dim email As String = rs("email").ToString
        Dim gstno As String = rs("gstno").ToString
        Dim customeruuid As String = rs("customeruuid").ToString
        Dim remark As String = rs("remark").ToString
        Dim strPersonVerbal As String = rs("verbal").ToString

        ' A pickup date is shown only if it parses and its year is above 2010. A failed TryParse
        ' leaves Date.MinValue (year 1), so blank or unparsable values print nothing. The done
        ' date is considered only once the due date has passed this test. Any exception leaves all
        ' four strings empty.
        Dim strJBDueDate As String = "", strJBdueDateLabel As String = "", strJBRcvDate As String = "", strJBRcvDateLabel As String = ""
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim dueDate As Date
                Date.TryParse(rs("duedate").ToString, dueDate)
                If rs("duedate").ToString <> "" And dueDate.Year > Val("2010") Then
                    strJBDueDate = dueDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    strJBdueDateLabel = "Tarikh Ambil: "
                    Dim pickupDoneDate As Date
                    Date.TryParse(rs("pickup_donedate").ToString, pickupDoneDate)
                    If rs("pickup_donedate").ToString <> "" And pickupDoneDate.Year > Val("2010") Then
                        strJBRcvDate = pickupDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        strJBRcvDateLabel = "Tarikh Diambil: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' Same rule as the pickup block, applied to the warranty date and warranty done date:
        ' shown only if the value parses and its year is after 2010, with the done date checked
        ' only after the warranty date passes.
        Dim strWFGDate As String = "", strWFGdateLabel As String = "", strWFGRcvDate As String = "", strWFGRcvDateLabel As String = ""
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim warrantyDate As Date
                Date.TryParse(rs("warrantydate").ToString, warrantyDate)
                If rs("warrantydate").ToString <> "" And warrantyDate.Year > Val("2010") Then
                    strWFGDate = warrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    strWFGdateLabel = "Tarikh Waranty: "
                    Dim warrantyDoneDate As Date
                    Date.TryParse(rs("warranty_donedate").ToString, warrantyDoneDate)
                    If rs("warranty_donedate").ToString <> "" And warrantyDoneDate.Year > Val("2010") Then
                        strWFGRcvDate = warrantyDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        strWFGRcvDateLabel = "Tarikh Waranty Tamat: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' Same rule again for the service date and service done date. Each of the three blocks is
        ' gated by its own header setting, and that setting is checked a second time when the rows
        ' are written.
        Dim strJSDate As String = "", strJSdateLabel As String = "", strJSRcvDate As String = "", strJSRcvDateLabel As String = ""
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim serviceDate As Date
                Date.TryParse(rs("servicedate").ToString, serviceDate)
                If rs("servicedate").ToString <> "" And serviceDate.Year > Val("2010") Then
                    strJSDate = serviceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    strJSdateLabel = "Tarikh Servis: "
                    Dim serviceDoneDate As Date
                    Date.TryParse(rs("service_donedate").ToString, serviceDoneDate)
                    If rs("service_donedate").ToString <> "" And serviceDoneDate.Year > Val("2010") Then
                        strJSRcvDate = serviceDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        strJSRcvDateLabel = "Tarikh Diservis: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' Start of the header region. Everything until the ~~header end~~ directive, which is
        ' written with the item table titles, belongs to it.
        strData += " " & vbNewLine

        strData += "~~header start~~" & vbNewLine

        ' The left and right A4 margins are taken straight from settings and written as directives
        ' before any content.
        strData += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine

        strData += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine

        ' Corporate logo on A4 receipt
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then
            ' The logo directive is written when either the custom receipt image or the both-image
            ' mode is on. The both-image layout further down adds its own image cell.
            strData += "~~corporate logo~~" & vbNewLine
        End If

        '._barcode
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            ' The transaction number is wrapped in barcode start and end directives, so the
            ' barcode encodes exactly what is printed as the receipt number.
            strData += "~~barcode_start~~" & strInvNo & "~~barcode_end~~" & vbNewLine
        End If

        Dim strOpenedBy As String = ""
        Dim stradminName As String = ""
        ' The opener is shown only when personid is numeric and above zero. Val returns 0 for
        ' empty or non-numeric text, so those cases are skipped.
        If WELSALIXAdmin3x.varHeaderOpenedBy AndAlso Val(rs("personid").ToString) > 0 Then
            strOpenedBy = "Dibukakan oleh: "
            stradminName = WELSALIX3x.getAdminUserCodeFromAdminID(rs("personid")).ToString
        End If
        Dim header_value As String = ""
        ' Title block. Three equal-width cells with L|C|R alignment put the title in the middle
        ' cell at the title font size. The font size is then reset and a five-column layout of
        ' widths 100|200|300|180|30 is restored. This text is kept in header_value and written
        ' only inside the both-image branch.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            header_value &= "~~column size~~" & "|||" & vbNewLine
            header_value &= "~~alignDef~~L|C|R" & vbNewLine
            header_value &= "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbNewLine
            header_value &= "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbNewLine
            header_value &= "~~font size~~default" & vbNewLine
            header_value &= "~~column size~~" & "100|200|300|180|30" & vbNewLine
            header_value &= "~~alignDef~~L|R|R|L|" & vbNewLine
        End If

        Dim employeeName As String = ""
        Dim roomNo As String = ""
        Dim cash_type As String = ""
        ' For the two allowance payment types, a separate connection fetches the linked employee's
        ' name from the payment history. Max with GROUP BY posuuid collapses several history rows
        ' into one result row.
        If paymenttype = "Allowance (OC)" Or paymenttype = "Allowance (Entertainment)" Then
            Dim accountcmd As SqlClient.SqlCommand
            accountcmd = getCmd()
            accountcmd.Connection.Open()
            cmdAcc = accountcmd
            cmdAcc.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmdAcc.Parameters.AddWithValue("@posuuid", posuuid)
            Dim rsc As SqlClient.SqlDataReader
            rsc = accountcmd.ExecuteReader()
            rsc.Read()
            employeeName = rsc("comname").ToString
            rsc.Close()
            accountcmd.Connection.Close()
        End If
        ' For room service, the room number comes from the payment history on its own connection.
        ' MAX per posuuid again gives a single row to read.
        If paymenttype = "Room Service" Then
            Dim roomcmd As SqlClient.SqlCommand
            roomcmd = getCmd()
            roomcmd.Connection.Open()
            Dim rsRoom As SqlClient.SqlDataReader
            cmdAcc = roomcmd
            cmdAcc.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmdAcc.Parameters.AddWithValue("@posuuid", posuuid)
            rsRoom = roomcmd.ExecuteReader()
            rsRoom.Read()
            roomNo = rsRoom("roomNo").ToString
            rsRoom.Close()
            roomcmd.Connection.Close()
        End If
        Dim cardType As String = ""
        ' For credit card payments, GROUP BY card_type returns each distinct card type once.
        ' Non-empty types are joined with commas. For example, rows A and B become "A,B", which is
        ' later shown in parentheses after the payment type.
        If paymenttype = "Credit Card" Then

            Dim cardTypecmd As SqlClient.SqlCommand
            cardTypecmd = getCmd()
            cardTypecmd.Connection.Open()
            Dim rsCardType As SqlClient.SqlDataReader
            cmdCardType = cardTypecmd

            cmdCardType.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"
            cmdCardType.Parameters.AddWithValue("@posuuid", posuuid)
            rsCardType = cardTypecmd.ExecuteReader()

            Do While rsCardType.Read
                Dim [ctype] As String = rsCardType("card_type").ToString
                If [ctype] <> "" Then
                    If cardType = "" Then
                        cardType = [ctype]
                    Else
                        cardType = cardType & "," & [ctype]
                    End If
                End If
            Loop
            rsCardType.Close()
            cardTypecmd.Connection.Close()

        End If

        ' Maps the English payment type to the Malay text printed in the no-logo header. A type
        ' not listed here leaves cash_type empty, so that cell shows only the card type suffix, if
        ' any.
        If paymenttype <> "" Then
            If paymenttype = "Cash" Then
                cash_type = "Tunai"
            ElseIf paymenttype = "Cheque" Then
                cash_type = "Cek"
            ElseIf paymenttype = "Debit Card" Then
                cash_type = "Kad Debit"
            ElseIf paymenttype = "Allowance(OC)" Then
                cash_type = "Elaun(OC)"
            ElseIf paymenttype = "Allowance(Entertainment)" Then
                cash_type = "Elaun(Hiburan)"
            ElseIf paymenttype = "Redeem" Then
                cash_type = "Tebusan"
            ElseIf paymenttype = "Online Transfer" Then
                cash_type = "Pemindahan Talian"
            ElseIf paymenttype = "Voucher" Then
                cash_type = "Baucar"
            ElseIf paymenttype = "Room Service" Then
                cash_type = "Perkhidmatan Bilik"
            ElseIf paymenttype = "Prepaid Credit" Then
                cash_type = "Kredit Prabayar"
            ElseIf paymenttype = "Multi" Then
                cash_type = "Pelbagai"
            ElseIf paymenttype = "Member Card" Then
                cash_type = "Kad Ahli"
            ElseIf paymenttype = "Credit Card" Then
                cash_type = "Kad kredit"
            End If
        End If
        ' Builds one two-part cell: the labels joined by ~~newline~~, then a single pipe, then the
        ' values in the same order. Each optional row (location, storage, employee, room) uses the
        ' same condition on both sides, so labels and values stay lined up.
        Dim header_detail As String = (If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & ": " & _
                        "~~newline~~" & _
                        "Date: " & "~~newline~~" & _
                        strOpenedBy & _
                        If(WELSALIXAdmin3x.varHeaderLocation = True, "~~newline~~" & "Location: ", "") & _
                        If(WELSALIXAdmin3x.varHeaderStorage = True, "~~newline~~" & "Storage: ", "") & _
                        "~~newline~~" & "Payment Type: " & _
                        If(employeeName <> "", "~~newline~~" & "Employee's Name:", "") & _
                        If(roomNo <> "", "~~newline~~" & "Room No.:", "") & "|" & _
                        strInvNo & "~~newline~~" & _
                        datetime & "~~newline~~" & _
                        stradminName & _
                        If(WELSALIXAdmin3x.varHeaderLocation = True, "~~newline~~" & WELSALIXAdmin3x.varDefLoc, "") & _
                        If(WELSALIXAdmin3x.varHeaderStorage = True, "~~newline~~" & WELSALIXAdmin3x.varHeaderStorageText, "") & "~~newline~~" & _
                        paymenttype & If(cardType <> "", "(" & cardType & ")", "") & _
                        "~~newline~~" & If(employeeName <> "", employeeName, "") & If(roomNo <> "", roomNo, ""))

        ' corporate logo start
        If WELSALIXAdmin3x.varUseBothImage = True Then
            Dim imageLeft As Integer
            Dim img_dir As String = ""
            ' Image choice. With custom headers on, the header's own image under custom_header is
            ' used if that file exists. With custom headers off, the fixed logo file in the
            ' settings folder is used if it exists. If neither is found, the whole logo layout,
            ' including the title in header_value, is skipped.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And rs("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & rs("imagepath").ToString) Then
                    img_dir = generalImgPath & "\custom_header\" & rs("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                img_dir = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If
            If img_dir <> "" Then
                ' Splits the space left over, after the logo column and a 201-wide column, between
                ' two equal columns. For example, with a logo size of 200: (826 - 200 - 201) / 2 =
                ' 212.5, floored to 212.
                imageLeft = Math.Floor(((803 + 23) - WELSALIXAdmin3x.varA4LogoSize - 201) / 2)
                strData &= header_value & vbNewLine
                strData &= "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & imageLeft & "|" & imageLeft & "|" & "1" & vbNewLine
                ' The image goes in the first cell and the second cell is blank. header_detail
                ' goes in the third cell, and its own pipe pushes the values into the fourth cell,
                ' so labels and values sit side by side to the right of the logo.
                strData &= "~~imgpathstart~~" & img_dir & "~~imgpathend~~" & "|" & "|" & header_detail & "|" & vbNewLine
                ' Resets to four columns with unset widths before the address text, which is
                ' written as plain lines with no cell separators.
                strData &= "~~column size~~|" & "|" & "|" & "|" & vbNewLine
            End If
        End If

        ' corporate logo end

        Dim strWelsalixRemarkLabel As String = ""

        ' Header text priority: a per-transaction header row wins. Next come the global receipt
        ' header lines, but only when custom headers are enabled and either the global flag is set
        ' or the A4 header is off. Then the A4 header lines, then the default address. Blank lines
        ' are skipped in each set.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And rs("pos_headeruuid").ToString <> "" Then
            Dim nonEmptyString As String = ""
            If rs("pos_line1").ToString <> "" Then
                nonEmptyString &= rs("pos_line1").ToString & "~~newline~~"
            End If
            If rs("pos_line2").ToString <> "" Then
                nonEmptyString &= rs("pos_line2").ToString & "~~newline~~"
            End If
            If rs("pos_line3").ToString <> "" Then
                nonEmptyString &= rs("pos_line3").ToString & "~~newline~~"
            End If
            If rs("pos_line4").ToString <> "" Then
                nonEmptyString &= rs("pos_line4").ToString & "~~newline~~"
            End If
            If rs("pos_line5").ToString <> "" Then
                nonEmptyString &= rs("pos_line5").ToString & "~~newline~~"
            End If
            If rs("pos_line6").ToString <> "" Then
                nonEmptyString &= rs("pos_line6").ToString & "~~newline~~"
            End If
            If rs("pos_receipt_label").ToString <> "" Then
                strWelsalixRemarkLabel = rs("pos_receipt_label").ToString
            End If
            strData += nonEmptyString & vbNewLine
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.varA4UseHeader = False) Then
            Dim tempString As String = ""
            ' Only the first two header lines of each set get the %receiptno placeholder replaced
            ' with the transaction number. Lines three to six are printed as stored.
            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then tempString = tempString & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", strInvNo) & "~~newline~~"
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then tempString = tempString & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", strInvNo) & "~~newline~~"
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then tempString = tempString & WELSALIXAdmin3x.varReceiptHeader3 & "~~newline~~"
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then tempString = tempString & WELSALIXAdmin3x.varReceiptHeader4 & "~~newline~~"
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then tempString = tempString & WELSALIXAdmin3x.varReceiptHeader5 & "~~newline~~"
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then tempString = tempString & WELSALIXAdmin3x.varReceiptHeader6 & "~~newline~~"
            strData += tempString & vbNewLine
        ElseIf WELSALIXAdmin3x.varA4UseHeader Then
            Dim tempString As String = ""
            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then tempString = tempString & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", strInvNo) & "~~newline~~"
            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then tempString = tempString & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", strInvNo) & "~~newline~~"
            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then tempString = tempString & WELSALIXAdmin3x.varA4ReceiptHeader3 & "~~newline~~"
            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then tempString = tempString & WELSALIXAdmin3x.varA4ReceiptHeader4 & "~~newline~~"
            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then tempString = tempString & WELSALIXAdmin3x.varA4ReceiptHeader5 & "~~newline~~"
            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then tempString = tempString & WELSALIXAdmin3x.varA4ReceiptHeader6 & "~~newline~~"
            strData += tempString & vbNewLine
        Else
            strData += WELSALIX3x.headeraddr & vbNewLine
        End If

        ' The tax registration line is printed only if the setting is on and a number is
        ' configured.
        If WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "" Then
            strData += WELSALIXAdmin3x.varTaxLabelLong & " : " & WELSALIXAdmin3x.varGSTNo & vbNewLine
        End If
        strData += " " & vbNewLine

        Dim contactName As String = "", contactLabel As String = ""
        Dim redeemPnt As String = "", redeemPntLabel As String = "", prepaidCredit As String = "", prepaidCreditLabel As String = ""
        Dim strAddress As String = "", strAddressLabel As String = ""
        '._receiver details
        If WELSALIXAdmin3x.varReceiptContactName = True AndAlso strContactName <> "" Then
            ' Uses the configured contact label, or "Kepada" when the setting is blank. The colon
            ' and space are added in both cases.
            contactLabel = If(WELSALIXAdmin3x.varContactLabel = "", "Kepada", WELSALIXAdmin3x.varContactLabel) & ": "
            contactName = rs("comname").ToString

            ' The redeem balance is looked up through a contact found by company name, not through
            ' customeruuid. The prepaid balance below is keyed by the transaction instead.
            Dim receiptContactUuid As String = contact_dll.selectContactbyname_returnuuid(rs("comname").ToString)
            If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                Dim memberRedeemBalance As String = contact_dll.getMemberRedeemBalance(receiptContactUuid)
                ' In a single-line If, every colon-separated statement belongs to the Then part.
                ' So both the label and the value are set only when the balance is above zero.
                If Val(memberRedeemBalance) > 0 Then redeemPntLabel = WELSALIXAdmin3x.varHeaderRedeemPointText & ": " : redeemPnt = memberRedeemBalance
            End If

            If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                Dim prepaidCreditBalance As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                If Val(prepaidCreditBalance) > 0 Then prepaidCreditLabel = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " : prepaidCredit = prepaidCreditBalance
            End If
        End If
        If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso strContactPerson <> "" Then
            ' When a contact name is already present, a newline is added to both the label and the
            ' value. The person's name then sits on the next line and stays aligned with its
            ' label.
            If contactName <> "" Then contactLabel &= "~~newline~~" : contactName &= "~~newline~~"
            contactLabel &= "Nama: "
            contactName &= rs("contact_person").ToString
        End If
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            strAddress = contact_dll.getAddress(customeruuid)
            ' CR+LF pairs in the stored address become newline directives, so a multi-line address
            ' stays inside one table cell instead of breaking the row.
            strAddress = strAddress.Replace(Chr(13) & Chr(10), "~~newline~~")

            ' The label is set only when the address has content after trimming. The address value
            ' itself is still passed on even if it is only spaces.
            If Trim(strAddress) <> "" Then strAddressLabel = "Alamat: "
        End If

        Dim strICNo As String = "", strICNoLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            Dim icNo As String = rs("ic").ToString
            If icNo <> "" Then
                strICNo = icNo
                strICNoLabel = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        '._term
        Dim strTnC As String = "", strTnCLabel As String = ""
        If WELSALIXAdmin3x.varHeaderTerm = True AndAlso strPersonVerbal <> "" Then
            strTnC = strPersonVerbal
            strTnCLabel = "Jangka: "
        End If
        '._contact
        Dim strTelephone As String = "", strPhoneLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True AndAlso strPersonNumber <> "" Then
            strTelephone = strPersonNumber
            strPhoneLabel = "Telefon: "
        End If

        Dim strEmail As String = "", strEmailLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True AndAlso email <> "" Then
            strEmail = email
            strEmailLabel = "Emel: "
        End If
        Dim strGSTNo As String = "", strGSTLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True AndAlso gstno <> "" Then
            strGSTNo = gstno
            strGSTLabel = WELSALIXAdmin3x.varTaxLabel & ": "
        End If

        '._remark
        Dim strRemark As String = "", strRemarkLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark = True AndAlso remark <> "" Then
            strRemark = remark
            strRemarkLabel = "Remark: "
        End If
        Dim custom_member_no As String = rs("custom_member_no").ToString
        Dim strCustMemberNo As String = "", strCustMemberNoLabel As String = ""
        If custom_member_no <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            strCustMemberNoLabel = "No. Ahli: "
            strCustMemberNo = custom_member_no
        End If

        Dim strTableNo As String = "", strTableNoLabel As String = ""
        ' The table row prints the layout name, not the number. It needs the flag and a numeric
        ' tableno above zero.
        If WELSALIXAdmin3x.varHeaderTableNo AndAlso Val(rs("tableno").ToString) > 0 Then
            strTableNoLabel = WELSALIXAdmin3x.varHeaderTableNoText & ": "
            strTableNo = rs("pos_layout_name").ToString
        End If

        Dim strPax As String = "", strPaxLabel As String = ""
        ' The pax count is read from the customerid column. It is printed only when that value is
        ' numeric and positive.
        If WELSALIXAdmin3x.varHeaderPax AndAlso Val(rs("customerid").ToString) > 0 Then
            strPaxLabel = "Pax: "
            strPax = rs("customerid").ToString
        End If

        ' Five-column customer block: label, value, then a right-aligned label and a value on the
        ' receipt side. The last narrow column pads the row.
        strData += "~~column size~~" & "150|260|130|200|30" & vbNewLine
        strData += "~~alignDef~~" & "L|L|R|L|L" & vbNewLine
        ' Without corporate logo
        If WELSALIXAdmin3x.varUseBothImage = False Then
            ' Without the logo layout, the receipt number, date and payment fall back into the
            ' third and fourth cells here. The default receipt label here is "No.Resit", while
            ' header_detail defaults to "Receipt No.".
            strData += contactLabel & "|" & contactName & "|" & (If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "No.Resit")) & " |" & strInvNo & "|" & vbNewLine
            ' The opener label and admin code are tucked under the date label and date value with
            ' newline directives, sharing the same row as the address.
            strData += strAddressLabel & "|" & strAddress & "|" & "Tarikh: " & "~~newline~~" & strOpenedBy & "|" & datetime & "~~newline~~" & stradminName & "|" & vbNewLine
            strData += strPhoneLabel & "|" & strTelephone & "|" & "Bayaran: " & "|" & cash_type & If(cardType <> "", "(" & cardType & ")", "") & "|" & vbNewLine
            ' These literals must match the payment type strings tested when employeeName and
            ' roomNo were fetched, or the extra rows are skipped.
            If (paymenttype = "Allowance (OC)" Or paymenttype = "Allowance (Entertainment)") Then
                strData += "||" & "Nama Pekerja: " & "|" & employeeName & "|" & vbNewLine
            End If
            If paymenttype = "Room Service" Then
                strData += "||" & "No.Bilik: " & "|" & roomNo & "|" & vbNewLine
            End If
        Else
            ' With corporate logo
            strData += "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbNewLine
            strData += contactLabel & "|" & contactName & "|" & "|" & "|" & vbNewLine
            strData += "~~font size~~default" & vbNewLine
            strData += strAddressLabel & "|" & strAddress & "|" & "|" & "|" & vbNewLine
            strData += strPhoneLabel & "|" & strTelephone & "|" & "|" & "|" & vbNewLine
        End If

        ' These two rows are written whatever the balances are. When both parts are empty they
        ' produce a row of empty cells.
        strData += redeemPntLabel & "|" & redeemPnt & "|" & "|" & "|" & vbNewLine
        strData += prepaidCreditLabel & "|" & prepaidCredit & "|" & "|" & "|" & vbNewLine

        ' Each remaining optional row is written only when its label plus value is non-empty.
        ' Since a label is set only together with its value, an unset field adds no row.
        If strICNoLabel & strICNo <> "" Then strData += strICNoLabel & "|" & strICNo & "|" & "|" & "|" & vbNewLine
        If strTnCLabel & strTnC <> "" Then strData += strTnCLabel & "|" & strTnC & "|" & "|" & "|" & vbNewLine

        If strEmailLabel & strEmail <> "" Then strData += strEmailLabel & "|" & strEmail & "|" & "|" & "|" & vbNewLine

        If strGSTLabel & strGSTNo <> "" Then strData += strGSTLabel & "|" & strGSTNo & "|" & "|" & "|" & vbNewLine

        If strRemarkLabel & strRemark <> "" Then strData += strRemarkLabel & "|" & strRemark & "|" & "|" & "|" & vbNewLine

        If strCustMemberNoLabel & strCustMemberNo <> "" Then strData += strCustMemberNoLabel & "|" & strCustMemberNo & "|" & "|" & "|" & vbNewLine

        ' Non-empty remarks from every payment history row of the transaction are joined with
        ' single spaces. CR+LF inside them become newline directives, keeping the result in one
        ' cell.
        If WELSALIXAdmin3x.varDtlTransRemark = True Then
            Dim rsREMARK As SqlDataReader
            Dim cmdREMARK As SqlClient.SqlCommand
            Dim paymenthistREMARK As String
            cmdREMARK = getCmd()
            cmdREMARK.Connection.Open()
            cmdREMARK.CommandText = "Select remark from pos_payment_hist Where posuuid = @posuuid and companyid=" & WELSALIX3x.companyid
            cmdREMARK.Parameters.AddWithValue("@posuuid", posuuid)
            rsREMARK = cmdREMARK.ExecuteReader
            paymenthistREMARK = ""

            Do While rsREMARK.Read
                Dim histRemark As String = rsREMARK("remark").ToString
                If histRemark <> "" Then
                    If paymenthistREMARK = "" Then
                        paymenthistREMARK = histRemark
                    Else
                        paymenthistREMARK = paymenthistREMARK & " " & histRemark
                    End If
                End If

            Loop
            rsREMARK.Close()
            cmdREMARK.Connection.Close()

            If paymenthistREMARK <> "" Then
                strData &= "Kenyataan: " & "|" & paymenthistREMARK.Replace(Chr(13) & Chr(10), "~~newline~~") & "|" & "|" & "|" & vbNewLine
            End If

        End If

        If strTableNoLabel & strTableNo <> "" Then
            ' Table and pax rows switch to their own font size and reset straight after. This
            ' keeps later rows at the default size.
            strData += "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
            strData += strTableNoLabel & "|" & strTableNo & "|" & "|" & "|" & vbNewLine
            strData += "~~font size~~default" & vbNewLine
        End If

        If strPaxLabel & strPax <> "" Then
            strData += "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
            strData += strPaxLabel & "|" & strPax & "|" & "|" & "|" & vbNewLine
            strData &= "~~font size~~default" & vbNewLine
        End If

        ' The inserter is printed whenever the flag is on, even when the admin code lookup returns
        ' nothing.
        If WELSALIXAdmin3x.varHeaderInsertBy Then strData += "Dimasukkan oleh:" & "|" & WELSALIX3x.getAdminUserCodeFromAdminID(rs("insertby")).ToString & "|" & "|" & "|" & vbNewLine

        ' The date strings are filled only when the parse and year test passed above. With a flag
        ' on but no valid date, no row is written.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            If strJBdueDateLabel & strJBDueDate <> "" Then strData += strJBdueDateLabel & "|" & strJBDueDate & "|" & "|" & "|" & vbNewLine
            If strJBRcvDateLabel & strJBRcvDate <> "" Then strData += strJBRcvDateLabel & "|" & strJBRcvDate & "|" & "|" & "|" & vbNewLine
        End If

        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            If strWFGdateLabel & strWFGDate <> "" Then strData += strWFGdateLabel & "|" & strWFGDate & "|" & "|" & "|" & vbNewLine
            If strWFGRcvDateLabel & strWFGRcvDate <> "" Then strData += strWFGRcvDateLabel & "|" & strWFGRcvDate & "|" & "|" & "|" & vbNewLine
        End If

        If WELSALIXAdmin3x.varHeaderServiceDate Then
            If strJSdateLabel & strJSDate <> "" Then strData += strJSdateLabel & "|" & strJSDate & "|" & "|" & "|" & vbNewLine
            If strJSRcvDateLabel & strJSRcvDate <> "" Then strData += strJSRcvDateLabel & "|" & strJSRcvDate & "|" & "|" & "|" & vbNewLine
        End If

        ' The header reader has to be released here. cmd's connection is reused next for the
        ' category and item queries, and the connection cannot run a new command while this reader
        ' is open.
        rs.Close()
        strData += " " & vbNewLine

        '=========================================================================================================================
        ' print job summ

        strData += "~~line~~" & vbNewLine

        ' Only the newest job sheet for the transaction is used, ordered by jobdate descending.
        ' Rows whose offline flag is '3' are left out.
        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
            Dim dtJob As New DataTable
            Dim adpJob As SqlClient.SqlDataAdapter
            Dim strqListJob As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD" & _
                " from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null)" & _
                " order by jobdate desc"
            strqListJob = tsql_mysql.t_my_select(strqListJob)
            dtJob = New DataTable
            adpJob = getAdp(strqListJob)
            adpJob.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)

            adpJob.Fill(dtJob)
            If dtJob.Rows.Count > 0 Then

                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    strData &= "No.Kerja:" & "|" & dtJob.Rows(0).Item("jobno") & "|" & "Tarikh Kerja:" & "|" & dtJob.Rows(0).Item("jobdate") & "|" & vbNewLine
                End If
                If WELSALIXAdmin3x.varPrintJobDtl = True Then
                    strData &= "Pakar Optik:" & "|" & WELSALIXAdmin3x_local.getUserCode_Table(dtJob.Rows(0).Item("optician_admin_uuid")) & "|" & "Bingkai:" & "|" & dtJob.Rows(0).Item("frame") & "|" & vbNewLine
                    strData &= "Kanta:" & "|" & dtJob.Rows(0).Item("lenses") & "|" & "Kenyataan:" & "|" & dtJob.Rows(0).Item("remark") & "|" & vbNewLine

                    ' The eye measurement grid uses a nine-column layout: a label column, seven
                    ' narrow value columns and a wide filler. The right-eye and left-eye rows are
                    ' right-aligned in the first cell.
                    strData += "~~column size~~" & "150|50|50|50|50|50|50|50|270" & vbNewLine
                    strData += "~~alignDef~~" & "L|C|C|C|C|C|C|C|C" & vbNewLine
                    strData += "Records:" & "|" & "[SPH]" & "|" & "[CYL]" & "|" & "[AX]" & "|" & "[ADD]" & "|" & "[VA]" & "|" & "[Seg HT]" & "|" & "[OC HT]" & "|" & vbNewLine
                    strData += "~~alignDef~~" & "R|C|C|C|C|C|C|C|C" & vbNewLine
                    ' String + is used with the row values, so each measurement is placed in its
                    ' column in the SPH, CYL, AX, ADD, VA, Seg HT, OC HT order of the title row
                    ' above.
                    strData = strData + " R-|" + dtJob.Rows(0).Item("R_SPH") + "|" + dtJob.Rows(0).Item("R_CYL") + "|" + dtJob.Rows(0).Item("R_AX") + "|" + dtJob.Rows(0).Item("R_ADD") + "|" + dtJob.Rows(0).Item("R_VA") + "|" + dtJob.Rows(0).Item("SEG_HT") + "|" + dtJob.Rows(0).Item("OC_HT") + "|" + vbNewLine
                    strData = strData + " L-|" + dtJob.Rows(0).Item("L_SPH") + "|" + dtJob.Rows(0).Item("L_CYL") + "|" + dtJob.Rows(0).Item("L_AX") + "|" + dtJob.Rows(0).Item("L_ADD") + "|" + dtJob.Rows(0).Item("L_VA") + "|" + dtJob.Rows(0).Item("L_SEG_HT") + "|" + dtJob.Rows(0).Item("L_OC_HT") + "|" + vbNewLine
                    ' The combined PD value goes in one cell, and the right and left values share
                    ' the next cell as "right/left".
                    strData = strData & WELSALIXAdmin3x.varJobSheetNPDText & ":|" + dtJob.Rows(0).Item("PD") + "|" + dtJob.Rows(0).Item("R_PD") + "/" + dtJob.Rows(0).Item("L_PD") + "||||||" + vbNewLine
                    ' Restores the five-column layout so any later header-area rows line up as
                    ' before.
                    strData += "~~column size~~" & "150|260|130|200|30" & vbNewLine
                    strData += "~~alignDef~~" & "L|L|R|L|L" & vbNewLine
                End If
                strData += " " & vbNewLine
            End If
        End If

        ' The latest linked event is picked by events_time descending. Events with offline '3' are
        ' excluded, but the left join still returns the link row when no event matches.
        If WELSALIXAdmin3x.varPrintAppSumm = True Then
            Dim dtJob As New DataTable
            Dim adpJob As SqlClient.SqlDataAdapter
            Dim strqListJob As String = "select top(1) subject, events_time, events_body" & _
                " from doc_event de" & _
                " left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null)" & _
                " order by events_time desc"
            strqListJob = tsql_mysql.t_my_select(strqListJob)
            dtJob = New DataTable
            adpJob = getAdp(strqListJob)
            adpJob.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)

            adpJob.Fill(dtJob)
            If dtJob.Rows.Count > 0 Then
                strData &= "Appointment:" & "|" & dtJob.Rows(0).Item("subject") & "|" & "Tarikh App:" & "|" & dtJob.Rows(0).Item("events_time") & "|" & vbNewLine
                If WELSALIXAdmin3x.varPrintAppDtl = True Then strData &= "Huraian:" & "|" & dtJob.Rows(0).Item("events_body") & "|" & "|" & "|" & vbNewLine
                strData &= " " & vbNewLine
            End If
        End If

        ' Vehicle details come from the first returned link row. There is no ORDER BY, so when
        ' several vehicles are linked, the one shown depends on the database's row order.
        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            Dim dtJob As New DataTable
            Dim adpJob As SqlClient.SqlDataAdapter
            Dim strqListJob As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage" & _
                " from vehicle_doc vd" & _
                " left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
            dtJob = New DataTable
            adpJob = getAdp(strqListJob)
            adpJob.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)

            adpJob.Fill(dtJob)
            If dtJob.Rows.Count > 0 Then
                strData &= "No. Reg.:" & "|" & dtJob.Rows(0).Item("regno") & "|" & "Perbatuan:" & "|" & dtJob.Rows(0).Item("mileage") & "|" & vbNewLine
                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    strData &= "Model:" & "|" & dtJob.Rows(0).Item("model") & "|" & "Warna:" & "|" & dtJob.Rows(0).Item("color") & "|" & vbNewLine
                    strData &= "Buatan:" & "|" & dtJob.Rows(0).Item("maker") & "|" & "Kenyataan:" & "|" & dtJob.Rows(0).Item("remark") & "|" & vbNewLine

                End If
                strData &= " " & vbNewLine
            End If
        End If

        ' An empty column-size directive ends the header-area layout before the item table sets
        ' its own.
        strData += "~~column size~~" & vbNewLine
        Dim itempricetotal As Decimal = 0
        Dim totaldtl As Decimal = 0
        Dim instruction As String = ""
        Dim totalitemcount As Decimal = 0
        ' VB arrays are declared by upper bound, so this array has one slot more than the item
        ' count. Only rows that are not set components fill slots, in order, and temp_i counts how
        ' many were filled.
        Dim dtItemDtl As Integer = tax_cls.getItemCountInPOSDetail(posuuid, str_appendSql)
        Dim temp_itemdetail(dtItemDtl) As clsTax.itemdetail
        Dim temp_i As Integer = 0
        Dim bonus_list As New List(Of String)
        Dim dtCat As New Dictionary(Of String, String)
        ' Categorized mode first collects the distinct categories of the transaction's items into
        ' a dictionary keyed by categoryuuid. Items with no category map to the key "", because a
        ' null uuid's ToString is empty. GROUP BY keeps keys unique, so Add never sees a
        ' duplicate.
        If WELSALIXAdmin3x.varCategorizeItem Then
            cmd.CommandText = "Select c.category, c.categoryuuid" & _
                            " From posdetail" & str_appendSql & " as posdetail" & _
                            " Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid" & _
                            " Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid" & _
                            " Where posdetail.posuuid = @posuuid" & _
                            " group by c.categoryuuid, c.category"
            rs = cmd.ExecuteReader
            While rs.Read
                dtCat.Add(rs("categoryuuid").ToString, rs("category").ToString)
            End While
            rs.Close()
            ' Each category block writes its own bold caption, column titles and header end
            ' directive, so the column titles repeat above every category.
            For Each kvp As KeyValuePair(Of String, String) In dtCat
                strData &= "~~font style~~bold" & vbNewLine
                strData &= "~~column size~~" & "||" & vbNewLine & vbNewLine
                strData &= "Kategory" & " : " & kvp.Value & vbNewLine
                strData &= "~~column size~~" & "40|200|70|60|80|80|70|70|80|70" & vbNewLine
                strData &= "~~alignDef~~" & "L|L|R|R|R|R|R|R|R|R" & vbNewLine

                strData += "~~line~~" & vbNewLine

                strData += "~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbNewLine

                ' Ten columns: No, title, quantity, optional unit, price, amount, discount, tax,
                ' nett and optional tax code. The unit and tax code titles are blank when those
                ' settings are off, but their columns keep their widths.
                strData &= "No" & "|" & "Judul" & "|" & "Ktn|" & (If(WELSALIXAdmin3x.varDtlUnit, "Unit", "")) & "|Harga(" & WELSALIXAdmin3x.varCurrency & ")" & _
                            "|Jumlah(" & WELSALIXAdmin3x.varCurrency & ")|Diskaun|Cukai" & _
                            "|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & _
                            If(WELSALIXAdmin3x.varPrintTaxCode, "Kod Cukai", "") & vbNewLine

                strData += "~~line~~" & vbNewLine
                strData += "~~font style~~default" & vbNewLine

                strData += "~~header end~~" & vbNewLine


                strData += "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbNewLine

                Dim cat_id As String = ""
                ' The category parameter is added on the first pass and only its value is updated
                ' afterwards. Adding it again to the reused command would duplicate the parameter
                ' name. Uncategorized items are matched with IS NULL instead of a parameter.
                If kvp.Key <> "" Then
                    cat_id = " and c.categoryuuid=@categoryuuid "
                    If cmd.Parameters.Contains("@categoryuuid") Then
                        cmd.Parameters("@categoryuuid").Value = kvp.Key
                    Else
                        cmd.Parameters.AddWithValue("@categoryuuid", kvp.Key)
                    End If
                Else
                    cat_id = " and c.categoryuuid is null "
                End If


                ' The discount percent is worked out in SQL as discount / price / qty × 100,
                ' rounded to four places, and is 0 when discount or price is 0. For example, price
                ' 10, qty 2 and discount 5 give 5 / 10 / 2 × 100 = 25.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode,ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " & _
                "From posdetail" & str_appendSql & " as posdetail " & _
                "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " & _
                "Left Join unit u On posdetail.unituuid = u.unituuid " & _
                "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
                "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " & _
                "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " & _
                "Where posdetail.posuuid = @posuuid " & cat_id & " order by posdetail.itemid_drink"
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                rs = cmd.ExecuteReader()
                Dim modifier_count As Integer = 0
                Do While rs.Read
                    Dim itemuuid As String = rs("itemuuid").ToString.Replace("'", "")
                    ' The line amount is price × qty through Val, before any discount. For
                    ' example, 12.50 × 3 gives "37.5". It goes into the amount column and the
                    ' running gross total.
                    Dim amount As String = (Val(rs("price").ToString.Replace("'", "")) * Val(rs("itemqty").ToString.Replace("'", ""))).ToString
                    Dim price As String = rs("price").ToString.Replace("'", "")
                    Dim qty2 As String = rs("itemqty").ToString.Replace("'", "")
                    Dim itemcode As String = rs("itemcode").ToString
                    Dim dtlitemcode As String = rs("dtlitemcode").ToString
                    ' A code stored on the detail row overrides the master item code. The nickname
                    ' below overrides both when the nickname setting is on and a nickname exists.
                    If dtlitemcode <> "" Then
                        itemcode = dtlitemcode
                    End If
                    Dim itemdesc As String = rs("itemdesc").ToString
                    Dim itemRemark As String = rs("remark").ToString
                    Dim serialno As String = rs("serialno").ToString.Replace("'", "")
                    Dim discount As String = rs("discount").ToString.Replace("'", "")
                    Dim percent As String = rs("percent").ToString.Replace("'", "")
                    Dim unit As String = rs("unitname").ToString.Replace("'", "")

                    Dim itemoption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtDocOpt, rs("posdetailuuid").ToString.Replace("'", ""))
                    instruction = rs("instruction").ToString.Replace("'", "")
                    Dim itemVoucher As String = rs("voucher").ToString.Replace("'", "")
                    Dim posdetuuid As String = rs("posdetailuuid").ToString.Replace("'", "")
                    Dim adminUuid As String = rs("adminuuid").ToString.Replace("'", "") 'get from ack_print in posdetail
                    Dim setid As String = rs("setid").ToString.Replace("'", "")
                    Dim tax_type As String = rs("tax_type").ToString.Replace("'", "")
                    Dim tax_amount As Double = Val(rs("tax_amount").ToString.Replace("'", ""))
                    Dim tax_code As String = rs("taxcode").ToString.Replace("'", "")
                    Dim item_nickname = rs("nickname").ToString.Replace("'", "")
                    Dim serial_ctrl_online As Integer = Val(rs("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim GoodsExchangeInPOSDtl As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtDocGoodsExchange, rs("posdetailuuid").ToString.Replace("'", ""))

                    If WELSALIXAdmin3x.varDtlNameWithNick = True And item_nickname <> "" Then
                        itemcode = item_nickname
                    End If
                    bonus_list.Add(itemuuid & "~~" & amount & "~~" & qty2 & "~~" & discount)
                    Dim itemNo As String = ""
                    Dim strTax As String = ""

                    ' Rows with setid "1" get no running number and no tax entry. With
                    ' hide-set-details on, Continue Do skips the printed row and the totals too.
                    ' All other rows are numbered from 1 within the current loop; the counter
                    ' restarts for each category.
                    If setid = "1" Then
                        itemNo = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue Do
                        End If
                    Else
                        modifier_count = modifier_count + 1
                        itemNo = modifier_count.ToString

                        ''adding items'value into the taxation object
                        Dim dPrice As Double = CDbl(price)

                        ' The unit price is stored after the line discount percent. For example,
                        ' price 10 at 25 percent gives 10 - 10 × 25 / 100 = 7.5, stored with the
                        ' quantity and the percent for the tax helper.
                        temp_itemdetail(temp_i).unitPrice = dPrice - ((dPrice * CDbl(percent)) / 100)
                        temp_itemdetail(temp_i).qty = CDbl(qty2)
                        temp_itemdetail(temp_i).discount_percentage = CDbl(percent)

                        ''adding tax object if taxtype is something else
                        If tax_amount > 0 Then

                            strTax = tax_cls.getTaxChargeString(tax_type, tax_amount)
                            temp_itemdetail(temp_i).tax = strTax
                            temp_itemdetail(temp_i).tax_type = tax_type
                        ElseIf tax_type = "Inclusive Percentage" Then
                            temp_itemdetail(temp_i).tax = "0% incl"
                        End If

                        temp_i = temp_i + 1
                    End If
                    ' The printed row text comes from prepareReceiptString_itemDtl. strTax is
                    ' passed along, so the tax cell matches what went into the tax array.
                    strData &= prepareReceiptString_itemDtl(itemNo, posuuid, itemuuid, amount, price, qty2, itemcode, itemdesc, itemRemark, _
                                                             serialno, discount, unit, itemoption, instruction, itemVoucher, posdetuuid, adminUuid, _
                                                             setid, strTax, tax_code, dtItemBarcode, serial_ctrl_online, item_nickname, GoodsExchangeInPOSDtl)

                    ' Running totals for the footer row: line discounts, gross amount and
                    ' quantity. Set component rows that are shown also count here, though they
                    ' have no tax array slot.
                    totaldtl = totaldtl + CDec(Val(discount))
                    itempricetotal = itempricetotal + Val(amount)
                    totalitemcount = totalitemcount + Val(qty2)
                Loop
                ' Each category block closes its vertical-line directive and adds a dashed
                ' separator once, after its last item.
                strData += "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine
                strData += "~~dashline~~" & vbNewLine
                rs.Close()

            Next
        Else
            ' Uncategorized mode runs one item query with the same columns and percent formula,
            ' but with no category filter, in itemid_drink order.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, ext.tax_type, ext.tax_amount, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " & _
                            "From posdetail" & str_appendSql & " as posdetail " & _
                            "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " & _
                            "Left Join unit u On posdetail.unituuid = u.unituuid " & _
                            "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
                            "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " & _
                            "Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid " & _
                            " Where posdetail.posuuid = @posuuid " & _
                            "order by posdetail.itemid_drink"
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)

            rs = cmd.ExecuteReader
            strData &= "~~font style~~bold" & vbNewLine
            strData &= "~~column size~~" & "40|200|70|60|80|80|70|70|80|70" & vbNewLine
            strData &= "~~alignDef~~" & "L|L|R|R|R|R|R|R|R|R" & vbNewLine
            strData += "~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbNewLine

            strData &= "No" & "|" & "Judul" & "|" & "Ktn|" & (If(WELSALIXAdmin3x.varDtlUnit, "Unit", "")) & "|Harga(" & WELSALIXAdmin3x.varCurrency & ")" & _
                        "|Jumlah(" & WELSALIXAdmin3x.varCurrency & ")|Diskaun|Cukai" & _
                        "|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & _
                        If(WELSALIXAdmin3x.varPrintTaxCode, "Kod Cukai", "") & vbNewLine

            strData += "~~font style~~default" & vbNewLine
            strData += "~~line~~" & vbNewLine

            strData += "~~header end~~" & vbNewLine
            strData += "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbNewLine
            Dim modifier_count As Integer = 0
            Do While rs.Read
                Dim itemuuid As String = rs("itemuuid").ToString.Replace("'", "")
                Dim amount As String = (Val(rs("price").ToString.Replace("'", "")) * Val(rs("itemqty").ToString.Replace("'", ""))).ToString
                Dim price As String = rs("price").ToString.Replace("'", "")
                Dim qty2 As String = rs("itemqty").ToString.Replace("'", "")
                Dim itemcode As String = rs("itemcode").ToString
                Dim dtlitemcode As String = rs("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    itemcode = dtlitemcode
                End If
                Dim itemdesc As String = rs("itemdesc").ToString
                Dim itemRemark As String = rs("remark").ToString
                Dim serialno As String = rs("serialno").ToString.Replace("'", "")
                Dim discount As String = rs("discount").ToString.Replace("'", "")
                Dim percent As String = rs("percent").ToString.Replace("'", "")
                Dim unit As String = rs("unitname").ToString.Replace("'", "")

                Dim itemoption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtDocOpt, rs("posdetailuuid").ToString.Replace("'", ""))
                instruction = rs("instruction").ToString.Replace("'", "")
                Dim itemVoucher As String = rs("voucher").ToString.Replace("'", "")
                Dim posdetuuid As String = rs("posdetailuuid").ToString.Replace("'", "")
                Dim adminUuid As String = rs("adminuuid").ToString.Replace("'", "") 'get from ack_print in posdetail
                Dim setid As String = rs("setid").ToString.Replace("'", "")
                Dim tax_type As String = rs("tax_type").ToString.Replace("'", "")
                Dim tax_amount As Double = Val(rs("tax_amount").ToString.Replace("'", ""))
                Dim tax_code As String = rs("taxcode").ToString.Replace("'", "")
                Dim item_nickname = rs("nickname").ToString.Replace("'", "")
                Dim serial_ctrl_online As Integer = Val(rs("serial_ctrl_online").ToString.Replace("'", ""))
                Dim GoodsExchangeInPOSDtl As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtDocGoodsExchange, rs("posdetailuuid").ToString.Replace("'", ""))
                If WELSALIXAdmin3x.varDtlNameWithNick = True And item_nickname <> "" Then
                    itemcode = item_nickname
                End If
                bonus_list.Add(itemuuid & "~~" & amount & "~~" & qty2 & "~~" & discount)
                Dim itemNo As String = ""
                Dim strTax As String = ""

                If setid = "1" Then
                    itemNo = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue Do
                    End If
                Else
                    modifier_count = modifier_count + 1
                    itemNo = modifier_count.ToString

                    ''adding items'value into the taxation object
                    Dim dPrice As Double = CDbl(price)

                    temp_itemdetail(temp_i).unitPrice = dPrice - ((dPrice * CDbl(percent)) / 100)
                    temp_itemdetail(temp_i).qty = CDbl(qty2)
                    temp_itemdetail(temp_i).discount_percentage = CDbl(percent)

                    ''adding tax object if taxtype is something else
                    If tax_amount > 0 Then

                        strTax = tax_cls.getTaxChargeString(tax_type, tax_amount)
                        temp_itemdetail(temp_i).tax = strTax
                        temp_itemdetail(temp_i).tax_type = tax_type
                    ElseIf tax_type = "Inclusive Percentage" Then
                        temp_itemdetail(temp_i).tax = "0% incl"
                    End If

                    temp_i = temp_i + 1
                End If
                strData += prepareReceiptString_itemDtl(itemNo, posuuid, itemuuid, amount, price, qty2, itemcode, itemdesc, itemRemark, _
                                                         serialno, discount, unit, itemoption, instruction, itemVoucher, posdetuuid, adminUuid, _
                                                         setid, strTax, tax_code, dtItemBarcode, serial_ctrl_online, item_nickname, GoodsExchangeInPOSDtl)
                ' Unlike the categorized path, a dashed line and a blank line follow every item
                ' here.
                strData += "~~dashline~~" & vbNewLine & vbNewLine
                totaldtl = totaldtl + CDec(Val(discount))
                itempricetotal = itempricetotal + Val(amount)
                totalitemcount = totalitemcount + Val(qty2)
            Loop

            rs.Close()
        End If

        strData += "~~font size~~default" & vbNewLine

        'Start to check checklist items
        If WELSALIXAdmin3x.varPosAttach Then
            Dim dtAttach As DataTable
            dtAttach = New DataTable
            Dim strqCkl = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            adp = getAdp(strqCkl)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                adp.Fill(dtAttach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If dtAttach.Rows.Count > 0 Then
                strData &= "|Senarai lampiran barang" & "||||||||" & vbNewLine
                For Each rowCKL As DataRow In dtAttach.Rows
                    strData &= "|" & rowCKL("attach_dtl").ToString & If(rowCKL("attach_type").ToString = "OTHER", "", " - " & rowCKL("attach_type").ToString) & "||||||||" & vbNewLine
                Next
                strData &= "~~dashline~~" & vbNewLine
            End If
        End If

        'Start to show what items are optained in locker
        If WELSALIXAdmin3x.varCustomerLocker And Not customeruuid = "" Then
            Dim dtLocker As DataTable
            dtLocker = New DataTable
            Dim strqCklLocker = "select i.itemcode, cl.qty from customer_locker cl" & _
            " left join inventoryitem i on i.itemuuid = cl.itemuuid" & _
            " where cl.customeruuid = @customeruuid" & _
            " and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or " & _
            " datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            strqCklLocker = tsql_mysql.t_my_select(strqCklLocker)
            adp = getAdp(strqCklLocker)
            adp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)

            Try
                adp.Fill(dtLocker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If dtLocker.Rows.Count > 0 Then
                strData &= "|Senarai Barang dlm Loker" & "||||||||" & vbNewLine
                For Each rowCKL As DataRow In dtLocker.Rows
                    strData &= "|- " & rowCKL("qty").ToString & "x " & rowCKL("itemcode").ToString & "||||||||" & vbNewLine
                Next
                strData &= "~~dashline~~" & vbNewLine
            End If
        End If

        ' Where the page footer starts depends on the setting. With "Display In All Pages" it
        ' starts before the totals. With "Display In Last Page Only" it starts after the payment
        ' details.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            strData += "~~pagefooter_start~~" & vbNewLine
        End If

        ' The payment query reuses cmd and its @posuuid parameter. Only the first payment row is
        ' read, and this reader stays open until the end of the method because the footer choice
        ' reads payment_type from it.
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & str_appendSql & _
                          " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid = @posuuid"
        rs = cmd.ExecuteReader
        rs.Read()
        ' The paid amount, extra discount and voucher value go through Val, so blank or
        ' non-numeric values count as 0.
        Dim paidamount As Double = CDec(Val(rs("paidamount").ToString.Replace("'", "")))
        Dim discounttotal As Double = CDec(Val(rs("discount").ToString.Replace("'", "")))
        Dim voucher As Double = Val(rs("voucher").ToString.Replace("'", ""))

        ' Both totals are computed from the filled tax array, so any row not added there, such as
        ' set components, is excluded from these figures.
        Dim ValueBFDiscount As Double = tax_cls.getGrandTotalBeforeExtraDiscount(temp_itemdetail)
        Dim itemcountNTax As Double = tax_cls.getTotalItem(temp_itemdetail)

        Dim dtvoucher As DataTable
        dtvoucher = New DataTable
        ' Each loader fills its table with the voucher rows and returns the amount applied. The
        ' tables are read again near the end to print voucher numbers.
        Dim voucherAmount As Double = pos_cls.loadOfflineVoucher(dtvoucher, posuuid, itemcountNTax)

        Dim dtvoucher2 As DataTable
        dtvoucher2 = New DataTable
        Dim voucherAmount2 As Double = pos_cls.load3rdPartyVoucher(dtvoucher2, posuuid, itemcountNTax)

        Dim varValueBFTax As Double = tax_cls.getGrandTotalBeforeExtraDiscount(temp_itemdetail) - discounttotal - voucherAmount - voucherAmount2

        Dim bsrvcTotal As String = ""
        Dim bvalueAFTaxDbl As Double = 0

        ' The service charge and tax settings give defaults, which are overwritten by the values
        ' stored on the payment row. A failed read keeps the default.
        Dim strSrvcAmount As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            strSrvcAmount = rs("s_charge_amount").ToString
        Catch ex As Exception
        End Try
        Dim strSrvcType As String = WELSALIXAdmin3x.varSrvcType
        Try
            strSrvcType = rs("s_charge_type").ToString
        Catch ex As Exception
        End Try
        Dim strTaxAmount As String = WELSALIXAdmin3x.varTaxAmount
        Try
            strTaxAmount = rs("otax_amount").ToString
        Catch ex As Exception
        End Try


        Dim srvcString As String = ""


        srvcString = tax_cls.getServiceChargeString(strSrvcType, strSrvcAmount)

        Dim btaxamountDbl As Double = 0
        Dim btotalvalueAFTaxAdnSrvcDbl As Double = 0

        ' The SQL wraps these tourism tax fields in COALESCE, so the implicit string-to-number
        ' conversions here never receive a null.
        Dim tourism_tax_value As Double = rs("tourism_tax_value").ToString
        Dim tourism_tax_enabled As Integer = rs("tourism_tax_enabled").ToString
        Dim tourism_tax_type As String = rs("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = rs("tourism_tax_amount").ToString

        Dim bonusdeduction = voucherAmount + voucherAmount2


        ''Totalvalueaftertaxandsrvc = total value after exclusing tax and srvc charge
        ''btotaltax = total tax amount

        If discounttotal + bonusdeduction > itemcountNTax And bonusdeduction > 0 Then
            bonusdeduction = itemcountNTax - discounttotal
        End If

        ' Tourism tax is added after the tax helper's inclusive total. Both helpers receive the
        ' same combined deduction of discount plus capped vouchers.
        btotalvalueAFTaxAdnSrvcDbl = tax_cls.getTotalValueInclusiveTaxAndSrvc(temp_itemdetail, itemcountNTax, discounttotal + bonusdeduction, bvalueAFTaxDbl, srvcString, strSrvcType) + tourism_tax_value
        btaxamountDbl = tax_cls.getTotalValueTaxed(temp_itemdetail, itemcountNTax, discounttotal + bonusdeduction, bvalueAFTaxDbl, CDbl(strTaxAmount))

        ' The service charge total is read from bvalueAFTaxDbl after the two helper calls that
        ' receive it.
        bsrvcTotal = bvalueAFTaxDbl.ToString("0.00")

        strData += "~~line~~" & vbNewLine
        If WELSALIXAdmin3x.varCategorizeItem Then strData += "~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbNewLine

        ' Footer row under the item table. The quantity goes under the quantity column when
        ' enabled. The gross figure, the post-discount total plus line discounts, goes under the
        ' amount column, then the discounts, then the net total under the nett column.
        strData += "||" & (If(WELSALIXAdmin3x.varFooterItemCount, totalitemcount.ToString, Nothing)) & "|||" & FormatNumber(Val((ValueBFDiscount + totaldtl).ToString(WELSALIXAdmin3x.setDecimal)), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & FormatNumber(Val(totaldtl.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "||" & FormatNumber(Val(itemcountNTax.ToString(WELSALIXAdmin3x.setDecimal)), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
        strData += "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine

        strData += "~~line~~" & vbNewLine

        ' Layout for the summary block: six empty columns push each label into the seventh cell
        ' and each value into the ninth, matching the ||||||label||value| rows below.
        strData += "~~column size~~||||||200|10|100|40" & vbNewLine

        ' Guards the percentage division below. It comes after the totals row, so that row still
        ' shows the real zero.
        If itemcountNTax = 0 Then
            itemcountNTax = 1
        End If

        'display minus discount
        If WELSALIXAdmin3x.varFooterExtraDisc = True Or discounttotal > 0 Then
            strData += "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbNewLine
            ' Extra discount percent = discount ÷ item total × 100, rounded half away from zero to
            ' the configured decimals, then shown with two places. For example, 5 off 50 shows
            ' 10.00%.
            strData += "||||||Diskaun Tambahan (" & Math.Round((discounttotal / itemcountNTax) * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(discounttotal.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
            strData += "~~font size~~default" & vbNewLine
        End If
        If voucherAmount > 0 Then
            strData += "||||||Kupon||" & FormatNumber(Val(voucherAmount.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
        End If
        If voucherAmount2 > 0 Then
            strData += "||||||Baucar||" & FormatNumber(Val(voucherAmount2.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
        End If

        If WELSALIXAdmin3x.varFooterSrvc = True Then
            strData += "||||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & srvcString & ")", "") & "||" & FormatNumber(Val(bsrvcTotal), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
        End If
        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim taxamount As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                ' The percentage shown is the configured tax rate from settings, not the rate
                ' stored on the payment row that was used in the calculation.
                taxamount = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If
            strData += "||||||" & WELSALIXAdmin3x.varTaxLabel & taxamount & "||" & FormatNumber(Val(btaxamountDbl.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
        End If

        If tourism_tax_enabled Then
            Dim tourismdesc As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                ' %n in the configured description is replaced by the tourism tax rate or amount,
                ' shown with two decimals.
                tourismdesc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
            End If
            strData += "||||||" & WELSALIXAdmin3x.varTourismTaxLabel & tourismdesc & "||" & FormatNumber(Val(tourism_tax_value.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
        End If

        ' The total plus tax is passed with a 0.05 step to modGlobals.roundup. beforeRounding
        ' holds the same sum cut to two decimals, so the rounding row shows the difference between
        ' the two.
        Dim roundup As Decimal = modGlobals.roundup(btotalvalueAFTaxAdnSrvcDbl + btaxamountDbl, 0.05)
        Dim beforeRounding As Double = Val((btotalvalueAFTaxAdnSrvcDbl + btaxamountDbl).ToString("0.00"))
        If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
            ' The before-rounding line is written only when the rounded total is positive. The
            ' rounding row below prints 0.00 otherwise.
            If roundup > 0 Then
                strData += "||||||" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(beforeRounding) & "|" & vbNewLine
            End If
        End If

        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            strData += "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbNewLine

            If roundup > 0 Then
                strData += "||||||" & "Pengenapan" & "||" & (roundup - beforeRounding).ToString("0.00") & "|" & vbNewLine
            Else
                strData += "||||||" & "Pengenapan" & "||" & "0.00" & "|" & vbNewLine
            End If
            strData += "~~font size~~default" & vbNewLine
        End If


        '----------
        'Bank Charges------  Issue No 802
        Dim dtCCBank As New DataTable
        ' Bank charge amounts are summed over all rows. The percent keeps the value from the last
        ' row, so with several card payments only one rate is shown.
        pos_cls.loadCCBankCharges(dtCCBank, posuuid)

        Dim bankChgAmount As Double = 0
        Dim bankChgPercent As Double = 0
        If dtCCBank.Rows.Count > 0 Then
            For Each row As DataRow In dtCCBank.Rows
                bankChgAmount = bankChgAmount + row("ccbankchargesvalue")
                bankChgPercent = row("ccbankchargespercent")
            Next
        End If

        'MEMBER CARD - ISSUE NO 605
        Dim othersPmtExtraCharges As Double = 0
        othersPmtExtraCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        'Bank Charges----
        If WELSALIXAdmin3x.varFooterNett = True Then
            ' The amount in words covers the rounded total plus bank and other charges, cut to two
            ' decimals, with " only" added when the converter returns text.
            Dim nRoundUpNBank As Double = Val((roundup + bankChgAmount + othersPmtExtraCharges).ToString("0.00"))
            Dim n As Converter = New Converter(nRoundUpNBank, Converter.ConvertStyle.English)
            Dim str As String = n.Convert()
            If str <> "" Then
                str = str & " only"
            End If

            strData += "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbNewLine
            ' The nett row shows the rounded total alone. When extra charges exist, separate rows
            ' list them and a second Nett row shows the sum.
            strData += "||||||" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(roundup.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine

            If bankChgAmount > 0 Or othersPmtExtraCharges > 0 Then
                If bankChgAmount > 0 Then
                    strData += "||||||" & "Bank Cas(" & bankChgPercent & "%)" & "||" & FormatNumber(Val(bankChgAmount.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
                End If
                If othersPmtExtraCharges > 0 Then
                    strData += "||||||" & "lain Cas" & "||" & FormatNumber(Val(othersPmtExtraCharges.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
                End If
                strData += "||||||" & "Nett" & "||" & FormatNumber(Val((roundup + bankChgAmount + othersPmtExtraCharges).ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
            End If

            strData += "~~line~~" & vbNewLine
            strData += "~~font size~~default" & vbNewLine

            ' A near-full-width second column holds the amount in words on one row. The summary
            ' layout is then restored for the rows that follow.
            strData += "~~column size~~10|740|10|10|10|10|10|10||" & vbNewLine
            strData += "|" & str & "||||||||" & vbNewLine
            strData += "~~column size~~||||||200|10|100|40" & vbNewLine

            strData += "~~line~~" & vbNewLine

        End If

        '=========================================================================================================================

        If WELSALIXAdmin3x.varPrintPaymentHist = True Then

            Dim paymenthistcmd As SqlClient.SqlCommand
            paymenthistcmd = getCmd()
            paymenthistcmd.Connection.Open()
            ' The amounts are cast to DEC(12,2) in SQL, so a zero payment reads back as the text
            ' "0.00". That is why the history loop can skip zero rows by string comparison.
            paymenthistcmd.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid
            paymenthistcmd.Parameters.AddWithValue("@posuuid", posuuid)
            Dim rshist As SqlDataReader
            rshist = paymenthistcmd.ExecuteReader

            Dim totalpaid As Double = 0
            Dim histdatetime As Date

            strData += "~~dashline~~" & vbNewLine
            strData += "||" & "||||" & "Bayaran Sebelum:" & "|||" & vbNewLine

            Do While rshist.Read

                Dim histPaidAmount As String = rshist("paidamount").ToString.Replace("'", "")
                Dim amount As String = rshist("amount").ToString.Replace("'", "")
                Dim histCardType As String = rshist("card_type").ToString.Replace("'", "")
                Dim paymenttypeHist As String = rshist("payment_type").ToString.Replace("'", "")
                histdatetime = rshist("insertdate")

                ' Prepaid credit and redeem entries are printed as Cash. Other entries print their
                ' stored type name instead of the generic type.
                If paymenttypeHist = "Prepaid Credit" Or paymenttypeHist = "Redeem" Then
                    paymenttypeHist = "Cash"
                ElseIf paymenttypeHist = "Other" Then
                    paymenttypeHist = rshist("payment_type_name").ToString
                End If

                If histPaidAmount <> "0.00" Then
                    strData += "||||||" & paymenttypeHist & If(histCardType <> "", "(" & histCardType & ")", "") & "(" & histdatetime.ToString("yyyy-MM-dd HH:mm") & ")||" & FormatNumber(Val(histPaidAmount), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
                    totalpaid = totalpaid + Val(histPaidAmount)
                End If
            Loop

            If WELSALIXAdmin3x.varHistSumPaid Then
                strData += "||||||" & "Jumlah Bayaran: " & "||" & FormatNumber(Val(totalpaid.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
            End If
            ' Balance = rounded total + bank and other charges - all non-zero history payments.
            ' For example, 102.00 due with 60.00 paid shows 42.00.
            strData += "||||||" & "Baki: " & "||" & FormatNumber(Val((roundup + bankChgAmount + othersPmtExtraCharges - totalpaid).ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
            strData += "~~dashline~~" & vbNewLine

            rshist.Close()
            paymenthistcmd.Connection.Close()
        End If

        ' A voucher payment is split into the voucher value and the remainder of the paid amount,
        ' shown as cash.
        If paymenttype = "Voucher" Then
            strData += "||||||" & "Baucar" & "||" & FormatNumber(Val(voucher.ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
            strData += "||||||" & "Tunai" & "||" & FormatNumber(Val((paidamount - voucher).ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
        End If


        '____________________________________________________________________
        'Received amount

        If WELSALIXAdmin3x.varFooterTendered Then
            strData += "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbNewLine
            strData += "||||||" & "Bayaran" & "||" & FormatNumber(Val((paidamount).ToString("0.00")), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & "|" & vbNewLine
            strData += "~~font size~~default" & vbNewLine
        End If

        If WELSALIXAdmin3x.varFooterChange = True Then
            'non-cash payment types show a change of 0.00
            strData += "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbNewLine
            ' VB's And binds tighter than Or. So the change is 0.00 when the type is non-cash (not
            ' Multi and not empty), or the total is not positive, or payment does not exceed the
            ' amount due. For example, Cash with 50 paid on 42.35 due prints 7.65.
            If paymenttype.Contains("Cash") = False And paymenttype <> "Multi" And paymenttype <> "" Or roundup <= 0 Or Val(paidamount - (roundup + bankChgAmount + othersPmtExtraCharges)) <= 0 Then
                strData += "||||||" & "Tukaran" & "||0.00|" & vbNewLine
            Else
                strData += "||||||" & "Tukaran" & "||" & (paidamount - (roundup + bankChgAmount + othersPmtExtraCharges)).ToString("0.00") & "|" & vbNewLine
            End If
            strData += "~~Double line~~" & vbNewLine
            strData += "~~font size~~default" & vbNewLine
        End If

        Dim rsAcc As SqlDataReader
        Dim tAcc As SqlClient.SqlCommand
        tAcc = getCmd()
        tAcc.Connection.Open()
        cmdAcc = tAcc

        ' Grouping collapses repeated history rows with the same payment details. The approval
        ' code and expiration are taken as maxima per group.
        cmdAcc.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pt.payment_type ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration " & _
                "FROM pos_payment_hist pph " & _
                "LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id " & _
                "where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.privilege_card_no,pph.check_no,pph.cc_trace_no;"
        cmdAcc.Parameters.AddWithValue("@posuuid", posuuid)
        rsAcc = tAcc.ExecuteReader

        Dim checkno As String
        Dim privCardNo As String
        Dim card_type As String
        Dim paymenttype2 As String
        Dim cc_no As String
        Dim cc_trace_no As String
        Dim cc_approval_code As String
        Dim datease As String

        Do While rsAcc.Read

            card_type = rsAcc("card_type").ToString
            paymenttype2 = rsAcc("payment_type").ToString
            cc_no = rsAcc("cc_no").ToString
            checkno = rsAcc("check_no").ToString
            privCardNo = rsAcc("privilege_card_no").ToString
            cc_trace_no = rsAcc("cc_trace_no").ToString
            cc_approval_code = rsAcc("cc_approval_code").ToString
            ' The expiration is formatted with the header date pattern and is printed as the date
            ' on cheque lines.
            datease = Date.Parse(rsAcc("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            ' Any exception while writing the details of a row becomes a blank line, and the loop
            ' goes on to the next payment.
            Try

                If paymenttype2 <> "Cash" Then
                    strData += " " & vbNewLine

                    If paymenttype2 = "Credit Card" Or paymenttype2 = "Debit Card" Then
                        Dim last4four As String = ""
                        Dim traceNo As String = ""
                        Dim approvalCode As String = ""

                        ' Only the last four digits are shown when the number is longer than four
                        ' digits. A shorter number is shown whole, and an empty one gives no line
                        ' text.
                        If cc_no.Length > 4 Then
                            last4four = "4 angka akhir: " & cc_no.Substring(cc_no.Length - 4)
                        ElseIf cc_no.Length > 0 Then
                            last4four = "4 angka akhir : " & cc_no
                        End If
                        If cc_trace_no <> "" Then
                            traceNo = " Trace #: " & cc_trace_no
                        End If
                        If cc_approval_code <> "" Then
                            approvalCode = " App Code: " & cc_approval_code
                        End If

                        strData += last4four & traceNo & approvalCode & vbNewLine
                    ElseIf paymenttype2 = "Cheque" Then
                        strData &= "No. Cek : " & checkno & " Tarikh : " & datease & vbNewLine
                    ElseIf paymenttype2 = "Privilege Card" Then
                        strData &= "No.Kad Istimewa : " & privCardNo & vbNewLine
                    End If

                End If

            Catch ex As Exception
                strData += " " & vbNewLine

            End Try

        Loop

        rsAcc.Close()
        tAcc.Connection.Close()
        '___________________________

        If dtvoucher.Rows.Count > 0 Then
            For i As Integer = 0 To dtvoucher.Rows.Count - 1
                If voucherAmount > 0 Then
                    strData = strData + "No. Kupon : " + dtvoucher.Rows(i).Item(0) + vbNewLine
                End If
            Next
        End If

        If dtvoucher2.Rows.Count > 0 Then
            For i As Integer = 0 To dtvoucher2.Rows.Count - 1
                If voucherAmount2 > 0 Then
                    strData = strData + "3rd Party Voucher No. : " + dtvoucher2.Rows(i).Item(0) + If(dtvoucher2(i)(4) <> "", "(" + dtvoucher2(i)(4) + ")", "") + vbNewLine
                End If
            Next
        End If

        ' For last-page-only footers, the page footer starts here, after the payment details, and
        ' the vertical lines of the item table are closed.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            strData += "~~pagefooter_start~~" & vbNewLine

            strData += "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbNewLine

        End If

        Dim strFooterAlignment As String = ""

        ' Three-column layouts for footer text. Any setting other than Left or Right gives centred
        ' text.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            strFooterAlignment &= ("~~column size~~" & "|1|1" & vbNewLine & "~~alignDef~~" & "L|L|L") & vbNewLine
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            strFooterAlignment &= ("~~column size~~" & "1|1|" & vbNewLine & "~~alignDef~~" & "R|R|R") & vbNewLine
        Else
            strFooterAlignment &= ("~~column size~~" & "1||1" & vbNewLine & "~~alignDef~~" & "C|C|C") & vbNewLine
        End If


        ' instruction was overwritten by every item row read, so this prints only the category
        ' instruction of the last item read.
        If instruction <> "" Then
            strData += " " & vbNewLine
            strData += strFooterAlignment
            strData += instruction & vbNewLine
        End If

        strData += " " & vbNewLine


        '_____________________________________
        'CUSTOMER DETAIL AND SIGNATURE
        If WELSALIXAdmin3x.varFooterCustDltandSign = True Then
            strData += prepareFeildForCustDtlandSignStringA4()
        End If
        '__________________________________
        'receipt footer

        If paidamount < roundup And rs("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                strData += strFooterAlignment
                strData += WELSALIXAdmin3x.varReceiptFooter.Replace(Chr(10), vbNewLine) & vbNewLine
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                strData += strFooterAlignment
                strData += WELSALIXAdmin3x.varReceiptFooter.Replace(Chr(10), vbNewLine) & vbNewLine
            End If
        End If

        ' QR code markup from QRCodePrint goes after the footer text and inside the page footer
        ' region.
        strData += QRCodePrint()

        ' The page footer ends here. The payment reader, which has been open since the footer
        ' section, and the shared connection are then released.
        strData += "~~pagefooter_end~~" & vbNewLine
        rs.Close()
        cmd.Connection.Close()

        Return strData

    End Function

End Class
