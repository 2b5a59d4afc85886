' Builds, as one string, an 80 mm receipt with Malay labels for a single POS transaction,
' identified by posuuid and the company id. The string mixes cells separated by "|" with "~~...~~"
' directive lines that set the layout of the lines after them: column widths, alignment, font
' size, images, barcodes and rules. The method runs top to bottom through logo and header,
' transaction and customer details, optional job, appointment and vehicle blocks, item lines,
' totals, payment history, card details, tax summary and footer. Item lines fill an array of tax
' records, which the tax helper then turns into totals, tax and service charge.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the receipt markup for posuuid, or an empty string when posuuid is empty. dummy
    ''' switches every query in this method on pos, pos_payment, posdetail and pos_detail_ext to
    ''' tables with a "_dummy" suffix. reprint adds a reprint-copy line in the header or the footer,
    ''' depending on varLimitReceiptReprintTxtLoc. Each flag in type (Logo, Header, TransInfo,
    ''' PaymentInfo) switches a whole section on or off. Blocks outside those sections print
    ''' regardless of type, such as the job sheet, the receipt number and the item lines.
    ''' </summary>
    Public Function prepareReceipt80Malay(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional ByVal reprint As Boolean = False) As String

        ' An empty id returns before any cache is loaded or any connection is opened. Without this
        ' check, the header query would find no row and the field reads below would fail.
        If posuuid = "" Then
            Return ""
        End If

        Dim grandTotal As Decimal

        ' rcvCategory maps categoryuuid to category name for the categorized layout. rcvDtls
        ' collects one uuid~~price~~qty~~discount entry for each detail line read, including set
        ' components and lines later skipped from printing.
        Dim rcvCategory As Dictionary(Of String, String)
        Dim rcvDtls As List(Of String)

        Dim payOpt As String
        Dim paidAmount As Decimal
        Dim receiptNo As String
        Dim memberNo As String
        Dim cusCompName As String
        Dim cusPhoneNo As String
        Dim cusAddress As String
        Dim cusEmail As String
        Dim cusGST As String
        Dim cusRemark As String
        Dim grandDisc As Decimal

        ' taxableTotal is the sum the tax helper derives from the tax records, not from the
        ' printed prices. It is the base for the discount percentage, vouchers, service charge and
        ' tax below.
        Dim taxableTotal As Double
        Dim printName As String
        Dim ocName As String

        Dim pickupDate As String
        Dim donePickupDate As String
        Dim warrantyDate As String
        Dim doneWarrantyDate As String
        Dim serviceDate As String
        Dim doneServiceDate As String
        Dim cusPerson As String
        Dim verbal As String
        Dim status As String
        Dim custID As String
        Dim custUnit As String

        Dim prntTime As String

        Dim add As String

        Dim totalItemQty As Decimal
        Dim itemDtlString As String

        Dim serviceChargePercent As String
        Dim taxAmount As String
        Dim srvcChrgVal As String
        Dim srvcChrgtype As String
        Dim totalValue As Double

        Dim sql As SqlCommand
        Dim reader As SqlDataReader

        Dim totalDisc As Decimal

        ' dummySuffix is pasted into table names inside the SQL text, so the same queries read
        ' either the live tables or their "_dummy" twins. It can only be "" or the fixed literal
        ' "_dummy".
        Dim dummySuffix As String = ""

        If dummy Then
            dummySuffix = "_dummy"
        End If

        ' Option and barcode data for the whole document are loaded once here and passed to the
        ' per-line helpers, so each item line finds its data in memory instead of running its own
        ' query. goods_exchange stays Nothing when varDtlGoodsExchange is off, and
        ' getGoodsExchangeInPOSDtlFromDT then receives Nothing for every line.
        Dim doc_opt_dt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim itembarcode_cache_dt As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim goods_exchange As New DataTable
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            goods_exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            goods_exchange = Nothing
        End If

        ' This command and its open connection carry the @posuuid and @companyid parameters for
        ' the header, category, item and payment queries that follow; only CommandText changes
        ' between them. Each reader on this connection must be closed before the next
        ' ExecuteReader on it.
        sql = getCmd()
        sql.Connection.Open()

        Dim strTblNo As String = ""
        Dim strTrmlName As String = ""
        Dim receiptList As String = ""

        sql.Parameters.AddWithValue("@posuuid", posuuid)
        sql.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        ' The header query left-joins customer, payment, payment type, layout, custom header and
        ' customer terms, so one read gives everything the header section needs. The join to
        ' pos_payment can return one row per payment row; only the first row is read.
        sql.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,c.gstno,c.remark,p.customerid,ct.verbal, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5,ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & dummySuffix & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & dummySuffix & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid = @posuuid and p.companyid = @companyid"

        reader = sql.ExecuteReader

        ' Precondition: a pos row must exist for this posuuid and company. The result of Read is
        ' not checked, so the field reads below depend on that row being present.
        reader.Read()

        custID = reader("personid").ToString

        receiptNo = reader("transno").ToString

        ' transdate is converted to text, parsed back into a Date, and formatted with the
        ' configured header date format followed by a 12-hour time with AM or PM. For example, a
        ' format of dd/MM/yyyy gives day/month/year, then hh:mm:ss and the AM/PM marker.
        prntTime = Date.Parse(CStr(reader("transdate"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

        ' printName and ocName turn admin ids into user codes: the creator (insertby) and the
        ' person on the record (personid). ocName is printed later as the deliverer or the opener.
        printName = WELSALIX3x.getAdminUserCodeFromAdminID(reader("insertby")).ToString

        ocName = WELSALIX3x.getAdminUserCodeFromAdminID(reader("personid")).ToString

        ' payOpt comes from a helper rather than from the header row. It is compared below against
        ' English payment-type names to pick the Malay label and to decide which extra lookups
        ' run.
        payOpt = runningReceipt3x.getPaymenttype(posuuid)

        cusCompName = reader("comname").ToString
        cusPerson = reader("contact_person").ToString
        cusPhoneNo = reader("office_no").ToString

        cusEmail = reader("email").ToString
        cusGST = reader("gstno").ToString
        verbal = reader("verbal").ToString
        status = reader("status").ToString

        ' memberNo holds the customer uuid, not a member number. It keys the redeem balance,
        ' address and customer locker lookups.
        memberNo = reader("customeruuid").ToString

        cusRemark = reader("remark").ToString

        pickupDate = ""
        donePickupDate = ""
        warrantyDate = ""
        doneWarrantyDate = ""
        serviceDate = ""
        doneServiceDate = ""

        ' The three date blocks share one rule: a date prints only when its column is not empty
        ' and parses to a year after 2010. TryParse leaves tempdate at year 1 when parsing fails,
        ' so unparsable text and dates in or before 2010 are both dropped. The matching "done"
        ' date is read only when the main date passed. Any exception is swallowed, leaving the
        ' strings empty.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim tempdate As Date
                Date.TryParse(reader("duedate").ToString, tempdate)
                If reader("duedate").ToString <> "" And tempdate.Year > Val("2010") Then
                    pickupDate = "Tarikh Ambil: " & tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Date.TryParse(reader("pickup_donedate").ToString, tempdate)
                    If reader("pickup_donedate").ToString <> "" And tempdate.Year > Val("2010") Then
                        donePickupDate = "Tarikh Diambil: " & tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim tempdate As Date
                Date.TryParse(reader("warrantydate").ToString, tempdate)
                If reader("warrantydate").ToString <> "" And tempdate.Year > Val("2010") Then
                    warrantyDate = "Tarikh Waranty: " & tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                    Date.TryParse(reader("warranty_donedate").ToString, tempdate)
                    If reader("warranty_donedate").ToString <> "" And tempdate.Year > Val("2010") Then
                        doneWarrantyDate = "Tarikh Waranty Tamat: " & tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        If WELSALIXAdmin3x.varHeaderServiceDate Then

            Try
                Dim tempdate As Date
                Date.TryParse(reader("servicedate").ToString, tempdate)
                If reader("servicedate").ToString <> "" And tempdate.Year > Val("2010") Then
                    serviceDate = "Tarikh Servis: " & tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                    Date.TryParse(reader("service_donedate").ToString, tempdate)
                    If reader("service_donedate").ToString <> "" And tempdate.Year > Val("2010") Then
                        doneServiceDate = "Tarikh Diservis: " & tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

        ' When receipt barcodes are on, the receipt number is wrapped in barcode markers at the
        ' very top. varReceiptWithBarcodeFooter can add a second barcode at the end.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            receiptList &= "~~barcode_start~~" & receiptNo & "~~barcode_end~~" & vbCrLf
        End If

        custUnit = ""

        ' The margin directives come before any content line, so they apply to the whole receipt.
        receiptList &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf

        receiptList &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf

        receiptList &= " " & vbCrLf
        ' Default layout: two 3-wide edge columns around an 844-wide middle column. A line written
        ' as "|text|" therefore puts its text in the middle cell. Later blocks switch to other
        ' widths and return to this layout when they are done.
        receiptList &= "~~column size~~" & "3|844|3" & vbCrLf

        'added 20150310
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            receiptList &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            receiptList &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            receiptList &= "~~alignDef~~C|C|C" & vbCrLf
        End If

        Dim imgPath As String
        Dim imgCol As String = ""
        Dim imgWidt As Integer
        Dim imgwHlf As Integer

        If type.Logo Then
            imgPath = ""
            ' With custom headers on and an image named on the header record, that file under
            ' custom_header is used, but only if it exists. With custom headers off,
            ' receiptLogoNew.jpg in the settings folder is used if it exists. In every other case
            ' imgPath stays empty, imgCol stays empty, and no image prints anywhere.
            If WELSALIXAdmin3x.varUseHeaderCustom And reader("imagepath").ToString <> "" Then
                If System.IO.File.Exists(generalImgPath & "\custom_header\" & reader("imagepath").ToString) Then
                    imgPath = generalImgPath & "\custom_header\" & reader("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And System.IO.File.Exists(My.Settings.fileLoc + "\" + "receiptLogoNew" + ".jpg") Then
                imgPath = My.Settings.fileLoc + "\" + "receiptLogoNew" + ".jpg"
            End If

            'x nak masuk gambar kalau gambar entry db tu tak dak
            If imgPath <> "" Then
                ' Column widths scale the configured logo size by 2.6, and the two side columns
                ' share what remains of 315. For a logo size of 100: the image column is
                ' floor(260) = 260, each side is floor(107.5 × 2.6) = 279, and the total is 818.
                ' The image goes in the left, right or middle column according to header
                ' alignment, with empty cells beside it.
                imgWidt = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                imgwHlf = Math.Floor((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6)

                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    imgCol &= "~~column size~~" & imgWidt & "|" & imgwHlf & "|" & imgwHlf & vbCrLf
                    imgCol &= "~~imgpathstart~~" & imgPath & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    imgCol &= "~~column size~~" & imgwHlf & "|" & imgwHlf & "|" & imgWidt & vbCrLf
                    imgCol &= "||~~imgpathstart~~" & imgPath & "~~imgpathend~~" & vbCrLf
                Else
                    imgCol &= "~~column size~~" & imgwHlf & "|" & imgWidt & "|" & imgwHlf & vbCrLf
                    imgCol &= "|~~imgpathstart~~" & imgPath & "~~imgpathend~~|" & vbCrLf
                End If
            End If

        End If

        ' The logo is placed at the top only when neither footer logo flag is set. Otherwise
        ' imgCol is kept and added just before the footer text. The default column layout is
        ' restored right after the image row.
        If type.Logo And Not WELSALIXAdmin3x.varUseLogoCashFooter And Not WELSALIXAdmin3x.varUseLogoOrderFooter Then
            receiptList &= imgCol
            receiptList &= "~~column size~~" & "3|844|3" & vbCrLf
        End If

        'added, 20191108
        Dim dynamicReceiptTitle As String = ""

        ' Header text comes from one source, tried in this order: the per-transaction custom
        ' header record, the global custom header lines, the 80 mm header lines, and finally the
        ' company address with its line breaks turned into newline markers. Empty lines are
        ' skipped. In the two configured-line branches, only the first two lines get their own
        ' font sizes and have %receiptno replaced by the receipt number.
        If type.Header Then
            If WELSALIXAdmin3x.varUseHeaderCustom And reader("pos_headeruuid").ToString <> "" Then
                If reader("pos_line1").ToString <> "" Then
                    receiptList &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    receiptList &= "|" & reader("pos_line1").ToString & "|" & vbCrLf
                    receiptList &= "~~font size~~default" & vbCrLf
                End If
                If reader("pos_line2").ToString <> "" Then
                    receiptList &= "|" & reader("pos_line2").ToString & "|" & vbCrLf
                End If
                If reader("pos_line3").ToString <> "" Then
                    receiptList &= "|" & reader("pos_line3").ToString & "|" & vbCrLf
                End If
                If reader("pos_line4").ToString <> "" Then
                    receiptList &= "|" & reader("pos_line4").ToString & "|" & vbCrLf
                End If
                If reader("pos_line5").ToString <> "" Then
                    receiptList &= "|" & reader("pos_line5").ToString & "|" & vbCrLf
                End If
                If reader("pos_line6").ToString <> "" Then
                    receiptList &= "|" & reader("pos_line6").ToString & "|" & vbCrLf
                End If
                ' A receipt label on the custom header record overrides the configured title
                ' printed above the receipt number.
                If reader("pos_receipt_label").ToString <> "" Then
                    dynamicReceiptTitle = reader("pos_receipt_label").ToString
                End If
            ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.var80UseHeader) Then
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    receiptList &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", receiptNo) & "|" & vbCrLf
                    receiptList &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    receiptList &= "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", receiptNo) & "|" & vbCrLf
                    receiptList &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                End If
            ElseIf WELSALIXAdmin3x.var80UseHeader Then
                If WELSALIXAdmin3x.var80ReceiptHeader1 <> "" Then
                    receiptList &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderFirstRowFontSize & vbCrLf
                    receiptList &= "|" & WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", receiptNo) & "|" & vbCrLf
                    receiptList &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader2 <> "" Then
                    receiptList &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderSecondRowFontSize & vbCrLf
                    receiptList &= "|" & WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", receiptNo) & "|" & vbCrLf
                    receiptList &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader3 <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.var80ReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader4 <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.var80ReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader5 <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.var80ReceiptHeader5 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader6 <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.var80ReceiptHeader6 & "|" & vbCrLf
                End If
            Else
                If WELSALIX3x.headeraddr <> "" Then
                    receiptList &= "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If

            ''added 20171114
            If WELSALIXAdmin3x.varHeaderGSTNo Then
                ' The tax registration line prints only when its flag is on and a number is
                ' configured, and only inside the Header section.
                If WELSALIXAdmin3x.varGSTNo <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
                End If
            End If
        End If

        ' Transaction-info section: the pickup, warranty and service dates built above, then
        ' customer, terms, contact, remarks, table, pax, location, storage, creator, payment
        ' method and status. Each line is gated by its own flag and skipped when its value is
        ' empty.
        If type.TransInfo Then

            If WELSALIXAdmin3x.varHeaderPickupDate Then
                If pickupDate <> "" Then
                    receiptList &= "|" & pickupDate & "|" & vbCrLf
                End If
                If donePickupDate <> "" Then
                    receiptList &= "|" & donePickupDate & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varHeaderWarrantyDate Then
                If warrantyDate <> "" Then
                    receiptList &= "|" & warrantyDate & "|" & vbCrLf
                End If
                If doneWarrantyDate <> "" Then
                    receiptList &= "|" & doneWarrantyDate & "|" & vbCrLf
                End If

            End If

            If WELSALIXAdmin3x.varHeaderServiceDate Then
                If serviceDate <> "" Then
                    receiptList &= "|" & serviceDate & "|" & vbCrLf
                End If
                If doneServiceDate <> "" Then
                    receiptList &= "|" & doneServiceDate & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varReceiptContactName Then

                If cusCompName <> "" Then

                    receiptList &= "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbCrLf

                    ' The contact label defaults to "Contact" when varContactLabel80 is empty. The
                    ' redeem and prepaid lines sit inside this block, so they print only for
                    ' transactions that have a customer company name.
                    receiptList &= "|" & If(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & ": " & reader("comname").ToString & "|" & vbCrLf
                    receiptList &= "~~font size~~default" & vbCrLf

                    'added, 20171113
                    If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                        ' Val turns the balance text into a number, so an empty or non-numeric
                        ' balance counts as 0 and is not printed.
                        Dim bal As String = contact_dll.getMemberRedeemBalance(memberNo)
                        If Val(bal) > 0 Then
                            receiptList &= "|" & WELSALIXAdmin3x.varHeaderRedeemPointText & ": " & bal & "|" & vbCrLf
                        End If
                    End If

                    If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                        ' The prepaid balance is looked up by posuuid, whereas the redeem balance
                        ' above uses the customer uuid.
                        Dim amt As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                        If Val(amt) > 0 Then
                            receiptList &= "|" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " & amt & "|" & vbCrLf
                        End If
                    End If
                End If

            End If

            If WELSALIXAdmin3x.varReceiptContactPIC Then
                If cusPerson <> "" Then
                    receiptList &= "|Contact Person: " & cusPerson & "|" & vbCrLf
                End If
            End If

            Dim addr As String = ""
            If WELSALIXAdmin3x.varReceiptContactAddress Then

                ' Address line breaks become ~~newline~~ markers so the whole address stays inside
                ' one cell. Trim keeps an address made only of spaces off the receipt.
                addr = contact_dll.getAddress(memberNo)
                addr = addr.Replace(vbCrLf, "~~newline~~")

                cusAddress = addr

                If Trim(addr) <> "" Then
                    receiptList &= "|Alamat: " & addr & "|" & vbCrLf
                End If

            End If

            If WELSALIXAdmin3x.varReceiptContactNRIC Then

                Dim tempStr As String = ""

                tempStr = reader("ic").ToString
                If tempStr <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptContactNRICText & ": " & tempStr & "|" & vbCrLf
                End If

            End If

            If WELSALIXAdmin3x.varHeaderTerm Then
                If verbal <> "" Then
                    receiptList &= "|Jangka: " & verbal & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
                If cusPhoneNo <> "" Then
                    receiptList &= "|Telefon: " & cusPhoneNo & "|" & vbCrLf
                End If
            End If


            If WELSALIXAdmin3x.varReceiptContactEmail Then
                If cusEmail <> "" Then
                    receiptList &= "|Emel: " & cusEmail & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varReceiptContactGST Then
                If cusGST <> "" Then
                    receiptList &= "|" & WELSALIXAdmin3x.varTaxLabel & ": " & cusGST & "|" & vbCrLf
                End If
            End If


            If WELSALIXAdmin3x.varReceiptContactRemark Then
                If cusRemark <> "" Then
                    receiptList &= "|Remark: " & cusRemark & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
                Dim tempStr As String = ""

                tempStr = reader("custom_member_no").ToString
                If tempStr <> "" Then
                    receiptList &= "|No. Ahli: " & reader("custom_member_no").ToString & "|" & vbCrLf
                End If
            End If

            ' Remarks from all payment history rows of this transaction are joined with single
            ' spaces, skipping empty ones; for example, "deposit", "" and "balance" give "deposit
            ' balance". This uses its own command and connection because the header reader is
            ' still open on the main one.
            If WELSALIXAdmin3x.varDtlTransRemark Then
                Dim nteSQL As SqlCommand = getCmd()
                nteSQL.Connection.Open()
                nteSQL.CommandText = "Select remark from pos_payment_hist Where posuuid = @posuuid and companyid = @companyid"
                nteSQL.Parameters.AddWithValue("@posuuid", posuuid)
                nteSQL.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim nteRdr As SqlDataReader
                nteRdr = nteSQL.ExecuteReader
                Dim rmk As String = ""
                Dim rmkStr As String
                While nteRdr.Read
                    rmkStr = nteRdr("remark").ToString
                    If rmkStr <> "" Then
                        If rmk = "" Then
                            rmk = rmkStr
                        Else
                            rmk = rmk & " " & rmkStr
                        End If
                    End If

                End While
                nteRdr.Close()
                nteSQL.Connection.Close()

                If rmk <> "" Then
                    receiptList &= "|Kenyataan: " & rmk.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If


            ' tableno holds a pos_layout id, and the receipt prints the layout's name instead. It
            ' prints only when Val of the id is above 0, so an empty or zero table prints nothing.
            strTblNo = reader("tableno").ToString

            strTrmlName = reader("pos_layout_name").ToString

            If WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionTop AndAlso Val(strTblNo) > 0 Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                receiptList &= "|" & WELSALIXAdmin3x.varHeaderTableNoText & ": " & strTrmlName & "|" & vbCrLf
                receiptList &= "~~font size~~default" & vbCrLf
            End If

            If WELSALIXAdmin3x.varHeaderPax Then
                ' The customerid column holds the pax count here. It prints only when it is a
                ' positive number.
                If Val(reader("customerid").ToString) > 0 Then
                    receiptList &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                    receiptList &= "|Pax: " & reader("customerid").ToString & "|" & vbCrLf
                    receiptList &= "~~font size~~default" & vbCrLf
                End If
            End If

            'location
            If WELSALIXAdmin3x.varHeaderLocation Then
                If WELSALIXAdmin3x.varDefLoc <> "" Then
                    receiptList &= "|Lokasi: " & WELSALIXAdmin3x.varDefLoc & "|" & vbCrLf
                End If
            End If

            'storage
            If WELSALIXAdmin3x.varHeaderStorage Then
                If WELSALIXAdmin3x.varHeaderStorageText <> "" Then
                    receiptList &= "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varHeaderInsertBy Then

                If reader("insertby").ToString <> "" Then
                    receiptList &= "|Dimasukkan oleh: " & WELSALIX3x.getAdminUserCodeFromAdminID(reader("insertby")).ToString & "|" & vbCrLf
                End If

            End If

            ' add ends up as the Malay label for payOpt. A payment type with no match leaves it
            ' empty and prints a bare "Bayaran:" line. Credit card payments also list the card
            ' types from payment history, comma-separated, for example "Kad Kredit(A,B)".
            add = ""
            'check card type, privilege card
            If payOpt = "Credit Card" Then

                ' A separate command is used because the header reader still holds the main
                ' connection. GROUP BY card_type makes each card type appear once.
                Dim cardSql As SqlCommand = getCmd()
                Dim cardRdr As SqlDataReader
                Dim cardType As String
                cardSql.Connection.Open()
                cardSql.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid = @companyid group by pph.card_type;"
                cardSql.Parameters.AddWithValue("@posuuid", posuuid)
                cardSql.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cardRdr = cardSql.ExecuteReader
                Dim carD As String = ""
                While cardRdr.Read
                    cardType = cardRdr("card_type").ToString
                    If cardType <> "" Then
                        If carD = "" Then
                            carD = cardType
                        Else
                            carD = carD & "," & cardType
                        End If
                    End If

                End While
                cardRdr.Close()
                add = "Kad Kredit"
                receiptList &= "|Bayaran: " & add & If(carD <> "", "(" & carD & ")", "") & "|" & vbCrLf
            Else

                If payOpt = "Cash" Then
                    add = "Tunai"
                ElseIf payOpt = "Cheque" Then
                    add = "Cek"
                ElseIf payOpt = "Debit Card" Then
                    add = "Kad Debit"
                ElseIf payOpt = "Allowance(OC)" Then
                    add = "Elaun(OC)"
                ElseIf payOpt = "Allowance(Entertainment)" Then
                    add = "Elaun(Hiburan)"
                ElseIf payOpt = "Redeem" Then
                    add = "Tebusan"
                ElseIf payOpt = "Online Transfer" Then
                    add = "Pemindahan Talian"
                ElseIf payOpt = "Voucher" Then
                    add = "Baucar"
                ElseIf payOpt = "Room Service" Then
                    add = "Perkhidmatan Bilik"
                ElseIf payOpt = "Prepaid Credit" Then
                    add = "Kredit Prabayar"
                ElseIf payOpt = "Multi" Then
                    add = "Pelbagai"
                ElseIf payOpt = "Member Card" Then
                    add = "Kad Ahli"
                End If

                receiptList &= "|Bayaran: " & add & "|" & vbCrLf


            End If

            ' The employee name comes from the customer row joined on allowance_employee_uuid. MAX
            ' over the grouped history rows yields one name per transaction, and the name prints
            ' only when payOpt equals one of these two texts exactly.
            If payOpt = "Allowance (OC)" Or payOpt = "Allowance (Entertainment)" Then

                Dim allowSql As SqlCommand = getCmd()
                Dim allowReader As SqlDataReader
                Dim allowPlan As String
                allowSql.Connection.Open()
                allowSql.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid = @posuuid and pph.companyid = @companyid group by pph.posuuid; "
                allowSql.Parameters.AddWithValue("@posuuid", posuuid)
                allowSql.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                allowReader = allowSql.ExecuteReader
                allowReader.Read()
                allowPlan = allowReader("comname").ToString
                receiptList &= "|Nama Pekerja: " & allowPlan & "|" & vbCrLf
                allowReader.Close()
                allowSql.Connection.Close()

            End If


            ' The room number is the MAX over the transaction's history rows, so a single value
            ' prints even when there are several payment rows.
            If payOpt = "Room Service" Then

                Dim roomNoSql As SqlCommand = getCmd()
                Dim roomNoReader As SqlDataReader
                Dim roomNo As String
                roomNoSql.Connection.Open()
                roomNoSql.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid = @companyid group by pph.posuuid; "
                roomNoSql.Parameters.AddWithValue("@posuuid", posuuid)
                roomNoSql.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                roomNoReader = roomNoSql.ExecuteReader
                roomNoReader.Read()
                roomNo = roomNoReader("roomNo").ToString
                receiptList &= "|No.Bilik: " & roomNo & "|" & vbCrLf
                roomNoReader.Close()
                roomNoSql.Connection.Close()

            End If

            'enable at 20191107 , for self print receipt check
            If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then
                ' The reprint line shows the next copy number: %n becomes the printed-copy count
                ' plus one. For example, 2 earlier copies give 3.
                Dim rpCopy As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString() & vbCrLf
                receiptList &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (rpCopy + 1).ToString) & "|" & vbCrLf
                receiptList &= "~~font size~~default" & vbCrLf
            End If

            ' Status prints unless it is empty or "None", mapped through posStatusReceipt. For
            ' delivery orders, the person on the record prints as the deliverer, and the footer's
            ' opened-by line is then skipped.
            If status <> "" And status <> "None" Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString() & vbCrLf
                receiptList &= "|Status: " & posStatusReceipt(status) & "|" & vbCrLf
                If WELSALIXAdmin3x.varHeaderOpenedBy And status = "Delivery" AndAlso ocName <> "" Then
                    receiptList &= "|Dihantarkan oleh: " & ocName & "|" & vbCrLf
                End If
                receiptList &= "~~font size~~default" & vbCrLf
            End If

        End If

        ' The header reader is closed here. Everything later that needs header values uses the
        ' variables copied out above, and the main command is free for the category and item
        ' queries.
        reader.Close()

        Dim sqlStr As String
        'print job
        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then

            ' Only the newest job sheet for this document is used (top 1 by jobdate). Rows whose
            ' offline value is '3' are excluded, as in the other side queries.
            sqlStr = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark,  R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"

            sqlStr = ixlavel.tsql_mysql.t_my_select(sqlStr)
            Dim dt As New DataTable
            Dim adp As SqlDataAdapter = getAdp(sqlStr)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp.Fill(dt)

            If dt.Rows.Count > 0 Then


                If WELSALIXAdmin3x.varPrintJobSumm Then
                    receiptList = receiptList + "|" + "No. Kerja: " + dt.Rows(0)("jobno") + "|" + vbCrLf
                    receiptList = receiptList + "|" + "Tarikh Kerja: " + dt.Rows(0)("jobdate") + "|" + vbCrLf
                End If

                ' Prescription grid: a 10-column layout with a header row, a right-eye row and a
                ' left-eye row. The default three-column layout and its alignment are then
                ' restored for the PD line.
                If WELSALIXAdmin3x.varPrintJobDtl Then
                    receiptList &= "|Pakar Optik: " & WELSALIXAdmin3x_local.getUserCode_Table(CStr(dt.Rows(0)("optician_admin_uuid"))) & "|" & vbCrLf
                    receiptList = receiptList + "|" + "Bingkai: " + dt.Rows(0)("frame") + "|" + vbCrLf
                    receiptList = receiptList + "|" + "Kanta: " + dt.Rows(0)("lenses") + "|" + vbCrLf
                    receiptList = receiptList + "|" + "Kenyataan: " + dt.Rows(0)("remark") + "|" + vbCrLf

                    receiptList &= "~~column size~~" & "3|50|100|100|100|100|100|120|120|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        receiptList &= "~~alignDef~~L|L|L|L|L|L|L|L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        receiptList &= "~~alignDef~~R|R|R|R|R|R|R|R|R|R" & vbCrLf
                    Else
                        receiptList &= "~~alignDef~~C|C|C|C|C|C|C|C|C|C" & vbCrLf
                    End If

                    receiptList &= "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    receiptList = receiptList + "|" + " R-|" + dt.Rows(0)("R_SPH") + "|" + dt.Rows(0)("R_CYL") + "|" + dt.Rows(0)("R_AX") + "|" + dt.Rows(0)("R_ADD") + "|" + dt.Rows(0)("R_VA") + "|" + dt.Rows(0)("SEG_HT") + "|" + dt.Rows(0)("OC_HT") + "|" + vbCrLf
                    receiptList = receiptList + "|" + " L-|" + dt.Rows(0)("L_SPH") + "|" + dt.Rows(0)("L_CYL") + "|" + dt.Rows(0)("L_AX") + "|" + dt.Rows(0)("L_ADD") + "|" + dt.Rows(0)("L_VA") + "|" + dt.Rows(0)("L_SEG_HT") + "|" + dt.Rows(0)("L_OC_HT") + "|" + vbCrLf

                    receiptList &= "~~column size~~" & "3|844|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        receiptList &= "~~alignDef~~L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        receiptList &= "~~alignDef~~R|R|R" & vbCrLf
                    Else
                        receiptList &= "~~alignDef~~C|C|C" & vbCrLf
                    End If
                    receiptList = receiptList + "|" + WELSALIXAdmin3x.varJobSheetNPDText & ": " + dt.Rows(0)("PD") + " " + dt.Rows(0)("R_PD") + " / " + dt.Rows(0)("L_PD") + "|" + vbCrLf
                End If
            End If

        End If

        'print appointment
        If WELSALIXAdmin3x.varPrintAppSumm Then

            ' Appointment block: only the newest linked event is used, and its description needs
            ' varPrintAppDtl as well.
            sqlStr = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"

            sqlStr = ixlavel.tsql_mysql.t_my_select(sqlStr)
            Dim dt As New DataTable
            Dim adp As SqlDataAdapter = getAdp(sqlStr)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp.Fill(dt)

            If dt.Rows.Count > 0 Then
                receiptList = receiptList + "|" + "Appointment: " + dt.Rows(0)("subject") + "|" + vbCrLf
                receiptList = receiptList + "|" + "Tarikh Appointment: " + dt.Rows(0)("events_time") + "|" + vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl Then
                    receiptList = receiptList + "|" + "Desc: " + dt.Rows(0)("events_body") + "|" + vbCrLf
                End If
            End If

        End If

        'print car summary - no. reg, mileage
        If WELSALIXAdmin3x.varPrintCarSumm Then
            ' The vehicle block reads the first linked vehicle row. Mileage goes through ToString,
            ' while the other fields are concatenated with +.
            sqlStr = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"

            Dim dt As New DataTable
            Dim adp As SqlDataAdapter = getAdp(sqlStr)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp.Fill(dt)

            If dt.Rows.Count > 0 Then
                receiptList = receiptList + "|" + "No. Reg.: " + dt.Rows(0)("regno") + "|" + vbCrLf
                receiptList &= "|" & "Perbatuan: " & dt.Rows(0)("mileage").ToString & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl Then
                    receiptList = receiptList + "|" + "Model: " + dt.Rows(0)("model") + "|" + vbCrLf
                    receiptList = receiptList + "|" + "Buatan: " + dt.Rows(0)("maker") + "|" + vbCrLf
                    receiptList = receiptList + "|" + "Warna: " + dt.Rows(0)("color") + "|" + vbCrLf
                    receiptList = receiptList + "|" + "Kenyataan: " + dt.Rows(0)("remark") + "|" + vbCrLf
                End If

            End If
        End If

        ' Default columns are restored before the date, terminal, title and receipt number,
        ' whatever blocks ran before.
        receiptList &= "~~column size~~" & "3|844|3" & vbCrLf

        receiptList &= "|Tarikh: " & prntTime & "|" & vbCrLf

        If WELSALIXAdmin3x.varHeaderTerminalName Then
            receiptList &= "|Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbCrLf
        End If

        receiptList &= "~~column size~~" & "3|844|3" & vbCrLf


        If WELSALIXAdmin3x.varTitleFor80Enabled Then
            receiptList &= "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf
            ' The title is chosen in this order: the custom header label, then varTitleFor80, then
            ' "Tax Invoice".
            receiptList &= "|" & If(dynamicReceiptTitle <> "", dynamicReceiptTitle, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
        End If


        receiptList &= "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
        ' The receipt number label defaults to "Receipt No.", and the whole line is wrapped in
        ' parentheses.
        receiptList &= "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & receiptNo & ")|" & vbCrLf
        receiptList &= "~~font size~~default" & vbCrLf

        If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
            receiptList &= "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize & vbCrLf
            receiptList &= "|Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
            receiptList &= "~~font size~~default" & vbCrLf
        End If

        Dim deliItemUuid As String
        Dim deliChrgLabel As String
        Dim srvcItemUuid As String
        Dim srvcchrgLabel As String

        Dim itmCnt As Integer
        Dim taxItemInfo() As ixlavel.clsTax.itemdetail
        Dim taxItemInfoCount As Integer

        grandTotal = 0
        totalDisc = 0
        itemDtlString = ""
        totalItemQty = 0

        rcvDtls = New List(Of String)
        rcvCategory = New Dictionary(Of String, String)

        ' The array is sized from the posdetail item count. ReDim with upper bound itmCnt gives
        ' itmCnt + 1 slots. taxItemInfoCount fills them from slot 0 with non-set lines only,
        ' leaving the remaining slots at their default values.
        itmCnt = tax_cls.getItemCountInPOSDetail(posuuid, dummySuffix)
        ReDim taxItemInfo(itmCnt)
        taxItemInfoCount = 0

        deliChrgLabel = ""
        deliItemUuid = ""
        srvcchrgLabel = ""
        srvcItemUuid = ""

        ' Categorized mode prints one block per category: a bold "Category :" heading, the column
        ' titles, then that category's lines. Categories are read once into rcvCategory, keyed by
        ' categoryuuid; GROUP BY keeps the keys unique, and lines whose item has no category share
        ' the empty key.
        If WELSALIXAdmin3x.varCategorizeItem Then

            sql.CommandText = "Select c.category, c.categoryuuid From posdetail" & dummySuffix & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"

            reader = sql.ExecuteReader

            While reader.Read

                rcvCategory.Add(reader("categoryuuid").ToString, reader("category").ToString)

            End While

            reader.Close()

            ' @categoryuuid is added once, before the loop. Only its value changes per category,
            ' so the command keeps a single parameter of that name.
            sql.Parameters.AddWithValue("@categoryuuid", "")

            For Each rcvCtry As KeyValuePair(Of String, String) In rcvCategory

                receiptList &= "~~column size~~" & "||" & vbCrLf
                receiptList &= " " & vbCrLf
                receiptList &= "~~column size~~" & "444|" & vbCrLf
                receiptList &= "~~font style~~" & "bold" & vbCrLf
                receiptList &= "~~alignDef~~" & "L|" & vbCrLf
                receiptList &= "Category : " & rcvCtry.Value & "|" & vbCrLf

                receiptList &= "~~column size~~" & "||" & vbCrLf
                receiptList &= " " & vbCrLf

                '4 columns
                Dim itemlist(1) As String

                ' Two layouts are built: itemlist(0) has two columns, and itemlist(1) has five
                ' (name, quantity, price, amount, tax code). The five-column layout is emitted for
                ' the title row, and both are passed to the item-detail helper.
                itemlist(0) &= "~~column size~~" & "720|130" & vbCrLf
                itemlist(0) &= "~~alignDef~~" & "L|R" & vbCrLf
                'and 5 columns
                itemlist(1) &= "~~column size~~" & "290|90|170|170|130" & vbCrLf
                itemlist(1) &= "~~alignDef~~" & "L|L|R|R|R" & vbCrLf

                receiptList &= itemlist(1)

                receiptList &= "JUDUL|KTN|HARGA (" & WELSALIXAdmin3x.varCurrency & ")|JUMLAH (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "KOD CUKAI", "") & vbCrLf
                receiptList &= "~~dottedline~~" & vbCrLf

                receiptList &= "~~font style~~" & "default" & vbCrLf

                Dim catSQL As String = ""

                ' A non-empty key filters by category id. The empty key matches items with no
                ' category through "is null".
                If rcvCtry.Key <> "" Then
                    catSQL = " and c.categoryuuid = @categoryuuid "
                    sql.Parameters("@categoryuuid").Value = rcvCtry.Key
                Else
                    catSQL = " and c.categoryuuid is null "
                End If

                ' The percent column gives the discount as a percentage of the line value, rounded
                ' to 4 places, and 0 when discount or price is 0. Example: a discount of 6 on
                ' price 20 × quantity 3 gives 6 / 20 / 3 × 100 = 10. posdetail.sequence is read
                ' under the name hide_from_receipt.
                sql.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & dummySuffix & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & dummySuffix & " ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid = @posuuid " & catSQL & " order by posdetail.itemid_drink"

                sql.CommandText = ixlavel.tsql_mysql.t_my_select(sql.CommandText)

                reader = sql.ExecuteReader

                Dim itemKey As Integer = 0

                While reader.Read

                    ' Single quotes are stripped from most text fields before they are used or
                    ' passed on.
                    Dim itmUuid As String = reader("itemuuid").ToString.Replace("'", "")
                    ' price holds the line total, unit price times quantity; for example, 2.50 × 4
                    ' gives "10". itmUnitPrice keeps the unit price text.
                    Dim price As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                    Dim itmUnitPrice As String = reader("price").ToString.Replace("'", "")
                    Dim itmQty As String = reader("itemqty").ToString.Replace("'", "")
                    Dim itemName As String = reader("itemcode").ToString
                    Dim itemName2 As String = itemName

                    Dim dtlitemcode As String = reader("dtlitemcode").ToString

                    ' A code stored on the detail line overrides the inventory item code for
                    ' display. itemName2 keeps the inventory code for the delivery-line test in
                    ' the item count.
                    If dtlitemcode <> "" Then
                        itemName = dtlitemcode
                    End If

                    Dim itemDesc As String = reader("itemdesc").ToString
                    Dim itemDtlDesc As String = reader("remark").ToString
                    Dim srNo As String = reader("serialno").ToString.Replace("'", "")
                    Dim disc As String = reader("discount").ToString.Replace("'", "")
                    Dim prcntDsc As String = reader("percent").ToString.Replace("'", "")
                    Dim unitname As String = reader("unitname").ToString.Replace("'", "")
                    Dim itmOptStr As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_opt_dt, reader("posdetailuuid").ToString.Replace("'", ""))

                    itemDtlString = reader("instruction").ToString.Replace("'", "")
                    Dim voucher As String = reader("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid As String = reader("posdetailuuid").ToString.Replace("'", "")

                    Dim p_adminuuid As String = reader("adminuuid").ToString.Replace("'", "")

                    Dim setid As String = reader("setid").ToString.Replace("'", "")

                    Dim posTaxType As String = reader("tax_type").ToString.Replace("'", "")
                    Dim posTaxAmount As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                    Dim hideFromReceipt As Integer = Val(reader("hide_from_receipt").ToString)
                    Dim itmTaxCode As String = reader("taxcode").ToString.Replace("'", "")

                    Dim itmndrinknickname As String = reader("nickname").ToString.Replace("'", "")

                    Dim onlnaodfIsRfd As Integer = Val(reader("serial_ctrl_online").ToString.Replace("'", ""))

                    Dim itmndrinkgoodsexchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goods_exchange, reader("posdetailuuid").ToString.Replace("'", ""))

                    'check delivery cost item uuid.
                    If itemName = "Delivery Charges" Then
                        deliChrgLabel = itmndrinknickname
                        deliItemUuid = itmUuid
                    End If

                    If itemName = "Service Charges" Then
                        srvcchrgLabel = itmndrinknickname
                        srvcItemUuid = itmUuid
                    End If

                    If WELSALIXAdmin3x.varDtlNameWithNick And itmndrinknickname <> "" Then
                        itemName = itmndrinknickname
                    End If

                    rcvDtls.Add(itmUuid & "~~" & price & "~~" & itmQty & "~~" & disc)
                    Dim inDrink As String = ""

                    ' setid "1" marks a set component. It prints with a "--" prefix and gets no
                    ' tax record. With varDtlHideSetDetails set, it is skipped entirely, so it
                    ' adds nothing to the printed lines, totals or item count.
                    If setid = "1" Then

                        inDrink = "--"

                        If WELSALIXAdmin3x.varDtlHideSetDetails Then
                            Continue While
                        End If
                    Else

                        itemKey += 1

                        inDrink = ""

                        ' Each tax record's unitPrice is net of the line discount percentage; for
                        ' example, 20 with 10% gives 18. A tax string is built only for a positive
                        ' tax amount. An inclusive-percentage line with a zero amount is marked
                        ' "0% incl", so it still reads as inclusive in the footer lookups and the
                        ' tax summary.
                        Dim unitPriceVal As Double = CDbl(itmUnitPrice)
                        taxItemInfo(taxItemInfoCount).itemuuid = itmUuid
                        taxItemInfo(taxItemInfoCount).unitPrice = unitPriceVal - unitPriceVal * Val(prcntDsc) / 100
                        taxItemInfo(taxItemInfoCount).qty = CDbl(itmQty)
                        taxItemInfo(taxItemInfoCount).discount_percentage = CDbl(prcntDsc)
                        If posTaxAmount > 0 Then
                            Dim taxStrg As String = tax_cls.getTaxChargeString(posTaxType, posTaxAmount)
                            taxItemInfo(taxItemInfoCount).tax = taxStrg
                            taxItemInfo(taxItemInfoCount).tax_type = posTaxType
                        ElseIf posTaxType = "Inclusive Percentage" Then

                            taxItemInfo(taxItemInfoCount).tax = "0% incl"
                        End If

                        taxItemInfo(taxItemInfoCount).taxcode = itmTaxCode

                        taxItemInfoCount += 1
                    End If

                    ' The item-detail helper formats the line and its extras, and the font size is
                    ' reset after each line.
                    receiptList &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                    receiptList &= prepareReceiptString80_itemDtl_Malay(inDrink, posuuid, itmUuid, price, itmUnitPrice, itmQty, itemName, itemDesc, itemDtlDesc, srNo, disc, unitname, itmOptStr, itemDtlString, voucher, posdetailuuid, type, p_adminuuid, setid, posTaxType, posTaxAmount, hideFromReceipt, itmTaxCode, itembarcode_cache_dt, onlnaodfIsRfd, itmndrinknickname, itmndrinkgoodsexchange, itemName2, itemlist, False)
                    receiptList &= "~~font size~~default" & vbCrLf

                    ' totalDisc sums the line discounts. It is added back to taxableTotal for the
                    ' gross total line and drives whether the discount line prints.
                    totalDisc = totalDisc + CDec(Val(disc))

                    'amount based
                    grandTotal += Val(price)

                    ' And binds tighter than Or here. A line counts toward the item quantity when
                    ' it is not hidden (hide_from_receipt 0) and, if the delivery charge is shown
                    ' in the footer, it is not the delivery line. Example: with the footer flag
                    ' on, a delivery line of quantity 1 is not counted; with the flag off, it is
                    ' counted.
                    If hideFromReceipt = 0 And (WELSALIXAdmin3x.varFooterDeliveryCharge And itemName2 <> "Delivery Charges" Or Not WELSALIXAdmin3x.varFooterDeliveryCharge) Then
                        totalItemQty = totalItemQty + Val(itmQty)
                    End If

                    If srvcItemUuid <> "" Then
                        grandTotal = grandTotal - Val(price)
                    End If

                End While

                reader.Close()

            Next

        Else

            ' Uncategorized mode runs one query for all lines, with the same per-line handling as
            ' the categorized loop. A change to one loop needs the same change in the other.
            sql.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & dummySuffix & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & dummySuffix & " ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid = @posuuid order by posdetail.itemid_drink"

            sql.CommandText = ixlavel.tsql_mysql.t_my_select(sql.CommandText)

            reader = sql.ExecuteReader

            receiptList &= "~~column size~~" & "||" & vbCrLf
            receiptList &= " " & vbCrLf

            '4 columns
            Dim itemlist(1) As String

            itemlist(0) &= "~~column size~~" & "720|130" & vbCrLf
            itemlist(0) &= "~~alignDef~~" & "L|R" & vbCrLf
            'and 5 columns
            itemlist(1) &= "~~column size~~" & "290|90|170|170|130" & vbCrLf
            itemlist(1) &= "~~alignDef~~" & "L|L|R|R|R" & vbCrLf

            receiptList &= itemlist(1)

            receiptList &= "JUDUL|KTN|HARGA (" & WELSALIXAdmin3x.varCurrency & ")|JUMLAH (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "KOD CUKAI", "") & vbCrLf
            receiptList &= "~~dottedline~~" & vbCrLf

            receiptList &= "~~font style~~" & "default" & vbCrLf

            Dim itemKey As Integer = 0

            While reader.Read

                Dim itmUuid As String = reader("itemuuid").ToString.Replace("'", "")
                Dim price As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                Dim itmUnitPrice As String = reader("price").ToString.Replace("'", "")
                Dim itmQty As String = reader("itemqty").ToString.Replace("'", "")
                Dim itemName As String = reader("itemcode").ToString
                Dim itemName2 As String = itemName
                Dim dtlitemcode As String = reader("dtlitemcode").ToString

                If dtlitemcode <> "" Then
                    itemName = dtlitemcode
                End If

                Dim itemDesc As String = reader("itemdesc").ToString
                Dim itemDtlDesc As String = reader("remark").ToString
                Dim srNo As String = reader("serialno").ToString.Replace("'", "")
                Dim disc As String = reader("discount").ToString.Replace("'", "")
                Dim prcntDsc As String = reader("percent").ToString.Replace("'", "")
                Dim unitname As String = reader("unitname").ToString.Replace("'", "")
                Dim itmOptStr As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_opt_dt, reader("posdetailuuid").ToString.Replace("'", ""))

                itemDtlString = reader("instruction").ToString.Replace("'", "")
                Dim voucher As String = reader("voucher").ToString.Replace("'", "")
                Dim posdetailuuid As String = reader("posdetailuuid").ToString.Replace("'", "")

                Dim p_adminuuid As String = reader("adminuuid").ToString.Replace("'", "")

                Dim setid As String = reader("setid").ToString.Replace("'", "")

                Dim posTaxType As String = reader("tax_type").ToString.Replace("'", "")
                Dim posTaxAmount As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                Dim hideFromReceipt As Integer = Val(reader("hide_from_receipt").ToString)
                Dim itmTaxCode As String = reader("taxcode").ToString.Replace("'", "")

                Dim itmndrinknickname As String = reader("nickname").ToString.Replace("'", "")

                Dim onlnaodfIsRfd As Integer = Val(reader("serial_ctrl_online").ToString.Replace("'", ""))

                Dim itmndrinkgoodsexchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goods_exchange, reader("posdetailuuid").ToString.Replace("'", ""))

                'check delivery cost item uuid.
                If itemName = "Delivery Charges" Then
                    deliChrgLabel = itmndrinknickname
                    deliItemUuid = itmUuid
                End If

                If itemName = "Service Charges" Then
                    srvcchrgLabel = itmndrinknickname
                    srvcItemUuid = itmUuid
                End If

                If WELSALIXAdmin3x.varDtlNameWithNick And itmndrinknickname <> "" Then
                    itemName = itmndrinknickname
                End If

                rcvDtls.Add(itmUuid & "~~" & price & "~~" & itmQty & "~~" & disc)

                Dim inDrink As String = ""

                If setid = "1" Then

                    inDrink = "--"

                    If WELSALIXAdmin3x.varDtlHideSetDetails Then
                        Continue While
                    End If
                Else

                    itemKey += 1

                    inDrink = ""

                    Dim unitPriceVal As Double = CDbl(itmUnitPrice)
                    taxItemInfo(taxItemInfoCount).itemuuid = itmUuid
                    taxItemInfo(taxItemInfoCount).unitPrice = unitPriceVal - unitPriceVal * Val(prcntDsc) / 100
                    taxItemInfo(taxItemInfoCount).qty = CDbl(itmQty)
                    taxItemInfo(taxItemInfoCount).discount_percentage = CDbl(prcntDsc)
                    If posTaxAmount > 0 Then
                        Dim taxStrg As String = tax_cls.getTaxChargeString(posTaxType, posTaxAmount)
                        taxItemInfo(taxItemInfoCount).tax = taxStrg
                        taxItemInfo(taxItemInfoCount).tax_type = posTaxType
                    ElseIf posTaxType = "Inclusive Percentage" Then

                        taxItemInfo(taxItemInfoCount).tax = "0% incl"
                    End If

                    taxItemInfo(taxItemInfoCount).taxcode = itmTaxCode

                    taxItemInfoCount += 1
                End If

                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                receiptList &= prepareReceiptString80_itemDtl_Malay(inDrink, posuuid, itmUuid, price, itmUnitPrice, itmQty, itemName, itemDesc, itemDtlDesc, srNo, disc, unitname, itmOptStr, itemDtlString, voucher, posdetailuuid, type, p_adminuuid, setid, posTaxType, posTaxAmount, hideFromReceipt, itmTaxCode, itembarcode_cache_dt, onlnaodfIsRfd, itmndrinknickname, itmndrinkgoodsexchange, itemName2, itemlist, False)
                receiptList &= "~~font size~~default" & vbCrLf

                totalDisc = totalDisc + CDec(Val(disc))

                grandTotal += Val(price)

                If hideFromReceipt = 0 And (WELSALIXAdmin3x.varFooterDeliveryCharge And itemName2 <> "Delivery Charges" Or Not WELSALIXAdmin3x.varFooterDeliveryCharge) Then
                    totalItemQty = totalItemQty + Val(itmQty)
                End If

                If srvcItemUuid <> "" Then
                    grandTotal = grandTotal - Val(price)
                End If

            End While

            reader.Close()

        End If

        ' Payment header query. This reader stays open until near the end of the method, and the
        ' charge, tax and tourism values below are read from its current row.
        sql.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & dummySuffix & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid = @posuuid"

        reader = sql.ExecuteReader

        reader.Read()

        ' Each Try keeps 0 when a value cannot be read, for example when the transaction has no
        ' payment row.
        Try
            paidAmount = Val(reader("paidamount").ToString.Replace("'", ""))
        Catch ex As Exception
            paidAmount = 0
        End Try

        Try
            grandDisc = Val(reader("discount").ToString.Replace("'", ""))
        Catch ex As Exception
            grandDisc = 0
        End Try

        Dim prcpt_voucher As Decimal

        Try
            prcpt_voucher = Val(reader("voucher").ToString.Replace("'", ""))
        Catch ex As Exception
            prcpt_voucher = 0
        End Try

        ' Attachments print as a two-column list, with the "OTHER" type shown blank. A load error
        ' shows a message box and leaves the table empty. The payment column layout is restored
        ' after the list.
        If WELSALIXAdmin3x.varPosAttach Then
            Dim attDt As New DataTable
            Dim strAttach As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"

            Dim apAttach As SqlDataAdapter = getAdp(strAttach)
            apAttach.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                apAttach.Fill(attDt)

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If attDt.Rows.Count > 0 Then
                receiptList &= "~~dottedline~~" & vbCrLf
                receiptList &= "~~column size~~" & "500|220|130" & vbCrLf
                receiptList &= "Senarai Lampiran Barang|Jenis|" & vbCrLf
                For Each attRow As DataRow In attDt.Rows
                    receiptList &= attRow("attach_dtl").ToString & "|" & If(attRow("attach_type").ToString = "OTHER", "", attRow("attach_type").ToString) & "|" & vbCrLf
                Next
                receiptList &= "~~column size~~" & "477|3|70|170|130" & vbCrLf

            End If
        End If

        ' Locker items are listed for the customer when their end date is empty, before 1999, or
        ' in a year before 2010. The current time is inlined only as the COALESCE fallback.
        If WELSALIXAdmin3x.varCustomerLocker And Not memberNo = "" Then

            Dim cLockData As New DataTable
            Dim strCLock As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"

            strCLock = ixlavel.tsql_mysql.t_my_select(strCLock)

            Dim apCLock As SqlDataAdapter = getAdp(strCLock)
            apCLock.SelectCommand.Parameters.AddWithValue("@customeruuid", memberNo)
            Try
                apCLock.Fill(cLockData)

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If cLockData.Rows.Count > 0 Then
                receiptList &= "~~dottedline~~" & vbCrLf
                receiptList &= "~~column size~~" & "500|220|130" & vbCrLf
                receiptList &= "Senarai Barangan dlm Loker||" & vbCrLf
                For Each appRow As DataRow In cLockData.Rows
                    receiptList &= "- " & appRow("qty").ToString & "x " & appRow("itemcode").ToString & "||" & vbCrLf
                Next
                receiptList &= "~~column size~~" & "477|3|70|170|130" & vbCrLf

            End If
        End If

        ' Set component lines have no tax record, so they do not feed this total.
        taxableTotal = CDbl(tax_cls.getTotalItem(taxItemInfo))

        Dim ofVoucherAmount As Double

        Dim customerCoupon As DataTable

        customerCoupon = New DataTable
        ' Both voucher loaders fill a DataTable with the voucher rows, used later for their
        ' numbers, and return the amount to deduct based on the taxable total.
        ofVoucherAmount = pos_cls.loadOfflineVoucher(customerCoupon, posuuid, taxableTotal)

        Dim voucher3rdPartyAmount As Double
        Dim customerVoucher As New DataTable

        voucher3rdPartyAmount = pos_cls.load3rdPartyVoucher(customerVoucher, posuuid, taxableTotal)

        'totalvalue = taxable price in other word
        totalValue = taxableTotal - CDbl(grandDisc) - ofVoucherAmount - voucher3rdPartyAmount

        'service charge
        srvcChrgVal = ""
        Dim taxedVal As Double = 0

        ' The service charge amount and type, and the tax amount, start from configuration. They
        ' are replaced by the payment row's values when those can be read; a failed read keeps the
        ' configured value.
        srvcChrgVal = WELSALIXAdmin3x.varSrvcAmount
        Try
            srvcChrgVal = reader("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        srvcChrgtype = WELSALIXAdmin3x.varSrvcType
        Try
            srvcChrgtype = reader("s_charge_type").ToString
        Catch ex As Exception

        End Try

        taxAmount = WELSALIXAdmin3x.varTaxAmount
        Try
            taxAmount = reader("otax_amount").ToString
        Catch ex As Exception

        End Try

        ' The service charge description is built from type and amount, and is passed to the tax
        ' helpers and optionally shown in brackets in the footer.
        serviceChargePercent = tax_cls.getServiceChargeString(srvcChrgtype, srvcChrgVal)

        Dim totalAmountIncstcVal As Double = 0

        ''20180720 note that totalinclusive is means armada price, taxed added in after that

        Dim toursm_tax_val As Double = reader("tourism_tax_value").ToString
        Dim toursm_tax_enabled As Integer = reader("tourism_tax_enabled").ToString
        Dim toursm_tax_type As String = reader("tourism_tax_type").ToString
        Dim toursm_tax_amount As Double = reader("tourism_tax_amount").ToString

        ' Vouchers are capped so that discount plus vouchers cannot exceed the taxable total.
        ' Example: total 40, discount 10 and vouchers 50 give 60 > 40, so vouchers become 30.
        Dim subTotalValue As Double = ofVoucherAmount + voucher3rdPartyAmount

        If CDbl(grandDisc) + subTotalValue > taxableTotal And subTotalValue > 0 Then
            subTotalValue = taxableTotal - CDbl(grandDisc)
        End If

        ' totalAmountIncstcVal is the value including tax and service charge from the tax helper,
        ' plus tourism tax. totalValue is then set to the tax amount from getTotalValueTaxed. Both
        ' calls use the capped deduction.
        totalAmountIncstcVal = tax_cls.getTotalValueInclusiveTaxAndSrvc(taxItemInfo, taxableTotal, CDbl(grandDisc) + subTotalValue, taxedVal, serviceChargePercent, srvcChrgtype) + toursm_tax_val

        totalValue = tax_cls.getTotalValueTaxed(taxItemInfo, taxableTotal, CDbl(grandDisc) + subTotalValue, taxedVal, taxAmount)

        ' taxedVal, as left by the helper calls and formatted to two decimals, is what the footer
        ' prints as the service charge.
        srvcChrgVal = taxedVal.ToString("0.00")

        ' Payment info section: a five-column layout where the label fills the first column and
        ' the amount sits in the fourth.
        If type.PaymentInfo Then
            receiptList &= "~~dottedline~~" & vbCrLf

            receiptList &= "~~column size~~" & "477|3|70|170|130" & vbCrLf
            receiptList &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf

            If CBool(WELSALIXAdmin3x.varFooterItemCount) Then
                receiptList &= "Jumlah Barangan|||" & totalItemQty.ToString & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterTotal Then
                ' The gross line adds line discounts back: a net of 90 with 10 of discount prints
                ' 100.
                receiptList &= "Jumlah Kasar|||" & FormatNumber(Val((taxableTotal + CDbl(totalDisc)).ToString("0.00"))).ToString & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterDisc Or totalDisc > 0 Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                receiptList &= WELSALIXAdmin3x.varFooterDiscText & "|||" & FormatNumber(Val(totalDisc.ToString("0.00"))).ToString & "|" & vbCrLf
                receiptList &= "~~font size~~default" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterGrand Then
                receiptList &= "Jumlah Bersih|||" & FormatNumber(Val(taxableTotal.ToString("0.00"))).ToString & "|" & vbCrLf
            End If

            ' A zero taxable total becomes 1 so the extra discount percentage below cannot divide
            ' by zero. The per-item tax summary calls further down then receive 1 as well.
            If taxableTotal = 0 Then
                taxableTotal = 1
            End If

            If WELSALIXAdmin3x.varFooterExtraDisc Or grandDisc > 0 Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                ' The extra discount percentage is grandDisc over taxableTotal, rounded away from
                ' zero to varExtraDiscPercentDecimal places. For example, 5 on 50 prints 10.00%.
                receiptList &= "Diskaun Tambahan (" & Math.Round(CDbl(grandDisc) / taxableTotal * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|||" & FormatNumber(Val(grandDisc.ToString("0.00"))).ToString & "|" & vbCrLf
                receiptList &= "~~font size~~default" & vbCrLf
            End If
            '31052023
            If ofVoucherAmount > 0 Then
                receiptList &= "Kupon|||" & FormatNumber(Val(ofVoucherAmount.ToString("0.00"))).ToString & "|" & vbCrLf
            End If
            If voucher3rdPartyAmount > 0 Then
                receiptList &= "Baucar|||" & FormatNumber(Val(voucher3rdPartyAmount.ToString("0.00"))).ToString & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterSrvc Then
                receiptList &= WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & serviceChargePercent & ")", "") & "|||" & FormatNumber(Val(srvcChrgVal)).ToString & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterDeliveryCharge Then

                ' The delivery charge is found by uuid among the tax records, and an inclusive tax
                ' is taken out of its unit price. For example, 10.60 with a tax string of "6%
                ' incl" gives 10.60 / 1.06 = 10.00. Only the first match prints.
                If deliItemUuid <> "" Then

                    For Each fItem As ixlavel.clsTax.itemdetail In taxItemInfo

                        If fItem.itemuuid = deliItemUuid Then
                            Dim tempDeliPrice As Double = 0

                            If fItem.tax IsNot Nothing Then

                                If fItem.tax.Contains("incl") Then
                                    'have to unincluded
                                    tempDeliPrice = fItem.unitPrice / (1 + (Val(fItem.tax.Replace("%", "")) / 100))

                                Else
                                    'no need to unincluded
                                    tempDeliPrice = fItem.unitPrice

                                End If


                            Else
                                tempDeliPrice = fItem.unitPrice
                            End If
                            receiptList &= deliChrgLabel & "|||" & FormatNumber(Val(tempDeliPrice.ToString("0.00"))).ToString & "|" & vbCrLf
                            Exit For
                        End If

                    Next

                End If
            End If
            ''20180730
            If WELSALIXAdmin3x.varFooterServiceCharge Then

                ' The service charge item uses the same lookup and tax removal as the delivery
                ' charge above.
                If srvcItemUuid <> "" Then

                    For Each sItem As ixlavel.clsTax.itemdetail In taxItemInfo

                        If sItem.itemuuid = srvcItemUuid Then
                            Dim tempSrvcPrice As Double = 0

                            If sItem.tax IsNot Nothing Then

                                If sItem.tax.Contains("incl") Then
                                    'have to unincluded
                                    tempSrvcPrice = sItem.unitPrice / (1 + (Val(sItem.tax.Replace("%", "")) / 100))
                                Else
                                    'no need to unincluded
                                    tempSrvcPrice = sItem.unitPrice
                                End If

                            Else
                                tempSrvcPrice = sItem.unitPrice
                            End If

                            receiptList &= srvcchrgLabel & "|||" & FormatNumber(Val(tempSrvcPrice.ToString("0.00"))).ToString & "|" & vbCrLf
                            Exit For
                        End If
                    Next

                End If
            End If

            ' The tax label can show the configured rate, while the amount printed is totalValue
            ' from the tax helper.
            If WELSALIXAdmin3x.varFooterTax Then
                Dim ltrStr As String = ""

                If WELSALIXAdmin3x.varFooterTaxDesc Then
                    ltrStr = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
                End If

                receiptList &= WELSALIXAdmin3x.varTaxLabel & ltrStr & "|||" & FormatNumber(Val(totalValue.ToString("0.00"))).ToString & "|" & vbCrLf
            End If

            If toursm_tax_enabled <> 0 Then

                Dim tstrSting As String = ""
                If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                    tstrSting = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", toursm_tax_amount.ToString("0.00")) & ")"
                End If

                receiptList &= WELSALIXAdmin3x.varTourismTaxLabel & tstrSting & "|||" & FormatNumber(Val(toursm_tax_val.ToString("0.00"))).ToString & "|" & vbCrLf
            End If

            ' nettoMax is the taxed total passed through roundup with a 0.05 step, and nettoVal is
            ' the same total at two decimals. The rounding line prints their difference; for
            ' example, if roundup turns 12.33 into 12.35, it shows 0.02. A total at or below 0
            ' prints a rounding of 0.00.
            Dim nettoMax As Decimal = roundup(totalAmountIncstcVal + totalValue, 0.05)
            Dim nettoVal As Double = Val((totalAmountIncstcVal + totalValue).ToString("0.00"))

            If WELSALIXAdmin3x.varFooterBeforeRounding Then
                If nettoMax > 0 Then
                    receiptList &= WELSALIXAdmin3x.varTextBeforeRounding & "|||" & FormatNumber(nettoVal).ToString & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varFooterRoundUp Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
                If nettoMax <= 0 Then
                    'check total val, kalau value negative (credit), nett to max tu 0
                    receiptList &= "Pengenapan|||0.00|" & vbCrLf
                Else
                    receiptList &= "Pengenapan|||" & (CDbl(nettoMax) - nettoVal).ToString("0.00") & "|" & vbCrLf
                End If
                receiptList &= "~~font size~~default" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterNett Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
                receiptList &= "~~dottedline~~" & vbCrLf
                receiptList &= WELSALIXAdmin3x.varTextNett & "|||" & FormatNumber(Val(nettoMax.ToString("0.00"))).ToString & "|" & vbCrLf
                receiptList &= "~~font size~~default" & vbCrLf
            End If

            Dim ccBankChargeData As New DataTable
            pos_cls.loadCCBankCharges(ccBankChargeData, posuuid)

            Dim totCCBankCharges As Double = 0
            Dim totCCBankChargesRate As Double = 0

            ' For bank charges, values are summed over the rows, while the rate shown is the last
            ' row's percentage. The charge is added to nettoMax and the new total printed below
            ' it, so the later balance and change use the raised total.
            If ccBankChargeData.Rows.Count > 0 Then

                For Each ccbc As DataRow In ccBankChargeData.Rows
                    totCCBankCharges += ccbc("ccbankchargesvalue")
                    totCCBankChargesRate = ccbc("ccbankchargespercent")
                Next

                If totCCBankCharges > 0 Then
                    receiptList &= "Bank Cas(" & totCCBankChargesRate & "%)|||" & FormatNumber(Val(totCCBankCharges.ToString("0.00"))).ToString & "|" & vbCrLf
                    nettoMax = nettoMax + totCCBankCharges
                    receiptList &= "|||" & FormatNumber(Val(nettoMax.ToString("0.00"))).ToString & "|" & vbCrLf
                End If

            End If


            Dim otherCharges As Double = 0
            otherCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

            ' Other extra charges are added to nettoMax the same way, with the new total printed
            ' after them.
            If otherCharges > 0 Then
                receiptList &= "Lain Cas|||" & FormatNumber(Val(otherCharges.ToString("0.00"))).ToString & "|" & vbCrLf
                nettoMax = nettoMax + otherCharges
                receiptList &= "|||" & FormatNumber(Val(nettoMax.ToString("0.00"))).ToString & "|" & vbCrLf
            End If


            ' A voucher payment splits the tendered amount into the voucher part from the payment
            ' row and the rest as cash. For example, paid 50 with a voucher of 20 shows 30 in
            ' cash.
            If payOpt = "Voucher" Then
                receiptList &= "Baucar|||" & FormatNumber(Val(prcpt_voucher.ToString("0.00"))).ToString & "|" & vbCrLf
                receiptList &= "Tunai|||" & FormatNumber(Val((paidAmount - prcpt_voucher).ToString("0.00"))).ToString & "|" & vbCrLf
            End If


            'print payment history instead of detail for each item
            If WELSALIXAdmin3x.varPrintPaymentHist Then

                ' In payment history, each row whose paid amount is not "0.00" prints its type,
                ' card type, time and amount. Casting to DEC(12,2) makes a zero come back as
                ' "0.00", which the text comparison depends on. Prepaid Credit and Redeem show as
                ' Cash, and "Other" shows its stored name. The balance is nettoMax minus the sum
                ' paid; for example, 100 − 60 = 40.
                Dim pymntHistSql As SqlCommand = getCmd()
                Dim rdrPymntHist As SqlDataReader
                pymntHistSql.Connection.Open()
                pymntHistSql.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type, pph.check_no, pt.payment_type, pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid = @posuuid and pph.companyid = @companyid"
                pymntHistSql.Parameters.AddWithValue("@posuuid", posuuid)
                pymntHistSql.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                rdrPymntHist = pymntHistSql.ExecuteReader
                Dim paidAmnt As String
                Dim amount As String
                Dim histCardType As String
                Dim histPayType As String
                Dim insertDateVal As Date
                Dim totPrevPaid As Double = 0
                receiptList &= "~~dashline~~" & vbCrLf
                ' Payment history uses its own four-column layout. The payment layout and
                ' alignment are restored after the balance line.
                receiptList &= "~~column size~~" & "270|300|150|130" & vbCrLf
                receiptList &= "~~alignDef~~L|L|R|R" & vbCrLf
                receiptList &= "Bayaran sebelum:|||" & vbCrLf
                While rdrPymntHist.Read

                    paidAmnt = rdrPymntHist("paidamount").ToString.Replace("'", "")

                    amount = rdrPymntHist("amount").ToString.Replace("'", "")

                    histCardType = rdrPymntHist("card_type").ToString.Replace("'", "")

                    histPayType = rdrPymntHist("payment_type").ToString.Replace("'", "")

                    insertDateVal = rdrPymntHist("insertdate")

                    If histPayType = "Prepaid Credit" Or histPayType = "Redeem" Then
                        histPayType = "Cash"
                    ElseIf histPayType = "Other" Then
                        histPayType = rdrPymntHist("payment_type_name").ToString
                    End If

                    If paidAmnt <> "0.00" Then
                        receiptList &= histPayType & If(histCardType <> "", "(" & histCardType & ")", "") & "|(" & insertDateVal.ToString("yyyy-MM-dd HH:mm") & ")|" & FormatNumber(Val(paidAmnt)).ToString & "|" & vbCrLf

                        totPrevPaid = totPrevPaid + Val(paidAmnt)

                    End If

                End While

                If WELSALIXAdmin3x.varHistSumPaid Then
                    receiptList &= "Jumlah Bayar: ||" & FormatNumber(Val(totPrevPaid.ToString("0.00"))).ToString & "|" & vbCrLf
                End If


                receiptList &= "Baki: ||" & FormatNumber(Val((CDbl(nettoMax) - totPrevPaid).ToString("0.00"))).ToString & "|" & vbCrLf
                receiptList &= "~~dashline~~" & vbCrLf

                rdrPymntHist.Close()
                pymntHistSql.Connection.Close()

                receiptList &= "~~column size~~" & "477|3|70|170|130" & vbCrLf
                receiptList &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf

            End If

            ' When no tendered line is printed for a cash sale, the "|Bayaran: Tunai|" header line
            ' is removed from the built string by exact text match. That header line must
            ' therefore keep exactly this form.
            If WELSALIXAdmin3x.varFooterTendered And paidAmount <> 0 Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
                receiptList &= "Bayaran|||" & FormatNumber(Val(paidAmount.ToString("0.00"))).ToString & "|" & vbCrLf
                receiptList &= "~~font size~~default" & vbCrLf
            Else
                If payOpt = "Cash" Then
                    receiptList = receiptList.Replace("|Bayaran: Tunai|" & vbCrLf, "")
                End If
            End If
            ' Change prints when paid and net differ. And binds tighter than Or, so 0.00 is shown
            ' for a non-cash single payment type, a net at or below 0, or a paid amount not above
            ' net. Otherwise it shows paid minus net; for example, 50 − 42.35 = 7.65.
            If WELSALIXAdmin3x.varFooterChange And (paidAmount - nettoMax) <> 0 Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
                If Not payOpt.Contains("Cash") And payOpt <> "Multi" And payOpt <> "" Or nettoMax <= 0 Or Not Val((paidAmount - nettoMax)) > 0 Then
                    receiptList &= "Tukaran|||0.00|" & vbCrLf
                Else
                    ''20190723
                    receiptList &= "Tukaran|||" & (paidAmount - nettoMax).ToString("0.00") & "|" & vbCrLf
                End If
                receiptList &= "~~font size~~default" & vbCrLf
            End If

            receiptList &= "~~dottedline~~" & vbCrLf
            receiptList &= "~~dottedline~~" & vbCrLf

            Dim viewPayOpt As String = ""
            Try
                viewPayOpt = payOpt
            Catch ex As Exception
                viewPayOpt = "Cash"

            End Try

            ' bodySize restores the full-width layout with footer alignment. It is emitted before
            ' each card, cheque, coupon, instruction and footer block.
            Dim bodySize As String = "~~column size~~" & "3|844|3" & vbCrLf
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                bodySize &= "~~alignDef~~" & "L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                bodySize &= "~~alignDef~~" & "R|R|R" & vbCrLf
            Else
                bodySize &= "~~alignDef~~" & "C|C|C" & vbCrLf
            End If

            Dim innerCCSQL As SqlCommand = getCmd()
            Dim innerCCReader As SqlDataReader
            innerCCSQL.Connection.Open()
            ' Card details are grouped by payment type, card, cheque, privilege card and trace
            ' number, with the approval code and expiry taking the MAX within each group. Cash
            ' groups print nothing.
            innerCCSQL.CommandText = "SELECT pph.cc_no,pph.card_type,pph.privilege_card_no,pph.check_no,pt.payment_type , pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid = @posuuid and pph.companyid = @companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
            innerCCSQL.Parameters.AddWithValue("@posuuid", posuuid)
            innerCCSQL.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            innerCCReader = innerCCSQL.ExecuteReader()

            Dim cc_no As String
            Dim check_no As String
            Dim privilege_card_no As String
            Dim cc_trace_no As String
            Dim cc_approval_code As String
            Dim cc_expiration As String
            Dim cc_trace_no_detail As String
            Dim cc_approval_code_detail As String
            Dim first_4cc_detail As String

            Dim cardType As String
            Dim payType As String

            While innerCCReader.Read

                cardType = innerCCReader("card_type").ToString
                payType = innerCCReader("payment_type").ToString
                cc_no = innerCCReader("cc_no").ToString
                check_no = innerCCReader("check_no").ToString
                privilege_card_no = innerCCReader("privilege_card_no").ToString
                cc_trace_no = innerCCReader("cc_trace_no").ToString
                cc_approval_code = innerCCReader("cc_approval_code").ToString
                ' The expiry column, formatted with the header date format, is shown as the cheque
                ' date on cheque rows.
                cc_expiration = Date.Parse(CStr(innerCCReader("cc_expiration"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat)

                Try
                    If payType <> "Cash" Then
                        receiptList &= " " & vbCrLf
                        If payType = "Credit Card" Or payType = "Debit Card" Then

                            first_4cc_detail = ""
                            cc_trace_no_detail = ""
                            cc_approval_code_detail = ""
                            receiptList &= bodySize

                            ' Only the last four digits of a longer card number print; for
                            ' example, a 16-digit number shows its final 4. A number of four or
                            ' fewer digits prints as stored.
                            If cc_no.Length > 4 Then
                                receiptList &= "|4 angka akhir : " & cc_no.Substring(cc_no.Length - 4) & "|" & vbCrLf
                            ElseIf cc_no.Length > 0 Then
                                receiptList &= "|4 angka akhir : " & cc_no & "|" & vbCrLf
                            End If

                            If cc_trace_no <> "" Then
                                cc_trace_no_detail = "|Trace #: " & cc_trace_no & "|" & vbCrLf
                            End If

                            If cc_approval_code <> "" Then
                                cc_approval_code_detail = "|Kod App: " & cc_approval_code & "|" & vbCrLf
                            End If

                            receiptList &= first_4cc_detail & cc_trace_no_detail & cc_approval_code_detail

                        ElseIf payType = "Cheque" Then
                            receiptList &= bodySize
                            receiptList &= "|No. Cek  : " & check_no & " Tarikh Cek : " & cc_expiration & "|" & vbCrLf
                        ElseIf payType = "Privilege Card" Then
                            receiptList &= bodySize
                            receiptList &= "|No.Kad Istimewa : " & privilege_card_no & "|" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    receiptList &= " " & vbCrLf
                End Try
            End While

            innerCCReader.Close()
            innerCCSQL.Connection.Close()

            '23022023 buat Kupon & baucar
            If (customerCoupon.Rows.Count > 0) Then

                ' Coupon and voucher numbers come from column 0 of the tables filled by the
                ' loaders; a voucher also shows column 4 in brackets when it is not empty. These
                ' rows print only when the matching deducted amount is positive.
                For i As Integer = 0 To customerCoupon.Rows.Count - 1

                    If ofVoucherAmount > 0 Then
                        receiptList &= bodySize
                        receiptList = receiptList + "|No. Kupon : " + customerCoupon.Rows(i)(0) + "|" + vbCrLf
                    End If

                Next

            End If


            If (customerVoucher.Rows.Count > 0) Then

                For i As Integer = 0 To customerVoucher.Rows.Count - 1

                    If voucher3rdPartyAmount > 0 Then

                        receiptList &= bodySize
                        receiptList = receiptList + "|No. Baucar : " + customerVoucher.Rows(i)(0) + "|" + If(customerVoucher.AsEnumerable.ElementAtOrDefault(i)(4) <> "", "(" + customerVoucher.AsEnumerable.ElementAtOrDefault(i)(4) + ")", "") + vbCrLf

                    End If

                Next

            End If

            ' itemDtlString holds the category instruction of the last item line read, so only
            ' that one instruction prints here.
            If itemDtlString <> "" Then
                receiptList &= " " & vbCrLf
                receiptList &= bodySize
                receiptList &= "|" & itemDtlString & "|" & vbCrLf
            End If


            receiptList &= "~~column size~~" & "||" & vbCrLf
            receiptList &= " " & vbCrLf
            ' Tax summary layout: a narrow empty first column, then the code, the taxable amount
            ' and the tax.
            receiptList &= "~~column size~~" & "30|300|210|210" & vbCrLf
            receiptList &= "~~alignDef~~" & "|L|R|R" & vbCrLf

            receiptList &= "|Ringkasan " & WELSALIXAdmin3x.varTaxLabel & "|Jumlah|Cukai" & vbCrLf

            receiptList &= "~~dashline~~" & vbCrLf

            ' For the tax summary, each tax record is run alone through both tax helpers using a
            ' one-slot array. The results are summed per key of tax code plus rate text with
            ' "incl" removed, for example "X - 6%". tempTxNoCodeDict collects the taxable value,
            ' and tempDict collects the tax.
            Dim tempTaxItemInfo2(1) As ixlavel.clsTax.itemdetail

            Dim tempDict As New Dictionary(Of String, Double)

            Dim tempTxCodeDict As New Dictionary(Of String, String)
            Dim tempTxNoCodeDict As New Dictionary(Of String, Double)

            For Each tx As ixlavel.clsTax.itemdetail In taxItemInfo
                ' Default slots beyond taxItemInfoCount have no uuid, tax or tax type, so this
                ' test skips them.
                If Not (tx.itemuuid Is Nothing) Or Not (tx.tax Is Nothing) Or Not (tx.tax_type Is Nothing) Then
                    tempTaxItemInfo2(0).unitPrice = tx.unitPrice
                    tempTaxItemInfo2(0).qty = tx.qty
                    tempTaxItemInfo2(0).discount_percentage = tx.discount_percentage
                    tempTaxItemInfo2(0).tax = If(tx.tax Is Nothing, "", tx.tax)
                    tempTaxItemInfo2(0).tax_type = If(tx.tax_type Is Nothing, "", tx.tax_type)
                    tempTaxItemInfo2(0).itemuuid = tx.itemuuid

                    Dim taxedvaltwst As Double = 0

                    'one by one
                    Dim tValTwst As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(tempTaxItemInfo2, taxableTotal, CDbl(grandDisc) + ofVoucherAmount + voucher3rdPartyAmount, taxedvaltwst, serviceChargePercent, srvcChrgtype)
                    Dim tValTwstTxed As Double = tax_cls.getTotalValueTaxed(tempTaxItemInfo2, taxableTotal, CDbl(grandDisc) + ofVoucherAmount + voucher3rdPartyAmount, taxedVal, taxAmount)

                    Dim tCodeStr As String = tx.taxcode
                    Dim tCodeNrCStr As String = tCodeStr & " - " & tempTaxItemInfo2(0).tax.Replace("incl", "").Trim

                    Dim tempPct As Double = 0

                    If tempTaxItemInfo2(0).tax_type.Contains("Inclusive") Then
                        tempPct = tValTwst / tx.qty
                    Else
                        tempPct = tValTwst / tx.qty
                    End If

                    Dim existingVal As Double
                    If Not tempDict.TryGetValue(tCodeNrCStr, existingVal) Then
                        tempDict.Add(tCodeNrCStr, tValTwstTxed)
                        tempTxCodeDict.Add(tCodeNrCStr, tCodeStr)
                        tempTxNoCodeDict.Add(tCodeNrCStr, tempPct * tx.qty)
                    Else
                        tempDict(tCodeNrCStr) += tValTwstTxed
                        tempTxNoCodeDict(tCodeNrCStr) += tempPct * tx.qty
                    End If

                End If
            Next

            Dim tempRateStr As String = ""

            For Each taxRow As KeyValuePair(Of String, Double) In tempDict
                tempRateStr = ""

                ' The rate shown is tax over taxable value × 100, rounded to a whole number; for
                ' example, 6 on 100 prints 6.00%. When totalAmountIncstcVal is 0, the tax itself
                ' is divided by 1.
                If totalAmountIncstcVal = 0 Then
                    tempRateStr = Math.Round((tempDict(taxRow.Key) / 1) * 100, 0).ToString("0.00")
                Else
                    tempRateStr = tempDict(taxRow.Key) / tempTxNoCodeDict(taxRow.Key) * 100.0

                    tempRateStr = Math.Round((tempDict(taxRow.Key) / tempTxNoCodeDict(taxRow.Key)) * 100, 0).ToString("0.00")
                End If

                ' A code is listed only when its taxable value is positive.
                If tempTxNoCodeDict(taxRow.Key) > 0 Then
                    receiptList &= "|" & tempTxCodeDict(taxRow.Key) & "(" & tempRateStr & "%)|" & FormatNumber(Val(tempTxNoCodeDict(taxRow.Key).ToString("0.00"))).ToString & "|" & FormatNumber(Val(tempDict(taxRow.Key).ToString("0.00"))).ToString & vbCrLf
                End If

            Next


            receiptList &= "~~dashline~~" & vbCrLf

            ''20160425 tmbah total text

            receiptList &= "|Jumlah :||" & totalValue.ToString("0.00") & vbCrLf


            receiptList &= "~~column size~~" & "||" & vbCrLf
            receiptList &= " " & vbCrLf
            ' The closing block uses a label column and a ": value" column.
            receiptList &= "~~column size~~" & "300|" & vbCrLf
            receiptList &= "~~alignDef~~" & "L|L" & vbCrLf
            receiptList &= "~~dottedline~~" & vbCrLf

            Dim lang_alert As Boolean = False

            ' Footer info lines. lang_alert decides whether a closing dash line prints and follows
            ' the last of these lines that applied: the print date and the bottom table number set
            ' it, and the opened-by line clears it.
            If WELSALIXAdmin3x.varHeaderInsertBy Then
                receiptList &= "Cetak |: " & Date.Today & vbCrLf
                lang_alert = True
            End If

            If WELSALIXAdmin3x.varHeaderOpenedBy And status <> "Delivery" AndAlso ocName <> "" Then
                receiptList &= "Dibukakan oleh|: " & ocName & vbCrLf
                lang_alert = False
            End If

            ' The table name prints at the bottom only under the same id rule as at the top.
            If WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionBtm And Val(strTblNo) > 0 Then
                receiptList &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                receiptList &= WELSALIXAdmin3x.varHeaderTableNoText & "|: " & strTrmlName & vbCrLf
                receiptList &= "~~font size~~default" & vbCrLf
                lang_alert = True
            End If

            If lang_alert Then
                receiptList &= "~~dashline~~" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterCustDltandSign Then

                ' The customer detail and signature fields come from a separate helper and sit
                ' above the footer text.
                receiptList &= prepareFeildForCustDtlandSignString80()

            End If

            ' Footer choice: a sale whose payment option is Cash and is paid below the net total
            ' gets the order-receipt footer; anything else gets the receipt footer. Each adds the
            ' footer logo when its flag and type.Logo are set, and footer line feeds become
            ' newline markers.
            If paidAmount < nettoMax And viewPayOpt = "Cash" Then

                If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoOrderFooter Then
                        receiptList &= imgCol
                    End If
                    receiptList &= bodySize
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            Else
                If WELSALIXAdmin3x.varFooterAtReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter Then
                        receiptList &= imgCol
                    End If
                    receiptList &= bodySize
                    receiptList &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If

            ' The QR code markup from QRCodePrint80 closes the payment section.
            receiptList += QRCodePrint80()

        End If

        ' Closes the payment reader and the main connection, whether or not the payment section
        ' ran.
        reader.Close()
        sql.Connection.Close()

        ' The footer reprint line uses the same copy numbering as the header version.
        If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
            Dim rpCopy As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
            receiptList &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString() & vbCrLf
            receiptList &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (rpCopy + 1).ToString) & "|" & vbCrLf
            receiptList &= "~~font size~~default" & vbCrLf
        End If

        ' The footer barcode repeats the receipt number when varReceiptWithBarcodeFooter is on,
        ' independent of the barcode at the top.
        If WELSALIXAdmin3x.varReceiptWithBarcodeFooter Then
            receiptList &= "~~barcode_start~~" & receiptNo & "~~barcode_end~~" & vbCrLf
        End If

        Return receiptList

    End Function

End Class
