' Builds the printable markup for one POS transaction on an 80 mm receipt and returns it as a
' single string. The markup is made of "~~directive~~" lines for margins, column widths,
' alignment, fonts, images and barcodes, and "|"-separated cell lines. The one function runs in a
' fixed order: optional top barcode, margins, logo, shop header, customer and transaction details,
' then job sheet, appointment and vehicle blocks, item table, totals, payment history, card
' details, tax summary, footer and optional bottom barcode. Flags on WELSALIXAdmin3x choose which
' blocks appear and set their fonts and alignment. Totals, vouchers and customer data come from
' tax_cls, pos_cls and contact_dll. The main command's connection stays open for the whole run,
' and each reader on it is closed before the command runs its next query.
Imports JalveRio.modGlobals
Imports Zen.Barcode
Imports ixlavel

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Flags on type switch whole sections on: Logo, Header, TransInfo and PaymentInfo. When dummy
    ''' is set, the main pos, pos_payment and posdetail queries read from tables with "_dummy"
    ''' appended. When reprint is set, a reprint-count line is added to the header or footer. The
    ''' result is the full markup string, or an empty string when posuuid is empty.
    ''' </summary>
    Function prepareReceipt80Layout9(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional ByVal reprint As Boolean = False) As String
        If posuuid = "" Then Return ""

        Dim result As String = ""

        Dim dummycmd As String = ""
        ' Suffix added to the main table names, so "pos" becomes "pos_dummy" and "posdetail"
        ' becomes "posdetail_dummy" when dummy is True.
        If dummy = True Then
            dummycmd = "_dummy"
        End If

        ' Loaded once for the transaction and then searched for each detail row by
        ' getItemOptionsInPOSDtlFromDT, keyed by that row's posdetailuuid. The barcode table on
        ' the next line is likewise loaded once and handed to every item render call.
        Dim dt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim data_Bar_Inventory As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dt_goods_exchange As New DataTable
        ' The goods-exchange table is only loaded when the detail setting is on. Otherwise Nothing
        ' is passed to getGoodsExchangeInPOSDtlFromDT for every item row.
        If WELSALIXAdmin3x.varDtlGoodsExchange = True Then
            dt_goods_exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_goods_exchange = Nothing
        End If

        ' This command is reused for the header, category, item and payment queries. The @posuuid
        ' and @companyid parameters added here stay attached to it, so those later queries can use
        ' them without adding them again. Its connection is opened here and only closed near the
        ' end of the function.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        Dim tableno As String = ""
        Dim tableNoString As String = ""

        ' Every join is a left join, so a receipt with no customer, layout, header or terms still
        ' returns a row, and ToString turns the missing columns into "". The join to pos_payment
        ' can give several rows for one posuuid, but only the first row read below is used.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" + dummycmd + " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" + dummycmd + " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=@companyid"
        Dim rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' Only the first row is read. The reader stays open through the whole header section
        ' because the later blocks keep reading columns such as imagepath, pos_line1 to pos_line6,
        ' ic and tableno from it. It is closed just before the job-sheet block.
        rdr.Read()

        Dim personuuid As String = rdr("personid").ToString
        Dim receiptno As String = rdr("transno").ToString
        ' The transaction date is shown in the configured date format plus 12-hour time. For
        ' example, with "dd/MM/yyyy" the value becomes "05/03/2024 02:15:09 PM".
        Dim transdate As String = DateTime.Parse(rdr("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        Dim insertby As String = WELSALIX3x.getAdminUserCodeFromAdminID(rdr("insertby")).ToString
        ' The personid column is mapped to an admin user code. It is printed as "Delivered By" in
        ' the status block when the status is Delivery, and as "Opened By" in the footer
        ' otherwise.
        Dim openedby As String = WELSALIX3x.getAdminUserCodeFromAdminID(rdr("personid")).ToString
        ' The payment type label decides several later branches: the card-type list, the allowance
        ' and room lookups, the voucher/cash split, the change line, whether the Payment Type line
        ' is removed, and which footer text is used.
        Dim paymenttype As String = runningReceipt3x.getPaymenttype(posuuid)

        Dim headercomp As String = rdr("comname").ToString
        Dim headercontact As String = rdr("contact_person").ToString
        Dim headerofficeno As String = rdr("office_no").ToString
        Dim headeremail As String = rdr("email").ToString
        Dim headergstno As String = rdr("gstno").ToString
        Dim headerterm As String = rdr("verbal").ToString
        Dim status As String = rdr("status").ToString
        Dim customeruuid As String = rdr("customeruuid").ToString
        Dim headerremark As String = rdr("remark").ToString
        Dim headerPickupDate As String = ""
        Dim headerPickupDoneDate As String = ""
        Dim headerWarrantyDate As String = ""
        Dim headerWarrantyDoneDate As String = ""
        Dim headerServiceDate As String = ""
        Dim headerServiceDoneDate As String = ""

        ' A pickup date is shown only when it parses to a year after 2010. A value that fails
        ' TryParse keeps DateTime.MinValue (year 1), so it is dropped by the same test. The done
        ' date is checked only inside the due-date branch, so it never appears without a due date.
        ' The empty Catch leaves both strings empty if a column read fails.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim pickupDate As DateTime
                DateTime.TryParse(rdr("duedate").ToString, pickupDate)
                If Not (rdr("duedate").ToString = "") And pickupDate.Year > Val("2010") Then
                    headerPickupDate = "Pickup Date: " + pickupDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim pickupDoneDate As DateTime
                    DateTime.TryParse(rdr("pickup_donedate").ToString, pickupDoneDate)
                    If Not (rdr("pickup_donedate").ToString = "") And pickupDoneDate.Year > Val("2010") Then
                        headerPickupDoneDate = "Pickup Done: " + pickupDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Uses the same rule as the pickup block: the warranty date is shown only when it parses
        ' to a year after 2010, and the end date is only looked at once the warranty date passes.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim warrantyDate As DateTime
                DateTime.TryParse(rdr("warrantydate").ToString, warrantyDate)
                If Not (rdr("warrantydate").ToString = "") And warrantyDate.Year > Val("2010") Then
                    headerWarrantyDate = "Warranty Date: " + warrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim warrantyDoneDate As DateTime
                    DateTime.TryParse(rdr("warranty_donedate").ToString, warrantyDoneDate)
                    If Not (rdr("warranty_donedate").ToString = "") And warrantyDoneDate.Year > Val("2010") Then
                        headerWarrantyDoneDate = "Warranty End: " + warrantyDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Uses the same year-after-2010 filter for the service date and its done date, and errors
        ' are swallowed the same way.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim serviceDate As DateTime
                DateTime.TryParse(rdr("servicedate").ToString, serviceDate)
                If Not (rdr("servicedate").ToString = "") And serviceDate.Year > Val("2010") Then
                    headerServiceDate = "Service Date: " + serviceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim serviceDoneDate As DateTime
                    DateTime.TryParse(rdr("service_donedate").ToString, serviceDoneDate)
                    If Not (rdr("service_donedate").ToString = "") And serviceDoneDate.Year > Val("2010") Then
                        headerServiceDoneDate = "Service Done: " + serviceDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Optional receipt-number barcode at the very top, wrapped in start and end markers on one
        ' line.
        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            result += "~~barcode_start~~" + receiptno + "~~barcode_end~~" & vbNewLine
        End If

        Dim line As String = ""

        'set margin
        result += "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbNewLine
        result += "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbNewLine

        'print line
        result += " " + vbNewLine
        ' The default layout is three columns, a 3-wide left cell, an 844-wide centre cell and a
        ' 3-wide right cell. Header lines are written as "|text|", so the text falls in the centre
        ' column.
        result += "~~column size~~3|844|3" & vbNewLine
        ' Header alignment is applied to all three columns: "Left" gives L, "Right" gives R, and
        ' any other value gives centred text.
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            result += "~~alignDef~~L|L|L" & vbNewLine
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            result += "~~alignDef~~R|R|R" & vbNewLine
        Else
            result += "~~alignDef~~C|C|C" & vbNewLine
        End If

        Dim headerlogo As String = ""

        ' The logo is the custom header image named in the row's imagepath under
        ' generalImgPath\custom_header when custom headers are on. When custom headers are off, it
        ' is receiptLogoNew.jpg in My.Settings.fileLoc. If the chosen file does not exist,
        ' printLogo stays "" and no logo markup is built.
        If type.Logo = True Then
            'print logo
            Dim printLogo As String = ""
            If WELSALIXAdmin3x.varUseHeaderCustom = True And rdr("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath + "\custom_header\" + rdr("imagepath").ToString) = True Then
                    printLogo = generalImgPath + "\custom_header\" + rdr("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And IO.File.Exists(My.Settings.fileLoc + "\receiptLogoNew.jpg") = True Then
                printLogo = My.Settings.fileLoc + "\receiptLogoNew.jpg"
            End If

            If printLogo <> "" Then
                ' The configured size is scaled by 2.6, and the spare width out of 315 is split
                ' evenly on both sides. Worked example: a size of 200 gives LogoSize = floor(520)
                ' = 520 and FrontSpace = floor(57.5 × 2.6) = floor(149.5) = 149.
                Dim LogoSize As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                Dim FrontSpace As Integer = Math.Floor(((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2) * 2.6)
                ' The logo sits in the first, last or middle of three columns depending on header
                ' alignment. The other two columns get FrontSpace, and the image path goes between
                ' the imgpath markers in the matching cell.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    headerlogo = headerlogo & "~~column size~~" & LogoSize & "|" & FrontSpace & "|" & FrontSpace & vbNewLine
                    headerlogo += "~~imgpathstart~~" + printLogo + "~~imgpathend~~||" + vbNewLine
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    headerlogo = headerlogo & "~~column size~~" & FrontSpace & "|" & FrontSpace & "|" & LogoSize & vbNewLine
                    headerlogo += "||~~imgpathstart~~" + printLogo + "~~imgpathend~~" + vbNewLine
                Else
                    headerlogo = headerlogo & "~~column size~~" & FrontSpace & "|" & LogoSize & "|" & FrontSpace & vbNewLine
                    headerlogo += "|~~imgpathstart~~" + printLogo + "~~imgpathend~~|" + vbNewLine
                End If
            End If
        End If
        ' The built logo is placed at the top only when neither footer-logo setting is on.
        ' Otherwise headerlogo is held back and appended in the footer branch instead. The 3|844|3
        ' layout is written again because the logo lines replaced the column sizes.
        If type.Logo = True And WELSALIXAdmin3x.varUseLogoCashFooter = False And WELSALIXAdmin3x.varUseLogoOrderFooter = False Then
            result = result & headerlogo
            result += "~~column size~~3|844|3" & vbNewLine
        End If

        'print header
        Dim titleForReceiptNo As String = ""
        ' Header source priority: a pos_header row linked to this receipt, then the global custom
        ' header, then the 80 mm header, then WELSALIX3x.headeraddr.
        If type.Header = True Then
            If WELSALIXAdmin3x.varUseHeaderCustom = True And rdr("pos_headeruuid").ToString <> "" Then
                If rdr("pos_line1").ToString <> "" Then
                    result += "~~font style~~bold" + vbNewLine
                    result += "~~font size~~" + WELSALIXAdmin3x.varHeaderFirstRowFontSize + vbNewLine
                    result += "|" + rdr("pos_line1").ToString + "|" + vbNewLine
                    result += "~~font size~~default" + vbNewLine
                End If
                If rdr("pos_line2").ToString <> "" Then
                    result += "|" + rdr("pos_line2").ToString + "|" + vbNewLine
                End If
                If rdr("pos_line3").ToString <> "" Then
                    result += "|" + rdr("pos_line3").ToString + "|" + vbNewLine
                End If
                If rdr("pos_line4").ToString <> "" Then
                    result += "|" + rdr("pos_line4").ToString + "|" + vbNewLine
                End If
                If rdr("pos_line5").ToString <> "" Then
                    result += "|" + rdr("pos_line5").ToString + "|" + vbNewLine
                End If
                If rdr("pos_line6").ToString <> "" Then
                    result += "|" + rdr("pos_line6").ToString + "|" + vbNewLine
                End If
                If rdr("pos_receipt_label").ToString <> "" Then
                    titleForReceiptNo = rdr("pos_receipt_label").ToString
                End If
            ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.var80UseHeader = False) Then
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    result += "~~font size~~" + WELSALIXAdmin3x.varHeaderFirstRowFontSize + vbNewLine
                    result += "|" + WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", receiptno) + "|" + vbNewLine
                    result += "~~font size~~default" + vbNewLine
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    result += "~~font size~~" + WELSALIXAdmin3x.varHeaderSecondRowFontSize + vbNewLine
                    result += "|" + WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", receiptno) + "|" + vbNewLine
                    result += "~~font size~~default" + vbNewLine
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    result += "|" + WELSALIXAdmin3x.varReceiptHeader3 + "|" + vbNewLine
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    result += "|" + WELSALIXAdmin3x.varReceiptHeader4 + "|" + vbNewLine
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    result += "|" + WELSALIXAdmin3x.varReceiptHeader5 + "|" + vbNewLine
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    result += "|" + WELSALIXAdmin3x.varReceiptHeader6 + "|" + vbNewLine
                End If
            ElseIf WELSALIXAdmin3x.var80UseHeader = True Then
                ' The 80 mm header follows the same pattern with its own font-size settings. Only
                ' the first two lines support the "%receiptno" placeholder.
                If WELSALIXAdmin3x.var80ReceiptHeader1 <> "" Then
                    result += "~~font size~~" + WELSALIXAdmin3x.var80HeaderFirstRowFontSize + vbNewLine
                    result += "|" + WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", receiptno) + "|" + vbNewLine
                    result += "~~font size~~default" + vbNewLine
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader2 <> "" Then
                    result += "~~font size~~" + WELSALIXAdmin3x.var80HeaderSecondRowFontSize + vbNewLine
                    result += "|" + WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", receiptno) + "|" + vbNewLine
                    result += "~~font size~~default" + vbNewLine
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader3 <> "" Then
                    result += "|" + WELSALIXAdmin3x.var80ReceiptHeader3 + "|" + vbNewLine
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader4 <> "" Then
                    result += "|" + WELSALIXAdmin3x.var80ReceiptHeader4 + "|" + vbNewLine
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader5 <> "" Then
                    result += "|" + WELSALIXAdmin3x.var80ReceiptHeader5 + "|" + vbNewLine
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader6 <> "" Then
                    result += "|" + WELSALIXAdmin3x.var80ReceiptHeader6 + "|" + vbNewLine
                End If
            Else
                ' The fallback address can span several lines. Its line breaks become ~~newline~~
                ' markers so the whole address stays inside one centre cell.
                If WELSALIX3x.headeraddr <> "" Then
                    result += "|" + WELSALIX3x.headeraddr.Replace(vbNewLine, "~~newline~~") + "|" + vbNewLine
                End If
            End If

            ' The shop tax number is printed under any header source when enabled and not empty,
            ' using the long tax label.
            If WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "" Then
                result += "|" + WELSALIXAdmin3x.varTaxLabelLong + " :" + WELSALIXAdmin3x.varGSTNo + "|" + vbNewLine
            End If
        End If

        ' Transaction info block. The date labels built from the reader earlier are printed only
        ' when their own header flag is set and the string is not empty.
        If type.TransInfo = True Then
            If WELSALIXAdmin3x.varHeaderPickupDate = True Then
                If headerPickupDate <> "" Then
                    result = result & "|" & headerPickupDate & "|" & vbNewLine
                End If
                If headerPickupDoneDate <> "" Then
                    result = result & "|" & headerPickupDoneDate & "|" & vbNewLine
                End If

            End If
            If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
                If headerWarrantyDate <> "" Then
                    result = result & "|" & headerWarrantyDate & "|" & vbNewLine
                End If
                If headerWarrantyDoneDate <> "" Then
                    result = result & "|" & headerWarrantyDoneDate & "|" & vbNewLine
                End If

            End If

            If WELSALIXAdmin3x.varHeaderServiceDate = True Then
                If headerServiceDate <> "" Then
                    result = result & "|" & headerServiceDate & "|" & vbNewLine
                End If
                If headerServiceDoneDate <> "" Then
                    result = result & "|" & headerServiceDoneDate & "|" & vbNewLine
                End If

            End If

            ' The contact line uses the configured label, or "Contact" when the label is empty.
            ' The redeem-point and prepaid-credit lines are nested here, so they only appear
            ' together with the contact name. Val(...) > 0 hides zero, empty and non-numeric
            ' balances. Redeem points are looked up by customer, and prepaid credit by this
            ' receipt.
            If WELSALIXAdmin3x.varReceiptContactName = True AndAlso headercomp <> "" Then
                result += "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbNewLine
                result += "|" + (If(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80)) + ": " + rdr("comname").ToString + "|" + vbNewLine
                result += "~~font size~~default" + vbNewLine

                'redeem point
                If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                    Dim member_redeem_point As String = contact_dll.getMemberRedeemBalance(customeruuid)
                    If Val(member_redeem_point) > 0 Then
                        result += "|" + WELSALIXAdmin3x.varHeaderRedeemPointText + ": " + member_redeem_point + "|" + vbNewLine
                    End If
                End If
                'prepaid credit
                If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                    Dim member_prepaid_credit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                    If Val(member_prepaid_credit) > 0 Then
                        result += "|" + WELSALIXAdmin3x.varHeaderPrepaidCreditText + ": " + member_prepaid_credit + "|" + vbNewLine
                    End If
                End If
            End If

            If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso headercontact <> "" Then
                result += "|Contact Person: " + headercontact + "|" + vbNewLine
            End If

            Dim headeraddress As String = ""

            If WELSALIXAdmin3x.varReceiptContactAddress = True Then
                ' The customer address may hold several lines. They are joined with ~~newline~~
                ' markers so the "Address:" cell keeps them together.
                headeraddress = contact_dll.getAddress(customeruuid) ' need to show all address
                headeraddress = headeraddress.Replace(vbNewLine, "~~newline~~")
                Dim arg As String = headeraddress

                ' Trim stops an address made only of spaces from producing an empty "Address:"
                ' line.
                If Trim(headeraddress) <> "" Then
                    result += "|Address: " + headeraddress + "|" + vbNewLine
                End If

            End If

            If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
                ' The ic column is printed under the configurable label only when it has a value.
                Dim nric As String = rdr("ic").ToString
                If nric <> "" Then
                    result += "|" + WELSALIXAdmin3x.varReceiptContactNRICText + ": " + nric + "|" & vbNewLine
                End If
            End If

            If WELSALIXAdmin3x.varHeaderTerm = True AndAlso headerterm <> "" Then
                result += "|Term: " + headerterm + "|" & vbNewLine
            End If

            If WELSALIXAdmin3x.varReceiptContactPhoneNo = True AndAlso headerofficeno <> "" Then
                result += "|Phone: " & headerofficeno & "|" & vbNewLine
            End If

            If WELSALIXAdmin3x.varReceiptContactEmail = True AndAlso headeremail <> "" Then
                result += "|Email: " & headeremail & "|" & vbNewLine
            End If

            If WELSALIXAdmin3x.varReceiptContactGST = True AndAlso headergstno <> "" Then
                result += "|" & WELSALIXAdmin3x.varTaxLabel & ": " & headergstno & "|" & vbNewLine
            End If

            If WELSALIXAdmin3x.varReceiptContactRemark = True AndAlso headerremark <> "" Then
                result += "|Remark: " & headerremark & "|" & vbNewLine
            End If

            If WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
                Dim custom_member_no As String = rdr("custom_member_no").ToString
                If custom_member_no <> "" Then
                    result += "|Member No: " & rdr("custom_member_no").ToString & "|" & vbNewLine
                End If
            End If

            'print pos header section
            tableno = rdr("tableno").ToString
            ' Built once here and reused at the bottom of the receipt, where the label prefix is
            ' stripped back out so only the layout name follows the label column.
            tableNoString = WELSALIXAdmin3x.varHeaderTableNoText & ": " & rdr("pos_layout_name").ToString
            Dim paxString As String = ""
            paxString = "Pax: " + rdr("customerid").ToString

            ' And binds tighter than Or, so the line shows when (the pax flag is on, or the table
            ' flag is on with top position) and either the table number or the pax count is above
            ' zero. Example: table flag on at top, pax flag off and tableno "5" prints the table
            ' string followed by a single space.
            If (WELSALIXAdmin3x.varHeaderPax = True Or (WELSALIXAdmin3x.varHeaderTableNo = True And WELSALIXAdmin3x.varTblNoPositionTop = True)) And (Val(tableno) > 0 Or Val(rdr("customerid").ToString) > 0) Then
                result += "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
                result += "|" & (If(WELSALIXAdmin3x.varHeaderTableNo, tableNoString, "")) & " " & (If(WELSALIXAdmin3x.varHeaderPax, paxString, "")) & "|" & vbNewLine
                result += "~~font size~~default" & vbNewLine
            End If

            If WELSALIXAdmin3x.varHeaderLocation = True And WELSALIXAdmin3x.varDefLoc <> "" Then
                result += "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbNewLine
            End If

            If WELSALIXAdmin3x.varHeaderStorage = True And WELSALIXAdmin3x.varHeaderStorageText <> "" Then
                result += "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbNewLine
            End If

            If WELSALIXAdmin3x.varHeaderInsertBy = True And rdr("insertby").ToString <> "" Then
                result += "|Insert by: " & insertby & "|" & vbNewLine
            End If

            ' An empty cell pair acts as a blank spacer row before the payment type.
            result += "|  |" & vbNewLine

            ' For credit card payments, the distinct card types in the payment history are joined
            ' with commas. Cards "Visa" and "Master" give "Payment Type: Credit
            ' Card(Visa,Master)". This uses its own command and connection because the header
            ' reader is still open on cmd.
            If paymenttype = "Credit Card" Then
                'list the card types used for this receipt
                Dim cmd_bin = getCmd()
                cmd_bin.Connection.Open()

                cmd_bin.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
                cmd_bin.Parameters.AddWithValue("@posuuid", posuuid)
                cmd_bin.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim rdr_bin = cmd_bin.ExecuteReader
                Dim binfull = ""
                While rdr_bin.Read
                    Dim bin = rdr_bin("card_type").ToString
                    If bin <> "" Then
                        If binfull = "" Then
                            binfull = bin
                        Else
                            binfull += "," + bin
                        End If
                    End If
                End While
                rdr_bin.Close()
                cmd_bin.Connection.Close()
                result += "|Payment Type: " & paymenttype & If(binfull <> "", "(" & binfull & ")", "") & "|" + vbNewLine
            Else
                result += "|Payment Type: " & paymenttype & "|" + vbNewLine
            End If

            ' For allowance payments, the employee name is looked up through
            ' allowance_employee_uuid in the payment history. The query groups by posuuid with
            ' MAX, so it returns a single row.
            If paymenttype = "Allowance (OC)" Or paymenttype = "Allowance (Entertainment)" Then

                'query entertainment receipt
                Dim cmd_emp = getCmd()
                cmd_emp.Connection.Open()

                cmd_emp.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd_emp.Parameters.AddWithValue("@posuuid", posuuid)
                cmd_emp.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim rdr_emp = cmd_emp.ExecuteReader
                rdr_emp.Read()
                Dim empname As String = rdr_emp("comname").ToString

                result += "|Employee's Name: " & empname & "|" + vbNewLine
                rdr_emp.Close()
                cmd_emp.Connection.Close()
            End If

            ' For room service, the room number comes from the payment history, collapsed to one
            ' row with MAX.
            If paymenttype = "Room Service" Then

                Dim cmd_roomService = getCmd()
                cmd_roomService.Connection.Open()

                cmd_roomService.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd_roomService.Parameters.AddWithValue("@posuuid", posuuid)
                cmd_roomService.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim rdr_rs = cmd_roomService.ExecuteReader
                rdr_rs.Read()
                Dim roomNo As String = rdr_rs("roomNo").ToString
                result += "|Room No.: " & roomNo & "|" + vbNewLine

                rdr_rs.Close()
                cmd_roomService.Connection.Close()
            End If

            'limit printout 
            If reprint = True And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then

                ' The reprint text's "%n" is replaced by the stored printed-copy count plus one.
                ' If two copies are recorded, "%n" becomes "3".
                Dim cntPrint = reportprinter_dll.getReceiptPrintedCopy(posuuid)

                result += "~~font size~~" + WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbNewLine
                result += "|" + WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (cntPrint + 1).ToString) + "|" + vbNewLine
                result += "~~font size~~default" & vbNewLine


            End If

            ' The status line is skipped when the status is empty or "None". posStatusReceipt
            ' turns the stored status into its printed text. The Delivered By line is printed
            ' inside this larger font block, before the font is reset.
            If Not status = "" And Not status = "None" Then
                result += "~~font size~~" + WELSALIXAdmin3x.varStatFontSize.ToString & vbNewLine
                result += "|Status: " & posStatusReceipt(status) & "|" + vbNewLine

                If WELSALIXAdmin3x.varHeaderOpenedBy = True And status = "Delivery" Then 'show opened by when status is delivery
                    If openedby <> "" Then
                        result += "|Delivered By: " & openedby & "|" + vbNewLine
                    End If
                End If
                result += "~~font size~~default" & vbNewLine
            End If


        End If

        ' The header reader must be closed before cmd runs another query on the same connection;
        ' nothing reads from it after this point.
        rdr.Close()

        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
            ' Only the newest job sheet for the receipt is used (TOP 1 ordered by jobdate
            ' descending). Rows marked offline '3' are excluded. The SQL is passed through
            ' tsql_mysql.t_my_select before it runs.
            Dim job_sql = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark,  R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            job_sql = tsql_mysql.t_my_select(job_sql)

            Dim dt_job As New DataTable
            Dim da_job As SqlClient.SqlDataAdapter = getAdp(job_sql)
            da_job.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            da_job.Fill(dt_job)
            If dt_job.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm = True Then


                    ' Only the job number and date are printed for the summary. The values are
                    ' joined with "+", so each column value is concatenated straight into the
                    ' line.
                    result = result + "|" + "Job No.: " + dt_job.Rows(0).Item("jobno") + "|" + vbNewLine

                    result = result + "|" + "Job Date: " + dt_job.Rows(0).Item("jobdate") + "|" + vbNewLine
                End If

                If WELSALIXAdmin3x.varPrintJobDtl = True Then

                    ' The optician uuid is mapped to a user code for the Staff line.
                    result += "|" & "Staff: " & WELSALIXAdmin3x_local.getUserCode_Table(dt_job.Rows(0).Item("optician_admin_uuid")) & "|" & vbNewLine
                    result = result + "|" + "Frame: " + dt_job.Rows(0).Item("frame") + "|" + vbNewLine
                    result = result + "|" + "Lenses: " + dt_job.Rows(0).Item("lenses") + "|" + vbNewLine
                    result = result + "|" + "Remark: " + dt_job.Rows(0).Item("remark") + "|" + vbNewLine
                    ' The prescription grid switches to ten columns: a narrow edge, a row label,
                    ' seven value columns and a narrow edge. It then prints a heading row and one
                    ' row each for the right and left eye.
                    result += "~~column size~~3|50|100|100|100|100|100|120|120|3" + vbNewLine
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        result += "~~alignDef~~L|L|L|L|L|L|L|L|L|L" + vbNewLine
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        result += "~~alignDef~~R|R|R|R|R|R|R|R|R|R" + vbNewLine
                    Else
                        result += "~~alignDef~~C|C|C|C|C|C|C|C|C|C" + vbNewLine
                    End If
                    result += "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" + vbNewLine
                    result = result + "|" + " R-|" + dt_job.Rows(0).Item("R_SPH") + "|" + dt_job.Rows(0).Item("R_CYL") + "|" + dt_job.Rows(0).Item("R_AX") + "|" + dt_job.Rows(0).Item("R_ADD") + "|" + dt_job.Rows(0).Item("R_VA") + "|" + dt_job.Rows(0).Item("SEG_HT") + "|" + dt_job.Rows(0).Item("OC_HT") + "|" + vbNewLine

                    result = result + "|" + " L-|" + dt_job.Rows(0).Item("L_SPH") + "|" + dt_job.Rows(0).Item("L_CYL") + "|" + dt_job.Rows(0).Item("L_AX") + "|" + dt_job.Rows(0).Item("L_ADD") + "|" + dt_job.Rows(0).Item("L_VA") + "|" + dt_job.Rows(0).Item("L_SEG_HT") + "|" + dt_job.Rows(0).Item("L_OC_HT") + "|" + vbNewLine

                    ' After the grid, the standard 3|844|3 layout and header alignment are
                    ' restored so the following lines land in the centre column again.
                    result += "~~column size~~3|844|3" & vbNewLine
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        result += "~~alignDef~~L|L|L" + vbNewLine
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        result += "~~alignDef~~R|R|R" + vbNewLine
                    Else
                        result += "~~alignDef~~C|C|C" + vbNewLine
                    End If
                    ' The PD line shows the overall PD and then the right and left PD separated by
                    ' " / ", under a configurable label.
                    result = result & "|" & WELSALIXAdmin3x.varJobSheetNPDText & ": " + dt_job.Rows(0).Item("PD") + " " + dt_job.Rows(0).Item("R_PD") + " / " + dt_job.Rows(0).Item("L_PD") + "|" + vbNewLine
                End If
            End If
        End If

        If WELSALIXAdmin3x.varPrintAppSumm = True Then
            ' Only the latest appointment linked through doc_event is shown, ordered by
            ' events_time. Events marked offline '3' are excluded. The description is added only
            ' when the detail flag is set.
            Dim apt_sql = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            apt_sql = tsql_mysql.t_my_select(apt_sql)

            Dim dt_apt As New DataTable
            Dim da_apt As SqlClient.SqlDataAdapter = getAdp(apt_sql)
            da_apt.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            da_apt.Fill(dt_apt)
            If dt_apt.Rows.Count > 0 Then
                result = result + "|" + "Appointment: " + dt_apt.Rows(0).Item("subject") + "|" + vbNewLine

                result = result + "|" + "App Date: " + dt_apt.Rows(0).Item("events_time") + "|" + vbNewLine
                If WELSALIXAdmin3x.varPrintAppDtl = True Then
                    result = result + "|" + "Desc: " + dt_apt.Rows(0).Item("events_body") + "|" + vbNewLine
                End If
            End If
        End If

        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            ' Only row 0 of the linked vehicle rows is printed. The registration number and
            ' mileage are always shown when a row exists, and model, maker, color and remark need
            ' the detail flag.
            Dim car_sql = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"

            Dim dt_car As New DataTable
            Dim da_car As SqlClient.SqlDataAdapter = getAdp(car_sql)
            da_car.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            da_car.Fill(dt_car)
            If dt_car.Rows.Count > 0 Then
                result = result + "|" + "Reg. No.: " + dt_car.Rows(0).Item("regno") + "|" + vbNewLine
                result += "|" & "Mileage: " & dt_car.Rows(0).Item("mileage").ToString & "|" & vbNewLine
                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    result = result + "|" + "Model: " + dt_car.Rows(0).Item("model") + "|" + vbNewLine
                    result = result + "|" + "Maker: " + dt_car.Rows(0).Item("maker") + "|" + vbNewLine
                    result = result + "|" + "Color: " + dt_car.Rows(0).Item("color") + "|" + vbNewLine
                    result = result + "|" + "Remark: " + dt_car.Rows(0).Item("remark") + "|" + vbNewLine
                End If
            End If
        End If

        result += "|Date: " + transdate + "|" + vbNewLine

        If WELSALIXAdmin3x.varHeaderTerminalName Then
            result += "|Terminal:" + WELSALIXAdmin3x.varTerminalName + "|" + vbNewLine
        End If

        result += "| | " + vbNewLine

        If WELSALIXAdmin3x.varTitleFor80Enabled = True Then
            result += "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbNewLine
            ' Title priority: the linked header's receipt label first, then the configured 80 mm
            ' title, then "Tax Invoice". The font size set here stays in effect until the
            ' receipt-number size replaces it below.
            result += "|" + If(titleForReceiptNo <> "", titleForReceiptNo, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) + "|" + vbNewLine
        End If
        result += "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbNewLine
        'print Receipt no
        result += "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & receiptno & ")|" + vbNewLine
        result += "~~font size~~default" & vbNewLine

        '--------------------------------------
        'print queue number in receipt
        If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
            result += "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize & vbNewLine
            ' The queue number is fetched by reportprinter_dll for this receipt and printed in its
            ' own font size.
            result += "|Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" + vbNewLine
            result += "~~font size~~default" + vbNewLine
        End If

        'print details
        Dim tsubtotal As Decimal = 0
        ' tdiscount sums each row's line discount, and tsubtotal sums price × qty for every
        ' printed row.
        Dim tdiscount As Decimal = 0

        Dim instruction As String = ""

        ' itemcount adds up quantities, not rows, for the Item Count footer line.
        Dim itemcount As Decimal = 0

        Dim category_list As New List(Of String)

        Dim data_category As New Dictionary(Of String, String)

        Dim count_detail = tax_cls.getItemCountInPOSDetail(posuuid, dummycmd)
        ' Holds one tax entry per top-level item, for the total and tax-summary calculations. A VB
        ' array declared with upper bound count_detail has count_detail + 1 slots. They are filled
        ' from index 0 through countarr, and unfilled slots keep Nothing strings, which the
        ' tax-summary loop skips.
        Dim arrtax(count_detail) As clsTax.itemdetail
        Dim countarr As Integer = 0

        ' These hold the nickname and item uuid of the rows coded "Delivery Charges" and "Service
        ' Charges". The footer uses them to find the matching arrtax entry and print those charges
        ' on their own lines.
        Dim deliveryCodeNicknameDtl As String = ""
        Dim deliveryCodeNameDtl As String = ""
        Dim serviceCodeNicknameDtl As String = ""
        Dim serviceCodeNameDtl As String = ""


        ' Categorized mode prints one block per item category, each with its own heading and
        ' column header. Otherwise a single item table is printed.
        If WELSALIXAdmin3x.varCategorizeItem Then

            ' Lists the distinct categories on the receipt. Items without a category give an empty
            ' categoryuuid, which becomes an empty dictionary key.
            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & dummycmd & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            rdr = cmd.ExecuteReader

            While rdr.Read
                ' Grouping by categoryuuid yields one row per key, so Add does not meet a
                ' duplicate key here.
                data_category.Add(rdr("categoryuuid").ToString, rdr("category").ToString)
            End While

            rdr.Close()

            ' The parameter is added to the shared command once, and only its value changes for
            ' each category in the loop below.
            cmd.Parameters.AddWithValue("@categoryuuid", "")

            For Each item In data_category
                result += "~~column size~~||" + vbNewLine
                result += " " + vbNewLine
                result += "~~column size~~444|" + vbNewLine


                result += "~~font style~~bold" & vbNewLine
                result += "~~alignDef~~L|" & vbNewLine
                result += "Category : " & item.Value & "|" & vbNewLine
                result += "~~column size~~||" + vbNewLine
                result += " " + vbNewLine
                ' Two layouts are handed to the item renderer: index 0 is a two-column 720|130
                ' layout, and index 1 is the five-column item table used for the column header
                ' printed here.
                Dim ItemPriceString(1) As String
                ItemPriceString(0) = ItemPriceString(0) & "~~column size~~720|130" & vbNewLine
                ItemPriceString(0) = ItemPriceString(0) & "~~alignDef~~L|R" + vbNewLine
                ItemPriceString(1) = ItemPriceString(1) & "~~column size~~270|110|170|170|130" & vbNewLine
                ItemPriceString(1) = ItemPriceString(1) & "~~alignDef~~L|L|R|R|R" + vbNewLine
                result += ItemPriceString(1)
                result += "ITEM|QTY|U.PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" + If(WELSALIXAdmin3x.varPrintTaxCode = True, "TAX CODE", "") + vbNewLine
                result += "~~dottedline~~" + vbNewLine

                result += "~~font style~~default" & vbNewLine

                Dim whereClause As String = ""
                ' Uncategorized items are matched with "is null" instead of the parameter, because
                ' a comparison with "" would not match NULL category rows.
                If item.Key <> "" Then
                    whereClause = " and c.categoryuuid=@categoryuuid "
                    cmd.Parameters("@categoryuuid").Value = item.Key

                Else
                    whereClause = " and c.categoryuuid is null "
                End If

                ' The SQL works out each row's discount percent as discount / price / qty × 100,
                ' rounded to 4 places, and gives 0 when the discount or price is 0. Example: price
                ' 20, qty 2 and discount 4 gives 10. Rows come out in itemid_drink order.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & dummycmd & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & dummycmd & " ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid " + whereClause + " order by posdetail.itemid_drink"
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                rdr = cmd.ExecuteReader
                Dim item_count As Integer = 0

                While rdr.Read
                    ' Single quotes are removed from the values read out of the row, apart from
                    ' the item code, description and remark.
                    Dim itemuuid As String = rdr("itemuuid").ToString.Replace("'", "")
                    ' The line total is unit price × quantity. Example: price "12.5" and qty "3"
                    ' give 37.5, passed on as the string "37.5".
                    Dim totalitemprice As Double = Val(rdr("price").ToString.Replace("'", "")) * Val(rdr("itemqty").ToString.Replace("'", ""))
                    Dim itemprice As String = totalitemprice.ToString
                    Dim itemprice_original As String = rdr("price").ToString.Replace("'", "")
                    Dim itemqty As String = rdr("itemqty").ToString.Replace("'", "")
                    Dim itemcode As String = rdr("itemcode").ToString
                    Dim itemcode_original As String = itemcode
                    Dim dtlitemcode As String = rdr("dtlitemcode").ToString
                    ' A code stored on the detail row replaces the inventory item code.
                    ' itemcode_original keeps the inventory code for the delivery-charge count
                    ' rule.
                    If dtlitemcode <> "" Then
                        itemcode = dtlitemcode
                    End If
                    Dim itemdesc As String = rdr("itemdesc").ToString
                    Dim remark As String = rdr("remark").ToString
                    Dim serialno As String = rdr("serialno").ToString.Replace("'", "")
                    Dim itemdisc As String = rdr("discount").ToString.Replace("'", "")
                    Dim itemperc As String = rdr("percent").ToString.Replace("'", "")
                    Dim unitname As String = rdr("unitname").ToString.Replace("'", "")
                    Dim option_list As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt, rdr("posdetailuuid").ToString.Replace("'", ""))
                    instruction = rdr("instruction").ToString.Replace("'", "")
                    Dim vouch As String = rdr("voucher").ToString.Replace("'", "")
                    Dim item_posdtluuid As String = rdr("posdetailuuid").ToString.Replace("'", "")
                    Dim itemstaffid As String = rdr("adminuuid").ToString.Replace("'", "")
                    Dim setid As String = rdr("setid").ToString.Replace("'", "")
                    Dim tax_type As String = rdr("tax_type").ToString.Replace("'", "")
                    Dim itemtax_amount As Double = Val(rdr("tax_amount").ToString.Replace("'", ""))
                    Dim hide_from_receipt As Integer = Val(rdr("hide_from_receipt").ToString)
                    Dim taxcode As String = rdr("taxcode").ToString.Replace("'", "")
                    Dim nickname As String = rdr("nickname").ToString.Replace("'", "")
                    Dim serial_ctrl_online As Integer = Val(rdr("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim item_goods_exchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goods_exchange, rdr("posdetailuuid").ToString.Replace("'", ""))

                    ' Matching runs after the detail-code override but before the nickname swap
                    ' below, so a nickname does not stop a charge row being recognised. The item
                    ' uuid is kept to find its arrtax entry in the footer.
                    If itemcode = "Delivery Charges" Then
                        deliveryCodeNicknameDtl = nickname
                        deliveryCodeNameDtl = itemuuid
                    End If
                    If itemcode = "Service Charges" Then
                        serviceCodeNicknameDtl = nickname
                        serviceCodeNameDtl = itemuuid
                    End If

                    If WELSALIXAdmin3x.varDtlNameWithNick = True And nickname <> "" Then
                        itemcode = nickname
                    End If


                    ' Each entry packs uuid, line total, quantity and discount into one string
                    ' separated by "~~".
                    category_list.Add(itemuuid & "~~" & itemprice & "~~" & itemqty & "~~" & itemdisc)

                    Dim ccItemCode As String = ""

                    ' Rows with setid "1" are printed with a "--" prefix code and left out of
                    ' arrtax and item_count. When set details are hidden, Continue While skips the
                    ' row completely, so it adds nothing to the discount, subtotal or item count.
                    If setid = "1" Then
                        ccItemCode = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else
                        item_count = item_count + 1
                        ccItemCode = ""

                        Dim unitprice As Double = itemprice_original
                        arrtax(countarr).itemuuid = itemuuid
                        ' The stored unit price is net of the row's discount percent. Example:
                        ' unit price 20 at 10 percent gives 20 − 2 = 18.
                        arrtax(countarr).unitPrice = unitprice - (unitprice * Val(itemperc) / 100)
                        arrtax(countarr).qty = itemqty
                        arrtax(countarr).discount_percentage = itemperc
                        ' A tax string is stored only when the row has a positive tax amount. An
                        ' inclusive-percentage row with no tax amount gets "0% incl", and any
                        ' other zero-tax row keeps tax as Nothing.
                        If itemtax_amount > 0 Then
                            Dim taxString As String = tax_cls.getTaxChargeString(tax_type, itemtax_amount)
                            arrtax(countarr).tax = taxString
                            arrtax(countarr).tax_type = tax_type
                        Else
                            If tax_type = "Inclusive Percentage" Then
                                arrtax(countarr).tax = "0% incl"
                            End If
                        End If
                        arrtax(countarr).taxcode = taxcode
                        countarr += 1
                    End If

                    result += "~~font size~~" + WELSALIXAdmin3x.varItemFontSize.ToString + vbNewLine
                    ' Each row's full markup comes from prepareReceiptString80_itemDtl_7, which
                    ' receives every field read above plus both column layouts, wrapped in the
                    ' item font size.
                    result += prepareReceiptString80_itemDtl_7(ccItemCode, posuuid, itemuuid, itemprice, itemprice_original, itemqty, itemcode, itemdesc, remark, serialno,
                                                           itemdisc, unitname, option_list, instruction, vouch, item_posdtluuid, type, itemstaffid, setid, tax_type, itemtax_amount, hide_from_receipt, taxcode, data_Bar_Inventory, serial_ctrl_online, nickname, item_goods_exchange, itemcode_original, ItemPriceString, False)
                    result += "~~font size~~default" & vbNewLine

                    tdiscount = tdiscount + CDec(Val(itemdisc))
                    tsubtotal = tsubtotal + Val(itemprice)
                    ' And binds tighter than Or here. With the delivery-charge footer on, the
                    ' Delivery Charges row is left out of the count; with it off, every row with
                    ' hide_from_receipt 0 (the posdetail.sequence column) is counted.
                    If hide_from_receipt = 0 And (WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemcode_original <> "Delivery Charges" Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
                        itemcount = itemcount + Val(itemqty)
                    End If

                    ' Once a Service Charges row has been seen, that row and every later row in
                    ' this loop have their line total taken back out of tsubtotal.
                    If serviceCodeNameDtl <> "" Then
                        tsubtotal = tsubtotal - Val(itemprice)
                    End If

                End While
                rdr.Close()
            Next
        Else
            ' Same columns and ordering as the categorized query, but across all detail rows of
            ' the receipt in one pass.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & dummycmd & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            rdr = cmd.ExecuteReader
            result += "~~column size~~||" + vbNewLine
            result += " " + vbNewLine
            Dim ItemPriceString(1) As String
            ' The item table column widths here differ slightly from the categorized layout
            ' (260|120 against 270|110), and the same column header line follows.
            ItemPriceString(0) = ItemPriceString(0) & "~~column size~~720|130" & vbNewLine
            ItemPriceString(0) = ItemPriceString(0) & "~~alignDef~~L|R" + vbNewLine
            ItemPriceString(1) = ItemPriceString(1) & "~~column size~~260|120|170|170|130" & vbNewLine
            ItemPriceString(1) = ItemPriceString(1) & "~~alignDef~~L|L|R|R|R" + vbNewLine
            result += ItemPriceString(1)
            result += "ITEM|QTY|U.PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" + If(WELSALIXAdmin3x.varPrintTaxCode = True, "TAX CODE", "") + vbNewLine
            result += "~~dottedline~~" + vbNewLine
            result += "~~font style~~default" & vbNewLine

            Dim ctr As Integer = 0

            ' Each row is handled exactly as in the categorized loop: field extraction, charge-row
            ' detection, set-row rules, arrtax filling, rendering and the running totals.
            While rdr.Read


                Dim itemuuid As String = rdr("itemuuid").ToString.Replace("'", "")
                Dim totalitemprice As Double = Val(rdr("price").ToString.Replace("'", "")) * Val(rdr("itemqty").ToString.Replace("'", ""))
                Dim itemprice As String = totalitemprice.ToString
                Dim itemprice_original As String = rdr("price").ToString.Replace("'", "")
                Dim itemqty As String = rdr("itemqty").ToString.Replace("'", "")
                Dim itemcode As String = rdr("itemcode").ToString
                Dim itemcode_original As String = itemcode
                Dim dtlitemcode As String = rdr("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    itemcode = dtlitemcode
                End If
                Dim itemdesc As String = rdr("itemdesc").ToString
                Dim remark As String = rdr("remark").ToString
                Dim serialno As String = rdr("serialno").ToString.Replace("'", "")
                Dim itemdisc As String = rdr("discount").ToString.Replace("'", "")
                Dim itemperc As String = rdr("percent").ToString.Replace("'", "")
                Dim unitname As String = rdr("unitname").ToString.Replace("'", "")
                Dim option_list As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt, rdr("posdetailuuid").ToString.Replace("'", ""))
                instruction = rdr("instruction").ToString.Replace("'", "")
                Dim vouch As String = rdr("voucher").ToString.Replace("'", "")
                Dim item_posdtluuid As String = rdr("posdetailuuid").ToString.Replace("'", "")
                Dim itemstaffid As String = rdr("adminuuid").ToString.Replace("'", "")
                Dim setid As String = rdr("setid").ToString.Replace("'", "")
                Dim tax_type As String = rdr("tax_type").ToString.Replace("'", "")
                Dim itemtax_amount As Double = Val(rdr("tax_amount").ToString.Replace("'", ""))
                Dim hide_from_receipt As Integer = Val(rdr("hide_from_receipt").ToString)
                Dim taxcode As String = rdr("taxcode").ToString.Replace("'", "")
                Dim nickname As String = rdr("nickname").ToString.Replace("'", "")
                Dim serial_ctrl_online As Integer = Val(rdr("serial_ctrl_online").ToString.Replace("'", ""))
                Dim item_goods_exchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goods_exchange, rdr("posdetailuuid").ToString.Replace("'", ""))

                If itemcode = "Delivery Charges" Then
                    deliveryCodeNicknameDtl = nickname
                    deliveryCodeNameDtl = itemuuid
                End If
                If itemcode = "Service Charges" Then
                    serviceCodeNicknameDtl = nickname
                    serviceCodeNameDtl = itemuuid
                End If

                If WELSALIXAdmin3x.varDtlNameWithNick = True And nickname <> "" Then
                    itemcode = nickname
                End If


                category_list.Add(itemuuid & "~~" & itemprice & "~~" & itemqty & "~~" & itemdisc)

                Dim ccItemCode As String = ""

                ' Set component rows get the "--" prefix and stay out of arrtax. With hidden set
                ' details they are skipped before any total is added.
                If setid = "1" Then
                    ccItemCode = "--"
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    ctr = ctr + 1
                    ccItemCode = ""

                    Dim unitprice As Double = itemprice_original
                    arrtax(countarr).itemuuid = itemuuid
                    arrtax(countarr).unitPrice = unitprice - (unitprice * Val(itemperc) / 100)
                    arrtax(countarr).qty = itemqty
                    arrtax(countarr).discount_percentage = itemperc
                    If itemtax_amount > 0 Then
                        Dim taxString As String = tax_cls.getTaxChargeString(tax_type, itemtax_amount)
                        arrtax(countarr).tax = taxString
                        arrtax(countarr).tax_type = tax_type
                    Else
                        If tax_type = "Inclusive Percentage" Then
                            arrtax(countarr).tax = "0% incl"
                        End If
                    End If
                    arrtax(countarr).taxcode = taxcode
                    countarr += 1
                End If

                result += "~~font size~~" + WELSALIXAdmin3x.varItemFontSize.ToString + vbNewLine
                result += prepareReceiptString80_itemDtl_7(ccItemCode, posuuid, itemuuid, itemprice, itemprice_original, itemqty, itemcode, itemdesc, remark, serialno,
                                                           itemdisc, unitname, option_list, instruction, vouch, item_posdtluuid, type, itemstaffid, setid, tax_type, itemtax_amount, hide_from_receipt, taxcode, data_Bar_Inventory, serial_ctrl_online, nickname, item_goods_exchange, itemcode_original, ItemPriceString, False)
                result += "~~font size~~" + WELSALIXAdmin3x.varItemFontSize.ToString + vbNewLine

                tdiscount = tdiscount + CDec(Val(itemdisc))
                tsubtotal = tsubtotal + Val(itemprice)
                If hide_from_receipt = 0 And (WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemcode_original <> "Delivery Charges" Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
                    itemcount = itemcount + Val(itemqty)
                End If


                If serviceCodeNameDtl <> "" Then
                    tsubtotal = tsubtotal - Val(itemprice)
                End If

            End While
            rdr.Close()
        End If

        ' The payment row supplies the tendered amount, the extra discount, the voucher amount,
        ' tax and service-charge overrides, and tourism tax. The COALESCE calls give 0 or '' when
        ' the tourism columns are NULL.
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & dummycmd & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid =@posuuid"

        rdr = cmd.ExecuteReader
        ' Only the first payment row is read. The reader stays open until the end of the function,
        ' so the queries that follow use their own commands or adapters.
        rdr.Read()


        Dim tpaidamt As Decimal
        ' Reading a column when Read found no row throws, so each Try falls back to 0 for a
        ' receipt with no payment row.
        Try
            tpaidamt = Val(rdr("paidamount").ToString.Replace("'", ""))
        Catch ex As Exception
            tpaidamt = 0
        End Try

        Dim totaldisc As Decimal
        Try
            totaldisc = Val(rdr("discount").ToString.Replace("'", ""))
        Catch ex As Exception
            totaldisc = 0
        End Try

        Dim tvoucher As Decimal
        Try
            tvoucher = Val(rdr("voucher").ToString.Replace("'", ""))
        Catch ex As Exception
            tvoucher = 0
        End Try

        'attached items
        If WELSALIXAdmin3x.varPosAttach Then
            ' Attached items not marked offline '3' are listed in a three-column table. A fill
            ' error is shown in a message box, and the receipt continues with whatever rows were
            ' loaded.
            Dim dt_attach As New DataTable
            Dim attach_sql As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim da_attach As SqlClient.SqlDataAdapter = getAdp(attach_sql)
            da_attach.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                da_attach.Fill(dt_attach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt_attach.Rows.Count > 0 Then
                result += "~~dottedline~~" + vbNewLine
                result += "~~column size~~500|220|130" + vbNewLine
                result += "List Of Attached Items|Type|" + vbNewLine
                For Each attachRow As DataRow In dt_attach.Rows
                    ' An attach type of "OTHER" is printed as a blank type cell.
                    result += attachRow("attach_dtl").ToString & "|" & If(attachRow("attach_type").ToString = "OTHER", "", attachRow("attach_type").ToString) & "|" & vbNewLine
                Next
                ' The 377|3|170|170|130 layout restored here is the one the totals section
                ' expects.
                result += "~~column size~~377|3|170|170|130" + vbNewLine
            End If
        End If

        'items in customer locker
        If WELSALIXAdmin3x.varCustomerLocker And customeruuid <> "" Then
            Dim dt_locker As New DataTable
            ' Only open locker entries are listed: those whose end date is null, empty, before
            ' 1999-01-01 00:00:01, or falls in a year before 2010. The current time is written
            ' into the COALESCE as a string.
            Dim locker_sql As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            locker_sql = tsql_mysql.t_my_select(locker_sql)
            Dim da_locker As SqlClient.SqlDataAdapter = getAdp(locker_sql)
            da_locker.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                da_locker.Fill(dt_locker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt_locker.Rows.Count > 0 Then
                result += "~~dottedline~~" + vbNewLine
                result += "~~column size~~500|220|130" + vbNewLine
                result += "List Of Items In Locker||" + vbNewLine
                For Each lockerRow As DataRow In dt_locker.Rows
                    ' Each locker line reads "- <qty>x <itemcode>", with the remaining cells
                    ' empty.
                    result += "- " & lockerRow("qty").ToString & "x " & lockerRow("itemcode").ToString & "||" & vbNewLine
                Next
                result += "~~column size~~377|3|170|170|130" + vbNewLine
            End If
        End If

        ' The configured service-charge and tax settings are used as defaults, and replaced by the
        ' payment row's own values when those columns can be read.
        Dim s_charge_amount As String = CStr(WELSALIXAdmin3x.varSrvcAmount)
        Try
            s_charge_amount = rdr("s_charge_amount").ToString
        Catch ex As Exception
        End Try

        Dim s_charge_type As String = WELSALIXAdmin3x.varSrvcType
        Try
            s_charge_type = rdr("s_charge_type").ToString
        Catch ex As Exception
        End Try

        Dim otax_amount As String = CStr(WELSALIXAdmin3x.varTaxAmount)
        Try
            otax_amount = rdr("otax_amount").ToString
        Catch ex As Exception
        End Try

        ' Both totals are worked out by tax_cls from the arrtax entries. The second one also takes
        ' the service-charge type and amount into account.
        Dim totalamount As Double = tax_cls.getTotalItem(arrtax)
        Dim totalamountExTax As Double = tax_cls.getTotalItemExcludeTax(arrtax, s_charge_type, CDbl(s_charge_amount))

        Dim dt_voucher As Data.DataTable

        dt_voucher = New Data.DataTable

        ' The voucher loaders fill their tables for the voucher-number lines near the end and
        ' return the amounts used in the totals.
        Dim offline_voucher_amount As Double = pos_cls.loadOfflineVoucher(dt_voucher, posuuid, totalamount)

        Dim dt_3rd_party_voucher As New Data.DataTable
        Dim amt_3rd_party_voucher As Double = pos_cls.load3rdPartyVoucher(dt_3rd_party_voucher, posuuid, totalamount)
        Dim showSubTotal As Double = totalamount - totaldisc - offline_voucher_amount - amt_3rd_party_voucher

        Dim msvc As String = ""
        Dim msvcamt As Double = 0
        Dim srvc As String = tax_cls.getServiceChargeString(s_charge_type, s_charge_amount)
        Dim totalvaluetaxed As Double = 0
        Dim totalvalueInclusiveTax As Double = 0


        Dim tourism_tax_value As Double = rdr("tourism_tax_value").ToString
        Dim tourism_tax_enabled As Integer = rdr("tourism_tax_enabled").ToString
        Dim tourism_tax_type As String = rdr("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = rdr("tourism_tax_amount").ToString
        Dim total_voucher_disc_amount As Double = offline_voucher_amount + amt_3rd_party_voucher

        ' When the vouchers plus the extra discount exceed the item total, the voucher amount is
        ' capped to what the discount leaves. Example: total 100, extra discount 30 and vouchers
        ' 80 give 110 > 100, so the vouchers count as 70.
        If totaldisc + total_voucher_disc_amount > totalamount And total_voucher_disc_amount > 0 Then 'when total disc is more than the total invoice, limit the voucher amount to what remains
            total_voucher_disc_amount = totalamount - totaldisc
        End If

        ' The amount including tax and service charge is worked out after the whole discount
        ' (extra discount plus capped vouchers), and tourism tax is added on top. msvc is
        ' formatted from msvcamt once both calls have run.
        totalvalueInclusiveTax = tax_cls.getTotalValueInclusiveTaxAndSrvc(arrtax, totalamount, totaldisc + total_voucher_disc_amount, msvcamt, srvc, s_charge_type) + tourism_tax_value

        totalvaluetaxed = tax_cls.getTotalValueTaxed(arrtax, totalamount, totaldisc + total_voucher_disc_amount, msvcamt, otax_amount)

        msvc = msvcamt.ToString("0.00")


        If type.PaymentInfo = True Then
            result += "~~dottedline~~" + vbNewLine

            ' In the totals block, labels go in the first column and amounts in the fourth
            ' ("label|||amount|"). The first column's alignment comes from paymentInfoAlign.
            result += "~~column size~~377|3|170|170|130" & vbNewLine
            result += "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" + vbNewLine

            If WELSALIXAdmin3x.varFooterItemCount Then result += "Item Count|||" + itemcount.ToString + "|" + vbNewLine
            ' The Total line adds the line discounts back, showing the amount before item
            ' discounts, rounded to whole units. Example: 95.40 + 4.60 gives "100".
            If WELSALIXAdmin3x.varFooterTotal = True Then result += "Total |||" & FormatNumber(Val((totalamount + tdiscount).ToString("0"))).ToString & "|" + vbNewLine


            ' The discount line also appears with the setting off as soon as any item carries a
            ' line discount.
            If WELSALIXAdmin3x.varFooterDisc = True Or tdiscount > 0 Then
                result += "~~font size~~" + WELSALIXAdmin3x.varDiscountFontSize.ToString & vbNewLine
                result += WELSALIXAdmin3x.varFooterDiscText + "|||" + FormatNumber(Val(tdiscount.ToString("0"))).ToString + "|" + vbNewLine
                result += "~~font size~~default" & vbNewLine
            End If

            If totalamount = 0 Then 'prevent dbz when total items have tax
                totalamount = 1
            End If

            If WELSALIXAdmin3x.varFooterExtraDisc = True Or totaldisc > 0 Then
                result += "~~font size~~" + WELSALIXAdmin3x.varDiscountFontSize.ToString & vbNewLine
                ' The extra-discount percent is the extra discount divided by the item total,
                ' rounded away from zero to the configured number of decimals and shown with two
                ' decimals. Example: 15 on 150 gives "10.00%".
                result += "Extra Disc (" + ((Math.Round((totaldisc / totalamount) * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero)).ToString("0.00")) + "%)" + "|||" + FormatNumber(Val(totaldisc.ToString("0"))).ToString + "|" + vbNewLine
                result += "~~font size~~default" & vbNewLine
            End If

            If offline_voucher_amount > 0 Then
                result += "Coupon|||" + FormatNumber(Val(offline_voucher_amount.ToString("0.00"))).ToString + "|" + vbNewLine
            End If

            If amt_3rd_party_voucher > 0 Then
                result += "3rd Party Voucher|||" + FormatNumber(Val(amt_3rd_party_voucher.ToString("0.00"))).ToString + "|" + vbNewLine
            End If
            ' The service-charge line can show the charge description in brackets. Its amount
            ' comes from msvc.
            If WELSALIXAdmin3x.varFooterSrvc = True Then result += WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & srvc & ")", "") & "|||" + FormatNumber(Val(msvc)).ToString + "|" + vbNewLine

            'delivery charges
            If WELSALIXAdmin3x.varFooterDeliveryCharge = True AndAlso deliveryCodeNameDtl <> "" Then
                ' The delivery row's net unit price is found in arrtax and, when its tax string
                ' contains "incl", the tax is taken back out. Example: 10.60 with "6% incl" gives
                ' Val("6 incl") = 6, and 10.60 / 1.06 = 10.00.
                For Each itmz In arrtax
                    If itmz.itemuuid = deliveryCodeNameDtl Then
                        Dim delivery_amt As Double = 0
                        If Not itmz.tax Is Nothing Then
                            If itmz.tax.Contains("incl") Then
                                delivery_amt = itmz.unitPrice / (1 + Val(itmz.tax.Replace("%", "")) / 100)
                            Else
                                delivery_amt = itmz.unitPrice
                            End If
                        Else
                            delivery_amt = itmz.unitPrice
                        End If

                        result += deliveryCodeNicknameDtl + "|||" + FormatNumber(Val(delivery_amt.ToString("0.00"))).ToString + "|" + vbNewLine
                        Exit For

                    End If
                Next
            End If

            'service charges
            If WELSALIXAdmin3x.varFooterServiceCharge = True AndAlso serviceCodeNameDtl <> "" Then
                ' The service-charge row amount is worked out the same way: the stored unit price,
                ' with inclusive tax removed when its tax string contains "incl".
                For Each itmz In arrtax
                    If itmz.itemuuid = serviceCodeNameDtl Then
                        Dim service_amt As Double = 0
                        If Not itmz.tax Is Nothing Then
                            If itmz.tax.Contains("incl") Then
                                service_amt = itmz.unitPrice / (1 + Val(itmz.tax.Replace("%", "")) / 100)
                            Else
                                service_amt = itmz.unitPrice
                            End If
                        Else
                            service_amt = itmz.unitPrice
                        End If
                        result += serviceCodeNicknameDtl + "|||" + FormatNumber(Val(service_amt.ToString("0.00"))).ToString + "|" + vbNewLine
                        Exit For
                    End If
                Next
            End If


            If WELSALIXAdmin3x.varFooterTax = True Then
                Dim taxdesc As String = ""
                If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                    ' The rate in brackets is the configured tax percentage. The amount next to it
                    ' is totalvaluetaxed from tax_cls.
                    taxdesc = "(" + (WELSALIXAdmin3x.varTaxAmount.ToString("0.00")) + "%)"
                End If
                result += WELSALIXAdmin3x.varTaxLabel & taxdesc & "|||" + FormatNumber(Val(totalvaluetaxed.ToString("0.00"))).ToString + "|" + vbNewLine
            End If

            ' Tourism tax is shown whenever the payment row enables it. "%n" in the description is
            ' replaced by the tourism rate with two decimals.
            If tourism_tax_enabled <> 0 Then
                Dim tax_desc As String = ""
                If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                    tax_desc = "(" + WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) + ")"
                End If
                result += WELSALIXAdmin3x.varTourismTaxLabel & tax_desc & "|||" + FormatNumber(Val(tourism_tax_value.ToString("0.00"))).ToString + "|" + vbNewLine
            End If

            Dim roundupamt As Decimal
            ' The payable total is the inclusive amount plus the taxed amount, passed to roundup
            ' with a 0.05 step. Bank and other charges are added to roundupamt further down.
            roundupamt = roundup(totalvalueInclusiveTax + totalvaluetaxed, 0.05)

            ' The unrounded payable amount is kept to two decimals through a string format round
            ' trip, for the before-rounding and rounding-adjustment lines.
            Dim totalamount_net As Double = Val((totalvalueInclusiveTax + totalvaluetaxed).ToString("0.00")) ' 0.01 above round up

            If WELSALIXAdmin3x.varFooterBeforeRounding Then

                ' The before-rounding line is printed only when the rounded total is positive.
                If roundupamt > 0 Then
                    result = result & WELSALIXAdmin3x.varTextBeforeRounding & "|||" & FormatNumber(totalamount_net).ToString & "|" & vbNewLine
                End If
            End If

            If WELSALIXAdmin3x.varFooterRoundUp = True Then
                result += "~~font size~~" + WELSALIXAdmin3x.varRoundFontSize.ToString & vbNewLine
                ' The adjustment is the rounded total minus the two-decimal net, formatted as a
                ' whole number. Example: 10.50 − 10.48 prints "0".
                If roundupamt <= 0 Then
                    result += "Rounding Adj.|||0" + "|" + vbNewLine
                Else
                    result += "Rounding Adj.|||" + (roundupamt - totalamount_net).ToString("0") + "|" + vbNewLine
                End If
                result += "~~font size~~default" & vbNewLine
            End If

            If WELSALIXAdmin3x.varFooterNett = True Then
                result += "~~font size~~" + WELSALIXAdmin3x.varNettFontSize.ToString & vbNewLine
                result += "~~dottedline~~" + vbNewLine
                ' The nett line shows the rounded total in whole units, under a dotted line in its
                ' own font size.
                result += WELSALIXAdmin3x.varTextNett + "|||" + FormatNumber(Val((roundupamt).ToString("0"))).ToString + "|" + vbNewLine
                result += "~~font size~~default" & vbNewLine
            End If

            'bank charges line
            Dim dt_voucher_bank_charges As Data.DataTable
            dt_voucher_bank_charges = New Data.DataTable

            ' Bank charges from all rows are summed, while the percent shown keeps the last row's
            ' value. The charge is added to roundupamt, so the balance and change below include
            ' it, and the new total is printed straight after.
            pos_cls.loadCCBankCharges(dt_voucher_bank_charges, posuuid)

            Dim ccbankchargesvalue As Double = 0
            Dim ccbankchargespercent As Double = 0
            If dt_voucher_bank_charges.Rows.Count > 0 Then

                For Each Row As DataRow In dt_voucher_bank_charges.Rows

                    ccbankchargesvalue = ccbankchargesvalue + Row("ccbankchargesvalue")
                    ccbankchargespercent = Row("ccbankchargespercent")


                Next

                If ccbankchargesvalue > 0 Then
                    result += "Bank Charges(" & ccbankchargespercent & "%)|||" + FormatNumber(Val(ccbankchargesvalue.ToString("0.00"))).ToString + "|" + vbNewLine

                    roundupamt = roundupamt + ccbankchargesvalue
                    result += "|||" + FormatNumber(Val((roundupamt).ToString("0.00"))).ToString + "|" + vbNewLine
                End If

            End If

            'other extra charges
            Dim extracharges As Double = 0
            ' Other extra charges for the receipt are also added to roundupamt and followed by a
            ' new total line.
            extracharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)
            If extracharges > 0 Then
                result += "Other Charges|||" + FormatNumber(Val(extracharges.ToString("0.00"))).ToString + "|" + vbNewLine

                roundupamt = roundupamt + extracharges
                result += "|||" + FormatNumber(Val((roundupamt).ToString("0.00"))).ToString + "|" + vbNewLine
            End If

            ' A voucher payment is split into the voucher amount and the remainder of the tendered
            ' amount shown as cash. Example: tendered 50 with a 20 voucher shows Voucher 20 and
            ' Cash 30.
            If paymenttype = "Voucher" Then
                result += "Voucher|||" + FormatNumber(Val(tvoucher.ToString("0"))).ToString + "|" + vbNewLine
                result += "Cash|||" + FormatNumber(Val((tpaidamt - tvoucher).ToString("0"))).ToString + "|" + vbNewLine
            End If

            '-- Print Payment History
            If WELSALIXAdmin3x.varPrintPaymentHist = True Then
                Dim cmd_item3 As SqlClient.SqlCommand = getCmd()
                cmd_item3.Connection.Open()
                ' Amounts are cast to DEC(12,2), so a zero payment comes back as the text "0.00",
                ' which the row filter below compares against.
                cmd_item3.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type, pph.check_no, pt.payment_type, pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
                cmd_item3.Parameters.AddWithValue("@posuuid", posuuid)
                cmd_item3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim rdr_item3 As SqlClient.SqlDataReader = cmd_item3.ExecuteReader

                ' The payment history uses a four-column layout: type, date, an unused column and
                ' the amount.
                result += "~~dashline~~" & vbNewLine
                result += "~~column size~~270|300|150|130" & vbNewLine
                result += "~~alignDef~~L|L|R|R" + vbNewLine
                result += "Paid History:|||" + vbNewLine

                Dim total_paid_ori As Double = 0


                While rdr_item3.Read
                    Dim paidamount As String = rdr_item3("paidamount").ToString.Replace("'", "")
                    Dim amount As String = rdr_item3("amount").ToString.Replace("'", "")
                    Dim card_type As String = rdr_item3("card_type").ToString.Replace("'", "")
                    Dim paytype As String = rdr_item3("payment_type").ToString.Replace("'", "")
                    Dim date_tmp As Date = rdr_item3("insertdate")

                    ' Prepaid credit and redeem payments are printed as Cash. "Other" payments
                    ' show their stored payment type name instead.
                    If paytype = "Prepaid Credit" Or paytype = "Redeem" Then
                        paytype = "Cash"
                    ElseIf paytype = "Other" Then
                        paytype = rdr_item3("payment_type_name").ToString
                    End If

                    ' Zero-amount history rows are skipped and left out of the total paid.
                    If paidamount <> "0.00" Then
                        result += paytype + If(card_type <> "", "(" + card_type + ")", "") + "|(" + date_tmp.ToString("yyyy-MM-dd HH:mm") + ")|" & FormatNumber(Val(paidamount)).ToString + "|" & vbNewLine
                        total_paid_ori = total_paid_ori + Val(paidamount)
                    End If
                End While

                If WELSALIXAdmin3x.varHistSumPaid Then
                    result = result & "Total Paid: ||" & FormatNumber(Val(total_paid_ori.ToString("0"))).ToString + "|" + vbNewLine
                End If
                ' The balance is the final payable total, including bank and other charges, minus
                ' the sum of the printed payments, in whole units.
                result = result & "Balance: ||" & FormatNumber(Val((roundupamt - total_paid_ori).ToString("0"))).ToString + "|" + vbNewLine
                result += "~~dashline~~" & vbNewLine
                rdr_item3.Close()
                cmd_item3.Connection.Close()

                ' The totals layout and first-column alignment are restored for the Tendered and
                ' Change lines.
                result += "~~column size~~377|3|170|170|130" & vbNewLine
                result += "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" + vbNewLine
            End If

            ' When the tendered line is not printed and the payment is Cash, the earlier "|Payment
            ' Type: Cash|" header line is removed by replacing that exact text with nothing.
            If WELSALIXAdmin3x.varFooterTendered = True And tpaidamt <> 0 Then
                result += "~~font size~~" + WELSALIXAdmin3x.varTenderedFontSize.ToString & vbNewLine
                result += "Tendered|||" + FormatNumber(Val(tpaidamt.ToString("0"))).ToString + "|" + vbNewLine
                result += "~~font size~~default" & vbNewLine
            ElseIf paymenttype = "Cash" Then
                result = result.Replace("|Payment Type: " + paymenttype + "|" + vbNewLine, "")
            End If

            If WELSALIXAdmin3x.varFooterChange = True And tpaidamt - roundupamt <> 0 Then
                result += "~~font size~~" + WELSALIXAdmin3x.varChangeFontSize.ToString & vbNewLine

                ' Change is shown as 0 for non-cash single payments, or when the rounded total or
                ' the overpayment is not positive. Example: Cash with 50 tendered against 42.35
                ' prints "8".
                If (Not paymenttype.Contains("Cash") And paymenttype <> "Multi" And paymenttype <> "") Or
                    roundupamt <= 0 Or Val(tpaidamt - roundupamt) <= 0 Then
                    result += "Change|||0" + "|" + vbNewLine
                Else
                    result += "Change|||" + (tpaidamt - roundupamt).ToString("0") + "|" + vbNewLine
                End If

                result += "~~font size~~default" & vbNewLine
            End If

            result += "~~dottedline~~" + vbNewLine
            result += "~~dottedline~~" + vbNewLine

            Dim paytypename As String = ""
            Try
                paytypename = paymenttype
            Catch ex As Exception
                paytypename = "Cash"
            End Try

            Dim pattern As String
            ' This centre-column layout uses the footer alignment, not the header alignment. It is
            ' written again before each card, voucher, instruction and footer block below.
            pattern = "~~column size~~3|844|3" & vbNewLine
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                pattern += "~~alignDef~~L|L|L" + vbNewLine
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                pattern += "~~alignDef~~R|R|R" + vbNewLine
            Else
                pattern += "~~alignDef~~C|C|C" + vbNewLine
            End If

            'card type reading for credit card, debit card, cheque and privilege card
            Dim cmd_item4 As SqlClient.SqlCommand = getCmd()
            cmd_item4.Connection.Open()
            ' One row per distinct payment type, card, cheque, privilege card and trace number.
            ' The approval code and expiry are collapsed with MAX.
            cmd_item4.CommandText = "SELECT pph.cc_no, pph.card_type, pph.check_no, pph.privilege_card_no, pt.payment_type, pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
            cmd_item4.Parameters.AddWithValue("@posuuid", posuuid)
            cmd_item4.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim rdr3 As SqlClient.SqlDataReader = cmd_item4.ExecuteReader

            While rdr3.Read
                Dim cctype As String = rdr3("card_type").ToString
                Dim paytype As String = rdr3("payment_type").ToString
                Dim lastfourdigit As String = rdr3("cc_no").ToString
                Dim cardtype As String = rdr3("check_no").ToString
                Dim privcard As String = rdr3("privilege_card_no").ToString
                Dim tracenum As String = rdr3("cc_trace_no").ToString
                Dim appcode As String = rdr3("cc_approval_code").ToString
                ' The expiry value is formatted with the header date format and also serves as the
                ' cheque date.
                Dim expiry As String = DateTime.Parse(rdr3("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
                Try
                    ' Cash rows add nothing. Any error while building a row's lines is caught, and
                    ' only a blank line is added for that row.
                    If paytype <> "Cash" Then
                        result += " " + vbNewLine

                        If paytype = "Credit Card" Or paytype = "Debit Card" Then
                            result += pattern
                            Dim lastfourdigitStr As String = ""
                            Dim tracenumStr As String = ""
                            Dim appcodeStr As String = ""

                            ' Only the last four characters of the card number are kept. Example:
                            ' "4111222233334444" gives "4444". Numbers of four characters or fewer
                            ' are printed as they are.
                            If lastfourdigit.Length > 4 Then
                                lastfourdigitStr += "|last 4 digits: " & lastfourdigit.Substring(lastfourdigit.Length - 4) & "|" + vbNewLine
                            ElseIf lastfourdigit.Length > 0 Then
                                lastfourdigitStr += "|last 4 digits: " & lastfourdigit & "|" + vbNewLine
                            End If
                            If tracenum <> "" Then
                                tracenumStr = "|Trace #: " & tracenum & "|" + vbNewLine
                            End If
                            If appcode <> "" Then
                                appcodeStr = "|App Code: " & appcode & "|" + vbNewLine
                            End If

                            result += lastfourdigitStr & tracenumStr & appcodeStr

                        ElseIf paytype = "Cheque" Then

                            result += pattern
                            ' For cheques, the number comes from check_no and the date from the
                            ' formatted expiry column.
                            result += "|Cheque No : " & cardtype & " Date : " & expiry & "|" + vbNewLine
                        ElseIf paytype = "Privilege Card" Then
                            result += pattern
                            result += "|Privilege Card No. : " & privcard & "|" + vbNewLine

                        End If
                    End If
                Catch ex As Exception
                    result += " " + vbNewLine
                End Try
            End While
            rdr3.Close()
            cmd_item4.Connection.Close()

            'multiple vouchers
            If dt_voucher.Rows.Count > 0 Then
                ' Coupon numbers are taken from column 0 of the offline voucher table, and printed
                ' only when the offline voucher amount is positive.
                For i As Integer = 0 To dt_voucher.Rows.Count - 1

                    If offline_voucher_amount > 0 Then
                        result += pattern
                        result = result + "|Coupon No. : " + dt_voucher.Rows(i).Item(0) + "|" + vbNewLine
                    End If
                Next
            End If

            If dt_3rd_party_voucher.Rows.Count > 0 Then
                For i As Integer = 0 To dt_3rd_party_voucher.Rows.Count - 1

                    If amt_3rd_party_voucher > 0 Then
                        result += pattern
                        ' Third-party voucher numbers come from column 0, with column 4 added in
                        ' brackets when it is not empty.
                        result = result + "|3rd Party Voucher No. : " + dt_3rd_party_voucher.Rows(i).Item(0) + If(dt_3rd_party_voucher.Rows(i).Item(4) <> "", "(" + dt_3rd_party_voucher.Rows(i).Item(4) + ")", "") + "|" + vbNewLine
                    End If
                Next
            End If

            ' instruction holds the category instruction of the last item row read, and it is
            ' printed once here.
            If instruction <> "" Then
                result += " " + vbNewLine
                result += pattern
                result += "|" + instruction + "|" + vbNewLine
            End If

            '-- Tax Summary Details in Footer
            result += " " + vbNewLine
            result += "~~column size~~||" + vbNewLine
            result += " " + vbNewLine
            ' The tax summary uses four columns: spacer, tax code and rate, taxable amount, and
            ' tax.
            result += "~~column size~~30|300|210|210" + vbNewLine
            result += "~~alignDef~~|L|R|R" + vbNewLine
            result += "|" & WELSALIXAdmin3x.varTaxLabel & " summary |Amount|Tax" & vbNewLine
            result += "~~dashline~~" + vbNewLine

            ' A two-slot array of which only index 0 is filled each pass, so the tax_cls calls
            ' below see one item at a time.
            Dim ArrItemWithTax(1) As clsTax.itemdetail

            Dim ItemWithTax As New Dictionary(Of String, Double)
            Dim ItemWithTaxcode As New Dictionary(Of String, String)
            Dim ItemWithexvalue As New Dictionary(Of String, Double)


            For Each item In arrtax

                ' Unfilled arrtax slots have itemuuid, tax and tax_type all Nothing and are
                ' skipped.
                If Not item.itemuuid Is Nothing Or Not item.tax Is Nothing Or Not item.tax_type Is Nothing Then

                    ArrItemWithTax(0).unitPrice = item.unitPrice
                    ArrItemWithTax(0).qty = item.qty
                    ArrItemWithTax(0).discount_percentage = item.discount_percentage
                    ArrItemWithTax(0).tax = If(item.tax Is Nothing, "", item.tax)
                    ArrItemWithTax(0).tax_type = If(item.tax_type Is Nothing, "", item.tax_type)
                    ArrItemWithTax(0).itemuuid = item.itemuuid

                    Dim exsrvcamt As Double = 0
                    Dim exadmount As Double = 0
                    ' For each item, tax_cls works out its share of the inclusive value and of the
                    ' tax, using the same receipt-wide total and discounts as the footer.
                    exadmount = tax_cls.getTotalValueInclusiveTaxAndSrvc(ArrItemWithTax, totalamount, totaldisc + offline_voucher_amount + amt_3rd_party_voucher, exsrvcamt, srvc, s_charge_type)

                    Dim taxamount As Double = 0
                    taxamount = tax_cls.getTotalValueTaxed(ArrItemWithTax, totalamount, totaldisc + offline_voucher_amount + amt_3rd_party_voucher, msvcamt, otax_amount)

                    Dim itemtaxcode As String = item.taxcode
                    ' Items are grouped by tax code plus rate with "incl" removed. Example: code
                    ' "SR" with "0% incl" gives the key "SR - 0%".
                    Dim key As String = itemtaxcode & " - " & ArrItemWithTax(0).tax.Replace("incl", "").Trim()

                    Dim itemex As Double = 0
                    'If we selecting Inclusive Percentage
                    If ArrItemWithTax(0).tax_type.Contains("Inclusive") Then
                        ' Both branches compute the same per-unit value, which is multiplied back
                        ' by quantity when added to the group.
                        itemex = exadmount / item.qty
                    Else
                        itemex = exadmount / item.qty

                    End If


                    Dim getex As Double
                    ' The first item of a group creates its tax, code and taxable-value entries,
                    ' and later items add to the tax and taxable value.
                    If ItemWithTax.TryGetValue(key, getex) = False Then
                        ItemWithTax.Add(key, taxamount)

                        ItemWithTaxcode.Add(key, itemtaxcode)

                        ItemWithexvalue.Add(key, itemex * item.qty)
                    Else
                        ItemWithTax(key) = ItemWithTax(key) + taxamount

                        ItemWithexvalue(key) = ItemWithexvalue(key) + (itemex * item.qty)
                    End If

                End If

            Next

            For Each iten As KeyValuePair(Of String, Double) In ItemWithTax
                Dim taxCode As String = ItemWithTaxcode(iten.Key)
                Dim taxrate As String = ""
                ' The printed rate is the group's tax divided by its taxable value, rounded to a
                ' whole percent and shown with two decimals. Example: tax 6 on 100 gives "6.00".
                ' When the inclusive total is 0, the tax itself × 100 is used.
                If totalvalueInclusiveTax = 0 Then
                    taxrate = Math.Round((iten.Value / 1) * 100, 0).ToString("0.00")
                Else
                    taxrate = (iten.Value / ItemWithexvalue(iten.Key)) * 100
                    taxrate = Math.Round((iten.Value / ItemWithexvalue(iten.Key)) * 100, 0).ToString("0.00")
                End If

                ' Groups with no positive taxable value are not printed.
                If ItemWithexvalue(iten.Key) > 0 Then
                    result += "|" + taxCode + "(" + taxrate + "%)" + "|" + FormatNumber(Val(ItemWithexvalue(iten.Key).ToString("0.00"))).ToString + "|" + FormatNumber(Val((iten.Value).ToString("0.00"))).ToString + vbNewLine
                End If
            Next
            result += "~~dashline~~" + vbNewLine
            ' The summary total is the receipt-wide taxed amount in whole units, not the sum of
            ' the printed groups.
            result += "|Total :||" + totalvaluetaxed.ToString("0") + vbNewLine

            result += "~~column size~~||" + vbNewLine
            result += " " + vbNewLine


            result += "~~column size~~300|" + vbNewLine
            result += "~~alignDef~~L|L" + vbNewLine

            result += "~~dottedline~~" + vbNewLine

            'remark
            If WELSALIXAdmin3x.varDtlTransRemark Then
                Dim cmd_remark = getCmd()
                cmd_remark.Connection.Open()
                ' All non-empty remarks from the payment history are joined with line breaks under
                ' a "Trans.Remark:" heading.
                cmd_remark.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
                cmd_remark.Parameters.AddWithValue("@posuuid", posuuid)
                cmd_remark.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                Dim rdr_remark As SqlClient.SqlDataReader = cmd_remark.ExecuteReader()

                Dim remarkFull = ""
                While rdr_remark.Read
                    Dim remark = rdr_remark("remark").ToString
                    If remark <> "" Then
                        If remarkFull = "" Then
                            remarkFull = remark
                        Else
                            remarkFull += vbNewLine + remark
                        End If
                    End If

                End While
                rdr_remark.Close()
                cmd_remark.Connection.Close()
                If remarkFull <> "" Then
                    result += "Trans.Remark: " + vbNewLine + remarkFull + "|" + vbNewLine + vbNewLine
                End If

            End If


            'print by and open by in reprint
            Dim insertbyPrinted = False
            ' insertbyPrinted decides whether a dashed line closes this block: printing the date
            ' sets it, an Opened By line clears it again, and a bottom table-number line sets it.
            If WELSALIXAdmin3x.varHeaderInsertBy = True Then
                result += "Print |: " & Date.Today & vbNewLine
                insertbyPrinted = True
            End If

            ' Opened By is printed here only when the status is not Delivery. Delivery receipts
            ' already show it as Delivered By in the header.
            If WELSALIXAdmin3x.varHeaderOpenedBy = True And status <> "Delivery" Then 'show opened by when status is not delivery
                If openedby <> "" Then
                    result += "Opened By|: " & openedby & vbNewLine
                    insertbyPrinted = False
                End If
            End If

            If WELSALIXAdmin3x.varHeaderTableNo = True And WELSALIXAdmin3x.varTblNoPositionBtm = True And Val(tableno) > 0 Then
                result += "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
                ' The label goes in the first column. The label prefix is removed from the saved
                ' table string, leaving ": " and the layout name.
                result += WELSALIXAdmin3x.varHeaderTableNoText & "|" & tableNoString.Replace(WELSALIXAdmin3x.varHeaderTableNoText, "") & vbNewLine
                result += "~~font size~~default" & vbNewLine
                insertbyPrinted = True
            End If

            If insertbyPrinted Then
                result += "~~dashline~~" & vbNewLine
            End If

            If WELSALIXAdmin3x.varFooterCustDltandSign Then
                ' The customer detail and signature block comes from
                ' prepareFeildForCustDtlandSignString80.
                result += prepareFeildForCustDtlandSignString80()
            End If

            'check is first
            If tpaidamt < roundupamt And paytypename = "Cash" Then 'mean got first payment
                ' A cash receipt paid below the rounded total uses the order-receipt footer; every
                ' other case uses the normal receipt footer. Example: 20 tendered on a 50.00 total
                ' counts as the first payment. Each branch appends the held-back logo only when
                ' its own footer-logo setting is on.
                If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                    If type.Logo = True And WELSALIXAdmin3x.varUseLogoOrderFooter = True Then
                        result = result & headerlogo
                    End If
                    ' Line feeds in the footer text become ~~newline~~ markers so the whole footer
                    ' stays in one centre cell.
                    Dim returnFooter As String = WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~")
                    result = result + pattern
                    result += "|" & returnFooter & "|" + vbNewLine
                End If
            Else
                If WELSALIXAdmin3x.varFooterAtReceipt Then
                    If type.Logo = True And WELSALIXAdmin3x.varUseLogoCashFooter = True Then
                        result = result & headerlogo
                    End If
                    Dim returnFooter As String = WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~")
                    result = result + pattern
                    result += "|" & returnFooter & "|" + vbNewLine
                End If
            End If

            ' The QR code markup from QRCodePrint80 closes the payment-info section.
            result = result + QRCodePrint80()
        End If

        ' Closes the payment reader and the main connection that has been open since the header
        ' query.
        rdr.Close()
        cmd.Connection.Close()


        If reprint = True And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then

            ' The same reprint-count line as in the header, placed here when the reprint text
            ' location is "Footer".
            Dim cntPrint = reportprinter_dll.getReceiptPrintedCopy(posuuid)

            result += "~~font size~~" + WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbNewLine
            result += "|" + WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (cntPrint + 1).ToString) + "|" + vbNewLine
            result += "~~font size~~default" & vbNewLine

        End If

        If WELSALIXAdmin3x.varReceiptWithBarcodeFooter = True Then
            ' The optional receipt-number barcode at the bottom uses the same markers as the top
            ' barcode.
            result += "~~barcode_start~~" + receiptno + "~~barcode_end~~" + vbNewLine
        End If

        Return result
    End Function

End Class
