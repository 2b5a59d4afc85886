' Builds the printable markup for one POS document on an 80mm receipt and returns it as a single
' string. Lines hold pipe-separated cells, and "~~...~~" tokens switch layout, font, images and
' barcodes. The document's header row is read first to print the header, the customer and
' transaction details, and the optional job sheet, appointment and vehicle blocks. Item rows are
' then listed flat or grouped by category, and each row is rendered by the layout-6 or layout-11
' helper while discounts, counts and tax entries are collected. The payment row feeds the totals,
' rounding, payments, the tax summary and the footer text. One shared command connection serves
' the three main readers in turn, and side queries open their own commands or adapters.
Imports System.IO
Imports ixlavel

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' rpt_type chooses the layout-11 item helper and column set, which has no amount column and no
    ''' tax summary, or the layout-6 one. The flags in type (Logo, Header, TransInfo, PaymentInfo)
    ''' switch whole sections on. dummy switches table names, and reprint adds reprint-count text at
    ''' the header or footer position set in the settings.
    ''' </summary>
    Function prepareReceipt80Layout8(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional ByVal reprint As Boolean = False) As String
        ' An empty document id returns an empty string before any cache lookup or connection is
        ' opened, so the caller has nothing to print.
        If posuuid = "" Then Return ""

        '----create dummy from transfer summary----'
        Dim t_suffix As String = ""

        ' With dummy set, the suffix turns pos, pos_payment, posdetail and the category-mode
        ' pos_detail_ext into their "_dummy" tables in every query that concatenates t_suffix.
        ' Queries built without it keep reading the regular tables.
        If dummy Then
            t_suffix = "_dummy"
        End If

        ' paymentInfoDt is handed to getItemOptionsInPOSDtlFromDT for each item row, and barcodedt
        ' is passed to the item helpers. Loading both once here keeps those lookups out of the row
        ' loops.
        Dim paymentInfoDt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim barcodedt As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim goodsExchangeDt As New DataTable

        ' When goods-exchange detail is off, goodsExchangeDt is Nothing, and that Nothing is what
        ' getGoodsExchangeInPOSDtlFromDT receives for every item row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            goodsExchangeDt = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            goodsExchangeDt = Nothing
        End If

        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim Receipt_Print As String

        Dim total As Decimal
        Dim discount As Decimal
        Dim item_count As Decimal

        ' This connection is shared by the header reader, the item readers and the payment reader.
        ' Each reader is closed before the next ExecuteReader on it, because an ADO.NET connection
        ' normally allows only one open reader at a time. Side queries (cmd1 to cmd5 and the
        ' adapters) get their own objects from getCmd and getAdp.
        cmd = getCmd()
        cmd.Connection.Open()

        Dim instructions As String

        Dim tableNo As String = ""
        Dim tableDesc As String = ""
        Receipt_Print = ""

        Dim receipt_label As String

        Dim personid As String
        Dim receiptno As String
        Dim transdate As String
        Dim userCode As String
        Dim adminCode As String
        Dim paymentType As String
        Dim companyName As String
        Dim contact_person As String
        Dim phoneno As String
        Dim email As String
        Dim GstNo As String
        Dim verbal As String
        Dim status As String
        Dim customeruuid As String
        Dim remark As String

        ' These six strings stay empty unless the matching header setting is on and the date
        ' passes the checks below. Empty ones are skipped when the transaction info block prints
        ' them.
        Dim pickupDate As String = ""
        Dim pickupDateDone As String = ""
        Dim warrantyDate As String = ""
        Dim warrantyDateDone As String = ""
        Dim serviceDate As String = ""
        Dim serviceDateDone As String = ""
        With cmd
            .Parameters.AddWithValue("@posuuid", posuuid)
            .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            ' The left joins keep the document row even when there is no customer, payment, table
            ' layout, custom header or term. A missing joined column reads as DBNull, which
            ' ToString turns into "". Both parameters limit the row to this document and the
            ' current company.
            .CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person " &
                            "From pos" & t_suffix & " p " &
                            "Left Join customer c On p.customeruuid = c.customeruuid " &
                            "Left Join pos_payment" & t_suffix & " r on p.posuuid=r.posuuid " &
                            "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " &
                            "left join pos_layout pl on pl.pos_layout_id = p.tableno " &
                            "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " &
                            "left join customerterms ct on ct.custtermuuid = c.term " &
                            "Where p.posuuid = @posuuid and p.companyid = @companyid"

            dr = .ExecuteReader
            ' Only the first returned row is read, and every header field below comes from it. The
            ' reader stays open through the whole header section because later steps still index
            ' dr.
            dr.Read()

            personid = dr("personid").ToString
            receiptno = dr("transno").ToString
            ' The transaction date is shown with varHeaderDateFormat followed by a 12-hour clock
            ' time with an AM/PM marker.
            transdate = DateTime.Parse(dr("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
            ' adminCode comes from insertby and is printed as "Insert by". userCode comes from
            ' personid and is used for "Delivered By" and "Opened By".
            adminCode = WELSALIX3x.getAdminUserCodeFromAdminID(dr("insertby")).ToString
            userCode = WELSALIX3x.getAdminUserCodeFromAdminID(dr("personid")).ToString
            ' paymentType drives later branches by exact text. "Credit Card" adds card types, and
            ' the two "Allowance" names add the employee. "Room Service" adds the room, "Voucher"
            ' splits voucher and cash, and "Cash" affects the tendered, change and footer choices.
            paymentType = runningReceipt3x.getPaymenttype(posuuid)

            companyName = dr("comname").ToString
            contact_person = dr("contact_person").ToString
            phoneno = dr("office_no").ToString
            email = dr("email").ToString
            GstNo = dr("gstno").ToString
            verbal = dr("verbal").ToString
            status = dr("status").ToString
            customeruuid = dr("customeruuid").ToString
            remark = dr("remark").ToString

            ' A date shows only if its column is non-blank and parses to a year after 2010. A
            ' failed TryParse leaves d1 at DateTime.MinValue (year 1), so unparsable or
            ' placeholder values are dropped. The done date is checked only when the main date
            ' passed. Any exception here is swallowed and leaves both strings empty.
            If WELSALIXAdmin3x.varHeaderPickupDate Then
                Try

                    Dim d1 As DateTime
                    DateTime.TryParse(dr("duedate").ToString(), d1)
                    ' The test reads as (text = "") = False, meaning the column is not blank.
                    ' Val("2010") is simply the number 2010.
                    If (dr("duedate").ToString = "" = False) And (d1.Year > Val("2010")) Then
                        pickupDate = "Pickup Date: " & d1.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        Dim d2 As DateTime
                        DateTime.TryParse(dr("pickup_donedate").ToString(), d2)
                        If (dr("pickup_donedate").ToString = "" = False) And (d2.Year > Val("2010")) Then pickupDateDone = "Pickup Done: " & d2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Same rules as the pickup dates, applied to the warranty date and the warranty end
            ' date.
            If WELSALIXAdmin3x.varHeaderWarrantyDate Then
                Try


                    Dim d1 As DateTime
                    DateTime.TryParse(dr("warrantydate").ToString(), d1)
                    If (dr("warrantydate").ToString = "" = False) And (d1.Year > Val("2010")) Then
                        warrantyDate = "Warranty Date: " & d1.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        Dim d2 As DateTime
                        DateTime.TryParse(dr("warranty_donedate").ToString(), d2)
                        If (dr("warranty_donedate").ToString = "" = False) And (d2.Year > Val("2010")) Then warrantyDateDone = "Warranty End: " & d2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Same rules again, for the service date and the service done date.
            If WELSALIXAdmin3x.varHeaderServiceDate Then
                Try
                    Dim d1 As DateTime
                    DateTime.TryParse(dr("servicedate").ToString(), d1)
                    If (dr("servicedate").ToString = "" = False) And (d1.Year > Val("2010")) Then
                        serviceDate = "Service Date: " & d1.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        Dim d2 As DateTime
                        DateTime.TryParse(dr("service_donedate").ToString(), d2)
                        If (dr("service_donedate").ToString = "" = False) And (d2.Year > Val("2010")) Then
                            serviceDateDone = "Service Done: " & d2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If

            ' The receipt number is wrapped in barcode tokens at the very top. A second barcode
            ' can be added at the end through varReceiptWithBarcodeFooter.
            If WELSALIXAdmin3x.varEnableReceiptBarcode Then
                Receipt_Print += "~~barcode_start~~" & receiptno & "~~barcode_end~~" & vbCrLf
            End If

            Dim headerImagePath As String = ""

            ' Margins are emitted first so they apply to every line that follows.
            Receipt_Print += "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
            Receipt_Print += "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf


            Receipt_Print += " " & vbCrLf
            ' This is the default three-column layout with narrow outer cells and a wide middle
            ' one. Header text is written as "|text|" so that it lands in the middle cell.
            Receipt_Print += "~~column size~~3|844|3" & vbCrLf


            ' One alignment is applied to all three cells. Any setting other than "Left" or
            ' "Right" falls through to centred.
            If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                Receipt_Print += "~~alignDef~~L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                Receipt_Print += "~~alignDef~~R|R|R" & vbCrLf
            Else
                Receipt_Print += "~~alignDef~~C|C|C" & vbCrLf
            End If

            ' col_logo is built here but is placed either at the top or later in the footer,
            ' depending on the two footer-logo settings. It must therefore exist before either
            ' position is reached.
            Dim col_logo As String = ""
            If type.Logo Then
                Dim imgPath As String = ""
                ' With custom headers on, the logo is the document header's image in the
                ' custom_header folder, used only if that file exists. With custom headers off,
                ' receiptLogoNew.jpg in the settings folder is used if present. If custom headers
                ' are on but no image name is stored, no logo is drawn.
                If WELSALIXAdmin3x.varUseHeaderCustom And dr("imagepath").ToString <> "" Then
                    If File.Exists(generalImgPath & "\custom_header\" & dr("imagepath").ToString) Then imgPath = generalImgPath & "\custom_header\" & dr("imagepath").ToString

                ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                    imgPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
                End If

                If imgPath <> "" Then
                    ' The logo width is the configured size times 2.6, and the rest of 315 is
                    ' split into two side columns. A logo size of 80 gives imgWidth 208 and side
                    ' columns of floor(117.5 × 2.6) = 305 each.
                    Dim imgWidth As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                    Dim col2 As Integer = Math.Floor((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6)

                    ' The image cell goes in the first, last or middle column to match the header
                    ' alignment, and the other two cells are left empty.
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        col_logo += "~~column size~~" & imgWidth & "|" & col2 & "|" & col2 & vbCrLf
                        col_logo += "~~imgpathstart~~" & imgPath & "~~imgpathend~~||" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        col_logo += "~~column size~~" & col2 & "|" & col2 & "|" & imgWidth & vbCrLf
                        col_logo += "||~~imgpathstart~~" & imgPath & "~~imgpathend~~" & vbCrLf
                    Else
                        col_logo += "~~column size~~" & col2 & "|" & imgWidth & "|" & col2 & vbCrLf
                        col_logo += "|~~imgpathstart~~" & imgPath & "~~imgpathend~~|" & vbCrLf
                    End If


                End If

            End If

            ' The logo goes at the top only when no footer logo is wanted. The layout line after
            ' it restores the three-column header layout that col_logo's own column directive
            ' replaced.
            If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter = False And WELSALIXAdmin3x.varUseLogoOrderFooter = False Then
                Receipt_Print += col_logo
                Receipt_Print += "~~column size~~3|844|3" & vbCrLf
            End If

            ' receipt_label is filled only from the document's custom header. When it is set, it
            ' overrides the configured title line printed after the header block.
            receipt_label = ""
            If type.Header Then
                ' Header sources are tried in order: the document's own custom header, when custom
                ' headers are on and the document has one; then the global header rows; then the
                ' 80mm-specific rows; then the company header address. Only the first source that
                ' matches prints.
                If WELSALIXAdmin3x.varUseHeaderCustom And dr("pos_headeruuid").ToString <> "" Then
                    ' Only the first custom line gets bold text and its own font size. The size is
                    ' reset afterwards, but the bold style is not reset in this branch.
                    If dr("pos_line1").ToString <> "" Then
                        Receipt_Print += "~~font style~~bold" & vbCrLf
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                        Receipt_Print += "|" & dr("pos_line1").ToString & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf

                    End If
                    If dr("pos_line2").ToString <> "" Then
                        Receipt_Print += "|" & dr("pos_line2").ToString & "|" & vbCrLf
                    End If
                    If dr("pos_line3").ToString <> "" Then
                        Receipt_Print += "|" & dr("pos_line3").ToString & "|" & vbCrLf
                    End If
                    If dr("pos_line4").ToString <> "" Then
                        Receipt_Print += "|" & dr("pos_line4").ToString & "|" & vbCrLf
                    End If
                    If dr("pos_line5").ToString <> "" Then
                        Receipt_Print += "|" & dr("pos_line5").ToString & "|" & vbCrLf
                    End If
                    If dr("pos_line6").ToString <> "" Then
                        Receipt_Print += "|" & dr("pos_line6").ToString & "|" & vbCrLf
                    End If
                    If dr("pos_receipt_label").ToString <> "" Then
                        receipt_label = dr("pos_receipt_label").ToString
                    End If

                ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or WELSALIXAdmin3x.var80UseHeader = False) Then
                    If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                        ' Only the first two header rows replace "%receiptno" with the receipt
                        ' number and use their own font sizes. Rows 3 to 6 print exactly as
                        ' stored.
                        Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", receiptno) & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    End If

                    If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                        Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", receiptno) & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    End If

                    If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                        Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                        Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                        Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                        Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                    End If

                ElseIf WELSALIXAdmin3x.var80UseHeader Then
                    ' Same row rules as the global header, using the 80mm-specific texts and font
                    ' sizes.
                    If WELSALIXAdmin3x.var80ReceiptHeader1 <> "" Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.var80HeaderFirstRowFontSize & vbCrLf
                        Receipt_Print += "|" & WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", receiptno) & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    End If

                    If WELSALIXAdmin3x.var80ReceiptHeader2 <> "" Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.var80HeaderSecondRowFontSize & vbCrLf
                        Receipt_Print += "|" & WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", receiptno) & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    End If

                    If WELSALIXAdmin3x.var80ReceiptHeader3 <> "" Then
                        Receipt_Print += "|" & WELSALIXAdmin3x.var80ReceiptHeader3 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader4 <> "" Then
                        Receipt_Print += "|" & WELSALIXAdmin3x.var80ReceiptHeader4 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader5 <> "" Then
                        Receipt_Print += "|" & WELSALIXAdmin3x.var80ReceiptHeader5 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader6 <> "" Then
                        Receipt_Print += "|" & WELSALIXAdmin3x.var80ReceiptHeader6 & "|" & vbCrLf
                    End If

                ElseIf WELSALIX3x.headeraddr <> "" Then
                    ' The address's CRLF pairs become newline tokens so that the multi-line text
                    ' stays inside one cell.
                    Receipt_Print += "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If

                ' The shop's tax registration line follows whichever header source printed, and
                ' only when a number is configured.
                If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then Receipt_Print += "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
            End If

            ' The transaction info block prints only when the content type asks for it. The date
            ' strings prepared earlier are written here, each pair behind its own setting.
            If type.TransInfo Then
                If WELSALIXAdmin3x.varHeaderPickupDate Then
                    If pickupDate <> "" Then Receipt_Print += "|" & pickupDate & "|" & vbCrLf
                    If pickupDateDone <> "" Then Receipt_Print += "|" & pickupDateDone & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varHeaderWarrantyDate Then
                    If warrantyDate <> "" Then Receipt_Print += "|" & warrantyDate & "|" & vbCrLf
                    If warrantyDateDone <> "" Then Receipt_Print += "|" & warrantyDateDone & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varHeaderServiceDate Then
                    If serviceDate <> "" Then Receipt_Print += "|" & serviceDate & "|" & vbCrLf
                    If serviceDateDone <> "" Then Receipt_Print += "|" & serviceDateDone & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varReceiptContactName Then
                    ' The contact line shows the customer name with a configurable label, which
                    ' defaults to "Contact". Redeem points and prepaid credit appear only under a
                    ' non-empty name and only when Val of the balance is above zero.
                    If companyName <> "" Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbCrLf
                        Receipt_Print += "|" & If(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & ": " & dr("comname").ToString & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf


                        If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                            ' The redeem balance is looked up by customer, while the prepaid
                            ' credit below is looked up by this document's id.
                            Dim redeem_Balance As String = contact_dll.getMemberRedeemBalance(customeruuid)

                            If Val(redeem_Balance) > 0 Then
                                Receipt_Print += "|" & WELSALIXAdmin3x.varHeaderRedeemPointText & ": " & redeem_Balance & "|" & vbCrLf
                            End If
                        End If

                        If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                            Dim creditBalance As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                            If Val(creditBalance) > 0 Then
                                Receipt_Print += "|" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " & creditBalance & "|" & vbCrLf
                            End If
                        End If

                    End If
                End If
                If WELSALIXAdmin3x.varReceiptContactPIC Then
                    If contact_person <> "" Then Receipt_Print += "|Contact Person: " & contact_person & "|" & vbCrLf
                End If

                Dim address As String = ""
                If WELSALIXAdmin3x.varReceiptContactAddress Then
                    ' Address line breaks become newline tokens so the address stays in one cell.
                    ' A blank or whitespace-only address is skipped.
                    address = contact_dll.getAddress(customeruuid)
                    address = address.Replace(vbCrLf, "~~newline~~")
                    Dim tempPrint As String = address
                    If Trim(address) <> "" Then Receipt_Print += "|Address: " & address & "|" & vbCrLf
                End If


                If WELSALIXAdmin3x.varReceiptContactNRIC Then
                    Dim nric As String = dr("ic").ToString
                    If nric <> "" Then Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptContactNRICText & ": " & nric & "|" & vbCrLf
                End If


                If WELSALIXAdmin3x.varHeaderTerm Then
                    If verbal <> "" Then Receipt_Print += "|Term: " & verbal & "|" & vbCrLf
                End If


                If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
                    If phoneno <> "" Then Receipt_Print += "|Phone: " & phoneno & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptContactEmail Then
                    If email <> "" Then Receipt_Print += "|Email: " & email & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptContactGST Then
                    If GstNo <> "" Then Receipt_Print += "|" & WELSALIXAdmin3x.varTaxLabel & ": " & GstNo & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptContactRemark Then
                    If remark <> "" Then Receipt_Print += "|Remark: " & remark & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
                    Dim memNo As String = dr("custom_member_no").ToString
                    If memNo <> "" Then Receipt_Print += "|Member No: " & dr("custom_member_no").ToString & "|" & vbCrLf
                End If

                ' tableNo and tableDesc are also reused in the footer when the table number is set
                ' to print at the bottom.
                tableNo = dr("tableno").ToString
                tableDesc = WELSALIXAdmin3x.varHeaderTableNoText & ": " & dr("pos_layout_name").ToString

                Dim guest As String = ""
                ' The pax figure is read from the document row's customerid column.
                guest = "Pax: " & dr("customerid").ToString

                ' This line prints when pax is enabled, or when the table number is enabled at the
                ' top, and there is a positive table number or pax. For example, table number on,
                ' pax off, layout name "A1" and label "Table" print "Table: A1 " with a trailing
                ' space.
                If (WELSALIXAdmin3x.varHeaderPax Or (WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionTop)) And (Val(tableNo) > 0 Or Val(dr("customerid").ToString) > 0) Then
                    Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                    Receipt_Print += "|" & If(WELSALIXAdmin3x.varHeaderTableNo = True, tableDesc, "") & " " & If(WELSALIXAdmin3x.varHeaderPax = True, guest, "") & "|" & vbCrLf
                    Receipt_Print += "~~font size~~default" & vbCrLf
                End If


                If WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "" Then
                    Receipt_Print += "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "" Then
                    Receipt_Print += "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbCrLf
                End If

                If WELSALIXAdmin3x.varHeaderInsertBy And dr("insertby").ToString <> "" Then
                    Receipt_Print += "|Insert by: " & adminCode & "|" & vbCrLf
                End If

                ' A blank middle cell separates the customer block from the payment type line.
                Receipt_Print += "|  |" & vbCrLf

                ' Card types come from a separate connection because dr is still open on cmd's
                ' connection. Distinct non-empty types are comma-joined, so two card payments of
                ' types "A" and "B" print "Payment Type: Credit Card(A,B)".
                If paymentType = "Credit Card" Then
                    Dim cmd1 As SqlClient.SqlCommand
                    Dim dr1 As SqlClient.SqlDataReader


                    cmd1 = getCmd()
                    cmd1.Connection.Open()
                    cmd1.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid = @companyid group by pph.card_type;"
                    cmd1.Parameters.AddWithValue("@posuuid", posuuid)
                    cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    dr1 = cmd1.ExecuteReader
                    Dim cardTypes As String = ""
                    While dr1.Read
                        Dim thisCardType As String = dr1("card_type").ToString
                        If thisCardType <> "" Then
                            If cardTypes = "" Then
                                cardTypes = thisCardType
                            Else
                                cardTypes &= "," & thisCardType
                            End If
                        End If
                    End While
                    dr1.Close()
                    cmd1.Connection.Close()
                    Receipt_Print += "|Payment Type: " & paymentType & If(cardTypes <> "", "(" & cardTypes & ")", "") & "|" & vbCrLf

                Else

                    ' The footer later searches for this exact line text and removes it for Cash
                    ' documents when no tendered line is printed.
                    Receipt_Print += "|Payment Type: " & paymentType & "|" & vbCrLf
                End If


                ' For the two allowance payment types, the employee's name comes from the customer
                ' row joined on the payment history's employee id. Grouping by document gives one
                ' row, and max picks a single value if there are several.
                If paymentType = "Allowance (OC)" Or paymentType = "Allowance (Entertainment)" Then
                    Dim cmd1 As SqlClient.SqlCommand
                    Dim dr1 As SqlClient.SqlDataReader


                    cmd1 = getCmd()
                    cmd1.Connection.Open()
                    cmd1.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname " &
                        "FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid " &
                        "where pph.posuuid = @posuuid and pph.companyid = @companyid group by pph.posuuid; "
                    cmd1.Parameters.AddWithValue("@posuuid", posuuid)
                    cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    dr1 = cmd1.ExecuteReader
                    dr1.Read()
                    Dim employeeName As String = dr1("comname").ToString
                    Receipt_Print += "|Employee's Name: " & employeeName & "|" & vbCrLf
                    dr1.Close()
                    cmd1.Connection.Close()

                End If

                ' Room Service payments print the room number from the payment history, again as
                ' one grouped row per document.
                If paymentType = "Room Service" Then
                    Dim cmd2 As SqlClient.SqlCommand
                    Dim dr2 As SqlClient.SqlDataReader
                    Dim roomNo As String = ""


                    cmd2 = getCmd()
                    cmd2.Connection.Open()
                    cmd2.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid = @companyid group by pph.posuuid; "
                    cmd2.Parameters.AddWithValue("@posuuid", posuuid)
                    cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    dr2 = cmd2.ExecuteReader

                    dr2.Read()
                    roomNo = dr2("roomNo").ToString

                    Receipt_Print += "|Room No.: " & roomNo & "|" & vbCrLf


                    dr2.Close()
                    cmd2.Connection.Close()

                End If


                ' When the reprint text belongs in the header, %n becomes the printed-copy count
                ' plus one. A count of 2, for example, prints "3".
                If reprint = True And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then
                    Dim printCount As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                    Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
                    Receipt_Print += "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (printCount + 1).ToString) & "|" & vbCrLf
                    Receipt_Print += "~~font size~~default" & vbCrLf
                End If


                ' An empty status or "None" prints nothing, and any other value is mapped through
                ' posStatusReceipt. "Delivered By" here and "Opened By" in the footer exclude each
                ' other through the Delivery check.
                If status <> "" And status <> "None" Then
                    Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString & vbCrLf
                    Receipt_Print += "|Status: " & posStatusReceipt(status) & "|" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderOpenedBy And status = "Delivery" And userCode <> "" Then
                        Receipt_Print += "|Delivered By: " & userCode & "|" & vbCrLf
                    End If
                    Receipt_Print += "~~font size~~default" & vbCrLf
                End If

            End If


            ' Closing the header reader frees cmd's connection for the item and payment readers
            ' below. Every read of a header column has to happen before this line.
            dr.Close()


            ' Job sheet data comes only from the newest row linked to the document whose offline
            ' flag is not '3'. The summary and detail switches work independently.
            If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
                Dim my_sql As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " &
                " R_SPH, R_CYL, R_AX, R_ADD, R_VA, " &
                "L_SPH, L_CYL, L_AX, L_ADD, L_VA, " &
                "PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD " &
                "from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) " &
                "order by jobdate desc"
                my_sql = tsql_mysql.t_my_select(my_sql)
                Dim dt As New DataTable
                Dim thisAdp = getAdp(my_sql)
                thisAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                thisAdp.Fill(dt)

                If dt.Rows.Count > 0 Then
                    If WELSALIXAdmin3x.varPrintJobSumm Then
                        Receipt_Print = Receipt_Print + "|" + "Job No.: " + dt.Rows(0).Item("jobno") + "|" + vbCrLf
                        Receipt_Print = Receipt_Print + "|" + "Job Date: " + dt.Rows(0).Item("jobdate") + "|" + vbCrLf
                    End If

                    If WELSALIXAdmin3x.varPrintJobDtl Then

                        Receipt_Print += "|" & "Staff: " & WELSALIXAdmin3x_local.getUserCode_Table(dt.Rows(0).Item("optician_admin_uuid")) & "|" & vbCrLf
                        Receipt_Print = Receipt_Print + "|" + "Frame: " + dt.Rows(0).Item("frame") + "|" + vbCrLf
                        Receipt_Print = Receipt_Print + "|" + "Lenses: " + dt.Rows(0).Item("lenses") + "|" + vbCrLf
                        Receipt_Print = Receipt_Print + "|" + "Remark: " + dt.Rows(0).Item("remark") + "|" + vbCrLf

                        ' The detail table switches to ten columns: two narrow margins, a short
                        ' eye-label column and seven value columns. The heading row leaves the
                        ' first two cells empty.
                        Receipt_Print += "~~column size~~3|50|100|100|100|100|100|120|120|3" & vbCrLf

                        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                            Receipt_Print += "~~alignDef~~L|L|L|L|L|L|L|L|L|L" & vbCrLf
                        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                            Receipt_Print += "~~alignDef~~R|R|R|R|R|R|R|R|R|R" & vbCrLf
                        Else
                            Receipt_Print += "~~alignDef~~C|C|C|C|C|C|C|C|C|C" & vbCrLf
                        End If

                        Receipt_Print += "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                        ' The right-eye row uses the SEG_HT and OC_HT columns, while the left-eye
                        ' row uses L_SEG_HT and L_OC_HT.
                        Receipt_Print = Receipt_Print + "|" + " R-|" + dt.Rows(0).Item("R_SPH") + "|" + dt.Rows(0).Item("R_CYL") + "|" + dt.Rows(0).Item("R_AX") + "|" + dt.Rows(0).Item("R_ADD") + "|" + dt.Rows(0).Item("R_VA") + "|" + dt.Rows(0).Item("SEG_HT") + "|" + dt.Rows(0).Item("OC_HT") + "|" + vbCrLf
                        Receipt_Print = Receipt_Print + "|" + " L-|" + dt.Rows(0).Item("L_SPH") + "|" + dt.Rows(0).Item("L_CYL") + "|" + dt.Rows(0).Item("L_AX") + "|" + dt.Rows(0).Item("L_ADD") + "|" + dt.Rows(0).Item("L_VA") + "|" + dt.Rows(0).Item("L_SEG_HT") + "|" + dt.Rows(0).Item("L_OC_HT") + "|" + vbCrLf

                        ' The three-column layout and header alignment are restored before the PD
                        ' line, so later header lines land in the middle cell again.
                        Receipt_Print += "~~column size~~3|844|3" & vbCrLf
                        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                            Receipt_Print += "~~alignDef~~L|L|L" & vbCrLf
                        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                            Receipt_Print += "~~alignDef~~R|R|R" & vbCrLf
                        Else
                            Receipt_Print += "~~alignDef~~C|C|C" & vbCrLf
                        End If

                        ' The line prints the configured label, then PD, then the right and left
                        ' PD separated by " / ".
                        Receipt_Print = Receipt_Print & "|" & WELSALIXAdmin3x.varJobSheetNPDText & ": " + dt.Rows(0).Item("PD") + " " + dt.Rows(0).Item("R_PD") + " / " + dt.Rows(0).Item("L_PD") + "|" + vbCrLf

                    End If

                End If
            End If


            ' The newest linked appointment whose event is not marked offline '3' supplies the
            ' subject and time. The description also needs the detail switch.
            If WELSALIXAdmin3x.varPrintAppSumm = True Then
                Dim my_sql As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) " &
                "order by events_time desc"
                my_sql = tsql_mysql.t_my_select(my_sql)
                Dim dt As New DataTable
                Dim thisAdp = getAdp(my_sql)
                thisAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                thisAdp.Fill(dt)

                If dt.Rows.Count > 0 Then
                    Receipt_Print = Receipt_Print + "|" + "Appointment: " + dt.Rows(0).Item("subject") + "|" + vbCrLf
                    Receipt_Print = Receipt_Print + "|" + "App Date: " + dt.Rows(0).Item("events_time") + "|" + vbCrLf

                    If WELSALIXAdmin3x.varPrintAppDtl = True Then
                        Receipt_Print = Receipt_Print + "|" + "Desc: " + dt.Rows(0).Item("events_body") + "|" + vbCrLf
                    End If
                End If

            End If

            ' Vehicle details come from the first returned row. Mileage goes through ToString, so
            ' a null mileage prints as empty.
            If WELSALIXAdmin3x.varPrintCarSumm = True Then
                Dim my_sql As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
                Dim dt As New DataTable
                Dim thisAdp = getAdp(my_sql)
                thisAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                thisAdp.Fill(dt)

                If dt.Rows.Count > 0 Then
                    Receipt_Print = Receipt_Print + "|" + "Reg. No.: " + dt.Rows(0).Item("regno") + "|" + vbCrLf
                    Receipt_Print += "|" & "Mileage: " & dt.Rows(0).Item("mileage").ToString & "|" & vbCrLf

                    If WELSALIXAdmin3x.varPrintCarDtl = True Then
                        Receipt_Print = Receipt_Print + "|" + "Model: " + dt.Rows(0).Item("model") + "|" + vbCrLf
                        Receipt_Print = Receipt_Print + "|" + "Maker: " + dt.Rows(0).Item("maker") + "|" + vbCrLf
                        Receipt_Print = Receipt_Print + "|" + "Color: " + dt.Rows(0).Item("color") + "|" + vbCrLf
                        Receipt_Print = Receipt_Print + "|" + "Remark: " + dt.Rows(0).Item("remark") + "|" + vbCrLf
                    End If
                End If

            End If

            'Date
            Receipt_Print += "|" & "Date: " & transdate & "|" & vbCrLf

            'store terminalname
            If WELSALIXAdmin3x.varHeaderTerminalName Then
                Receipt_Print += "|" & "Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbCrLf
            End If

            ' This spacer line has two cells with a trailing space rather than the usual "|text|"
            ' form.
            Receipt_Print += "| | " & vbCrLf

            ' The title uses the custom header's receipt label first, then varTitleFor80, then
            ' "Tax Invoice". Its font size is not reset until the receipt number line has set its
            ' own.
            If WELSALIXAdmin3x.varTitleFor80Enabled Then

                Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf
                Receipt_Print += "|" & If(receipt_label <> "", receipt_label, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
            End If

            Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
            ' The receipt number label defaults to "Receipt No.", and the whole line is wrapped in
            ' parentheses.
            Receipt_Print += "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & receiptno & ")|" & vbCrLf
            Receipt_Print += "~~font size~~default" & vbCrLf

            If WELSALIXAdmin3x.varPrintQueueNoInReceipt = True Then
                Receipt_Print += "|Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
            End If

            ' The running totals start at zero before the item rows add to them.
            total = 0
            discount = 0
            instructions = ""
            item_count = 0

            Dim itemArr As New List(Of String)
            Dim category_item_dic As New Dictionary(Of String, String)

            ' getItemCountInPOSDetail sizes itemDtlArr. A VB array declared with (count) has count
            ' + 1 slots, and slots that no non-set row fills keep default field values, which the
            ' tax summary skips.
            Dim count As Integer = tax_cls.getItemCountInPOSDetail(posuuid, t_suffix)
            Dim itemDtlArr(count) As ixlavel.clsTax.itemdetail
            Dim itemCount As Integer = 0
            ' These capture the nickname and item id of rows coded "Delivery Charges" or "Service
            ' Charges". The footer uses them to print those charges as their own lines from
            ' itemDtlArr, and a later matching row overwrites an earlier one.
            Dim deliveryCharge As String = ""
            Dim deliveryChargeUuid As String = ""
            Dim serviceCharge As String = ""
            Dim serviceChargeUuid As String = ""

            ' In categorised mode each category gets its own heading and column header, and the
            ' item query runs once per category. Otherwise a single block holds all rows.
            If WELSALIXAdmin3x.varCategorizeItem Then
                With cmd
                    .CommandText = "Select c.category, c.categoryuuid " &
                        "From posdetail" & t_suffix & " as posdetail " &
                        "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " &
                        "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " &
                        "Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
                    ' The group by returns each categoryuuid once, so Dictionary.Add never meets a
                    ' duplicate key. Items without a category give the key "", which is queried
                    ' with "is null".
                    dr = cmd.ExecuteReader()

                    While dr.Read()
                        category_item_dic.Add(dr("categoryuuid").ToString, dr("category").ToString)
                    End While
                    dr.Close()

                    ' The category parameter is added once, and only its value changes from one
                    ' category to the next. For the "" key the parameter stays on the command but
                    ' the query text does not use it.
                    .Parameters.AddWithValue("@categoryuuid", "")

                    For Each row In category_item_dic
                        Dim categoryName As String = row.Value


                        Receipt_Print += "~~column size~~||" & vbCrLf
                        Receipt_Print += " " & vbCrLf
                        Receipt_Print += "~~column size~~444|" & vbCrLf
                        Receipt_Print += "~~font style~~bold" & vbCrLf
                        Receipt_Print += "~~alignDef~~L|" & vbCrLf

                        Receipt_Print += "Category : " & categoryName & "|" & vbCrLf

                        Receipt_Print += "~~column size~~||" & vbCrLf
                        Receipt_Print += " " & vbCrLf
                        ' col_half(0) holds a two-column layout and col_half(1) holds the
                        ' item-table layout. Both are passed to the item helpers with each row.
                        Dim col_half(1) As String
                        col_half(0) &= "~~column size~~720|110" & vbCrLf
                        col_half(0) &= "~~alignDef~~L|R" & vbCrLf

                        ' Layout 11 has no total column. The tax-code heading appears only when
                        ' tax codes are printed.
                        If rpt_type = rptType_selection.receipt80Layout11 Then
                            col_half(1) &= "~~column size~~540|180|110" & vbCrLf
                            col_half(1) &= "~~alignDef~~L|L|R" & vbCrLf
                            Receipt_Print += col_half(1)
                            Receipt_Print += "ITEM|QTY|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
                        Else
                            col_half(1) &= "~~column size~~270|180|270|110" & vbCrLf
                            col_half(1) &= "~~alignDef~~L|L|R|R" & vbCrLf
                            Receipt_Print += col_half(1)

                            Receipt_Print += "ITEM|QTY|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
                        End If

                        Receipt_Print += "~~dottedline~~" & vbCrLf
                        Receipt_Print += "~~font style~~default" & vbCrLf
                        Dim wCategory As String = ""
                        If row.Key <> "" Then
                            wCategory = " and c.categoryuuid=@categoryuuid "
                            .Parameters("@categoryuuid").Value = row.Key
                        Else
                            wCategory = " and c.categoryuuid is null "
                        End If
                        ' percent is the line discount as a share of price × qty, rounded to 4
                        ' places, and 0 when the discount or price is 0: price 10, qty 2 and
                        ' discount 4 give 4 / 10 / 2 × 100 = 20. The sequence column is read as
                        ' hide_from_receipt, and rows are ordered by itemid_drink.
                        .CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " &
                            "posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, " &
                            "c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, " &
                            "ext.tax_type, ext.tax_amount, " &
                            "case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 " &
                            "else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) " &
                            "end AS [percent], " &
                            "posdetail.sequence as hide_from_receipt, " &
                            "taxcode.taxcode, " &
                            "i.nickname, " &
                            "coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                            "From posdetail" & t_suffix & " as posdetail " &
                            "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                            "Left Join unit u On posdetail.unituuid = u.unituuid " &
                            "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                            "Left Join pos_detail_ext" & t_suffix & " ext On posdetail.posdetailuuid = ext.posdtluuid " &
                            "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                            "Where posdetail.posuuid = @posuuid " & wCategory & " order by posdetail.itemid_drink"
                        .CommandText = tsql_mysql.t_my_select(.CommandText)

                        dr = .ExecuteReader

                        Dim allCount As Integer = 0
                        While dr.Read()
                            Dim thisItemUuid As String
                            ' Single quotes are stripped from most of the text fields before they
                            ' are used.
                            thisItemUuid = dr("itemuuid").ToString.Replace("'", "")
                            Dim thisItemTotal As String
                            ' The line total is Val(price) × Val(qty) as text, so 10 × 2 gives
                            ' "20". The line discount is kept separately.
                            thisItemTotal = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString
                            Dim thisItemPrice As String
                            Dim thisItemQty As String
                            thisItemPrice = dr("price").ToString.Replace("'", "")
                            thisItemQty = dr("itemqty").ToString.Replace("'", "")
                            Dim itemcode1 As String = dr("itemcode").ToString
                            ' itemcode2 keeps the inventory code for the delivery-charge
                            ' item-count test. itemcode1 may be replaced by the document line's
                            ' own code and then by the nickname.
                            Dim itemcode2 As String = itemcode1
                            Dim ext_itemcode As String = dr("dtlitemcode").ToString
                            If ext_itemcode <> "" Then itemcode1 = ext_itemcode

                            Dim itemDesc = dr("itemdesc").ToString
                            Dim item_remark As String = dr("remark").ToString
                            Dim item_serialno = dr("serialno").ToString.Replace("'", "")
                            Dim item_discount As String = dr("discount").ToString.Replace("'", "")
                            Dim item_percent As String = dr("percent").ToString.Replace("'", "")
                            Dim itemUnit As String = dr("unitname").ToString.Replace("'", "")
                            Dim itemOption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(paymentInfoDt, dr("posdetailuuid").ToString.Replace("'", ""))
                            ' instructions is overwritten by every row, so after the loops it
                            ' holds the value from the last row read, and the footer prints it
                            ' once.
                            instructions = dr("instruction").ToString.Replace("'", "")
                            Dim strVoucher As String = dr("voucher").ToString.Replace("'", "")

                            Dim posdetailuuid As String = dr("posdetailuuid").ToString.Replace("'", "")
                            Dim adminUuid As String = dr("adminuuid").ToString.Replace("'", "")
                            Dim setID As String = dr("setid").ToString.Replace("'", "")
                            Dim item_taxType As String = dr("tax_type").ToString.Replace("'", "")
                            Dim item_taxAmount As Double = Val(dr("tax_amount").ToString.Replace("'", ""))
                            Dim hideFromReceipt As Integer = Val(dr("hide_from_receipt").ToString)
                            Dim taxcode As String = dr("taxcode").ToString.Replace("'", "")
                            Dim nickname As String = dr("nickname").ToString.Replace("'", "")
                            Dim serial_ctrl_online As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))
                            Dim goodsExchangeDoc As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goodsExchangeDt, dr("posdetailuuid").ToString.Replace("'", ""))


                            ' The charge checks run on the code before any nickname replacement.
                            ' The nickname becomes the footer label for that charge.
                            If itemcode1 = "Delivery Charges" Then
                                deliveryCharge = nickname
                                deliveryChargeUuid = thisItemUuid
                            End If
                            If itemcode1 = "Service Charges" Then
                                serviceCharge = nickname
                                serviceChargeUuid = thisItemUuid
                            End If

                            If WELSALIXAdmin3x.varDtlNameWithNick = True And nickname <> "" Then
                                itemcode1 = nickname
                            End If

                            itemArr.Add(thisItemUuid & "~~" & thisItemTotal & "~~" & thisItemQty & "~~" & item_discount)

                            Dim strSpace As String = ""
                            ' Set components (setid "1") get a "--" prefix and stay out of
                            ' itemDtlArr, so they add nothing to the tax-based totals. When set
                            ' details are hidden, they are skipped before printing and before
                            ' discount, total and item count are updated.
                            If setID = "1" Then
                                strSpace = "--"
                                If WELSALIXAdmin3x.varDtlHideSetDetails Then
                                    Continue While
                                End If
                            Else
                                allCount += 1
                                strSpace = ""
                                Dim unitPrice As Double = thisItemPrice
                                itemDtlArr(itemCount).itemuuid = thisItemUuid
                                ' The stored unit price is net of the line's discount percentage:
                                ' a unit price of 10 at 20 percent becomes 10 − 10 × 20 / 100 = 8.
                                itemDtlArr(itemCount).unitPrice = unitPrice - unitPrice * Val(item_percent) / 100
                                itemDtlArr(itemCount).qty = thisItemQty
                                itemDtlArr(itemCount).discount_percentage = item_percent
                                ' A positive tax amount is turned into a tax string by
                                ' getTaxChargeString. An inclusive type with a zero amount gets
                                ' "0% incl" so it still reads as inclusive, and anything else
                                ' leaves tax unset.
                                If item_taxAmount > 0 Then
                                    Dim tax_Char As String = tax_cls.getTaxChargeString(item_taxType, item_taxAmount)
                                    itemDtlArr(itemCount).tax = tax_Char
                                    itemDtlArr(itemCount).tax_type = item_taxType
                                ElseIf item_taxType = "Inclusive Percentage" Then
                                    itemDtlArr(itemCount).tax = "0% incl"
                                End If
                                itemDtlArr(itemCount).taxcode = taxcode
                                itemCount += 1
                                'end of +1 item
                            End If


                            Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf

                            If rpt_type = rptType_selection.receipt80Layout11 Then
                                ' The helper for the chosen layout renders the row from every
                                ' field read above plus the type flags, the caches and both
                                ' layouts. Its text is appended between item-size and default font
                                ' tokens.
                                Receipt_Print += prepareReceiptString80_itemDtl_11(strSpace, posuuid, thisItemUuid, thisItemTotal, thisItemPrice, thisItemQty, itemcode1, itemDesc, item_remark, item_serialno, item_discount, itemUnit, itemOption, instructions, strVoucher, posdetailuuid, type, adminUuid, setID, item_taxType, item_taxAmount, hideFromReceipt, taxcode, barcodedt, serial_ctrl_online, nickname, goodsExchangeDoc, itemcode2, col_half, False)
                            Else
                                Receipt_Print += prepareReceiptString80_itemDtl_6(strSpace, posuuid, thisItemUuid, thisItemTotal, thisItemPrice, thisItemQty, itemcode1, itemDesc, item_remark, item_serialno, item_discount, itemUnit, itemOption, instructions, strVoucher, posdetailuuid, type, adminUuid, setID, item_taxType, item_taxAmount, hideFromReceipt, taxcode, barcodedt, serial_ctrl_online, nickname, goodsExchangeDoc, itemcode2, col_half, False)
                            End If


                            Receipt_Print += "~~font size~~default" & vbCrLf

                            ' discount collects the line discount of every row that reaches this
                            ' point, set components included, and the footer shows it as the item
                            ' discount.
                            discount += CDec(Val(item_discount))
                            total += Val(thisItemTotal)

                            ' The item count adds the quantities of rows with hide_from_receipt 0.
                            ' The delivery-charge row is left out when it has its own footer line.
                            If hideFromReceipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemcode2 <> "Delivery Charges") Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
                                item_count += Val(thisItemQty)
                            End If
                            If serviceChargeUuid <> "" Then total -= Val(thisItemTotal)
                        End While
                        dr.Close()
                    Next
                End With

            Else
                ' This branch handles rows exactly like the categorised loop but uses a single
                ' item table for all rows.
                With cmd

                    .CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " &
                        "posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname," &
                        "c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, " &
                        "ext.tax_type, ext.tax_amount, " &
                        "case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 " &
                        "else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) " &
                        "end AS [percent], " &
                        "posdetail.sequence as hide_from_receipt, " &
                        "taxcode.taxcode, " &
                        "i.nickname, " &
                        "coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                        "From posdetail" & t_suffix & " as posdetail " &
                        "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                        "Left Join unit u On posdetail.unituuid = u.unituuid " &
                        "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                        "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                        "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                        "Where posdetail.posuuid = @posuuid order by posdetail.itemid_drink"
                    .CommandText = tsql_mysql.t_my_select(.CommandText)

                    dr = .ExecuteReader
                    ' The empty-column directive and blank line set the item table apart from the
                    ' header block.
                    Receipt_Print += "~~column size~~||" & vbCrLf
                    Receipt_Print += " " & vbCrLf
                    Dim col_half(1) As String
                    col_half(0) &= "~~column size~~720|110" & vbCrLf
                    col_half(0) &= "~~alignDef~~L|R" & vbCrLf

                    If rpt_type = rptType_selection.receipt80Layout11 Then
                        col_half(1) &= "~~column size~~540|180|110" & vbCrLf
                        col_half(1) &= "~~alignDef~~L|L|R" & vbCrLf
                        Receipt_Print += col_half(1)
                        Receipt_Print += "ITEM|QTY|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
                    Else
                        col_half(1) &= "~~column size~~270|180|270|110" & vbCrLf
                        col_half(1) &= "~~alignDef~~L|L|R|R" & vbCrLf
                        Receipt_Print += col_half(1)

                        Receipt_Print += "ITEM|QTY|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
                    End If

                    Receipt_Print += "~~dottedline~~" & vbCrLf
                    Receipt_Print += "~~font style~~default" & vbCrLf
                    Dim allCount As Integer = 0
                    While dr.Read()
                        Dim thisItemUuid As String
                        thisItemUuid = dr("itemuuid").ToString.Replace("'", "")
                        Dim thisItemTotal As String
                        thisItemTotal = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString
                        Dim thisItemPrice As String
                        Dim thisItemQty As String
                        thisItemPrice = dr("price").ToString.Replace("'", "")
                        thisItemQty = dr("itemqty").ToString.Replace("'", "")
                        Dim itemcode1 As String = dr("itemcode").ToString
                        Dim itemcode2 As String = itemcode1
                        Dim ext_itemcode As String = dr("dtlitemcode").ToString
                        If ext_itemcode <> "" Then itemcode1 = ext_itemcode

                        Dim itemDesc = dr("itemdesc").ToString
                        Dim item_remark As String = dr("remark").ToString
                        Dim item_serialno = dr("serialno").ToString.Replace("'", "")
                        Dim item_discount As String = dr("discount").ToString.Replace("'", "")
                        Dim item_percent As String = dr("percent").ToString.Replace("'", "")
                        Dim itemUnit As String = dr("unitname").ToString.Replace("'", "")
                        Dim itemOption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(paymentInfoDt, dr("posdetailuuid").ToString.Replace("'", ""))
                        instructions = dr("instruction").ToString.Replace("'", "")
                        Dim strVoucher As String = dr("voucher").ToString.Replace("'", "")

                        Dim posdetailuuid As String = dr("posdetailuuid").ToString.Replace("'", "")
                        Dim adminUuid As String = dr("adminuuid").ToString.Replace("'", "")
                        Dim setID As String = dr("setid").ToString.Replace("'", "")
                        Dim item_taxType As String = dr("tax_type").ToString.Replace("'", "")
                        Dim item_taxAmount As Double = Val(dr("tax_amount").ToString.Replace("'", ""))
                        Dim hideFromReceipt As Integer = Val(dr("hide_from_receipt").ToString)
                        Dim taxcode As String = dr("taxcode").ToString.Replace("'", "")
                        Dim nickname As String = dr("nickname").ToString.Replace("'", "")
                        Dim serial_ctrl_online As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))

                        Dim goodsExchangeDoc As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goodsExchangeDt, dr("posdetailuuid").ToString.Replace("'", ""))

                        If itemcode1 = "Delivery Charges" Then
                            deliveryCharge = nickname
                            deliveryChargeUuid = thisItemUuid
                        End If

                        If itemcode1 = "Service Charges" Then
                            serviceCharge = nickname
                            serviceChargeUuid = thisItemUuid
                        End If

                        If WELSALIXAdmin3x.varDtlNameWithNick = True And nickname <> "" Then
                            itemcode1 = nickname
                        End If

                        itemArr.Add(thisItemUuid & "~~" & thisItemTotal & "~~" & thisItemQty & "~~" & item_discount)


                        Dim strSpace As String = ""
                        If setID = "1" Then
                            strSpace = "--"
                            If WELSALIXAdmin3x.varDtlHideSetDetails Then
                                Continue While
                            End If
                        Else
                            allCount += 1
                            strSpace = ""
                            Dim unitPrice As Double = thisItemPrice
                            itemDtlArr(itemCount).itemuuid = thisItemUuid
                            itemDtlArr(itemCount).unitPrice = unitPrice - unitPrice * Val(item_percent) / 100
                            itemDtlArr(itemCount).qty = thisItemQty
                            itemDtlArr(itemCount).discount_percentage = item_percent
                            If item_taxAmount > 0 Then
                                Dim tax_Char As String = tax_cls.getTaxChargeString(item_taxType, item_taxAmount)
                                itemDtlArr(itemCount).tax = tax_Char
                                itemDtlArr(itemCount).tax_type = item_taxType
                            ElseIf item_taxType = "Inclusive Percentage" Then
                                itemDtlArr(itemCount).tax = "0% incl"
                            End If
                            itemDtlArr(itemCount).taxcode = taxcode
                            itemCount += 1
                            'end of +1 item
                        End If

                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf

                        If rpt_type = rptType_selection.receipt80Layout11 Then
                            Receipt_Print += prepareReceiptString80_itemDtl_11(strSpace, posuuid, thisItemUuid, thisItemTotal, thisItemPrice, thisItemQty, itemcode1, itemDesc, item_remark, item_serialno, item_discount, itemUnit, itemOption, instructions, strVoucher, posdetailuuid, type, adminUuid, setID, item_taxType, item_taxAmount, hideFromReceipt, taxcode, barcodedt, serial_ctrl_online, nickname, goodsExchangeDoc, itemcode2, col_half, False)
                        Else
                            Receipt_Print += prepareReceiptString80_itemDtl_6(strSpace, posuuid, thisItemUuid, thisItemTotal, thisItemPrice, thisItemQty, itemcode1, itemDesc, item_remark, item_serialno, item_discount, itemUnit, itemOption, instructions, strVoucher, posdetailuuid, type, adminUuid, setID, item_taxType, item_taxAmount, hideFromReceipt, taxcode, barcodedt, serial_ctrl_online, nickname, goodsExchangeDoc, itemcode2, col_half, False)
                        End If

                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                        discount += CDec(Val(item_discount))
                        total += Val(thisItemTotal)

                        If hideFromReceipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemcode2 <> "Delivery Charges") Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
                            item_count += Val(thisItemQty)
                        End If
                        If serviceChargeUuid <> "" Then total -= Val(thisItemTotal)

                    End While
                    dr.Close()

                End With
            End If


            With cmd

                ' The payment row supplies the tendered amount, receipt-level discount, voucher
                ' value, tax and service settings, and the tourism tax fields. coalesce gives the
                ' tourism fields values when they are null, so the conversions further down
                ' receive text they can parse.
                .CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher " &
                    " ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, " & _
                    "coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, " & _
                    "coalesce(p.tourism_tax_type, '') as tourism_tax_type, " & _
                    "coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, " & _
                    "coalesce(p.tourism_tax_value, 0) as tourism_tax_value " & _
                    "From pos_payment" & t_suffix & " p " &
                    "Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid = @posuuid"
                dr = .ExecuteReader
                ' Only the first payment row is read, and dr stays open until the end of the
                ' payment section.
                dr.Read()

                Dim total_paid As Decimal
                Try
                    ' Val returns 0 for empty text, so a null column already yields 0. The Catch
                    ' keeps 0 if the read itself fails.
                    total_paid = Val(dr("paidamount").ToString.Replace("'", ""))
                Catch ex As Exception
                    total_paid = 0
                End Try
                Dim discount_percent As Decimal
                Try
                    ' Although named as a percent, this is an amount: the footer prints it as
                    ' money and derives the percentage from it.
                    discount_percent = Val(dr("discount").ToString.Replace("'", ""))
                Catch ex As Exception
                    discount_percent = 0
                End Try

                Dim vouc_Val As Decimal
                Try
                    vouc_Val = Val(dr("voucher").ToString.Replace("'", ""))
                Catch ex As Exception
                    vouc_Val = 0
                End Try

                ' Attachments not marked offline '3' are listed with their type, which is left
                ' blank for "OTHER". If filling fails, a message box shows the error and the empty
                ' table leads to no list.
                If WELSALIXAdmin3x.varPosAttach = True Then
                    Dim dt1 As New DataTable
                    Dim thisSQL As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"

                    Dim thisAdp = getAdp(thisSQL)
                    thisAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                    Try
                        thisAdp.Fill(dt1)

                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    If dt1.Rows.Count > 0 Then
                        Receipt_Print += "~~dottedline~~" & vbCrLf
                        Receipt_Print += "~~column size~~500|220|130" & vbCrLf
                        Receipt_Print += "List Of Attached Items|Type|" & vbCrLf

                        For Each myrow As DataRow In dt1.Rows
                            Receipt_Print += myrow("attach_dtl").ToString & "|" & If(myrow("attach_type").ToString = "OTHER", "", myrow("attach_type").ToString) & "|" & vbCrLf
                        Next

                        ' This restores the five-column layout used by the payment lines.
                        Receipt_Print += "~~column size~~377|3|170|170|130" & vbCrLf
                    End If

                End If

                ' Locker items are listed for the customer when their end date is null, blank,
                ' before 1999-01-01 00:00:01, or has a year before 2010. In that last test, the
                ' current time stands in for a null end date.
                If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then
                    Dim dt1 As New DataTable
                    Dim thisSQL As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid " &
                        "where cl.customeruuid = @customeruuid " &
                        "and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
                    thisSQL = tsql_mysql.t_my_select(thisSQL)
                    Dim thisAdp = getAdp(thisSQL)
                    thisAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
                    Try
                        thisAdp.Fill(dt1)

                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    If dt1.Rows.Count > 0 Then
                        Receipt_Print += "~~dottedline~~" & vbCrLf
                        Receipt_Print += "~~column size~~500|220|130" & vbCrLf
                        Receipt_Print += "List Of Items In Locker||" & vbCrLf

                        For Each myrow As DataRow In dt1.Rows
                            Receipt_Print += "- " & myrow("qty").ToString & "x " & myrow("itemcode").ToString & "||" & vbCrLf
                        Next

                        Receipt_Print += "~~column size~~377|3|170|170|130" & vbCrLf
                    End If

                End If

                ' These start from the admin settings and are replaced by the payment row's
                ' values. A failed read keeps the setting.
                Dim srvcCharge As String = WELSALIXAdmin3x.varSrvcAmount
                Try
                    srvcCharge = dr("s_charge_amount").ToString
                Catch ex As Exception

                End Try

                Dim srvc_type As String = WELSALIXAdmin3x.varSrvcType
                Try
                    srvc_type = dr("s_charge_type").ToString
                Catch ex As Exception

                End Try

                Dim taxCharge As String = WELSALIXAdmin3x.varTaxAmount
                Try
                    taxCharge = dr("otax_amount").ToString
                Catch ex As Exception

                End Try


                ' getTotalItem sums the non-set lines in itemDtlArr. The result is the base for
                ' voucher loading, the extra-discount percentage and the tax calls.
                Dim total_before_extra_disc As Double = tax_cls.getTotalItem(itemDtlArr)
                Dim item_total As Double = tax_cls.getTotalItemExcludeTax(itemDtlArr, srvc_type, srvcCharge)



                Dim voucherDt As New DataTable
                ' Each loader fills its table with voucher rows, which are printed later, and
                ' returns the value applied.
                Dim vouch_Val As Double = pos_cls.loadOfflineVoucher(voucherDt, posuuid, total_before_extra_disc)

                Dim t_pty_vouchDt As New DataTable
                Dim t_pty_vouch_val As Double = pos_cls.load3rdPartyVoucher(t_pty_vouchDt, posuuid, total_before_extra_disc)

                Dim extra_discount As Double = total_before_extra_disc - discount_percent - vouch_Val - t_pty_vouch_val

                Dim servChargePrint As String = ""
                Dim serviceAmount As Double = 0
                Dim srvc_string As String = tax_cls.getServiceChargeString(srvc_type, srvcCharge)
                Dim totalAmtAfterDiscWithoutTax As Double = 0
                Dim totalAmtAfterDisc As Double = 0

                Dim tourismTaxValue As Double = CDbl(dr("tourism_tax_value").ToString)
                Dim tourismTaxEnabled As Integer = CInt(dr("tourism_tax_enabled").ToString)
                Dim tourismTaxType As String = dr("tourism_tax_type").ToString
                Dim tourismTaxDisplayAmount As Double = CDbl(dr("tourism_tax_amount").ToString)
                Dim total_payment_before_receipt_discount As Double = vouch_Val + t_pty_vouch_val
                ' The receipt discount plus vouchers may not exceed the item total. With total
                ' 100, discount 30 and vouchers 90, the vouchers are capped at 70. The cap applies
                ' only when some voucher value exists.
                If discount_percent + total_payment_before_receipt_discount > total_before_extra_disc And total_payment_before_receipt_discount > 0 Then
                    total_payment_before_receipt_discount = total_before_extra_disc - discount_percent
                End If
                ' totalAmtAfterDisc is the tax_cls total after the discount and capped vouchers,
                ' plus the tourism tax value. serviceAmount is passed in here and is formatted for
                ' the service line afterwards.
                totalAmtAfterDisc = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemDtlArr, total_before_extra_disc, discount_percent + total_payment_before_receipt_discount, serviceAmount, srvc_string, srvc_type) + tourismTaxValue

                ' This figure is printed on the tax line, and adding it to totalAmtAfterDisc gives
                ' the grand total.
                totalAmtAfterDiscWithoutTax = tax_cls.getTotalValueTaxed(itemDtlArr, total_before_extra_disc, discount_percent + total_payment_before_receipt_discount, serviceAmount, CDbl(taxCharge))

                servChargePrint = serviceAmount.ToString("0.00")

                ' Everything in the payment section, footer text included, depends on the
                ' PaymentInfo flag. The QR code, connection close, reprint footer and barcode
                ' after it run either way.
                If type.PaymentInfo Then
                    'Payment Info
                    Receipt_Print += "~~dottedline~~" & vbCrLf
                    Receipt_Print += "~~column size~~377|3|170|170|130" & vbCrLf
                    ' The five columns are label, spacer, two blanks and amount. Lines such as
                    ' "Total |||x|" leave the middle cells empty so the amount lands in the last
                    ' column.
                    Receipt_Print += "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf

                    If WELSALIXAdmin3x.varFooterItemCount Then
                        Receipt_Print += "Item Count|||" & item_count.ToString & "|" & vbCrLf
                    End If

                    If WELSALIXAdmin3x.varFooterTotal Then
                        ' The gross total adds the summed line discounts back onto the itemDtlArr
                        ' total, formatted with setDecimal before FormatNumber.
                        Receipt_Print += "Total |||" & FormatNumber(Val((total_before_extra_disc + discount).ToString(WELSALIXAdmin3x.setDecimal()))) & "|" & vbCrLf
                    End If

                    ' The discount line prints when it is enabled or whenever any line discount
                    ' exists.
                    If WELSALIXAdmin3x.varFooterDisc Or discount > 0 Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                        Receipt_Print += WELSALIXAdmin3x.varFooterDiscText & "|||" & FormatNumber(Val(discount.ToString("0.00"))) & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    End If

                    ' This guards the percentage division below: a zero total becomes 1, so the
                    ' percentage is computed from the discount alone. The changed value also
                    ' reaches the later tax summary calls.
                    If total_before_extra_disc = 0 Then
                        total_before_extra_disc = 1
                    End If

                    If WELSALIXAdmin3x.varFooterExtraDisc Or discount_percent > 0 Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                        ' The percentage is the receipt discount / item total × 100, rounded away
                        ' from zero to varExtraDiscPercentDecimal places. A discount of 20 on 200
                        ' shows "10.00%".
                        Receipt_Print += "Extra Disc (" & Math.Round(discount_percent / total_before_extra_disc * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|||" & FormatNumber(Val(discount_percent.ToString("0.00"))) & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    End If

                    If vouch_Val > 0 Then
                        Receipt_Print += "Coupon|||" & FormatNumber(Val(vouch_Val.ToString("0.00"))) & "|" & vbCrLf
                    End If

                    If t_pty_vouch_val > 0 Then
                        Receipt_Print += "3rd Party Voucher|||" & FormatNumber(Val(t_pty_vouch_val.ToString("0.00"))) & "|" & vbCrLf
                    End If

                    If WELSALIXAdmin3x.varFooterSrvc Then
                        ' The service charge label can carry the getServiceChargeString
                        ' description in parentheses.
                        Receipt_Print += WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & srvc_string & ")", "") & "|||" & FormatNumber(Val(servChargePrint)) & "|" & vbCrLf
                    End If

                    ' The delivery entry is found by item id. An inclusive tax is taken out by
                    ' dividing by 1 + rate, so a unit price of 10.60 with tax "6% incl" prints
                    ' 10.60 / 1.06 = 10.00; otherwise the unit price prints as is. Only the first
                    ' match prints.
                    If WELSALIXAdmin3x.varFooterDeliveryCharge AndAlso deliveryChargeUuid <> "" Then
                        For Each itemDtlRow As ixlavel.clsTax.itemdetail In itemDtlArr
                            If itemDtlRow.itemuuid = deliveryChargeUuid Then
                                Dim del_charge As Double = 0
                                If itemDtlRow.tax IsNot Nothing Then
                                    If itemDtlRow.tax.Contains("incl") Then
                                        del_charge = itemDtlRow.unitPrice / (1 + (Val(itemDtlRow.tax.Replace("%", "")) / 100))
                                    Else
                                        del_charge = itemDtlRow.unitPrice
                                    End If
                                Else
                                    del_charge = itemDtlRow.unitPrice
                                End If
                                Receipt_Print += deliveryCharge & "|||" & FormatNumber(Val(del_charge.ToString("0.00"))) & "|" & vbCrLf
                                Exit For
                            End If
                        Next
                    End If

                    If WELSALIXAdmin3x.varFooterServiceCharge AndAlso serviceChargeUuid <> "" Then
                        For Each itemDtlRow As ixlavel.clsTax.itemdetail In itemDtlArr
                            If itemDtlRow.itemuuid = serviceChargeUuid Then
                                Dim ser_charge As Double = 0
                                If itemDtlRow.tax IsNot Nothing Then
                                    If itemDtlRow.tax.Contains("incl") Then
                                        ser_charge = itemDtlRow.unitPrice / (1 + (Val(itemDtlRow.tax.Replace("%", "")) / 100))
                                    Else
                                        ser_charge = itemDtlRow.unitPrice
                                    End If
                                Else
                                    ser_charge = itemDtlRow.unitPrice
                                End If
                                Receipt_Print += serviceCharge & "|||" & FormatNumber(Val(ser_charge.ToString("0.00"))) & "|" & vbCrLf
                                Exit For
                            End If
                        Next
                    End If

                    ' The percentage shown comes from the configured varTaxAmount, while the
                    ' amount comes from the payment row's tax figures.
                    If WELSALIXAdmin3x.varFooterTax Then
                        Dim taxDesc As String = ""
                        If WELSALIXAdmin3x.varFooterTaxDesc Then
                            taxDesc = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
                        End If
                        Receipt_Print += WELSALIXAdmin3x.varTaxLabel & taxDesc & "|||" & FormatNumber(Val(totalAmtAfterDiscWithoutTax.ToString("0.00"))) & "|" & vbCrLf
                    End If

                    'Tourism tax
                    If tourismTaxEnabled <> 0 Then
                        Dim tourismTaxDesc As String = ""
                        If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                            tourismTaxDesc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourismTaxDisplayAmount.ToString("0.00")) & ")"
                        End If
                        Receipt_Print += WELSALIXAdmin3x.varTourismTaxLabel & tourismTaxDesc & "|||" & FormatNumber(Val(tourismTaxValue.ToString("0.00"))) & "|" & vbCrLf
                    End If

                    ' The payable figure is the grand total passed through roundup with step 0.05.
                    ' grandTotal_toPay is the same total at two decimals, and the gap between them
                    ' is the rounding adjustment.
                    Dim totalAmtAfterDisc_forPayment As Decimal = roundup(totalAmtAfterDisc + totalAmtAfterDiscWithoutTax, 0.05)
                    Dim grandTotal_toPay As Double = Val((totalAmtAfterDisc + totalAmtAfterDiscWithoutTax).ToString("0.00"))

                    If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
                        If totalAmtAfterDisc_forPayment > 0 Then
                            Receipt_Print += WELSALIXAdmin3x.varTextBeforeRounding & "|||" & FormatNumber(grandTotal_toPay) & "|" & vbCrLf

                        End If
                    End If


                    If WELSALIXAdmin3x.varFooterRoundUp = True Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
                        ' A payable total of zero or less shows a zero adjustment.
                        If totalAmtAfterDisc_forPayment <= 0 Then
                            Receipt_Print += "Rounding Adj.|||0.00|" & vbCrLf
                        Else
                            Receipt_Print += "Rounding Adj.|||" & (totalAmtAfterDisc_forPayment - grandTotal_toPay).ToString("0.00") & "|" & vbCrLf
                        End If
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    End If

                    If WELSALIXAdmin3x.varFooterNett = True Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
                        Receipt_Print += "~~dottedline~~" & vbCrLf
                        Receipt_Print += WELSALIXAdmin3x.varTextNett & "|||" & FormatNumber(Val(totalAmtAfterDisc_forPayment.ToString("0.00"))) & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf

                    End If
                    ' Bank charges are summed over all rows, but the percent shown is the last
                    ' row's. When the sum is positive, the charge and a new subtotal print and the
                    ' payable total grows, which affects the balance and change below.
                    Dim creditCardBankDt As New DataTable
                    pos_cls.loadCCBankCharges(creditCardBankDt, posuuid)
                    Dim bankChargesValue As Double = 0
                    Dim bankChargesPercent As Double = 0
                    If creditCardBankDt.Rows.Count > 0 Then
                        For Each ccRow As DataRow In creditCardBankDt.Rows
                            bankChargesValue += ccRow("ccbankchargesvalue")
                            bankChargesPercent = ccRow("ccbankchargespercent")
                        Next
                        If bankChargesValue > 0 Then
                            Receipt_Print += "Bank Charges(" & bankChargesPercent & "%)|||" & FormatNumber(Val(bankChargesValue.ToString("0.00"))) & "|" & vbCrLf
                            totalAmtAfterDisc_forPayment += bankChargesValue
                            Receipt_Print += "|||" & FormatNumber(Val(totalAmtAfterDisc_forPayment.ToString("0.00"))) & "|" & vbCrLf
                        End If

                    End If
                    Dim otherExtraCharges As Double = 0
                    ' Other extra charges likewise raise the payable total and print with their
                    ' own subtotal line.
                    otherExtraCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)
                    If otherExtraCharges > 0 Then
                        Receipt_Print += "Other Charges|||" & FormatNumber(Val(otherExtraCharges.ToString("0.00"))) & "|" & vbCrLf
                        totalAmtAfterDisc_forPayment += otherExtraCharges
                        Receipt_Print += "|||" & FormatNumber(Val(totalAmtAfterDisc_forPayment.ToString("0.00"))) & "|" & vbCrLf
                    End If

                    ' For voucher payments the tendered amount is split into the voucher value and
                    ' the remainder as cash: paid 50 and voucher 20 give cash 30.
                    If paymentType = "Voucher" Then
                        Receipt_Print += "Voucher|||" & FormatNumber(Val(vouc_Val.ToString("0.00"))) & "|" & vbCrLf

                        Receipt_Print += "Cash|||" & FormatNumber(Val((total_paid - vouc_Val).ToString("0.00"))) & "|" & vbCrLf
                    End If

                    If WELSALIXAdmin3x.varPrintPaymentHist = True Then
                        Dim cmd4 As SqlClient.SqlCommand
                        cmd4 = getCmd()
                        cmd4.Connection.Open()
                        ' The casts produce two-decimal text, so a zero payment reads "0.00",
                        ' which the loop uses to skip it.
                        cmd4.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type, pph.check_no, pt.payment_type, pph.payment_type_name, pph.insertdate " &
                                        "from pos_payment_hist pph " &
                                        "Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid = @posuuid and pph.companyid = @companyid"
                        cmd4.Parameters.AddWithValue("@posuuid", posuuid)
                        cmd4.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        Dim dr4 As SqlClient.SqlDataReader
                        dr4 = cmd4.ExecuteReader

                        Receipt_Print += "~~dashline~~" & vbCrLf
                        Receipt_Print += "~~column size~~270|300|150|130" & vbCrLf
                        Receipt_Print += "~~alignDef~~L|L|R|R" & vbCrLf

                        Receipt_Print += "Paid History:|||" & vbCrLf

                        Dim sum_paid As Double = 0
                        While dr4.Read
                            Dim this_paid As String = dr4("paidamount").ToString.Replace("'", "")
                            Dim this_amt As String = dr4("amount").ToString.Replace("'", "")
                            Dim this_cardtype As String = dr4("card_type").ToString.Replace("'", "")
                            Dim this_type As String = dr4("payment_type").ToString.Replace("'", "")
                            Dim this_insertdate As Date = dr4("insertdate")

                            ' Prepaid Credit and Redeem payments show as Cash, and "Other" shows
                            ' its stored payment name.
                            If this_type = "Prepaid Credit" Or this_type = "Redeem" Then
                                this_type = "Cash"
                            ElseIf this_type = "Other" Then
                                this_type = dr4("payment_type_name").ToString
                            End If

                            If this_paid <> "0.00" Then
                                Receipt_Print += this_type & If(this_cardtype <> "", "(" & this_cardtype & ")", "") & "|(" & this_insertdate.ToString("yyyy-MM-dd HH:mm") & ")|" & FormatNumber(Val(this_paid)) & "|" & vbCrLf
                                sum_paid += Val(this_paid)
                            End If
                        End While

                        If WELSALIXAdmin3x.varHistSumPaid Then Receipt_Print += "Total Paid: ||" & FormatNumber(Val(sum_paid.ToString("0.00"))) & "|" & vbCrLf
                        ' The balance is the payable total, after bank and other charges, minus
                        ' the sum of the listed payments.
                        Receipt_Print += "Balance: ||" & FormatNumber(Val((totalAmtAfterDisc_forPayment - sum_paid).ToString("0.00"))) & "|" & vbCrLf

                        Receipt_Print += "~~dashline~~" & vbCrLf

                        dr4.Close()
                        cmd4.Connection.Close()

                        ' This restores the five-column payment layout after the four-column
                        ' history table.
                        Receipt_Print += "~~column size~~377|3|170|170|130" & vbCrLf
                        Receipt_Print += "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf
                    End If

                    ' Tendered prints when enabled and something was paid. Otherwise a Cash
                    ' document has its earlier "Payment Type: Cash" header line removed by exact
                    ' text match.
                    If WELSALIXAdmin3x.varFooterTendered = True And total_paid <> 0 Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
                        Receipt_Print += "Tendered|||" & FormatNumber(Val(total_paid.ToString("0.00"))) & "|" & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    Else
                        If paymentType = "Cash" Then
                            Receipt_Print = Receipt_Print.Replace("|Payment Type: " & paymentType & "|" & vbCrLf, "")
                        End If
                    End If
                    ' Change prints when enabled and the paid amount differs from the payable
                    ' total. It shows 0.00 for non-cash types (anything not containing "Cash",
                    ' other than "Multi" or empty), for a non-positive payable total, and for
                    ' underpayment. Paid 50 on 43.55 shows 6.45.
                    If WELSALIXAdmin3x.varFooterChange = True And (total_paid - totalAmtAfterDisc_forPayment) <> 0 Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
                        If Not (paymentType.Contains("Cash") = True Or paymentType = "Multi" Or paymentType = "") Or totalAmtAfterDisc_forPayment <= 0 Or Val(total_paid - totalAmtAfterDisc_forPayment) <= 0 Then
                            Receipt_Print += "Change|||0.00|" & vbCrLf
                        Else
                            Receipt_Print += "Change|||" & (total_paid - totalAmtAfterDisc_forPayment).ToString("0.00") & "|" & vbCrLf
                        End If
                        Receipt_Print += "~~font size~~default" & vbCrLf
                    End If


                    Receipt_Print += "~~dottedline~~" & vbCrLf
                    Receipt_Print += "~~dottedline~~" & vbCrLf
                    Dim payType As String = ""
                    ' payType copies paymentType for the choice of footer text further down.
                    Try
                        payType = paymentType
                    Catch ex As Exception
                        payType = "Cash"
                    End Try


                    Dim cmd5 As SqlClient.SqlCommand
                    Dim dr5 As SqlClient.SqlDataReader
                    ' artColumn restores the three-column layout with the footer alignment and is
                    ' written before each footer-style block.
                    Dim artColumn As String = "~~column size~~3|844|3" & vbCrLf
                    If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                        artColumn &= "~~alignDef~~L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                        artColumn &= "~~alignDef~~R|R|R" & vbCrLf
                    Else
                        artColumn &= "~~alignDef~~C|C|C" & vbCrLf
                    End If
                    cmd5 = getCmd()
                    cmd5.Connection.Open()

                    With cmd5
                        ' One row comes back per distinct combination of payment type, card,
                        ' cheque, privilege card and trace number. Approval code and expiration
                        ' take the max within each group.
                        .CommandText = "SELECT pph.cc_no, pph.card_type, pph.check_no, pph.privilege_card_no, pt.payment_type, " &
                            "pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, " &
                            "max(pph.cc_expiration) as cc_expiration " &
                            "FROM pos_payment_hist pph " &
                            "LEFT JOIN pos_payment_type pt " &
                            "ON pph.payment_type = pt.payment_type_id " &
                            "where pph.posuuid = @posuuid and pph.companyid = @companyid" &
                            " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no" &
                            ";"
                        .Parameters.AddWithValue("@posuuid", posuuid)
                        .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        dr5 = .ExecuteReader

                        While dr5.Read()
                            Dim strCardType As String
                            strCardType = dr5("card_type").ToString

                            Dim strType As String
                            strType = dr5("payment_type").ToString

                            Dim strCardNo As String
                            strCardNo = dr5("cc_no").ToString

                            Dim strCheckNo As String
                            strCheckNo = dr5("check_no").ToString

                            Dim strPrivilegeCardNo As String
                            strPrivilegeCardNo = dr5("privilege_card_no").ToString

                            Dim strCCTraceNo As String
                            strCCTraceNo = dr5("cc_trace_no").ToString

                            Dim strCCApprovalCode As String
                            strCCApprovalCode = dr5("cc_approval_code").ToString

                            Dim strCCExpiration As String
                            ' The expiration, formatted with the header date format, is what the
                            ' cheque line shows as its date.
                            strCCExpiration = DateTime.Parse(dr5("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)

                            Try
                                ' Cash rows add nothing. Card rows show the last four digits,
                                ' trace number and approval code when present, and cheque and
                                ' privilege card rows show their numbers. An exception while
                                ' building a row adds a blank line instead.
                                If strType <> "Cash" Then
                                    Receipt_Print += " " & vbCrLf

                                    If strType = "Credit Card" Or strType = "Debit Card" Then
                                        Receipt_Print += artColumn

                                        Dim displayCardNo As String = ""
                                        Dim displayTraceNo As String = ""
                                        Dim displayAppCode As String = ""
                                        ' A longer number keeps only its last four characters, so
                                        ' "12345678" shows "5678". Numbers of four characters or
                                        ' fewer are shown in full.
                                        If strCardNo.Length > 4 Then
                                            displayCardNo &= "|last 4 digits: " & strCardNo.Substring(strCardNo.Length - 4) & "|" & vbCrLf
                                        ElseIf strCardNo.Length > 0 Then
                                            displayCardNo &= "|last 4 digits: " & strCardNo & "|" & vbCrLf
                                        End If

                                        If strCCTraceNo <> "" Then
                                            displayTraceNo = "|Trace #: " & strCCTraceNo & "|" & vbCrLf
                                        End If

                                        If strCCApprovalCode <> "" Then
                                            displayAppCode = "|App Code: " & strCCApprovalCode & "|" & vbCrLf
                                        End If

                                        Receipt_Print += displayCardNo & displayTraceNo & displayAppCode

                                    ElseIf strType = "Cheque" Then
                                        Receipt_Print += artColumn
                                        Receipt_Print += "|Cheque No : " & strCheckNo & " Date : " & strCCExpiration & "|" & vbCrLf
                                    ElseIf strType = "Privilege Card" Then
                                        Receipt_Print += artColumn
                                        Receipt_Print += "|Privilege Card No. : " & strPrivilegeCardNo & "|" & vbCrLf
                                    End If

                                End If

                            Catch ex As Exception
                                Receipt_Print += " " & vbCrLf

                            End Try

                        End While
                        dr5.Close()
                        cmd5.Connection.Close()

                    End With

                    ' Coupon numbers come from the voucher table's first column and print only
                    ' when the total coupon value is positive.
                    If voucherDt.Rows.Count > 0 Then
                        For i = 0 To voucherDt.Rows.Count - 1
                            If vouch_Val > 0 Then
                                Receipt_Print += artColumn
                                Receipt_Print = Receipt_Print + "|Coupon No. : " + voucherDt.Rows(i).Item(0) + "|" + vbCrLf
                            End If
                        Next
                    End If

                    If t_pty_vouchDt.Rows.Count > 0 Then
                        For i = 0 To t_pty_vouchDt.Rows.Count - 1
                            If t_pty_vouch_val > 0 Then
                                Receipt_Print += artColumn
                                ' Third-party voucher numbers come from column 0, with column 4
                                ' added in parentheses when it is not empty.
                                Receipt_Print = Receipt_Print + "|3rd Party Voucher No. : " + t_pty_vouchDt.Rows(i).Item(0) + If(t_pty_vouchDt.Rows(i).Item(4) <> "", "(" + t_pty_vouchDt.Rows(i).Item(4) + ")", "") + "|" + vbCrLf
                            End If
                        Next
                    End If

                    ' The instruction text printed here is the one kept from the last item row.
                    If instructions <> "" Then
                        Receipt_Print += " " & vbCrLf
                        Receipt_Print += artColumn
                        Receipt_Print += "|" & instructions & "|" & vbCrLf
                    End If

                    Receipt_Print += " " & vbCrLf


                    ' The tax summary is produced for every layout except layout 11.
                    If rpt_type <> rptType_selection.receipt80Layout11 Then
                        'GST SUMMARY
                        Receipt_Print += "~~column size~~||" & vbCrLf
                        Receipt_Print += " " & vbCrLf
                        Receipt_Print += "~~column size~~30|300|210|210" & vbCrLf
                        Receipt_Print += "~~alignDef~~|L|R|R" & vbCrLf
                        Receipt_Print += "|" & WELSALIXAdmin3x.varTaxLabel & " summary |Amount|Tax" & vbCrLf
                        Receipt_Print += "~~dashline~~" & vbCrLf

                        ' Each itemDtlArr entry is copied into a one-item array so that the
                        ' tax_cls calls that priced the receipt return that line's own total and
                        ' tax. The second slot stays at its defaults. The discount passed is the
                        ' receipt discount plus both voucher values as loaded.
                        Dim dummyTaxDetailItem(1) As ixlavel.clsTax.itemdetail
                        Dim taxTypeList As New Dictionary(Of String, Double)
                        Dim taxTypeList_display As New Dictionary(Of String, String)

                        Dim taxTypeAmtList As New Dictionary(Of String, Double)
                        For Each thisTaxItem As ixlavel.clsTax.itemdetail In itemDtlArr
                            ' Slots that were never filled have all three fields Nothing and are
                            ' skipped.
                            If thisTaxItem.itemuuid IsNot Nothing Or thisTaxItem.tax IsNot Nothing Or thisTaxItem.tax_type IsNot Nothing Then
                                dummyTaxDetailItem(0).unitPrice = thisTaxItem.unitPrice
                                dummyTaxDetailItem(0).qty = thisTaxItem.qty
                                dummyTaxDetailItem(0).discount_percentage = thisTaxItem.discount_percentage
                                dummyTaxDetailItem(0).tax = If(thisTaxItem.tax Is Nothing, "", thisTaxItem.tax)
                                dummyTaxDetailItem(0).tax_type = If(thisTaxItem.tax_type Is Nothing, "", thisTaxItem.tax_type)
                                dummyTaxDetailItem(0).itemuuid = thisTaxItem.itemuuid
                                Dim dummy_service As Double = 0
                                Dim thisTotalPrice As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(dummyTaxDetailItem, total_before_extra_disc, discount_percent + vouch_Val + t_pty_vouch_val, dummy_service, srvc_string, srvc_type)
                                Dim thisTaxAmount As Double = tax_cls.getTotalValueTaxed(dummyTaxDetailItem, total_before_extra_disc, discount_percent + vouch_Val + t_pty_vouch_val, serviceAmount, CDbl(taxCharge))
                                Dim thisTaxCode As String = thisTaxItem.taxcode
                                ' Lines are grouped by tax code plus the tax rate with "incl"
                                ' removed, so code "SR" with tax "6% incl" gives the key "SR -
                                ' 6%". Amounts and taxes add up per key, and the display shows
                                ' only the code.
                                Dim mainKey As String = thisTaxCode & " - " & dummyTaxDetailItem(0).tax.Replace("incl", "").Trim
                                Dim pricePerUnit As Double = 0
                                If dummyTaxDetailItem(0).tax_type.Contains("Inclusive") Then
                                    pricePerUnit = thisTotalPrice / thisTaxItem.qty
                                Else
                                    pricePerUnit = thisTotalPrice / thisTaxItem.qty
                                End If

                                Dim existingTax As Double
                                If taxTypeList.TryGetValue(mainKey, existingTax) = False Then
                                    taxTypeList.Add(mainKey, thisTaxAmount)
                                    taxTypeList_display.Add(mainKey, thisTaxCode)
                                    taxTypeAmtList.Add(mainKey, pricePerUnit * thisTaxItem.qty)
                                Else
                                    taxTypeList(mainKey) += thisTaxAmount
                                    taxTypeAmtList(mainKey) += pricePerUnit * thisTaxItem.qty
                                End If

                            End If
                        Next


                        For Each tax In taxTypeList
                            Dim sumOfPercent As String = ""
                            ' The printed rate is tax / amount × 100, rounded to a whole number
                            ' and shown with two decimals: tax 6 on amount 100 gives "6.00". When
                            ' the payable total is zero, the tax is divided by 1 instead.
                            If totalAmtAfterDisc = 0 Then
                                sumOfPercent = Math.Round(taxTypeList(tax.Key) / 1 * 100, 0).ToString("0.00")
                            Else
                                sumOfPercent = taxTypeList(tax.Key) / taxTypeAmtList(tax.Key) * 100
                                sumOfPercent = Math.Round(taxTypeList(tax.Key) / taxTypeAmtList(tax.Key) * 100, 0).ToString("0.00")
                            End If

                            ' Groups without a positive amount are not printed.
                            If taxTypeAmtList(tax.Key) > 0 Then
                                Receipt_Print += "|" & taxTypeList_display(tax.Key) & "(" & sumOfPercent & "%)|" & FormatNumber(Val(taxTypeAmtList(tax.Key).ToString("0.00"))) & "|" & FormatNumber(Val(taxTypeList(tax.Key).ToString("0.00"))) & vbCrLf
                            End If

                        Next

                        Receipt_Print += "~~dashline~~" & vbCrLf
                        ' The summary total repeats the tax figure printed on the tax line.
                        Receipt_Print += "|Total :||" & totalAmtAfterDiscWithoutTax.ToString("0.00") & vbCrLf
                    End If

                    Receipt_Print += "~~column size~~||" & vbCrLf
                    Receipt_Print += " " & vbCrLf
                    Receipt_Print += "~~column size~~300|" & vbCrLf
                    Receipt_Print += "~~alignDef~~L|L" & vbCrLf
                    Receipt_Print += "~~dottedline~~" & vbCrLf
                    ' Non-empty payment remarks from the history are joined line by line under one
                    ' heading.
                    If WELSALIXAdmin3x.varDtlTransRemark Then
                        Dim cmd3 As SqlClient.SqlCommand
                        Dim dr3 As SqlClient.SqlDataReader
                        cmd3 = getCmd()
                        cmd3.Connection.Open()
                        cmd3.CommandText = "Select remark from pos_payment_hist Where posuuid = @posuuid and companyid = @companyid"
                        cmd3.Parameters.AddWithValue("@posuuid", posuuid)
                        cmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        dr3 = cmd3.ExecuteReader
                        Dim transRemark As String = ""
                        While dr3.Read
                            Dim this_remark As String = dr3("remark").ToString
                            If this_remark <> "" Then
                                If transRemark = "" Then
                                    transRemark = this_remark
                                Else
                                    transRemark = transRemark & vbNewLine & this_remark
                                End If
                            End If
                        End While
                        dr3.Close()
                        cmd3.Connection.Close()

                        If transRemark <> "" Then Receipt_Print += "Trans.Remark: " & vbCrLf & transRemark & "|" & vbCrLf & vbCrLf
                    End If
                    ' hasLine triggers the closing dash line only when at least one of the
                    ' printed, opened-by or table lines was written.
                    Dim hasLine As Boolean = False

                    If WELSALIXAdmin3x.varHeaderInsertBy Then
                        ' This line shows today's date and is controlled by the insert-by setting.
                        Receipt_Print += "Printed|: " & Date.Today & vbCrLf
                        hasLine = True
                    End If

                    If WELSALIXAdmin3x.varHeaderOpenedBy And status <> "Delivery" And userCode <> "" Then
                        Receipt_Print += "Opened By|: " & userCode & vbCrLf
                        hasLine = True
                    End If

                    If WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionBtm And Val(tableNo) > 0 Then
                        Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                        ' Removing the label from tableDesc leaves the rest of the text. With
                        ' label "Table" and layout name "A1" this gives ": A1", printed after the
                        ' label cell.
                        Receipt_Print += WELSALIXAdmin3x.varHeaderTableNoText & "|" & tableDesc.Replace(WELSALIXAdmin3x.varHeaderTableNoText, "") & vbCrLf
                        Receipt_Print += "~~font size~~default" & vbCrLf
                        hasLine = True
                    End If

                    If hasLine = True Then Receipt_Print += "~~dashline~~" & vbCrLf

                    If WELSALIXAdmin3x.varFooterCustDltandSign Then
                        Receipt_Print += prepareFeildForCustDtlandSignString80()
                    End If

                    ' Underpaid cash documents get the order-receipt footer with the order logo,
                    ' and all other cases get the normal footer with the cash logo, each behind
                    ' its own setting. Line feeds in the footer text become newline tokens.
                    If totalAmtAfterDisc_forPayment > total_paid And payType = "Cash" Then
                        If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                            If type.Logo And WELSALIXAdmin3x.varUseLogoOrderFooter = True Then Receipt_Print += col_logo
                            Receipt_Print += artColumn
                            Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                        End If

                    ElseIf WELSALIXAdmin3x.varFooterAtReceipt Then
                        If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter = True Then Receipt_Print += col_logo
                        Receipt_Print += artColumn
                        Receipt_Print += "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                    End If
                End If

                ' The QR code markup is added whether or not payment info printed. Then the
                ' payment reader and the shared connection are closed.
                Receipt_Print += QRCodePrint80()
                dr.Close()
                cmd.Connection.Close()

            End With


            ' This is the same reprint text as the header option, placed at the end when the
            ' footer location is configured.
            If reprint = True And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
                Dim printCount As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                Receipt_Print += "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
                Receipt_Print += "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (printCount + 1).ToString) & "|" & vbCrLf
                Receipt_Print += "~~font size~~default" & vbCrLf
            End If


            'footer
            If WELSALIXAdmin3x.varReceiptWithBarcodeFooter = True Then
                ' This barcode matches the optional top barcode and also encodes the receipt
                ' number.
                Receipt_Print += "~~barcode_start~~" & receiptno & "~~barcode_end~~" & vbCrLf

            End If

            ' The accumulated markup text is returned to the caller.
            Return Receipt_Print
        End With

    End Function

End Class
