' Builds the A4 receipt for one POS transaction as a single marked-up string. Column cells are
' separated by "|", and "~~…~~" tokens carry layout settings such as column widths, alignment,
' fonts, lines and page-footer boundaries. The data comes from one header query, a set of
' per-section lookups, and an item query that fills the taxItemDtl array. The later calls to
' tax_cls read that array to work out the footer totals, so the item loop must run before the
' totals. A single SqlCommand (cmd) keeps its connection open from the start to the end and is
' reused for the header, category, item and payment queries, so each of its readers must be closed
' before the next ExecuteReader. The dummy flag points the pos, pos_payment and posdetail queries
' at tables with the "_dummy" suffix.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports ixlavel

Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns the receipt markup for posuuid, or an empty string when posuuid is empty. When dummy
    ''' is True, the transaction is read from the "_dummy" copies of the transaction tables.
    ''' </summary>
    Public Function prepareReceiptA4layout5(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        ' This suffix is joined onto table names inside the SQL text of the header, category, item
        ' and payment queries, so one flag switches all of them together.
        Dim dummyCode As String = ""
        If dummy = True Then
            dummyCode = "_dummy"
        End If
        ' Returns before any cache or database access, so an empty id never opens a connection.
        If posuuid = "" Then
            Return ""
        End If
        ' The option and barcode tables are loaded once for the whole transaction; the item loop
        ' then looks each row up in these tables by posdetailuuid instead of querying per row.
        Dim pos_options_dt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim pkgItemCodeDt As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim pos_goods_exchange_dt As DataTable = New DataTable
        ' The goods-exchange table is loaded only when that detail setting is on; otherwise
        ' Nothing is what getGoodsExchangeInPOSDtlFromDT receives for every item row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            pos_goods_exchange_dt = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            pos_goods_exchange_dt = Nothing
        End If

        Dim x1 As StringBuilder = New StringBuilder()

        Dim dtlHeader_grp As Dictionary(Of String, String)
        Dim sum_discount As Double

        Dim total_qty, total_amount As Decimal
        Dim packages As List(Of String)

        Dim amt As String
        Dim transno, transdate As String

        Dim voucher_offline_amount As Double
        Dim thirdpartyvoucher_amount As Double

        ' This command's connection stays open until the end of the method. The two parameters
        ' added here are reused by the later category, item and payment queries that run on the
        ' same command.
        Dim cmd As SqlCommand = getCmd()
        Dim reader As SqlDataReader

        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        ' The left join to pos_payment can return more than one row for a transaction; only the
        ' first row read below is used for every header field.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid," & _
                                   " p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno,p.insertby," & _
                                    "p.duedate,p.warrantydate,p.servicedate, " & _
                                    "c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email," & _
                                    "c.gstno,c.remark,ct.verbal,p.customerid, p.status, " & _
                                    "pl.pos_layout_name, " & _
                                    "ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, " & _
                                    "p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person " & _
                                    "From pos" & dummyCode & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & dummyCode & " r on p.posuuid=r.posuuid " & _
                                    "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " & _
                                    "left join pos_layout pl on pl.pos_layout_id = p.tableno " & _
                                    "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " & _
                                    "left join customerterms ct on ct.custtermuuid = c.term " & _
                                    "Where p.posuuid =@posuuid and p.companyid=@companyid"
        reader = cmd.ExecuteReader()
        ' The Read result is not tested, so a transaction with no matching row makes the field
        ' reads that follow raise an exception.
        reader.Read()
        Dim openedbyID As String = reader("personid").ToString
        transno = reader("transno").ToString
        ' The date is converted to text and parsed again, so the parse follows the current
        ' culture; the output uses the configured header format followed by a 12-hour time with
        ' AM/PM.
        transdate = Date.Parse(CStr(reader("transdate"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' Later branches compare this label with literal names such as "Credit Card", "Room
        ' Service" and "Cash", so it has to match those spellings exactly.
        Dim paymenttype As String = runningReceipt3x.getPaymenttype(posuuid)

        Dim customername As String = reader("comname").ToString

        Dim contact_person As String = reader("contact_person").ToString
        Dim customerhp As String = reader("office_no").ToString
        Dim customeremail As String = reader("email").ToString
        Dim customertaxcode As String = reader("gstno").ToString
        Dim doc_status As String = reader("status").ToString
        Dim customeruuid As String = reader("customeruuid").ToString
        Dim termverbal As String = reader("verbal").ToString

        Dim remarks As String = reader("remark").ToString

        Dim pickupdate As String = ""
        Dim pickupdatenot As String = ""
        Dim pickupdatedone As String = ""
        Dim pickupdatedonenot As String = ""
        ' A pickup date appears only when it parses to a year after 2010. A failed TryParse leaves
        ' dt at year 1, which hides the line. The done date is checked only when the due date
        ' passed this test, and any exception leaves all four strings empty.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            Try
                Dim dt As Date
                Date.TryParse(reader("duedate").ToString, dt)
                If reader("duedate").ToString <> "" And dt.Year > Val("2010") Then
                    pickupdate = dt.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    pickupdatenot = "Pickup Date: "

                    Date.TryParse(reader("pickup_donedate").ToString, dt)
                    If reader("pickup_donedate").ToString <> "" And dt.Year > Val("2010") Then
                        pickupdatedone = dt.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        pickupdatedonenot = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Dim warrantydate As String = ""
        Dim warrantydatenot As String = ""
        Dim warrantydatedone As String = ""
        Dim warrantydatedonenot As String = ""
        ' Uses the same rule as the pickup block: both the warranty date and its end date must
        ' parse to a year after 2010, and the end date is looked at only when the warranty date is
        ' shown.
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            Try
                Dim dt As Date
                Date.TryParse(reader("warrantydate").ToString, dt)
                If reader("warrantydate").ToString <> "" And dt.Year > Val("2010") Then
                    warrantydate = dt.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    warrantydatenot = "Warranty Date: "

                    Date.TryParse(reader("warranty_donedate").ToString, dt)
                    If reader("warranty_donedate").ToString <> "" And dt.Year > Val("2010") Then
                        warrantydatedone = dt.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        warrantydatedonenot = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        Dim servicedate As String = ""
        Dim servicedatenot As String = ""
        Dim servicedatedone As String = ""
        Dim servicedatedonenot As String = ""
        ' Uses the same year-after-2010 rule for the service date and its done date; a failure
        ' anywhere inside the Try leaves the texts that are not yet filled empty.
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            Try
                Dim dt As Date
                Date.TryParse(reader("servicedate").ToString, dt)
                If reader("servicedate").ToString <> "" And dt.Year > Val("2010") Then
                    servicedate = dt.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    servicedatenot = "Service Date: "

                    Date.TryParse(reader("service_donedate").ToString, dt)
                    If reader("service_donedate").ToString <> "" And dt.Year > Val("2010") Then
                        servicedatedone = dt.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        servicedatedonenot = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Everything appended from "~~header start~~" up to the "~~header end~~" emitted before
        ' the item rows forms the header section of the markup.
        x1.Append(" " & vbCrLf)

        x1.Append("~~header start~~" & vbCrLf)


        x1.Append("~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf)
        x1.Append("~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf)

        '------------------------------------------------------------------header
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then
            x1.Append("~~corporate logo~~" & vbCrLf)

        End If
        ' The receipt number is wrapped in barcode markers so that it prints as a barcode.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            x1.Append("~~barcode_start~~" & transno & "~~barcode_end~~" & vbCrLf)
        End If

        Dim openedby As String = ""
        Dim openedbyname As String = ""
        ' Val turns a non-numeric or empty personid into 0, so the "Opened By" label and the user
        ' code are both left empty in that case.
        If WELSALIXAdmin3x.varHeaderOpenedBy = True AndAlso Val(reader("personid").ToString) > 0 Then
            openedbyname = "Opened By: "

            openedby = WELSALIX3x.getAdminUserCodeFromAdminID(reader("personid")).ToString
        End If


        '-------------------------------------------------------------------
        Dim tableInfo As String = ""
        ' tableInfo is filled only when an A4 title is set. It centres the title in a three-column
        ' bold row and then sets up a five-column layout. It is emitted only in the both-images
        ' branch further down.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            tableInfo &= "~~column size~~|||" & vbCrLf
            tableInfo &= "~~alignDef~~L|C|R" & vbCrLf
            tableInfo &= "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            tableInfo &= "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            tableInfo &= "~~font size~~default" & vbCrLf
            tableInfo &= "~~column size~~100|200|300|180|30" & vbCrLf
            tableInfo &= "~~alignDef~~L|R|R|L|" & vbCrLf
        End If

        '--------------------------------------------------------------------------------

        Dim roomServiceVIP As String = ""
        Dim roomServiceRoomNo As String = ""

        ' For the two allowance payment types, the employee name is taken from the payment-history
        ' rows of this transaction; MAX over a group on posuuid collapses them to one row.
        If paymenttype = "Allowance (OC)" Or paymenttype = "Allowance (Entertainment)" Then
            Dim cmdStuff As SqlCommand = getCmd()
            Dim readerStaff As SqlDataReader
            cmdStuff.Connection.Open()
            cmdStuff.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph " &
                "LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid " &
                "where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
            cmdStuff.Parameters.AddWithValue("@posuuid", posuuid)
            cmdStuff.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            readerStaff = cmdStuff.ExecuteReader()
            ' If the transaction has no history row, Read returns False and the field read on the
            ' next line raises an exception.
            readerStaff.Read()
            roomServiceVIP = readerStaff("comname").ToString()
            readerStaff.Close()
            cmdStuff.Connection.Close()
        End If
        ' For room service, the room number is taken as the largest room_no among the
        ' transaction's payment-history rows.
        If paymenttype = "Room Service" Then
            Dim cmdStuff As SqlCommand = getCmd()
            Dim readerStuff As SqlDataReader
            cmdStuff.Connection.Open()
            cmdStuff.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
            cmdStuff.Parameters.AddWithValue("@posuuid", posuuid)
            cmdStuff.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            readerStuff = cmdStuff.ExecuteReader()
            readerStuff.Read()
            roomServiceRoomNo = readerStuff("roomNo").ToString()
            readerStuff.Close()
            cmdStuff.Connection.Close()
        End If

        Dim ccType As String = ""
        ' Collects the distinct card types used on the transaction, skipping empty ones and
        ' joining the rest with commas; for example, rows "VISA", "" and "MASTER" produce
        ' "VISA,MASTER".
        If (paymenttype = "Credit Card") Then
            Dim cmdStuff As SqlCommand = getCmd()
            Dim readerStuff As SqlDataReader
            cmdStuff.Connection.Open()
            cmdStuff.CommandText = "SELECT pph.card_type " &
                "FROM pos_payment_hist pph " &
                "where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
            cmdStuff.Parameters.AddWithValue("@posuuid", posuuid)
            cmdStuff.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            readerStuff = cmdStuff.ExecuteReader()
            Dim ccTypeX As String
            While readerStuff.Read()
                ccTypeX = readerStuff("card_type").ToString()
                If ccTypeX <> "" Then
                    If ccType = "" Then
                        ccType = ccTypeX
                    Else
                        ccType &= "," & ccTypeX
                    End If
                End If
            End While
            readerStuff.Close()
            cmdStuff.Connection.Close()
        End If

        ' pgstr is a two-cell block: labels on the left of "|" and values on the right, one per
        ' "~~newline~~". Each optional label is added together with its value, so the lines stay
        ' paired. When openedbyname is empty, the label side still gets an empty line between Date
        ' and Payment Type, which matches the newline after transdate on the value side.
        Dim pgstr As String = If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & ": ~~newline~~Date: ~~newline~~" & openedbyname & If(WELSALIXAdmin3x.varHeaderLocation, "~~newline~~Location:", "") & If(WELSALIXAdmin3x.varHeaderStorage, "~~newline~~Storage:", "") &
                  "~~newline~~Payment Type: " & If(roomServiceVIP <> "", "~~newline~~Employee's Name:", "") & If(roomServiceRoomNo <> "", "~~newline~~Room No.:", "") & "|" & transno & "~~newline~~" & transdate & "~~newline~~" & openedby & If(WELSALIXAdmin3x.varHeaderLocation, "~~newline~~" & WELSALIXAdmin3x.varDefLoc, "") & If(WELSALIXAdmin3x.varHeaderStorage, "~~newline~~" & WELSALIXAdmin3x.varHeaderStorageText, "") & "~~newline~~" & paymenttype & If(ccType <> "", "(" & ccType & ")", "") & "~~newline~~" & If(roomServiceVIP <> "", roomServiceVIP, "") & If(roomServiceRoomNo <> "", roomServiceRoomNo, "")
        '-------------------------------------------------------------------

        If WELSALIXAdmin3x.varUseBothImage = True Then

            Dim fpath As String = ""
            ' The logo comes from the transaction's own header image when custom headers are on
            ' and the file exists. With custom headers off, it comes from receiptLogoNew.jpg in
            ' the configured folder. In any other case fpath stays empty and nothing is drawn.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And reader("imagepath").ToString <> "" Then
                If File.Exists(generalImgPath & "\custom_header\" & reader("imagepath").ToString) = True Then
                    fpath = generalImgPath & "\custom_header\" & reader("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                fpath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If
            If fpath <> "" Then
                ' The space left on an 826-unit row after the logo and a 201-unit gap is split
                ' into two equal columns; for example, a logo size of 200 gives
                ' Floor((826-200-201)/2) = 212.
                Dim totalWidth As Integer = Math.Floor((826 - WELSALIXAdmin3x.varA4LogoSize - 201) / 2)
                x1.Append(tableInfo & vbCrLf)
                x1.Append("~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & totalWidth & "|" & totalWidth & "|1" & vbCrLf)
                ' The image fills the first column, the second stays empty, and pgstr fills the
                ' third and fourth columns as labels and values.
                x1.Append("~~imgpathstart~~" & fpath & "~~imgpathend~~||" & pgstr & "|" & vbCrLf)
                ' Resets the column widths so that the header lines that follow are not laid out
                ' in the logo grid.
                x1.Append("~~column size~~||||" & vbCrLf)
            End If
        End If

        ' -------------------------------------------------------------- more info
        Dim headeraddr As String = ""
        Dim pos_receipt_label As String = ""


        ' With custom headers on and a pos_header linked to the transaction, that header's six
        ' lines are used. Empty lines are skipped, so no blank rows appear between filled ones.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And reader("pos_headeruuid").ToString <> "" Then

            Dim receiptHeader As String
            receiptHeader = ""
            If reader("pos_line1").ToString <> "" Then
                receiptHeader &= reader("pos_line1").ToString & "~~newline~~"
            End If
            If reader("pos_line2").ToString <> "" Then
                receiptHeader &= reader("pos_line2").ToString & "~~newline~~"
            End If
            If reader("pos_line3").ToString <> "" Then
                receiptHeader &= reader("pos_line3").ToString & "~~newline~~"
            End If
            If reader("pos_line4").ToString <> "" Then
                receiptHeader &= reader("pos_line4").ToString & "~~newline~~"
            End If
            If reader("pos_line5").ToString <> "" Then
                receiptHeader &= reader("pos_line5").ToString & "~~newline~~"
            End If
            If reader("pos_line6").ToString <> "" Then
                receiptHeader &= reader("pos_line6").ToString & "~~newline~~"
            End If

            If reader("pos_receipt_label").ToString <> "" Then
                pos_receipt_label = reader("pos_receipt_label").ToString
            End If

            x1.Append(receiptHeader & vbCrLf)

        Else


            ' The general receipt header is used when it is enabled and either the global-header
            ' flag is set or the A4 header is off. The %receiptno placeholder is replaced only in
            ' the first two lines.
            If WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.varA4UseHeader) Then

                Dim receiptHeader As String
                receiptHeader = ""
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", transno)) & "~~newline~~"

                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transno)) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varReceiptHeader3) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varReceiptHeader4) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varReceiptHeader5) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varReceiptHeader6) & "~~newline~~"
                End If
                x1.Append(receiptHeader & vbCrLf)
                '------------------------------------------------------------------
            ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then
                Dim receiptHeader As String
                receiptHeader = ""
                If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", transno)) & "~~newline~~"

                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", transno)) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varA4ReceiptHeader3) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varA4ReceiptHeader4) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varA4ReceiptHeader5) & "~~newline~~"
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                    receiptHeader = receiptHeader & (WELSALIXAdmin3x.varA4ReceiptHeader6) & "~~newline~~"
                End If
                x1.Append(receiptHeader & vbCrLf)
            Else
                ' When no custom header applies, the shared headeraddr text is used as it is.
                x1.Append(WELSALIX3x.headeraddr & vbCrLf)
            End If

        End If

        ' The tax registration line needs both the flag and a non-empty number.
        If WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "" Then
            x1.Append(WELSALIXAdmin3x.varTaxLabelLong & " : " & WELSALIXAdmin3x.varGSTNo & vbCrLf)
        End If

        x1.Append(" " & vbCrLf)

        '-------------------------------------------------------------------

        Dim contactperson, pic, contactpersonname As String
        contactpersonname = ""
        contactperson = ""
        Dim redeemPointMemberAmt As String = ""
        Dim redeemPointMember As String = ""
        Dim prepaidCreditMemberAmt As String = ""
        Dim prepaidCreditMember As String = ""

        Dim customeraddr As String = ""
        Dim addressTitle As String = ""

        ' The contact name comes from the customer's comname. The redeem-point balance is looked
        ' up through the customer id found by that name, and prepaid credit is looked up by the
        ' transaction id. Each balance appears only when Val of it is above 0.
        If WELSALIXAdmin3x.varReceiptContactName = True AndAlso customername <> "" Then
            contactperson = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
            contactpersonname = reader("comname").ToString
            Dim custID As String = contact_dll.selectContactbyname_returnuuid(reader("comname").ToString)
            If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                Dim redeemPoint As String = contact_dll.getMemberRedeemBalance(custID)
                If Val(redeemPoint) > 0 Then
                    redeemPointMember = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                    redeemPointMemberAmt = redeemPoint
                End If
            End If

            If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                Dim prepaidCredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                If Val(prepaidCredit) > 0 Then
                    prepaidCreditMember = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                    prepaidCreditMemberAmt = prepaidCredit
                End If
            End If

        End If

        ' When a contact name is already present, both the label and the value get a
        ' "~~newline~~", so the person-in-charge name lands on its own line in both cells at the
        ' same height.
        If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso contact_person <> "" Then
            If contactpersonname <> "" Then
                contactperson &= "~~newline~~"
                contactpersonname &= "~~newline~~"
            End If
            contactperson &= "Name: "
            contactpersonname &= reader("contact_person").ToString
        End If
        ' Address line breaks become "~~newline~~" so that the address stays in one table cell.
        ' The Address label is set only when the address is not blank after trimming.
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            customeraddr = contact_dll.getAddress(customeruuid)
            customeraddr = customeraddr.Replace(vbCrLf, "~~newline~~")

            pic = customeraddr
            If Trim(customeraddr) <> "" Then
                addressTitle = "Address: "
            End If
        End If

        Dim ICno, NationalID As String
        NationalID = ""
        ICno = ""
        ' Each optional customer field below is handled the same way: a title and a value are set
        ' together only when the field is enabled and not empty. The row-printing checks further
        ' down skip a row when both are empty.
        If WELSALIXAdmin3x.varReceiptContactNRIC Then
            Dim nric As String = reader("ic").ToString
            If nric <> "" Then
                NationalID = nric
                ICno = WELSALIXAdmin3x.varReceiptContactNRICText
            End If

        End If

        Dim terNettName, termNett As String
        termNett = ""
        terNettName = ""
        If WELSALIXAdmin3x.varHeaderTerm = True Then
            If termverbal <> "" Then
                termNett = termverbal
                terNettName = "Term: "
            End If

        End If

        Dim custHp, custHpTitle As String
        custHp = ""
        custHpTitle = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If customerhp <> "" Then
                custHp = customerhp
                custHpTitle = "Phone: "
            End If
        End If
        Dim custEmail, custEmailTitle As String
        custEmail = ""
        custEmailTitle = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If customeremail <> "" Then
                custEmail = customeremail
                custEmailTitle = "Email: "
            End If
        End If
        Dim taxCodeValue, taxCodeTitle As String
        taxCodeValue = ""
        taxCodeTitle = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If customertaxcode <> "" Then
                taxCodeValue = customertaxcode
                taxCodeTitle = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If
        Dim remarkValue, remarkTitle As String
        remarkValue = ""
        remarkTitle = ""
        If WELSALIXAdmin3x.varReceiptContactRemark = True Then
            If remarks <> "" Then
                remarkValue = remarks
                remarkTitle = "Remark: "
            End If
        End If

        Dim str As String = reader("custom_member_no").ToString
        Dim custCodeTitle, custCodeValue As String
        custCodeValue = ""
        custCodeTitle = ""
        If str <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            custCodeTitle = "Member No: "
            custCodeValue = str
        End If

        Dim tblnoNotTitle, tblnoNot As String
        tblnoNot = ""
        tblnoNotTitle = ""
        ' The table number is shown by the name of its pos_layout row, since tableno is joined to
        ' pos_layout_id; Val must read tableno as greater than 0.
        If WELSALIXAdmin3x.varHeaderTableNo = True AndAlso Val(reader("tableno").ToString) > 0 Then
            tblnoNotTitle = WELSALIXAdmin3x.varHeaderTableNoText & ": "
            tblnoNot = reader("pos_layout_name").ToString

        End If

        Dim paxhd, paxvd As String

        paxvd = ""
        paxhd = ""
        ' The pax count is read from the customerid column and shown only when it is numeric and
        ' greater than 0.
        If WELSALIXAdmin3x.varHeaderPax = True AndAlso Val(reader("customerid").ToString) > 0 Then

            paxhd = "Pax: "
            paxvd = reader("customerid").ToString

        End If

        ' Sets the five-column layout used by the customer block: label, value, a right-aligned
        ' second label, its value, and a narrow spacer.
        x1.Append("~~column size~~150|260|130|200|30" & vbCrLf)
        x1.Append("~~alignDef~~L|L|R|L|L" & vbCrLf)

        ' Without both-images mode, receipt number, date and payment type go in columns 3 and 4
        ' beside the customer data. In both-images mode those columns are left empty, because
        ' pgstr next to the logo carries that data.
        If WELSALIXAdmin3x.varUseBothImage = False Then
            x1.Append(contactperson & "|" & contactpersonname & "|" & If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & " |" & transno & "|" & vbCrLf)
            x1.Append(addressTitle & "|" & customeraddr & "|Date: ~~newline~~" & openedbyname & "|" & transdate & "~~newline~~" & openedby & "|" & vbCrLf)
            x1.Append(custHpTitle & "|" & custHp & "|Payment Type: |" & paymenttype & If(ccType <> "", "(" & ccType & ")", "") & "|" & vbCrLf)
            If paymenttype = "Allowance (OC)" Or paymenttype = "Allowance (Entertainment)" Then
                x1.Append("||Employee's Name: |" & roomServiceVIP & "|" & vbCrLf)
            End If
            If paymenttype = "Room Service" Then
                x1.Append("||Room No.: |" & roomServiceRoomNo & "|" & vbCrLf)
            End If
        Else
            x1.Append(contactperson & "|" & contactpersonname & "|||" & vbCrLf)
            x1.Append(addressTitle & "|" & customeraddr & "|||" & vbCrLf)
            x1.Append(custHpTitle & "|" & custHp & "|||" & vbCrLf)
        End If
        ' The redeem-point and prepaid-credit rows are appended whether or not they have content,
        ' so each can appear as a blank row.
        x1.Append(redeemPointMember & "|" & redeemPointMemberAmt & "|||" & vbCrLf)
        x1.Append(prepaidCreditMember & "|" & prepaidCreditMemberAmt & "|||" & vbCrLf)
        ' Concatenating title and value gives an empty string only when both are empty, so this
        ' one test covers both parts.
        If NationalID & ICno <> "" Then
            x1.Append(ICno & "|" & NationalID & "|||" & vbCrLf)
        End If
        If termNett & terNettName <> "" Then
            x1.Append(terNettName & "|" & termNett & "|||" & vbCrLf)
        End If
        If custEmail & custEmailTitle <> "" Then
            x1.Append(custEmailTitle & "|" & custEmail & "|||" & vbCrLf)
        End If

        If taxCodeValue & taxCodeTitle <> "" Then
            x1.Append(taxCodeTitle & "|" & taxCodeValue & "|||" & vbCrLf)
        End If

        If remarkValue & remarkTitle <> "" Then
            x1.Append(remarkTitle & "|" & remarkValue & "|||" & vbCrLf)
        End If

        If custCodeTitle & custCodeValue <> "" Then
            x1.Append(custCodeTitle & "|" & custCodeValue & "|||" & vbCrLf)
        End If

        ' Joins the non-empty remarks of all payment-history rows with spaces, for example
        ' "deliver" and "fragile" become "deliver fragile"; line breaks inside them become
        ' "~~newline~~".
        If WELSALIXAdmin3x.varDtlTransRemark Then
            Dim cmdTrRemark As SqlCommand = getCmd()
            Dim readerTrRemark As SqlDataReader
            cmdTrRemark.Connection.Open()
            cmdTrRemark.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
            cmdTrRemark.Parameters.AddWithValue("@posuuid", posuuid)
            cmdTrRemark.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            readerTrRemark = cmdTrRemark.ExecuteReader()
            Dim akremark As String
            Dim remark As String = ""
            While readerTrRemark.Read()
                akremark = readerTrRemark("remark").ToString
                If akremark <> "" Then
                    If remark = "" Then
                        remark = akremark
                    Else
                        remark &= " " & akremark
                    End If
                End If
            End While
            readerTrRemark.Close()
            cmdTrRemark.Connection.Close()
            If remark <> "" Then
                x1.Append("Tr.Remark: |" & remark.Replace(vbCrLf, "~~newline~~") & "|||" & vbCrLf)
            End If
        End If

        ' The table and pax rows are printed in their own font size, which is reset to default
        ' afterwards so that later rows are not affected.
        If tblnoNotTitle & tblnoNot <> "" Then
            x1.Append("~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf)
            x1.Append(tblnoNotTitle & "|" & tblnoNot & "|||" & vbCrLf)
            x1.Append("~~font size~~default" & vbCrLf)
        End If
        If paxhd & paxvd <> "" Then
            x1.Append("~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf)
            x1.Append(paxhd & "|" & paxvd & "|||" & vbCrLf)
            x1.Append("~~font size~~default" & vbCrLf)
        End If

        ' The inserting user's id is converted to a user code on every call while this flag is on.
        If WELSALIXAdmin3x.varHeaderInsertBy = True Then

            x1.Append("Insert By:|" & WELSALIX3x.getAdminUserCodeFromAdminID(reader("insertby")).ToString & "|||" & vbCrLf)

        End If


        ' Each date row prints only if its label was set above, and the label is set only when the
        ' date passed the year-after-2010 test.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            If pickupdatenot & pickupdate <> "" Then
                x1.Append(pickupdatenot & "|" & pickupdate & "|||" & vbCrLf)
            End If
            If pickupdatedonenot & pickupdatedone <> "" Then
                x1.Append(pickupdatedonenot & "|" & pickupdatedone & "|||" & vbCrLf)
            End If
        End If

        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            If warrantydatenot & warrantydate <> "" Then
                x1.Append(warrantydatenot & "|" & warrantydate & "|||" & vbCrLf)
            End If
            If warrantydatedonenot & warrantydatedone <> "" Then
                x1.Append(warrantydatedonenot & "|" & warrantydatedone & "|||" & vbCrLf)
            End If
        End If


        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            If servicedatenot & servicedate <> "" Then
                x1.Append(servicedatenot & "|" & servicedate & "|||" & vbCrLf)
            End If
            If servicedatedonenot & servicedatedone <> "" Then
                x1.Append(servicedatedonenot & "|" & servicedatedone & "|||" & vbCrLf)
            End If
        End If

        ' The header reader has to be closed here. The same command runs the category, item and
        ' payment readers next, and SqlClient does not allow a second open reader on a connection
        ' unless multiple active result sets is enabled.
        reader.Close()
        x1.Append(" " & vbCrLf)


        x1.Append("~~line~~" & vbCrLf)
        ' Only the newest job sheet that refers to this transaction is read; rows with offline =
        ' '3' are excluded.
        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then

            Dim sql_j3x_selectjo As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            sql_j3x_selectjo = tsql_mysql.t_my_select(sql_j3x_selectjo)
            Dim dt_jo As New DataTable
            Dim adp_jo As SqlClient.SqlDataAdapter = getAdp(sql_j3x_selectjo)
            adp_jo.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp_jo.Fill(dt_jo)
            If dt_jo.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    x1.Append("Job No.:|" & dt_jo.Rows(0)("jobno") & "|Job Date:|" & dt_jo.Rows(0)("jobdate") & "|" & vbCrLf)
                End If
                If WELSALIXAdmin3x.varPrintJobDtl = True Then

                    x1.Append("Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(dt_jo.Rows(0)("optician_admin_uuid")) & "|Frame:|" & dt_jo.Rows(0)("frame") & "|" & vbCrLf)
                    x1.Append("Lenses:|" & dt_jo.Rows(0)("lenses") & "|Remark:|" & dt_jo.Rows(0)("remark") & "|" & vbCrLf)

                    ' Switches to a nine-column grid for the eye measurements: a label column,
                    ' seven centred value columns and a wide trailing column.
                    x1.Append("~~column size~~150|50|50|50|50|50|50|50|270" & vbCrLf)
                    x1.Append("~~alignDef~~L|C|C|C|C|C|C|C|C" & vbCrLf)
                    x1.Append("Records:|[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf)
                    x1.Append("~~alignDef~~R|C|C|C|C|C|C|C|C" & vbCrLf)
                    ' The right and left measurement rows use "+" on DataRow values, so each field
                    ' must convert to a string for the concatenation to work.
                    x1.Append(" R-|" + dt_jo.Rows(0)("R_SPH") + "|" + dt_jo.Rows(0)("R_CYL") + "|" + dt_jo.Rows(0)("R_AX") + "|" + dt_jo.Rows(0)("R_ADD") + "|" + dt_jo.Rows(0)("R_VA") + "|" + dt_jo.Rows(0)("SEG_HT") + "|" + dt_jo.Rows(0)("OC_HT") + "|" + vbCrLf)
                    x1.Append(" L-|" + dt_jo.Rows(0)("L_SPH") + "|" + dt_jo.Rows(0)("L_CYL") + "|" + dt_jo.Rows(0)("L_AX") + "|" + dt_jo.Rows(0)("L_ADD") + "|" + dt_jo.Rows(0)("L_VA") + "|" + dt_jo.Rows(0)("L_SEG_HT") + "|" + dt_jo.Rows(0)("L_OC_HT") + "|" + vbCrLf)
                    ' The PD row shows the combined PD first and then the right and left values as
                    ' "R/L".
                    x1.Append(WELSALIXAdmin3x.varJobSheetNPDText & ":|" + dt_jo.Rows(0)("PD") + "|" + dt_jo.Rows(0)("R_PD") + "/" + dt_jo.Rows(0)("L_PD") + "||||||" + vbCrLf)

                    ' Restores the five-column layout so that the appointment and vehicle rows
                    ' line up with the customer block.
                    x1.Append("~~column size~~150|260|130|200|30" & vbCrLf)
                    x1.Append("~~alignDef~~L|L|R|L|L" & vbCrLf)
                End If
                x1.Append(" " & vbCrLf)
            End If

        End If

        ' Only the newest linked appointment event that is not marked offline '3' is printed; its
        ' description is added when the detail setting is on.
        If WELSALIXAdmin3x.varPrintAppSumm = True Then


            Dim sql_j3x_selectapp As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            sql_j3x_selectapp = tsql_mysql.t_my_select(sql_j3x_selectapp)
            Dim dt_app As New DataTable
            Dim adp_app As SqlClient.SqlDataAdapter = getAdp(sql_j3x_selectapp)
            adp_app.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp_app.Fill(dt_app)
            If dt_app.Rows.Count > 0 Then
                x1.Append("Appointment:|" & dt_app.Rows(0)("subject") & "|App Date:|" & dt_app.Rows(0)("events_time") & "|" & vbCrLf)
                If WELSALIXAdmin3x.varPrintAppDtl = True Then

                    x1.Append("Desc:|" & dt_app.Rows(0)("events_body") & "|||" & vbCrLf)
                End If
                x1.Append(" " & vbCrLf)
            End If

        End If

        ' Vehicle data comes from the first returned vehicle_doc row only, even when several
        ' vehicles are linked to the transaction.
        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            Dim car_sql_vhc As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"

            Dim car_dt_vhc As New DataTable
            Dim car_adp_vhc As SqlClient.SqlDataAdapter = getAdp(car_sql_vhc)
            car_adp_vhc.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            car_adp_vhc.Fill(car_dt_vhc)
            If car_dt_vhc.Rows.Count > 0 Then
                x1.Append("Reg. No.:|" & car_dt_vhc.Rows(0)("regno") & "|Mileage:|" & car_dt_vhc.Rows(0)("mileage") & "|" & vbCrLf)
                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    x1.Append("Model:|" & car_dt_vhc.Rows(0)("model") & "|Color:|" & car_dt_vhc.Rows(0)("color") & "|" & vbCrLf)
                    x1.Append("Maker:|" & car_dt_vhc.Rows(0)("maker") & "|Remark:|" & car_dt_vhc.Rows(0)("remark") & "|" & vbCrLf)
                End If
                x1.Append(" " & vbCrLf)
            End If

        End If


        ' Clears the column widths before the item table sets its own.
        x1.Append("~~column size~~" & vbCrLf)

        total_amount = 0
        Dim total_item_qty As Decimal = 0
        amt = ""
        total_qty = 0

        ' The array has ItemcountDtl + 1 slots, because a VB array size gives the upper bound.
        ' Only rows that are not set components take a slot, and iDtl is the next free slot.
        Dim ItemcountDtl As Integer = tax_cls.getItemCountInPOSDetail(posuuid, dummyCode)

        Dim taxItemDtl(ItemcountDtl) As ixlavel.clsTax.itemdetail
        Dim iDtl = 0

        packages = New List(Of String)

        dtlHeader_grp = New Dictionary(Of String, String)

        ' In grouped mode, each distinct category of the transaction's items is collected first. A
        ' missing category gives the key "", and that key is later turned into an IS NULL filter.
        If (WELSALIXAdmin3x.varCategorizeItem) Then    ''' item grouping by category
            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & dummyCode & " as posdetail" &
                " Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid" &
                " Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid" &
                " Where posdetail.posuuid =@posuuid" &
                " group by c.categoryuuid, c.category"
            reader = cmd.ExecuteReader()

            While reader.Read
                dtlHeader_grp.Add(reader("categoryuuid").ToString(), reader("category").ToString())
            End While
            reader.Close()

            ' The parameter is added once with a placeholder, and its value is then set for each
            ' category, so repeated runs do not add duplicate parameters.
            cmd.Parameters.AddWithValue("@categoryuuid", "")
            For Each pair As KeyValuePair(Of String, String) In dtlHeader_grp

                ' Each category block repeats the bold column heading and the "~~header end~~"
                ' marker before its own rows.
                x1.Append("~~font style~~bold" & vbCrLf)
                x1.Append("~~column size~~||" & vbCrLf & vbCrLf)
                x1.Append("Category : " & pair.Value & vbCrLf)
                x1.Append("~~column size~~40|180|60|60|80|80|80|80|80|80" & vbCrLf)
                x1.Append("~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf)
                x1.Append("~~line~~" & vbCrLf)
                ' These flags mark which of the ten column borders get vertical lines; the last
                ' column is left open until the matching end marker.
                x1.Append("~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf)
                x1.Append("NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf)
                x1.Append("~~line~~" & vbCrLf)
                x1.Append("~~font style~~default" & vbCrLf)
                x1.Append("~~header end~~" & vbCrLf)
                x1.Append("~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf)


                Dim dtlcatid_cmplmt As String = ""
                ' A NULL categoryuuid never matches an equality test, so the empty key uses "is
                ' null" in place of the parameter.
                If pair.Key <> "" Then
                    dtlcatid_cmplmt = " and c.categoryuuid=@categoryuuid "

                Else
                    dtlcatid_cmplmt = " and c.categoryuuid is null "
                End If
                cmd.Parameters("@categoryuuid").Value = pair.Key


                ' The discount percent is computed in SQL as discount / price / qty * 100, rounded
                ' to 4 places; for example, price 10, qty 2 and discount 4 give 20. A zero
                ' discount or price gives 0, which avoids a division by zero.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid," &
                    " posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher," &
                    " posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode,ext.tax_type, ext.tax_amount," &
                    " case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent]," &
                    " taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online" &
                    " From posdetail" & dummyCode & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid" &
                    " Left Join unit u On posdetail.unituuid = u.unituuid" &
                    " Left Join itemcategory c On i.categoryuuid = c.categoryuuid" &
                    " Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid" &
                    " LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid" &
                    " Where posdetail.posuuid =@posuuid " & dtlcatid_cmplmt &
                    " order by posdetail.itemid_drink"
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                reader = cmd.ExecuteReader()
                Dim itemNoiA4item As Integer = 0
                While reader.Read()
                    Dim itemuuidA4 As String = reader("itemuuid").ToString.Replace("'", "")
                    ' The line total is Val(price) × Val(qty), kept as text; for example, price
                    ' 12.5 and qty 3 give "37.5".
                    Dim totalA4 As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                    Dim priceA4 As String = reader("price").ToString.Replace("'", "")
                    Dim qtyA4 As String = reader("itemqty").ToString.Replace("'", "")
                    Dim itemcodeA4 As String = reader("itemcode").ToString
                    ' A code stored on the detail row replaces the inventory code, and a nickname
                    ' replaces both when the nickname setting is on.
                    Dim itemCodeNot As String = reader("dtlitemcode").ToString
                    If itemCodeNot <> "" Then
                        itemcodeA4 = itemCodeNot
                    End If
                    Dim itemdescA4 As String = reader("itemdesc").ToString
                    Dim remarkA4 As String = reader("remark").ToString
                    Dim serialnoA4 As String = reader("serialno").ToString.Replace("'", "")
                    Dim discountA4 As String = reader("discount").ToString.Replace("'", "")
                    Dim percentA4 As String = reader("percent").ToString.Replace("'", "")
                    Dim unitA4 As String = reader("unitname").ToString.Replace("'", "")
                    Dim itemOptionsA4 As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(pos_options_dt, reader("posdetailuuid").ToString.Replace("'", ""))
                    amt = reader("instruction").ToString.Replace("'", "")
                    Dim voucherA4 As String = reader("voucher").ToString.Replace("'", "")
                    Dim posdetailuuidA4 As String = reader("posdetailuuid").ToString.Replace("'", "")
                    Dim opt_uuidA4 As String = reader("adminuuid").ToString.Replace("'", "")
                    Dim setidA4 As String = reader("setid").ToString.Replace("'", "")
                    Dim taxT As String = reader("tax_type").ToString.Replace("'", "")
                    Dim taxA As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                    Dim taxCode As String = reader("taxcode").ToString.Replace("'", "")
                    Dim taxItemCode As String = reader("nickname").ToString.Replace("'", "")
                    Dim serialCtrl As Integer = Val(reader("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim goodsExchange = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(pos_goods_exchange_dt, reader("posdetailuuid").ToString.Replace("'", ""))

                    If WELSALIXAdmin3x.varDtlNameWithNick = True And taxItemCode <> "" Then
                        itemcodeA4 = taxItemCode
                    End If
                    ' Each entry packs item id, line total, qty and discount, separated by "~~".
                    ' It is added before the set-detail check, so hidden set rows are recorded
                    ' too.
                    packages.Add(itemuuidA4 & "~~" & totalA4 & "~~" & qtyA4 & "~~" & discountA4)

                    Dim itemNo As String = ""
                    Dim taxCharges = ""
                    ' Rows with setid "1" get no item number and no tax slot. With set details
                    ' hidden, Continue While also leaves them out of the printed rows and the
                    ' running totals.
                    If setidA4 = "1" Then
                        itemNo = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else


                        itemNoiA4item += 1
                        itemNo = itemNoiA4item.ToString

                        ' The tax slot stores the unit price net of the row's discount percent;
                        ' for example, price 10 at 20% gives 8. The percent text is converted to a
                        ' number by VB arithmetic.
                        Dim priceA4a = CDbl(priceA4)
                        taxItemDtl(iDtl).unitPrice = priceA4a - (priceA4a * percentA4 / 100)
                        taxItemDtl(iDtl).qty = CDbl(qtyA4)
                        taxItemDtl(iDtl).discount_percentage = CDbl(percentA4)

                        ' A tax string is built only when the tax amount is positive. An
                        ' inclusive-percentage row with no amount is recorded as "0% incl", so it
                        ' still counts as inclusive in the totals.
                        If taxA > 0 Then
                            taxCharges = tax_cls.getTaxChargeString(taxT, taxA)
                            taxItemDtl(iDtl).tax = taxCharges
                            taxItemDtl(iDtl).tax_type = taxT
                        ElseIf taxT = "Inclusive Percentage" Then
                            taxItemDtl(iDtl).tax = "0% incl"
                        End If
                        iDtl += 1
                    End If


                    ' All fields of the row, together with the cached option, barcode and exchange
                    ' data, are handed to prepareReceiptString_itemDtl, which returns the markup
                    ' for that item line.
                    x1.Append(prepareReceiptString_itemDtl(itemNo, posuuid, itemuuidA4, totalA4, priceA4, qtyA4, itemcodeA4,
                                                           itemdescA4, remarkA4, serialnoA4, discountA4,
                                                           unitA4, itemOptionsA4, amt, voucherA4, posdetailuuidA4, opt_uuidA4,
                                                           setidA4, taxCharges, taxCode, pkgItemCodeDt, serialCtrl, taxItemCode, goodsExchange))

                    ' total_item_qty collects the line discounts. The totals row prints it in the
                    ' DISC column and adds it back to bill_total for the TOTAL column.
                    total_item_qty += CDec(Val(discountA4))
                    total_amount += Val(totalA4)

                    total_qty += Val(qtyA4)

                End While
                ' Closes the vertical lines opened for this category's table; the dash line then
                ' separates it from the next category.
                x1.Append("~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf)
                x1.Append("~~dashline~~" & vbCrLf)


                reader.Close()
            Next
        Else

            ' The ungrouped branch runs the same item query without a category filter and prints
            ' one heading for the whole list.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, " &
                " c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, ext.tax_type, ext.tax_amount, posdetail.itemcode as dtlitemcode," &
                " case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent]," &
                " taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online" &
                " From posdetail" & dummyCode & " as posdetail" &
                " Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid" &
                " Left Join unit u On posdetail.unituuid = u.unituuid" &
                " Left Join itemcategory c On i.categoryuuid = c.categoryuuid" &
                " Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid" &
                " Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid " &
                " Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            reader = cmd.ExecuteReader()

            x1.Append("~~font style~~bold" & vbCrLf)
            x1.Append("~~column size~~40|180|60|60|80|80|80|80|80|80" & vbCrLf)
            x1.Append("~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf)
            x1.Append("~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf)
            x1.Append("NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf)

            x1.Append("~~font style~~default" & vbCrLf)
            x1.Append("~~line~~" & vbCrLf)
            x1.Append("~~header end~~" & vbCrLf)
            x1.Append("~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf)

            Dim itemNoiA4 As Integer = 0
            While reader.Read()


                Dim itemuuidA4 As String = reader("itemuuid").ToString.Replace("'", "")
                Dim totalA4 As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                Dim priceA4 As String = reader("price").ToString.Replace("'", "")
                Dim qtyA4 As String = reader("itemqty").ToString.Replace("'", "")
                Dim itemcodeA4 As String = reader("itemcode").ToString
                Dim itemCodeNot As String = reader("dtlitemcode").ToString
                If itemCodeNot <> "" Then
                    itemcodeA4 = itemCodeNot
                End If
                Dim itemdescA4 As String = reader("itemdesc").ToString
                Dim remarkA4 As String = reader("remark").ToString
                Dim serialnoA4 As String = reader("serialno").ToString.Replace("'", "")
                Dim discountA4 As String = reader("discount").ToString.Replace("'", "")
                Dim percentA4 As String = reader("percent").ToString.Replace("'", "")
                Dim unitA4 As String = reader("unitname").ToString.Replace("'", "")
                Dim itemOptionsA4 As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(pos_options_dt, reader("posdetailuuid").ToString.Replace("'", ""))
                amt = reader("instruction").ToString.Replace("'", "")
                Dim voucherA4 As String = reader("voucher").ToString.Replace("'", "")
                Dim posdetailuuidA4 As String = reader("posdetailuuid").ToString.Replace("'", "")
                Dim opt_uuidA4 As String = reader("adminuuid").ToString.Replace("'", "")
                Dim setidA4 As String = reader("setid").ToString.Replace("'", "")
                Dim taxT As String = reader("tax_type").ToString.Replace("'", "")
                Dim taxA As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                Dim taxCode As String = reader("taxcode").ToString.Replace("'", "")
                Dim taxItemCode As String = reader("nickname").ToString.Replace("'", "")
                Dim serialCtrl As Integer = Val(reader("serial_ctrl_online").ToString.Replace("'", ""))
                Dim goodsExchanges = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(pos_goods_exchange_dt, reader("posdetailuuid").ToString.Replace("'", ""))

                If WELSALIXAdmin3x.varDtlNameWithNick = True And taxItemCode <> "" Then
                    itemcodeA4 = taxItemCode
                End If
                packages.Add(itemuuidA4 & "~~" & totalA4 & "~~" & qtyA4 & "~~" & discountA4)

                Dim itemNo As String = ""
                Dim taxCharges = ""
                If setidA4 = "1" Then
                    itemNo = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    itemNoiA4 += 1
                    itemNo = itemNoiA4.ToString

                    Dim priceA4a = CDbl(priceA4)
                    taxItemDtl(iDtl).unitPrice = priceA4a - (priceA4a * percentA4 / 100)
                    taxItemDtl(iDtl).qty = CDbl(qtyA4)
                    taxItemDtl(iDtl).discount_percentage = CDbl(percentA4)

                    If taxA > 0 Then
                        taxCharges = tax_cls.getTaxChargeString(taxT, taxA)
                        taxItemDtl(iDtl).tax = taxCharges
                        taxItemDtl(iDtl).tax_type = taxT
                    ElseIf taxT = "Inclusive Percentage" Then
                        taxItemDtl(iDtl).tax = "0% incl"
                    End If
                    iDtl += 1
                End If

                x1.Append(prepareReceiptString_itemDtl(itemNo, posuuid, itemuuidA4, totalA4, priceA4, qtyA4, itemcodeA4,
                                                       itemdescA4, remarkA4, serialnoA4, discountA4,
                                                       unitA4, itemOptionsA4, amt, voucherA4, posdetailuuidA4, opt_uuidA4,
                                                       setidA4, taxCharges, taxCode, pkgItemCodeDt, serialCtrl, taxItemCode, goodsExchanges))

                ' In this mode a dash line follows each item, while the grouped mode draws one per
                ' category.
                x1.Append("~~dashline~~" & vbCrLf & vbCrLf)

                ' These totals accumulate exactly as in the grouped branch, so the footer reads
                ' the same values in both modes.
                total_item_qty += CDec(Val(discountA4))
                total_amount += Val(totalA4)

                total_qty += Val(qtyA4)


            End While
            reader.Close()
        End If

        x1.Append("~~font size~~default" & vbCrLf)


        ' Attachment rows that are not marked offline '3' are listed under the items. A failed
        ' query shows a message box and leaves the table empty, so the section is skipped.
        If WELSALIXAdmin3x.varPosAttach = True Then
            Dim attach_dt As DataTable = New DataTable
            Dim sql_attach As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim adp_attach As SqlClient.SqlDataAdapter = getAdp(sql_attach)
            adp_attach.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                adp_attach.Fill(attach_dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If attach_dt.Rows.Count > 0 Then
                x1.Append("|Attached Items List||||||||" & vbCrLf)
                For Each dr As DataRow In attach_dt.Rows
                    ' The attachment type is appended after the detail unless it is "OTHER".
                    x1.Append("|" & dr("attach_dtl").ToString & If(dr("attach_type").ToString = "OTHER", "", " - " & dr("attach_type").ToString) & "||||||||" & vbCrLf)
                Next
                x1.Append("~~dashline~~" & vbCrLf)
            End If

        End If

        ''------------------------------------------------extend

        If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then
            Dim locker_dt As DataTable = New DataTable

            ' A locker item counts as current when it has no end date, an empty one, or one before
            ' 1999 or before 2010. The current time is written into the SQL as the COALESCE
            ' fallback for a missing date.
            Dim sqlcl As String = "select i.itemcode, cl.qty from customer_locker cl " &
                "left join inventoryitem i on i.itemuuid = cl.itemuuid " &
                "where cl.customeruuid = @customeruuid " &
                "and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" &
                Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            sqlcl = tsql_mysql.t_my_select(sqlcl)
            Dim adp_cl As SqlClient.SqlDataAdapter = getAdp(sqlcl)
            adp_cl.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                adp_cl.Fill(locker_dt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If locker_dt.Rows.Count > 0 Then
                x1.Append("|List Of Items In Locker||||||||" & vbCrLf)
                For Each dr As DataRow In locker_dt.Rows
                    x1.Append("|- " & dr("qty").ToString & "x " & dr("itemcode").ToString & "||||||||" & vbCrLf)
                Next
                x1.Append("~~dashline~~" & vbCrLf)
            End If
        End If

        ''---------------- -------------------------------------------------------------------------------


        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            x1.Append("~~pagefooter_start~~" & vbCrLf)
        End If

        ' This payment reader stays open until the end of the method, because the footer choice
        ' near the end reads payment_type from it.
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher " & _
                            " ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount," &
                            " coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled," &
                            " coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount," &
                            " coalesce(p.tourism_tax_value, 0) as tourism_tax_value" &
                            " From pos_payment" & dummyCode & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id" &
                            "  Where p.posuuid =@posuuid"
        reader = cmd.ExecuteReader()

        Dim paidamt As Double


        ' Only the first payment row is read. Its paid amount, extra discount and voucher amount
        ' feed the footer.
        reader.Read()
        paidamt = CDec(Val(reader("paidamount").ToString.Replace("'", "")))
        sum_discount = CDec(Val(reader("discount").ToString.Replace("'", "")))

        voucher_offline_amount = Val(reader("voucher").ToString.Replace("'", ""))
        ' Both totals are computed by tax_cls from the taxItemDtl array filled in the item loop,
        ' so set-component rows do not count.
        Dim bill_total As Double = tax_cls.getGrandTotalBeforeExtraDiscount(taxItemDtl)
        Dim total_item As Double = tax_cls.getTotalItem(taxItemDtl)

        Dim dtOffVC As New DataTable
        Dim offlinevc As Double
        ' loadOfflineVoucher fills dtOffVC with the coupon rows and returns their value; the
        ' coupon numbers are printed later from that table.
        offlinevc = pos_cls.loadOfflineVoucher(dtOffVC, posuuid, total_item)

        Dim thirdpartyvoucher As New DataTable
        thirdpartyvoucher_amount = pos_cls.load3rdPartyVoucher(thirdpartyvoucher, posuuid, total_item)

        Dim totalamt As Double
        totalamt = tax_cls.getGrandTotalBeforeExtraDiscount(taxItemDtl) - sum_discount - offlinevc - thirdpartyvoucher_amount
        Dim taxString As String = ""
        Dim totaltaxed As Double = 0
        Dim srvc_amount As String = WELSALIXAdmin3x.varSrvcAmount
        ' Each of these three reads falls back to the current setting if reading the column
        ' throws.
        Try
            srvc_amount = reader("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim srvc_type As String = WELSALIXAdmin3x.varSrvcType
        Try
            srvc_type = reader("s_charge_type").ToString
        Catch ex As Exception

        End Try

        Dim tax_amount As String = WELSALIXAdmin3x.varTaxAmount
        Try
            tax_amount = reader("otax_amount").ToString
        Catch ex As Exception

        End Try

        Dim srvcPercent As String = tax_cls.getServiceChargeString(srvc_type, srvc_amount)
        Dim totalTax As Double = 0
        Dim totalAfterTax As Double = 0

        ' The tourism-tax fields come through string conversion into Double and Integer; the
        ' COALESCE calls in the query supply 0 or "" when they are null.
        Dim tourism_tax_val As Double = reader("tourism_tax_value").ToString
        Dim tourism_tax_enabled As Integer = reader("tourism_tax_enabled").ToString
        Dim tourism_tax_type As String = reader("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = reader("tourism_tax_amount").ToString

        ' Vouchers are capped so that discount plus vouchers never goes past the item total; for
        ' example, items 100, discount 30 and vouchers 90 give 120 > 100, so custotal becomes 70.
        Dim custotal As Double = offlinevc + thirdpartyvoucher_amount
        If sum_discount + custotal > total_item And custotal > 0 Then
            custotal = total_item - sum_discount
        End If

        ' The total after tax includes the service charge and the tourism-tax value. totaltaxed is
        ' passed to both helpers, and its value after them becomes the service-charge amount
        ' printed in the footer.
        totalAfterTax = tax_cls.getTotalValueInclusiveTaxAndSrvc(taxItemDtl, total_item, sum_discount + custotal, totaltaxed, srvcPercent, srvc_type) + tourism_tax_val
        totalTax = tax_cls.getTotalValueTaxed(taxItemDtl, total_item, sum_discount + custotal, totaltaxed, tax_amount)

        taxString = totaltaxed.ToString("0.00")
        x1.Append("~~line~~" & vbCrLf)

        If WELSALIXAdmin3x.varCategorizeItem Then
            x1.Append("~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbCrLf)
        End If

        ' The totals row holds the optional item count, the gross total (bill_total plus line
        ' discounts), the discount sum and the nett item total. FormatNumber with -1 uses the
        ' regional default for decimal places.
        x1.Append("||" & If(WELSALIXAdmin3x.varFooterItemCount, total_qty.ToString, Nothing) & "|||" & FormatNumber(Val((bill_total + total_item_qty).ToString(WELSALIXAdmin3x.setDecimal)), -1).ToString & "|" & FormatNumber(Val(total_item_qty.ToString("0.00")), -1).ToString & "||" & FormatNumber(Val(total_item.ToString(WELSALIXAdmin3x.setDecimal)), -1).ToString & "|" & vbCrLf)
        x1.Append("~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf)
        x1.Append("~~line~~" & vbCrLf)
        x1.Append("~~column size~~||||||200|10|100|40" & vbCrLf)

        ' Forcing 1 keeps the Extra Disc percent below from dividing by zero; for example,
        ' discount 5 on an empty bill then shows 500%.
        If total_item = 0 Then
            total_item = 1
        End If
        '---------------------------------------------------------------------------------------------

        If WELSALIXAdmin3x.varFooterExtraDisc = True Or sum_discount > 0 Then
            x1.Append("~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf)
            ' The percent is the extra discount over the item total, rounded away from zero to the
            ' configured digits; for example, 15 on 200 gives "7.50".
            x1.Append("||||||Extra Disc (" & Math.Round(sum_discount / total_item * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(sum_discount.ToString("0.00")), -1).ToString & "|" & vbCrLf)
            x1.Append("~~font size~~default" & vbCrLf)
        End If
        If offlinevc > 0 Then
            x1.Append("||||||Coupon||" & FormatNumber(Val(offlinevc.ToString("0.00")), -1).ToString & "|" & vbCrLf)
        End If
        If thirdpartyvoucher_amount > 0 Then
            x1.Append("||||||3rd Party Voucher||" & FormatNumber(Val(thirdpartyvoucher_amount.ToString("0.00")), -1).ToString & "|" & vbCrLf)
        End If


        '-------------------------------------------------------
        If WELSALIXAdmin3x.varFooterSrvc = True Then

            x1.Append("||||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & srvcPercent & ")", "") & "||" & FormatNumber(Val(taxString), -1).ToString & "|" & vbCrLf)

        End If
        '-------------------------------------------------------------------------------------------

        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim taxAmtDesc As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                ' The description shows the configured tax rate, not the otax_amount stored on the
                ' payment row.
                taxAmtDesc = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If

            x1.Append("||||||" & WELSALIXAdmin3x.varTaxLabel & taxAmtDesc & "||" & FormatNumber(Val(totalTax.ToString("0.00")), -1).ToString & "|" & vbCrLf)
        End If

        If tourism_tax_enabled <> 0 Then

            Dim tourism_tax_desc As String = ""

            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                ' "%n" in the configured description is replaced with the tourism-tax amount to
                ' two decimals.
                tourism_tax_desc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
            End If

            x1.Append("||||||" & WELSALIXAdmin3x.varTourismTaxLabel & tourism_tax_desc & "||" & FormatNumber(Val(tourism_tax_val.ToString("0.00")), -1).ToString & "|" & vbCrLf)

        End If

        ' roundedValue is the 0.05-rounded total after tax, and grosTotal is the same sum cut to
        ' two decimals; their difference is printed as the rounding adjustment.
        Dim roundedValue As Decimal = roundup(totalAfterTax + totalTax, 0.05)
        Dim grosTotal As Double = Val((totalAfterTax + totalTax).ToString("0.00"))
        If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
            If roundedValue > 0 Then
                x1.Append("||||||" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(grosTotal, -1).ToString & "|" & vbCrLf)
            End If

        End If
        If WELSALIXAdmin3x.varFooterRoundUp = True Then

            x1.Append("~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf)
            ' A zero or negative rounded total prints an adjustment of 0.00 rather than a
            ' difference.
            If roundedValue <= 0 Then
                x1.Append("||||||Rounding Adj.||0.00|" & vbCrLf)
            Else
                x1.Append("||||||Rounding Adj.||" & (roundedValue - grosTotal).ToString("0.00") & "|" & vbCrLf)
            End If
            x1.Append("~~font size~~default" & vbCrLf)
        End If
        ' Card bank charges are summed over all rows, while the percent shown is the one from the
        ' last row.
        Dim dtCCBank As New DataTable
        pos_cls.loadCCBankCharges(dtCCBank, posuuid)
        Dim ccbankcharges As Double = 0
        Dim ccbankcharges_percent As Double = 0
        If dtCCBank.Rows.Count > 0 Then
            For Each dr As DataRow In dtCCBank.Rows
                ccbankcharges += dr("ccbankchargesvalue")
                ccbankcharges_percent = dr("ccbankchargespercent")
            Next
        End If
        Dim otherPayment_charges As Double = 0
        otherPayment_charges = pos_cls.loadOtherPaymentExtraCharges(posuuid)


        If WELSALIXAdmin3x.varFooterNett = True Then

            ' The amount in words includes bank and other charges; for example, a rounded total of
            ' 100.00 plus 2.00 in charges is spelled as 102.
            Dim nett As Double = Val((roundedValue + ccbankcharges + otherPayment_charges).ToString("0.00"))

            Dim dVB As Converter = New Converter(nett, Converter.ConvertStyle.English)

            Dim NetText As String = dVB.Convert()
            If NetText <> "" Then
                NetText = NetText & " only"
            End If
            x1.Append("~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf)
            x1.Append("||||||" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(roundedValue.ToString("0.00")), -1).ToString & "|" & vbCrLf)
            ' The charge lines and a second Nett line appear only when a charge is positive; the
            ' first Nett line shows the rounded total without charges.
            If ccbankcharges > 0 Or otherPayment_charges > 0 Then
                If ccbankcharges > 0 Then
                    x1.Append("||||||Bank Charges(" & ccbankcharges_percent & "%)||" & FormatNumber(Val(ccbankcharges.ToString("0.00")), -1).ToString & "|" & vbCrLf)
                End If

                If otherPayment_charges > 0 Then
                    x1.Append("||||||Other Charges||" & FormatNumber(Val(otherPayment_charges.ToString("0.00")), -1).ToString & "|" & vbCrLf)
                End If

                x1.Append("||||||Nett||" & FormatNumber(Val((roundedValue + ccbankcharges + otherPayment_charges).ToString("0.00")), -1).ToString & "|" & vbCrLf)

            End If
            x1.Append("~~line~~" & vbCrLf)
            x1.Append("~~font size~~default" & vbCrLf)
            ' A wide second column gives the amount in words a single row; the footer column
            ' layout is then restored.
            x1.Append("~~column size~~10|740|10|10|10|10|10|10||" & vbCrLf)
            x1.Append("|" & NetText & "||||||||" & vbCrLf)
            x1.Append("~~column size~~||||||200|10|100|40" & vbCrLf)
            x1.Append("~~line~~" & vbCrLf)
        End If
        '---------------------------------------------nett


        If WELSALIXAdmin3x.varPrintPaymentHist Then

            Dim cmdphist As SqlCommand = getCmd()
            Dim readerphist As SqlDataReader
            Dim paidph, ccnoph, cccardtypeph As String
            Dim dtph As Date
            Dim paidtotal As Double
            Dim pmentTypeName As String

            cmdphist.Connection.Open()
            cmdphist.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph " &
                "Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id" &
                " where pph.posuuid=@posuuid and pph.companyid=@companyid"
            cmdphist.Parameters.AddWithValue("@posuuid", posuuid)
            cmdphist.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            readerphist = cmdphist.ExecuteReader()
            paidtotal = 0

            x1.Append("~~dashline~~" & vbCrLf)
            x1.Append("||||||Paid History:|||" & vbCrLf)
            While readerphist.Read()
                paidph = readerphist("paidamount").ToString.Replace("'", "")
                ccnoph = readerphist("amount").ToString.Replace("'", "")
                cccardtypeph = readerphist("card_type").ToString.Replace("'", "")
                pmentTypeName = readerphist("payment_type").ToString.Replace("'", "")
                dtph = CDate(readerphist("insertdate"))
                If pmentTypeName = "Prepaid Credit" Or pmentTypeName = "Redeem" Then
                    pmentTypeName = "Cash"
                ElseIf pmentTypeName = "Other" Then
                    pmentTypeName = readerphist("payment_type_name").ToString
                End If

                ' The amounts are cast to DEC(12,2) in SQL, so a zero paid amount reads as "0.00"
                ' and that line is skipped.
                If paidph <> "0.00" Then


                    x1.Append("||||||" & pmentTypeName & If(cccardtypeph <> "", "(" & cccardtypeph & ")", "") & "(" & dtph.ToString("yyyy-MM-dd HH:mm") & ")||" & FormatNumber(Val(paidph), -1).ToString & "|" & vbCrLf)

                    paidtotal += Val(paidph)

                End If
            End While

            If WELSALIXAdmin3x.varHistSumPaid Then

                x1.Append("||||||Total Paid: ||" & FormatNumber(Val(paidtotal.ToString("0.00")), -1).ToString & "|" & vbCrLf)
            End If

            ' Balance is the rounded total plus bank and other charges minus the listed payments;
            ' for example, 102 owed with 60 paid gives 42.00.
            x1.Append("||||||Balance: ||" & FormatNumber(Val((roundedValue + ccbankcharges + otherPayment_charges - paidtotal).ToString("0.00")), -1).ToString & "|" & vbCrLf)

            x1.Append("~~dashline~~" & vbCrLf)
            readerphist.Close()
            cmdphist.Connection.Close()

        End If


        ' A voucher payment shows the voucher value and then treats the rest of the paid amount as
        ' cash; for example, 50 paid with a 20 voucher shows Cash 30.
        If paymenttype = "Voucher" Then
            x1.Append("||||||Voucher||" & FormatNumber(Val(voucher_offline_amount.ToString("0.00")), -1).ToString & "|" & vbCrLf)

            x1.Append("||||||Cash||" & FormatNumber(Val((paidamt - voucher_offline_amount).ToString("0.00")), -1).ToString & "|" & vbCrLf)
        End If

        If WELSALIXAdmin3x.varFooterTendered = True And paidamt <> 0 Then
            x1.Append("~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf)
            x1.Append("||||||Tendered||" & FormatNumber(Val(paidamt.ToString("0.00")), -1).ToString & "|" & vbCrLf)
            x1.Append("~~font size~~default" & vbCrLf)
        Else
            ' With cash and nothing paid, the text "~~newline~~Cash" is replaced with None
            ' throughout the built markup. That only matches where the payment type follows a
            ' newline token, as in pgstr.
            If paymenttype = "Cash" And paidamt = 0 Then
                x1 = x1.Replace("~~newline~~Cash", "~~newline~~None")
            End If

        End If


        If WELSALIXAdmin3x.varFooterChange = True Then
            x1.Append("~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf)
            ' Change is 0.00 for payment types other than cash, Multi or empty, for a non-positive
            ' total, or when payment does not exceed the total. Otherwise it is the surplus; for
            ' example, 50 paid on 42.35 gives 7.65.
            If (paymenttype.Contains("Cash") = False And paymenttype <> "Multi" And paymenttype <> "") Or roundedValue <= 0 Or Val(paidamt - (roundedValue + ccbankcharges + otherPayment_charges)) <= 0 Then
                x1.Append("||||||Change||0.00|" & vbCrLf)
            Else
                x1.Append("||||||Change||" & (paidamt - (roundedValue + ccbankcharges + otherPayment_charges)).ToString("0.00") & "|" & vbCrLf)
            End If
            x1.Append("~~Double line~~" & vbCrLf)

            x1.Append("~~font size~~default" & vbCrLf)
        End If

        Dim cmdcardtype As SqlCommand = getCmd()
        Dim readercardtype As SqlDataReader

        Dim default_card As String
        Dim pphPaymentType As String
        Dim card_no, check_no, privatecard_no, trace_no, app_code, app_exp_date As String

        cmdcardtype.Connection.Open()
        ' Groups the payment history so that each card, cheque or privilege number appears once;
        ' MAX picks one approval code and one expiry per group.
        cmdcardtype.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pt.payment_type " &
            " ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration" &
            " FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id" &
            " where pph.posuuid=@posuuid and pph.companyid=@companyid" &
            " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        cmdcardtype.Parameters.AddWithValue("@posuuid", posuuid)
        cmdcardtype.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        readercardtype = cmdcardtype.ExecuteReader()
        While readercardtype.Read()
            default_card = readercardtype("card_type").ToString()
            pphPaymentType = readercardtype("payment_type").ToString()
            card_no = readercardtype("cc_no").ToString()
            check_no = readercardtype("check_no").ToString()
            privatecard_no = readercardtype("privilege_card_no").ToString()
            trace_no = readercardtype("cc_trace_no").ToString()
            app_code = readercardtype("cc_approval_code").ToString()
            ' The expiry is formatted before the Try, with the header date format, and is printed
            ' as the cheque date.
            app_exp_date = Date.Parse(CStr(readercardtype("cc_expiration"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try

                If pphPaymentType <> "Cash" Then
                    x1.Append(" " & vbCrLf)
                    If pphPaymentType = "Credit Card" Or pphPaymentType = "Debit Card" Then
                        Dim a_card_no_last_4digit As String = ""
                        Dim a_trace_no As String = ""
                        Dim a_app_code As String = ""
                        ' Only the last four digits of a longer card number are printed, for
                        ' example "1234567812345678" prints as "5678"; a number of four digits or
                        ' fewer is printed whole.
                        If card_no.Length > 4 Then
                            a_card_no_last_4digit = "Card last 4 digits : " & card_no.Substring(card_no.Length - 4)
                        ElseIf card_no.Length > 0 Then
                            a_card_no_last_4digit = "Card last 4 digits : " & card_no
                        End If

                        If trace_no <> "" Then
                            a_trace_no = " Trace #: " & trace_no
                        End If

                        If app_code <> "" Then
                            a_app_code = " App Code: " & app_code
                        End If

                        x1.Append(a_card_no_last_4digit & a_trace_no & a_app_code & vbCrLf)
                    ElseIf pphPaymentType = "Cheque" Then

                        x1.Append("Cheque No : " & check_no & " Date : " & app_exp_date & vbCrLf)
                    ElseIf pphPaymentType = "Privilege Card" Then
                        x1.Append("Privilege Card No. : " & privatecard_no & vbCrLf)
                    End If
                End If
            Catch ex As Exception
                x1.Append(" " & vbCrLf)
            End Try
        End While
        readercardtype.Close()
        cmdcardtype.Connection.Close()

        ' Each coupon number is read from column 0 of the voucher table and printed only when the
        ' coupon total is positive.
        If dtOffVC.Rows.Count > 0 Then

            For i As Integer = 0 To dtOffVC.Rows.Count - 1

                If offlinevc > 0 Then
                    x1.Append("Coupon No. : " + dtOffVC.Rows(i)(0) + vbCrLf)
                End If
            Next

        End If

        If thirdpartyvoucher.Rows.Count > 0 Then

            For i As Integer = 0 To thirdpartyvoucher.Rows.Count - 1

                If thirdpartyvoucher_amount > 0 Then
                    ' Third-party voucher numbers come from column 0, with column 4 added in
                    ' parentheses when it is not empty.
                    x1.Append("3rd Party Voucher No. : " + thirdpartyvoucher.Rows(i)(0) + If(thirdpartyvoucher(i)(4) <> "", "(" + thirdpartyvoucher(i)(4) + ")", "") + vbCrLf)
                End If
            Next

        End If

        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            x1.Append("~~pagefooter_start~~" & vbCrLf)
            x1.Append("~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf)
        End If

        ' The footer grid has three columns whose widths and alignment follow the footer alignment
        ' setting; any value other than Left or Right centres the text.
        Dim alignA4 As String = ""
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            alignA4 &= "~~column size~~|1|1" & vbCrLf
            alignA4 &= "~~alignDef~~L|L|L" & vbCrLf

        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            alignA4 &= "~~column size~~1|1|" & vbCrLf
            alignA4 &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            alignA4 &= "~~column size~~1||1" & vbCrLf
            alignA4 &= "~~alignDef~~C|C|C" & vbCrLf
        End If
        ' amt is overwritten on every item row, so this prints the category instruction of the
        ' last item row read, and only when it is not empty.
        If amt <> "" Then
            x1.Append(" " & vbCrLf)
            x1.Append(alignA4)

            x1.Append(amt & vbCrLf)
        End If
        x1.Append(" " & vbCrLf)

        '------------------------------------------------C&S
        If WELSALIXAdmin3x.varFooterCustDltandSign = True Then

            ' Appends the customer-detail and signature field block from
            ' prepareFeildForCustDtlandSignStringA4.
            x1.Append(prepareFeildForCustDtlandSignStringA4())

        End If

        '---------------------------------------------------------

        If paidamt < CDbl(roundedValue) And reader("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                x1.Append(alignA4)
                x1.Append(WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf)
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                x1.Append(alignA4)
                x1.Append(WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf)
            End If
        End If

        ' The QR code markup is placed inside the page-footer section, just before its end marker.
        x1.Append(QRCodePrint())

        x1.Append("~~pagefooter_end~~" & vbCrLf)

        ' The payment reader is closed first, and then the connection that was opened at the
        ' start, which releases the shared command.
        reader.Close()
        cmd.Connection.Close()

        Return x1.ToString

    End Function

End Class
