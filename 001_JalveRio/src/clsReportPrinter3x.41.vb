' Builds the text of an 80 mm receipt for one POS transaction as one string. The string is made of
' pipe-separated cells and directive lines such as column sizes, alignment, font size, dotted
' lines, images and barcodes. prepareReceipt80Layout4 reads the transaction header, customer,
' detail lines and payment rows from the database, and many WELSALIXAdmin3x settings decide which
' sections appear. The sections are appended in a fixed order: logo and header, transaction info,
' job, appointment and vehicle blocks, item lines, payment totals and references, footer, customer
' contact, tax summary, remarks and trailing codes. Item lines are collected into an itemdetail
' array that the tax_cls methods use for totals, footer charge lines and the per-tax-code summary.
' One main command carries the @posuuid parameter through several readers in turn, while side
' queries use their own commands or getParamAdp.
Imports ixlavel

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' The Logo, Header, TransInfo and PaymentInfo flags of type switch whole sections on or off.
    ''' dummy selects the _dummy tables and reprint enables the reprint notice. The result is the
    ''' receipt text, or an empty string for an empty posuuid.
    ''' </summary>
    Public Function prepareReceipt80Layout4(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional ByVal reprint As Boolean = False) As String
        ' An empty posuuid returns an empty receipt before any cache lookup or connection is
        ' opened.
        If posuuid = "" Then Return ""
        ' When dummy is True, the suffix _dummy is appended to the pos, pos_payment, posdetail and
        ' pos_detail_ext table names in the queries below, so the layout is built from that
        ' parallel table set. pos_payment_hist, customer and the other joined tables are read
        ' without the suffix.
        Dim dummyTbl As String = ""
        If dummy = True Then
            dummyTbl = "_dummy"
        End If
        ' The option and barcode caches are loaded once here and handed to every item line.
        ' Per-line lookups then search these DataTables instead of querying for each row.
        Dim docOptionDT As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim invbarcode_DT As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim goodsExchangeDT As New DataTable
        ' Goods-exchange data is loaded only when the setting is on. Otherwise Nothing is passed
        ' to getGoodsExchangeInPOSDtlFromDT for every line.
        If WELSALIXAdmin3x.varDtlGoodsExchange = True Then
            goodsExchangeDT = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            goodsExchangeDT = Nothing
        End If
        Dim kkk As String
        Dim varcomname As String
        Dim varcontact_person As String
        Dim varoffice_no As String
        Dim varemail As String
        Dim vargstno As String
        Dim varverbal As String
        Dim varstatus As String
        Dim varcustomeruuid As String
        Dim varcustom_member_no As String
        Dim varremark As String
        Dim varic As String
        Dim varinsertby As String
        Dim varsales As String
        ' DSql is reused for the header query, the category and detail queries and the payment
        ' query. Its @posuuid parameter is added once here and stays attached for all of them, and
        ' its connection stays open until near the end of the method.
        Dim DSql As SqlClient.SqlCommand = getCmd()
        Dim DSqlReader As SqlClient.SqlDataReader
        DSql.Connection.Open()
        DSql.Parameters.AddWithValue("@posuuid", posuuid)
        Dim varpayment_type As String
        Dim vartableno As String = ""
        Dim vartablelabel As String = ""
        Dim tempReport As String = ""

        ' The left join to pos_payment can return several rows for one posuuid, but only the first
        ' row is read below. The companyid filter is appended as text, while posuuid goes through
        ' the parameter.
        DSql.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & dummyTbl & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & dummyTbl & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=" & WELSALIX3x.companyid
        DSqlReader = DSql.ExecuteReader

        ' This reader stays open while the header and transaction-info sections are built, because
        ' later lines still index its columns (imagepath, pos_line1 to pos_line6, tableno,
        ' customerid, insertby). It is closed only before DSql runs its next query.
        DSqlReader.Read()
        varpayment_type = DSqlReader("personid").ToString
        Dim transNo = DSqlReader("transno").ToString
        ' transdate is shown in the configured header date format followed by a 12-hour time with
        ' seconds and AM/PM marker.
        Dim transdate = Date.Parse(DSqlReader("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' The insert user and opened-by user are shown by user code, looked up from the numeric
        ' admin IDs in insertby and personid. CInt requires both columns to hold numbers.
        varinsertby = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(DSqlReader("insertby"))).ToString
        varsales = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(DSqlReader("personid"))).ToString

        ' varpaymenttype drives the payment-specific branches later. Credit Card lists card types,
        ' the two allowance types show the employee name, Room Service shows the room number and
        ' Voucher gets a voucher/cash split. The Cash and Multi checks control the change line and
        ' footer choice.
        Dim varpaymenttype = runningReceipt3x.getPaymenttype(posuuid)
        varcomname = DSqlReader("comname").ToString
        varcontact_person = DSqlReader("contact_person").ToString
        varoffice_no = DSqlReader("office_no").ToString
        varemail = DSqlReader("email").ToString
        vargstno = DSqlReader("gstno").ToString
        varverbal = DSqlReader("verbal").ToString
        varstatus = DSqlReader("status").ToString
        varcustomeruuid = DSqlReader("customeruuid").ToString
        varcustom_member_no = DSqlReader("custom_member_no").ToString
        varremark = DSqlReader("remark").ToString
        varic = DSqlReader("ic").ToString
        Dim pickdate As String = ""
        Dim pickdonedate As String = ""
        Dim warrantyDate As String = ""
        Dim warrantyDoneDate As String = ""
        Dim serviceDate As String = ""
        Dim serviceDoneDate As String = ""

        ' Each of the three date pairs (pickup, warranty, service) follows the same rule. A date
        ' is printed only when its column is non-empty and parses to a year after 2010, and the
        ' matching done-date is only considered once the main date qualifies. A failed TryParse
        ' leaves the Date at year 1, so unparseable text is dropped like an old date. Any
        ' exception is swallowed and leaves both strings empty.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            Try
                Dim dateObj_due As Date
                Date.TryParse(DSqlReader("duedate").ToString, dateObj_due)
                If DSqlReader("duedate").ToString <> "" And dateObj_due.Year > Val("2010") Then
                    pickdate = "Pickup Date: " & dateObj_due.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim dateObj_pickup_done As Date
                    Date.TryParse(DSqlReader("pickup_donedate").ToString, dateObj_pickup_done)
                    If DSqlReader("pickup_donedate").ToString <> "" And dateObj_pickup_done.Year > Val("2010") Then
                        pickdonedate = "Pickup Done: " & dateObj_pickup_done.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        ' Same checks as the pickup pair; the end label is built from warranty_donedate and only
        ' appears under a valid warranty date.
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            Try
                Dim dateObj_warranty As Date
                Date.TryParse(DSqlReader("warrantydate").ToString, dateObj_warranty)

                If DSqlReader("warrantydate").ToString <> "" And dateObj_warranty.Year > Val("2010") Then
                    warrantyDate = "Warranty Date: " & dateObj_warranty.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim dateObj_warranty_done As Date
                    Date.TryParse(DSqlReader("warranty_donedate").ToString, dateObj_warranty_done)
                    If DSqlReader("warranty_donedate").ToString <> "" And dateObj_warranty_done.Year > Val("2010") Then
                        warrantyDoneDate = "Warranty End: " & dateObj_warranty_done.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        ' The service pair uses identical checks and produces the Service Date and Service Done
        ' lines used in the transaction-info section.
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            Try
                Dim dateObj_service As Date
                Date.TryParse(DSqlReader("servicedate").ToString, dateObj_service)
                If DSqlReader("servicedate").ToString <> "" And dateObj_service.Year > Val("2010") Then
                    serviceDate = "Service Date: " & dateObj_service.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim dateObj_service_done As Date
                    Date.TryParse(DSqlReader("service_donedate").ToString, dateObj_service_done)
                    If DSqlReader("service_donedate").ToString <> "" And dateObj_service_done.Year > Val("2010") Then
                        serviceDoneDate = "Service Done: " & dateObj_service_done.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' The top barcode wraps transNo in start and end markers. A second copy is added at the
        ' very end when varReceiptWithBarcodeFooter is set, independently of this one.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            tempReport &= "~~barcode_start~~" & transNo & "~~barcode_end~~" & vbCrLf
        End If
        kkk = ""

        ' Margins come first so they apply to every later line. The blank line and the 3|844|3
        ' column set establish the default layout, in which a line written as |text| places text
        ' in the wide middle cell with narrow empty cells on either side.
        tempReport = tempReport & "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        tempReport = tempReport & "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        tempReport &= " " & vbCrLf
        tempReport &= "~~column size~~3|844|3" & vbCrLf
        ' Header alignment follows varHeaderAlignment; any value other than Left or Right falls
        ' back to centred.
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            tempReport &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            tempReport &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            tempReport &= "~~alignDef~~C|C|C" & vbCrLf
        End If
        Dim txtLogo As String = "" ' <- Corel Draw size is 250 x 116
        ' The logo comes from one of two places. When per-document custom headers are on and the
        ' transaction has an imagepath, it is that file under generalImgPath\custom_header. With
        ' custom headers off, it is receiptLogoNew.jpg under My.Settings.fileLoc. A missing file,
        ' or custom headers on with no imagepath, leaves imglogoPath empty and produces no logo
        ' text.
        If type.Logo Then
            Dim imglogoPath As String = ""
            If WELSALIXAdmin3x.varUseHeaderCustom = True And DSqlReader("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & DSqlReader("imagepath").ToString) Then
                    imglogoPath = generalImgPath & "\custom_header\" & DSqlReader("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                imglogoPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If imglogoPath <> "" Then
                ' The logo cell and two side cells are sized from var80mmLogoSize. For example, a
                ' size of 200 gives a logo cell of Floor(200 × 2.6) = 520 and side cells of
                ' Floor((315 − 200) / 2 × 2.6) = Floor(149.5) = 149 each. The image marker goes in
                ' the first, middle or last cell to match varHeaderAlignment, and the other two
                ' cells stay empty.
                Dim maxLogoSize As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                Dim remainLogoSize As Integer = Math.Floor(((CDbl(315) - WELSALIXAdmin3x.var80mmLogoSize) / 2) * 2.6)
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    txtLogo = txtLogo & "~~column size~~" & maxLogoSize & "|" & remainLogoSize & "|" & remainLogoSize & vbCrLf
                    txtLogo = txtLogo & "~~imgpathstart~~" & imglogoPath & "~~imgpathend~~||" & vbCrLf

                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    txtLogo = txtLogo & "~~column size~~" & remainLogoSize & "|" & remainLogoSize & "|" & maxLogoSize & vbCrLf
                    txtLogo = txtLogo & "||~~imgpathstart~~" & imglogoPath & "~~imgpathend~~" & vbCrLf

                Else
                    txtLogo = txtLogo & "~~column size~~" & remainLogoSize & "|" & maxLogoSize & "|" & remainLogoSize & vbCrLf
                    txtLogo = txtLogo & "|~~imgpathstart~~" & imglogoPath & "~~imgpathend~~|" & vbCrLf

                End If
            End If
        End If
        ' txtLogo is built once but printed in only one place. It appears here at the top when
        ' neither footer-logo setting is on, or later above the order or cash footer. The column
        ' set is reset afterwards because the logo row changed the widths.
        If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter = False And WELSALIXAdmin3x.varUseLogoOrderFooter = False Then
            tempReport &= txtLogo
            tempReport &= "~~column size~~3|844|3" & vbCrLf

        End If
        Dim headerTitle As String = ""
        ' Header lines come from exactly one of four sources, checked in this order: the
        ' transaction's own pos_header record (custom headers on and pos_headeruuid set), the
        ' global custom header, the 80 mm header, and finally headeraddr. Empty lines in the
        ' chosen source are skipped.
        If type.Header Then
            If WELSALIXAdmin3x.varUseHeaderCustom And DSqlReader("pos_headeruuid").ToString <> "" Then
                If DSqlReader("pos_line1").ToString <> "" Then
                    ' Only the first header line gets its own font size. The font is reset to
                    ' default straight after so the following lines are unaffected.
                    tempReport = tempReport & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    tempReport = tempReport & "|" & DSqlReader("pos_line1").ToString & "|" & vbCrLf
                    tempReport &= "~~font size~~default" & vbCrLf
                End If
                If DSqlReader("pos_line2").ToString <> "" Then
                    tempReport = tempReport & "" & "" & "|" & DSqlReader("pos_line2").ToString & "|" & vbCrLf
                End If
                If DSqlReader("pos_line3").ToString <> "" Then
                    tempReport = tempReport & "" & "" & "|" & DSqlReader("pos_line3").ToString & "|" & vbCrLf
                End If
                If DSqlReader("pos_line4").ToString <> "" Then
                    tempReport = tempReport & "" & "" & "|" & DSqlReader("pos_line4").ToString & "|" & vbCrLf
                End If
                If DSqlReader("pos_line5").ToString <> "" Then
                    tempReport = tempReport & "" & "" & "|" & DSqlReader("pos_line5").ToString & "|" & vbCrLf
                End If
                If DSqlReader("pos_line6").ToString <> "" Then
                    tempReport = tempReport & "" & "" & "|" & DSqlReader("pos_line6").ToString & "|" & vbCrLf
                End If
                If DSqlReader("pos_receipt_label").ToString <> "" Then
                    ' A non-empty pos_receipt_label becomes headerTitle, which later takes
                    ' precedence over the configured receipt title.
                    headerTitle = DSqlReader("pos_receipt_label").ToString
                End If
            ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or WELSALIXAdmin3x.var80UseHeader = False) Then ' add var80UseHeader in 1.5.0 1024
                ' The global header is used when varReceiptHeaderCustom is on and either the
                ' global-header flag is on or the 80 mm header is off. %receiptno is replaced with
                ' transNo only in the first two lines, which also carry their own font sizes.
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    tempReport = tempReport & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", transNo) & "|" & vbCrLf
                    tempReport &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    tempReport = tempReport & "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transNo) & "|" & vbCrLf
                    tempReport &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                End If
            Else
                If WELSALIXAdmin3x.var80UseHeader Then
                    ' The 80 mm header set mirrors the global one, with its own font-size settings
                    ' for the first two lines and %receiptno substitution in those same two lines.
                    If WELSALIXAdmin3x.var80ReceiptHeader1 <> "" Then
                        tempReport = tempReport & "~~font size~~" & WELSALIXAdmin3x.var80HeaderFirstRowFontSize & vbCrLf
                        tempReport = tempReport & "|" & WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", transNo) & "|" & vbCrLf
                        tempReport &= "~~font size~~default" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader2 <> "" Then
                        tempReport = tempReport & "~~font size~~" & WELSALIXAdmin3x.var80HeaderSecondRowFontSize & vbCrLf
                        tempReport = tempReport & "|" & WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", transNo) & "|" & vbCrLf
                        tempReport &= "~~font size~~default" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader3 <> "" Then
                        tempReport = tempReport & "|" & WELSALIXAdmin3x.var80ReceiptHeader3 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader4 <> "" Then
                        tempReport = tempReport & "|" & WELSALIXAdmin3x.var80ReceiptHeader4 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader5 <> "" Then
                        tempReport = tempReport & "|" & WELSALIXAdmin3x.var80ReceiptHeader5 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader6 <> "" Then
                        tempReport = tempReport & "|" & WELSALIXAdmin3x.var80ReceiptHeader6 & "|" & vbCrLf
                    End If
                Else
                    If WELSALIX3x.headeraddr <> "" Then
                        ' headeraddr may span several lines. CrLf is turned into the ~~newline~~
                        ' marker so the whole address stays inside a single middle cell.
                        tempReport = tempReport & "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                    End If
                End If
            End If
            'print gst here
            If WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "" Then
                ' The company tax-number line belongs to the header block. It appears only when
                ' the setting is on and a number is configured.
                tempReport &= "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
            End If
        End If
        ' The transaction-info block prints the pickup, warranty and service strings computed
        ' earlier. Those strings are already empty when their setting is off or the date failed
        ' the year check.
        If type.TransInfo Then
            If WELSALIXAdmin3x.varHeaderPickupDate = True Then
                If pickdate <> "" Then
                    tempReport = tempReport & "|" & pickdate & "|" & vbCrLf
                End If
                If pickdonedate <> "" Then
                    tempReport = tempReport & "|" & pickdonedate & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
                If warrantyDate <> "" Then
                    tempReport = tempReport & "|" & warrantyDate & "|" & vbCrLf
                End If
                If warrantyDoneDate <> "" Then
                    tempReport = tempReport & "|" & warrantyDoneDate & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderServiceDate = True Then
                If serviceDate <> "" Then
                    tempReport = tempReport & "|" & serviceDate & "|" & vbCrLf
                End If
                If serviceDoneDate <> "" Then
                    tempReport = tempReport & "|" & serviceDoneDate & "|" & vbCrLf
                End If
            End If
            ' tableno is used only as a number to decide whether a table exists, while the label
            ' shows the joined pos_layout_name. customerid is printed as the pax count.
            vartableno = DSqlReader("tableno").ToString()
            vartablelabel = WELSALIXAdmin3x.varHeaderTableNoText & _
                ": " & DSqlReader("pos_layout_name").ToString()
            Dim varpaxLabel As String = ""
            varpaxLabel = "Pax: " & DSqlReader("customerid").ToString()
            ' The table/pax row prints when pax is enabled, or when table numbers are enabled at
            ' the top position, and either the table number or the pax value is positive. For
            ' example, tableno 0 with customerid 4 and pax enabled prints a row with only Pax: 4;
            ' with both zero nothing prints. Bottom-position table numbers are printed in the
            ' footer instead.
            If (WELSALIXAdmin3x.varHeaderPax Or (WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionTop)) And (Val(vartableno) > 0 Or Val(DSqlReader("customerid").ToString()) > 0) Then
                tempReport = tempReport & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                tempReport = tempReport & "|" & If(WELSALIXAdmin3x.varHeaderTableNo, vartablelabel, "") & " " & If(WELSALIXAdmin3x.varHeaderPax, varpaxLabel, "") & "|" & vbCrLf
                tempReport &= "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderLocation = True And WELSALIXAdmin3x.varDefLoc <> "" Then
                tempReport = tempReport & "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderStorage = True And WELSALIXAdmin3x.varHeaderStorageText <> "" Then
                tempReport = tempReport & "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbCrLf
            End If
            ' For Delivery status the opener is not shown here. The same user is printed as
            ' Delivered By under the status line.
            If WELSALIXAdmin3x.varHeaderOpenedBy = True And varsales <> "" And varstatus <> "Delivery" Then
                tempReport = tempReport & "|Opened By: " & varsales & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderInsertBy = True And DSqlReader("insertby").ToString <> "" Then
                tempReport = tempReport & "|Insert by: " & varinsertby & "|" & vbCrLf
            End If
            ' For card payments, the distinct non-empty card types from the payment history are
            ' joined with commas, giving for example Payment Type: Credit Card(A,B). With no card
            ' type the brackets are omitted.
            If varpaymenttype = "Credit Card" Then
                Dim DSql_2 As SqlClient.SqlCommand = getCmd()
                Dim DSqlReader_2 As SqlClient.SqlDataReader
                DSql_2.Connection.Open()
                DSql_2.Parameters.AddWithValue("@posuuid", posuuid)
                DSql_2.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph " & _
                "where pph.posuuid =@posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"
                DSqlReader_2 = DSql_2.ExecuteReader
                Dim varcard_type As String = ""
                While DSqlReader_2.Read
                    Dim varcard_type_i = DSqlReader_2("card_type").ToString
                    If varcard_type_i <> "" Then
                        If varcard_type = "" Then
                            varcard_type = varcard_type_i
                        Else
                            varcard_type = varcard_type & "," & varcard_type_i
                        End If
                    End If
                End While
                DSqlReader_2.Close()
                DSql_2.Connection.Close()
                tempReport &= "|Payment Type: " & varpaymenttype & If(varcard_type <> "", "(" & varcard_type & ")", "") & "|" & vbCrLf
            Else
                ' This exact text is searched for and removed later when the payment is Cash and
                ' no tendered line is printed, so changing its format stops that removal from
                ' matching.
                tempReport &= "|Payment Type: " & varpaymenttype & "|" & vbCrLf
            End If

            If varpaymenttype = "Allowance (OC)" Or varpaymenttype = "Allowance (Entertainment)" Then
                Dim DSql_2 As SqlClient.SqlCommand = getCmd()
                Dim DSqlReader_2 As SqlClient.SqlDataReader
                DSql_2.Connection.Open()
                DSql_2.Parameters.AddWithValue("@posuuid", posuuid)
                ' For allowance payments, grouping on posuuid yields one row. The employee name
                ' comes from the customer record linked by allowance_employee_uuid, and MAX picks
                ' one value when several history rows exist.
                DSql_2.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph " & _
                "LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
                DSqlReader_2 = DSql_2.ExecuteReader
                DSqlReader_2.Read()
                Dim varEmployeename As String = DSqlReader_2("comname").ToString
                tempReport &= "|Employee's Name: " & varEmployeename & "|" & vbCrLf
                DSqlReader_2.Close()
                DSql_2.Connection.Close()
            End If
            If varpaymenttype = "Room Service" Then
                Dim DSql_2 As SqlClient.SqlCommand = getCmd()
                Dim DSqlReader_2 As SqlClient.SqlDataReader
                DSql_2.Connection.Open()
                DSql_2.Parameters.AddWithValue("@posuuid", posuuid)
                ' Room Service reads the room number the same way, through MAX over the
                ' transaction's payment-history rows.
                DSql_2.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph " & _
                "where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
                DSqlReader_2 = DSql_2.ExecuteReader
                DSqlReader_2.Read()
                Dim varRoomNo As String = DSqlReader_2("roomNo").ToString
                tempReport &= "|Room No.: " & varRoomNo & "|" & vbCrLf
                DSqlReader_2.Close()
                DSql_2.Connection.Close()
            End If
            ' When the reprint notice is set for the header it is printed here; the Footer setting
            ' prints it at the end instead. %n becomes the stored copy count plus one, so a stored
            ' count of 2 prints 3.
            If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then
                Dim printedCopy = reportprinter_dll.getReceiptPrintedCopy(posuuid) 'count +1 after reprint receipt
                tempReport &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
                tempReport = tempReport & "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (printedCopy + 1).ToString) & "|" & vbCrLf
                tempReport &= "~~font size~~default" & vbCrLf
            End If
            ' Status appears only when it is neither empty nor None. Its text is mapped through
            ' posStatusReceipt and printed in its own font size.
            If varstatus <> "" And varstatus <> "None" Then
                tempReport &= "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString & vbCrLf
                tempReport = tempReport & "|Status: " & posStatusReceipt(varstatus) & "|" & vbCrLf
                If WELSALIXAdmin3x.varHeaderOpenedBy = True And varsales <> "" And varstatus = "Delivery" Then
                    tempReport = tempReport & "|Delivered By: " & varsales & "|" & vbCrLf
                End If
                tempReport &= "~~font size~~default" & vbCrLf
            End If
        End If
        ' The header reader must be closed before DSql executes another query on the same
        ' connection, because a SqlClient connection allows only one open reader unless multiple
        ' active result sets are enabled. Header columns cannot be read after this point, which is
        ' why the needed values were copied into variables.
        DSqlReader.Close()
        'print job info here
        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
            ' Job-sheet printing uses only the newest job sheet linked to this transaction (top 1
            ' by jobdate) and ignores rows with offline '3'. The summary flag prints job number
            ' and date. The detail flag adds staff, frame, lenses, remark, a right/left eye table
            ' and the PD line.
            Dim sql_jobstr = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " & _
                                  " R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD," & _
                                    " SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD" & _
                               " from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            ' The query text goes through tsql_mysql.t_my_select before execution, as do the
            ' detail, appointment and locker queries. The vehicle query is used as written.
            sql_jobstr = tsql_mysql.t_my_select(sql_jobstr)
            Dim jobsheet_DT As New DataTable
            Dim jobsheet_adp = getParamAdp(sql_jobstr, "@posuuid", posuuid)
            jobsheet_adp.Fill(jobsheet_DT)
            If jobsheet_DT.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then
                    tempReport = tempReport + "|" + "Job No.: " + jobsheet_DT.Rows(0)("jobno") + "|" + vbCrLf
                    tempReport = tempReport + "|" + "Job Date: " + jobsheet_DT.Rows(0)("jobdate") + "|" + vbCrLf
                End If
                If WELSALIXAdmin3x.varPrintJobDtl Then
                    tempReport &= "|" & "Staff: " & WELSALIXAdmin3x_local.getUserCode_Table(jobsheet_DT.Rows(0)("optician_admin_uuid")) & "|" & vbCrLf
                    tempReport = tempReport + "|" + "Frame: " + jobsheet_DT.Rows(0)("frame") + "|" + vbCrLf
                    tempReport = tempReport + "|" + "Lenses: " + jobsheet_DT.Rows(0)("lenses") + "|" + vbCrLf
                    tempReport = tempReport + "|" + "Remark: " + jobsheet_DT.Rows(0)("remark") + "|" + vbCrLf
                    ' The eye table temporarily switches to ten columns: a margin, the R-/L-
                    ' label, seven value columns and a trailing margin. The title row starts with
                    ' two pipes so the titles line up above the value cells. The three-column
                    ' layout and header alignment are restored afterwards for the PD line.
                    tempReport &= "~~column size~~3|50|100|100|100|100|100|120|120|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        tempReport &= "~~alignDef~~L|L|L|L|L|L|L|L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        tempReport &= "~~alignDef~~R|R|R|R|R|R|R|R|R|R" & vbCrLf
                    Else
                        tempReport &= "~~alignDef~~C|C|C|C|C|C|C|C|C|C" & vbCrLf
                    End If
                    tempReport &= "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    tempReport = tempReport + "|" + " R-|" + jobsheet_DT.Rows(0)("R_SPH") + "|" + jobsheet_DT.Rows(0)("R_CYL") + "|" + jobsheet_DT.Rows(0)("R_AX") + "|" + _
                                             jobsheet_DT.Rows(0)("R_ADD") + "|" + jobsheet_DT.Rows(0)("R_VA") + "|" + jobsheet_DT.Rows(0)("SEG_HT") + "|" + jobsheet_DT.Rows(0)("OC_HT") + "|" + vbCrLf
                    tempReport = tempReport + "|" + " L-|" + jobsheet_DT.Rows(0)("L_SPH") + "|" + jobsheet_DT.Rows(0)("L_CYL") + "|" + jobsheet_DT.Rows(0)("L_AX") + "|" + _
                                             jobsheet_DT.Rows(0)("L_ADD") + "|" + jobsheet_DT.Rows(0)("L_VA") + "|" + jobsheet_DT.Rows(0)("L_SEG_HT") + "|" + jobsheet_DT.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    tempReport &= "~~column size~~3|844|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        tempReport &= "~~alignDef~~L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        tempReport &= "~~alignDef~~R|R|R" & vbCrLf
                    Else
                        tempReport &= "~~alignDef~~C|C|C" & vbCrLf
                    End If
                    ' The PD line prints the combined PD, then right / left PD, after the
                    ' configured label.
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varJobSheetNPDText & ": " + jobsheet_DT.Rows(0)("PD") + " " + jobsheet_DT.Rows(0)("R_PD") + " / " + jobsheet_DT.Rows(0)("L_PD") + "|" + vbCrLf
                End If
            End If
        End If
        ' to display appt
        If WELSALIXAdmin3x.varPrintAppSumm Then
            ' Only the latest linked appointment is printed, ordered by events_time. Its
            ' description appears only when the detail flag is also on.
            Dim sql_apptstr = "select top(1) subject, events_time, events_body from doc_event de " & _
                              "left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            sql_apptstr = tsql_mysql.t_my_select(sql_apptstr)
            Dim appt_DT = New DataTable
            Dim appt_adp = getParamAdp(sql_apptstr, "@posuuid", posuuid)
            appt_adp.Fill(appt_DT)
            If appt_DT.Rows.Count > 0 Then

                tempReport = tempReport + "|" + "Appointment: " + appt_DT.Rows(0)("subject") + "|" + vbCrLf
                tempReport = tempReport + "|" + "App Date: " + appt_DT.Rows(0)("events_time") + "|" + vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl Then
                    tempReport = tempReport + "|" + "Desc: " + appt_DT.Rows(0)("events_body") + "|" + vbCrLf
                End If
            End If
        End If
        'print car info here
        If WELSALIXAdmin3x.varPrintCarSumm Then
            ' Vehicle details come from the first vehicle_doc row returned for this transaction.
            ' Mileage is converted with ToString, while the other fields are concatenated
            ' directly.
            Dim sql_carstr = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
            Dim car_DT = New DataTable
            Dim car_adp = getParamAdp(sql_carstr, "@posuuid", posuuid)
            car_adp.Fill(car_DT)
            If car_DT.Rows.Count > 0 Then
                tempReport = tempReport + "|" + "Reg. No.: " + car_DT.Rows(0)("regno") + "|" + vbCrLf
                tempReport &= "|" & "Mileage: " & car_DT.Rows(0)("mileage").ToString & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl Then
                    tempReport = tempReport + "|" + "Model: " + car_DT.Rows(0)("model") + "|" + vbCrLf
                    tempReport = tempReport + "|" + "Maker: " + car_DT.Rows(0)("maker") + "|" + vbCrLf
                    tempReport = tempReport + "|" + "Color: " + car_DT.Rows(0)("color") + "|" + vbCrLf
                    tempReport = tempReport + "|" + "Remark: " + car_DT.Rows(0)("remark") + "|" + vbCrLf

                End If
            End If
        End If
        ' varHeaderTerminalName is converted with CBool, so any value CBool treats as true enables
        ' the terminal line.
        If CBool(WELSALIXAdmin3x.varHeaderTerminalName) Then
            tempReport &= "|Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbCrLf
        End If
        ' After the date, the default three-column layout is restated, because the job-sheet table
        ' may have changed the column set.
        tempReport &= "|Date: " & transdate & "|" & vbCrLf
        tempReport &= "~~column size~~3|844|3" & vbCrLf
        If WELSALIXAdmin3x.varTitleFor80Enabled Then
            tempReport &= "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf
            ' Title precedence is the transaction's pos_receipt_label, then varTitleFor80, then
            ' the literal Tax Invoice. Its font is not reset here; the receipt-number font set
            ' next replaces it.
            tempReport &= "|" & If(headerTitle <> "", headerTitle, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
        End If
        tempReport &= "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
        ' The receipt number is printed in parentheses after varReceiptNoLabel80, or after Receipt
        ' No. when that label is empty.
        tempReport &= "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & transNo & ")|" & vbCrLf
        tempReport &= "~~font size~~default" & vbCrLf
        If WELSALIXAdmin3x.varPrintQueueNoInReceipt = True Then
            tempReport &= "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize & vbCrLf
            ' The queue number is looked up per transaction through reportprinter_dll.getQueueNo
            ' and printed in its own font size.
            tempReport &= "|" & "Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
            tempReport &= "~~font size~~default" & vbCrLf
        End If
        ' These accumulators span both the categorised and the flat item loops. Summed line
        ' discounts feed the footer discount and gross total lines, and quantities feed the Item
        ' Count line.
        Dim tempDetailTotalItemQty As Decimal = 0.00
        Dim tempDetailTotalItemDisc As Decimal = 0.00
        Dim instruct As String = ""
        Dim tempDetailTotalQty As Decimal = 0.00
        Dim itemUuidString As New List(Of String)()

        'prepare category
        Dim categoryList As New Dictionary(Of String, String)()
        ' for get total item count in receipt
        Dim item_count = tax_cls.getItemCountInPOSDetail(posuuid, dummyTbl)
        Dim itemDetailList(item_count) As ixlavel.clsTax.itemdetail
        ' itemId indexes the next free slot in itemDetailList. It advances only for core lines
        ' (setid other than "1"), so set components never take a slot.
        Dim itemId As Integer = 0
        ' These four variables keep the nickname and itemuuid of the last line whose item code is
        ' Delivery Charges or Service Charges. The payment section uses them to print those
        ' charges as separate labelled amounts.
        Dim Delivery_ID As String = ""
        Dim Delivery_item As String = ""
        Dim Service_ID As String = ""
        Dim Service_item As String = ""
        ' In categorised mode, the transaction's distinct categories are read first. Each category
        ' then gets a bold heading, its own column header and a separate detail query filtered to
        ' that category. Lines without an inventory category fall under the empty key and are
        ' matched with categoryuuid is null.
        If WELSALIXAdmin3x.varCategorizeItem = True Then
            DSql.CommandText = "Select c.category, c.categoryuuid From posdetail" & dummyTbl & " as posdetail " & _
                           "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " & _
                           "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " & _
                           "Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            DSqlReader = DSql.ExecuteReader
            While DSqlReader.Read()
                ' Grouping by categoryuuid in the query keeps keys unique, so Dictionary.Add never
                ' meets a duplicate. A null category becomes the empty-string key.
                categoryList.Add(DSqlReader("categoryuuid").ToString, DSqlReader("category").ToString)
            End While
            DSqlReader.Close()

            For Each categoryRecord As KeyValuePair(Of String, String) In categoryList
                tempReport += "~~column size~~||" & vbCrLf
                tempReport += " " & vbCrLf
                tempReport += "~~column size~~444|" & vbCrLf
                tempReport += "~~font style~~bold" & vbCrLf
                tempReport += "~~alignDef~~L|" & vbCrLf
                tempReport = tempReport & "Category : " & categoryRecord.Value & "|" & vbCrLf
                tempReport += "~~column size~~||" & vbCrLf
                tempReport += " " & vbCrLf
                ' txtDtlHeader holds two layout presets. Index 0 is a two-column 720|130 layout,
                ' and index 1 is the five-column ITEM/QTY/U.PRICE/TOTAL/TAX CODE layout used for
                ' the column header. Both are passed with each line to
                ' prepareReceiptString80_itemDtl_2.
                Dim txtDtlHeader(1) As String
                txtDtlHeader(0) &= "~~column size~~720|130" & vbCrLf
                txtDtlHeader(0) &= "~~alignDef~~L|R" & vbCrLf
                txtDtlHeader(1) &= "~~column size~~260|120|170|170|130" & vbCrLf
                txtDtlHeader(1) &= "~~alignDef~~L|L|R|R|R" & vbCrLf
                tempReport &= txtDtlHeader(1)

                tempReport &= "ITEM|QTY|U.PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & "" & vbCrLf
                tempReport += "~~dottedline~~" & vbCrLf
                tempReport += "~~font style~~default" & vbCrLf
                Dim categoryrecord_check As String = ""
                ' @categoryuuid is added on the first named category, and only its value is
                ' updated for later ones, because adding the same parameter name twice to one
                ' command fails. The null-category pass uses an is null test and leaves the
                ' parameter unused.
                If categoryRecord.Key <> "" Then
                    categoryrecord_check = " and c.categoryuuid=@categoryuuid "
                    If DSql.Parameters.Contains("@categoryuuid") Then
                        DSql.Parameters("@categoryuuid").Value = categoryRecord.Key
                    Else
                        DSql.Parameters.AddWithValue("@categoryuuid", categoryRecord.Key)
                    End If
                Else
                    categoryrecord_check = " and c.categoryuuid is null "
                End If
                ' The percent column turns the stored line discount into a percentage of the gross
                ' line value: discount / price / qty × 100, rounded to four places, or 0 when
                ' discount or price is zero. For example, price 10, qty 2 and discount 4 give 4 /
                ' 10 / 2 × 100 = 20. Rows are ordered by itemid_drink, and sequence is read as
                ' hide_from_receipt.
                DSql.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price," & _
                    " posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher," & _
                    " posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount," & _
                    " case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0" & _
                    " else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4)" & _
                    " end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & dummyTbl & " as posdetail " & _
                               "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " & _
                               "Left Join unit u On posdetail.unituuid = u.unituuid " & _
                               "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
                               "Left Join pos_detail_ext" & dummyTbl & " ext On posdetail.posdetailuuid = ext.posdtluuid " & _
                               "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " & _
                               "Where posdetail.posuuid =@posuuid " & categoryrecord_check & " order by posdetail.itemid_drink"
                DSql.CommandText = tsql_mysql.t_my_select(DSql.CommandText)
                DSqlReader = DSql.ExecuteReader
                Dim i As Integer = 0
                While DSqlReader.Read
                    Dim itemuuid = DSqlReader("itemuuid").ToString.Replace("'", "")
                    ' total_i is the undiscounted line value, price × qty, as text; for example
                    ' 10.5 × 2 gives "21". Val turns empty columns into 0 instead of failing.
                    Dim total_i = (Val(DSqlReader("price").ToString.Replace("'", "")) * Val(DSqlReader("itemqty").ToString.Replace("'", ""))).ToString
                    Dim price_i = DSqlReader("price").ToString.Replace("'", "")
                    Dim qty_i = DSqlReader("itemqty").ToString.Replace("'", "")
                    Dim itemcode_i As String = DSqlReader("itemcode").ToString
                    ' itemcode_org_i keeps the inventory item code. itemcode_i is replaced by the
                    ' detail row's own itemcode when present, and later perhaps by the nickname.
                    ' Charge detection below compares itemcode_i, while the quantity rule compares
                    ' itemcode_org_i.
                    Dim itemcode_org_i = itemcode_i
                    Dim itemcodedtl = DSqlReader("dtlitemcode").ToString
                    If itemcodedtl <> "" Then
                        itemcode_i = itemcodedtl

                    End If
                    Dim itemdesc_i = DSqlReader("itemdesc").ToString
                    Dim remark_i = DSqlReader("remark").ToString
                    Dim serialno_i = DSqlReader("serialno").ToString.Replace("'", "")
                    Dim disc_i = DSqlReader("discount").ToString.Replace("'", "")
                    Dim disc_percent_i = DSqlReader("percent").ToString.Replace("'", "")
                    Dim unitname_i = DSqlReader("unitname").ToString.Replace("'", "")
                    Dim options_i = inventory3x_cls.getItemOptionsInPOSDtlFromDT(docOptionDT, DSqlReader("posdetailuuid").ToString.Replace("'", ""))
                    instruct = DSqlReader("instruction").ToString.Replace("'", "")
                    Dim voucher = DSqlReader("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid = DSqlReader("posdetailuuid").ToString.Replace("'", "")
                    Dim adminuuid = DSqlReader("adminuuid").ToString.Replace("'", "")
                    Dim setid = DSqlReader("setid").ToString.Replace("'", "")
                    Dim tax_type = DSqlReader("tax_type").ToString.Replace("'", "")
                    Dim tax_amount = Val(DSqlReader("tax_amount").ToString.Replace("'", ""))
                    Dim hide_from_receipt As Integer = Val(DSqlReader("hide_from_receipt").ToString)
                    Dim tax_code = DSqlReader("taxcode").ToString.Replace("'", "")
                    Dim nickName_i = DSqlReader("nickname").ToString.Replace("'", "")
                    Dim serialCtrlOnline_i As Integer = Val(DSqlReader("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim goodsExchange = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goodsExchangeDT, DSqlReader("posdetailuuid").ToString.Replace("'", ""))

                    ' Charge lines are detected before the nickname substitution below, so the
                    ' check still sees an item code rather than the display nickname.
                    If itemcode_i = "Delivery Charges" Then
                        Delivery_ID = nickName_i
                        Delivery_item = itemuuid

                    End If
                    If itemcode_i = "Service Charges" Then
                        Service_ID = nickName_i
                        Service_item = itemuuid
                    End If

                    If WELSALIXAdmin3x.varDtlNameWithNick And nickName_i <> "" Then
                        itemcode_i = nickName_i
                    End If
                    itemUuidString.Add(itemuuid & "~~" & total_i & "~~" & qty_i & "~~" & disc_i)
                    Dim qty_desc = ""
                    ' setid "1" marks a set component. It is shown with "--" in place of the
                    ' quantity and never added to itemDetailList, so it does not affect tax
                    ' totals. With varDtlHideSetDetails on, Continue While skips it entirely,
                    ' including its printed line and the discount and quantity sums.
                    If setid = "1" Then
                        qty_desc = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else
                        i += 1 'set index only for recognizable or core item
                        qty_desc = "" 'reset qty_desc

                        Dim tmp_unitprice = CDbl(price_i)
                        itemDetailList(itemId).itemuuid = itemuuid
                        ' The stored unitPrice is the price after the line's discount percent.
                        ' Continuing the example, price 10 at 20 percent gives 10 − 10 × 20 / 100
                        ' = 8.
                        itemDetailList(itemId).unitPrice = tmp_unitprice - (tmp_unitprice * Val(disc_percent_i) / 100)
                        itemDetailList(itemId).qty = qty_i
                        itemDetailList(itemId).discount_percentage = disc_percent_i
                        ' A line with a positive tax amount stores the string from
                        ' getTaxChargeString together with its tax type. An inclusive-percentage
                        ' line with no tax amount is marked "0% incl" so it still forms its own
                        ' tax-summary group. Other lines leave tax as Nothing.
                        If tax_amount > 0 Then
                            Dim lineTax = tax_cls.getTaxChargeString(tax_type, tax_amount)
                            itemDetailList(itemId).tax = lineTax
                            itemDetailList(itemId).tax_type = tax_type
                        ElseIf tax_type = "Inclusive Percentage" Then
                            itemDetailList(itemId).tax = "0% incl"
                        End If
                        itemDetailList(itemId).taxcode = tax_code
                        itemId += 1
                    End If
                    tempReport &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                    ' Each line's printed text comes from prepareReceiptString80_itemDtl_2. It
                    ' receives every parsed column, the content flags in type, the barcode and
                    ' goods-exchange data and both layout presets, with False as the last
                    ' argument.
                    tempReport &= prepareReceiptString80_itemDtl_2(qty_desc, posuuid, itemuuid, total_i,
                                                                   price_i, qty_i, itemcode_i,
                                                                   itemdesc_i, remark_i, serialno_i, disc_i, unitname_i, options_i, instruct,
                                                                   voucher, posdetailuuid, type, adminuuid, setid, tax_type, tax_amount,
                                                                   hide_from_receipt, tax_code, invbarcode_DT, serialCtrlOnline_i, nickName_i, goodsExchange, itemcode_org_i, txtDtlHeader, False)
                    tempReport &= "~~font size~~default" & vbCrLf
                    ' Discount and gross value are summed for every printed line, including set
                    ' components. Quantity is counted only when hide_from_receipt is 0. When the
                    ' delivery charge has its own footer line, the Delivery Charges item is also
                    ' left out of the count.
                    tempDetailTotalItemDisc += CDec(Val(disc_i))
                    tempDetailTotalItemQty += Val(total_i)
                    If hide_from_receipt = 0 And (WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemcode_org_i <> "Delivery Charges" Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
                        tempDetailTotalQty += Val(qty_i)
                    End If
                    If Service_item <> "" Then
                        tempDetailTotalItemQty -= Val(total_i)
                    End If
                End While
                DSqlReader.Close()
            Next
        Else
            ' Flat mode runs the same detail query without the category filter and prints one
            ' column header for all lines. The per-line processing that follows matches the
            ' categorised loop step for step.
            DSql.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price," &
                " posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,c.instruction, c.voucher," &
                " posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount," &
                " case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0" &
                " else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4)" &
                " end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & dummyTbl & " as posdetail " &
                           "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                           "Left Join unit u On posdetail.unituuid = u.unituuid " &
                           "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                            "Left Join pos_detail_ext" & dummyTbl & " ext On posdetail.posdetailuuid = ext.posdtluuid " &
                                "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid" &
                           " Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            DSql.CommandText = tsql_mysql.t_my_select(DSql.CommandText)
            DSqlReader = DSql.ExecuteReader


            tempReport += "~~column size~~||" & vbCrLf
            tempReport += " " & vbCrLf
            Dim txtDtlHeader(1) As String
            txtDtlHeader(0) &= "~~column size~~720|130" & vbCrLf
            txtDtlHeader(0) &= "~~alignDef~~L|R" & vbCrLf
            txtDtlHeader(1) &= "~~column size~~260|120|170|170|130" & vbCrLf
            txtDtlHeader(1) &= "~~alignDef~~L|L|R|R|R" & vbCrLf
            tempReport &= txtDtlHeader(1)
            tempReport &= "ITEM|QTY|U.PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & "" & vbCrLf
            tempReport += "~~dottedline~~" & vbCrLf
            tempReport += "~~font style~~default" & vbCrLf
            Dim jj As Integer = 0
            While DSqlReader.Read
                ' Columns are parsed as in the categorised loop, with single quotes stripped from
                ' most text values before use.
                Dim itemuuid = DSqlReader("itemuuid").ToString.Replace("'", "")
                Dim total_i = (Val(DSqlReader("price").ToString.Replace("'", "")) * Val(DSqlReader("itemqty").ToString.Replace("'", ""))).ToString
                Dim price_i = DSqlReader("price").ToString.Replace("'", "")
                Dim qty_i = DSqlReader("itemqty").ToString.Replace("'", "")
                Dim itemcode_i As String = DSqlReader("itemcode").ToString
                Dim itemcode_org_i = itemcode_i
                Dim itemcodedtl = DSqlReader("dtlitemcode").ToString
                If itemcodedtl <> "" Then
                    itemcode_i = itemcodedtl

                End If
                Dim itemdesc_i = DSqlReader("itemdesc").ToString
                Dim remark_i = DSqlReader("remark").ToString
                Dim serialno_i = DSqlReader("serialno").ToString.Replace("'", "")
                Dim disc_i = DSqlReader("discount").ToString.Replace("'", "")
                Dim disc_percent_i As String = DSqlReader("percent").ToString.Replace("'", "")
                Dim unitname_i = DSqlReader("unitname").ToString.Replace("'", "")
                Dim options_i = inventory3x_cls.getItemOptionsInPOSDtlFromDT(docOptionDT, DSqlReader("posdetailuuid").ToString.Replace("'", ""))
                instruct = DSqlReader("instruction").ToString.Replace("'", "")
                Dim voucher = DSqlReader("voucher").ToString.Replace("'", "")
                Dim posdetailuuid = DSqlReader("posdetailuuid").ToString.Replace("'", "")
                Dim adminuuid = DSqlReader("adminuuid").ToString.Replace("'", "")
                Dim setid = DSqlReader("setid").ToString.Replace("'", "")
                Dim tax_type = DSqlReader("tax_type").ToString.Replace("'", "")
                Dim tax_amount As Double = Val(DSqlReader("tax_amount").ToString.Replace("'", ""))
                Dim hide_from_receipt As Integer = Val(DSqlReader("hide_from_receipt").ToString)
                Dim tax_code = DSqlReader("taxcode").ToString.Replace("'", "")
                Dim nickName_i = DSqlReader("nickname").ToString.Replace("'", "")
                Dim serialCtrlOnline_i As Integer = Val(DSqlReader("serial_ctrl_online").ToString.Replace("'", ""))
                Dim goodsExchange = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(goodsExchangeDT, DSqlReader("posdetailuuid").ToString.Replace("'", ""))

                If itemcode_i = "Delivery Charges" Then
                    Delivery_ID = nickName_i
                    Delivery_item = itemuuid
                End If
                If itemcode_i = "Service Charges" Then
                    Service_ID = nickName_i
                    Service_item = itemuuid
                End If

                If WELSALIXAdmin3x.varDtlNameWithNick And nickName_i <> "" Then
                    itemcode_i = nickName_i
                End If
                itemUuidString.Add(itemuuid & "~~" & total_i & "~~" & qty_i & "~~" & disc_i)
                Dim qty_desc = ""
                If setid = "1" Then
                    qty_desc = "--"
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    jj += 1 'set index only for recognizable or core item
                    qty_desc = "" 'reset qty_desc

                    Dim tmp_unitprice = CDbl(price_i)
                    itemDetailList(itemId).itemuuid = itemuuid
                    itemDetailList(itemId).unitPrice = tmp_unitprice - (tmp_unitprice * Val(disc_percent_i) / 100)
                    itemDetailList(itemId).qty = qty_i
                    itemDetailList(itemId).discount_percentage = disc_percent_i
                    If tax_amount > 0 Then
                        Dim lineTax = tax_cls.getTaxChargeString(tax_type, tax_amount)
                        itemDetailList(itemId).tax = lineTax
                        itemDetailList(itemId).tax_type = tax_type
                    ElseIf tax_type = "Inclusive Percentage" Then
                        itemDetailList(itemId).tax = "0% incl"
                    End If
                    itemDetailList(itemId).taxcode = tax_code
                    itemId += 1
                End If
                tempReport &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                tempReport &= prepareReceiptString80_itemDtl_2(qty_desc, posuuid, itemuuid, total_i, price_i, qty_i, itemcode_i,
                                                                   itemdesc_i, remark_i, serialno_i, disc_i, unitname_i, options_i, instruct,
                                                                   voucher, posdetailuuid, type, adminuuid, setid, tax_type, tax_amount, hide_from_receipt, tax_code, invbarcode_DT, serialCtrlOnline_i, nickName_i, goodsExchange, itemcode_org_i, txtDtlHeader, False)

                tempReport &= "~~font size~~default" & vbCrLf
                tempDetailTotalItemDisc += CDec(Val(disc_i))
                tempDetailTotalItemQty += Val(total_i)
                If hide_from_receipt = 0 And (WELSALIXAdmin3x.varFooterDeliveryCharge = True And itemcode_org_i <> "Delivery Charges" Or WELSALIXAdmin3x.varFooterDeliveryCharge = False) Then
                    tempDetailTotalQty += Val(qty_i)
                End If
                If Service_item <> "" Then
                    tempDetailTotalItemQty -= Val(total_i)
                End If

            End While
            DSqlReader.Close()
        End If

        ' The payment query reuses DSql and its @posuuid parameter, and only the first pos_payment
        ' row is read. Tourism-tax columns are coalesced so missing values arrive as 0 or empty
        ' text rather than DBNull.
        DSql.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, " & _
            "p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value " & _
                            "From pos_payment" & dummyTbl & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid =@posuuid"

        DSqlReader = DSql.ExecuteReader

        DSqlReader.Read()

        ' If no payment row exists, indexing the reader throws, and these Try blocks fall back to
        ' 0 for the paid amount, extra discount and voucher.
        Dim varPaidamount As Decimal
        Try
            varPaidamount = Val(DSqlReader("paidamount").ToString.Replace("'", ""))
        Catch ex As Exception
            varPaidamount = 0
        End Try
        Dim varextraDiscount As Decimal
        Try
            varextraDiscount = Val(DSqlReader("discount").ToString.Replace("'", ""))
        Catch ex As Exception
            varextraDiscount = 0
        End Try
        Dim varvoucher As Decimal
        Try
            varvoucher = Val(DSqlReader("voucher").ToString.Replace("'", ""))
        Catch ex As Exception
            varvoucher = 0
        End Try

        'for print attached item
        If WELSALIXAdmin3x.varPosAttach Then
            Dim attachItemDT As New DataTable
            Dim attachItemStr = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim attachItemAdp = getParamAdp(attachItemStr, "@posuuid", posuuid)
            Try

                attachItemAdp.Fill(attachItemDT)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If attachItemDT.Rows.Count > 0 Then
                tempReport &= "~~dottedline~~" & vbCrLf
                tempReport &= "~~column size~~500|220|130" & vbCrLf
                tempReport &= "List Of Attached Items|Type|" & vbCrLf
                For Each drow As DataRow In attachItemDT.Rows
                    tempReport &= "" & drow("attach_dtl").ToString & "|" & If(drow("attach_type").ToString = "OTHER", "", drow("attach_type").ToString) & "|" & vbCrLf
                Next
                tempReport &= "~~column size~~377|3|170|170|130" & vbCrLf
            End If
        End If
        'for print customer locker
        If WELSALIXAdmin3x.varCustomerLocker And varcustomeruuid <> "" Then
            Dim custLockerDT As New DataTable
            Dim custLockerStr = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            custLockerStr = tsql_mysql.t_my_select(custLockerStr)
            Dim custLockerAdp = getParamAdp(custLockerStr, "@customeruuid", varcustomeruuid)
            Try
                custLockerAdp.Fill(custLockerDT)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If custLockerDT.Rows.Count > 0 Then
                tempReport &= "~~dottedline~~" & vbCrLf
                tempReport &= "~~column size~~500|220|130" & vbCrLf
                tempReport &= "List Of Items In Locker||" & vbCrLf
                For Each drow As DataRow In custLockerDT.Rows
                    tempReport &= "- " & drow("qty").ToString & "x " & drow("itemcode").ToString & "||" & vbCrLf
                Next
                tempReport &= "~~column size~~377|3|170|170|130" & vbCrLf
            End If
        End If

        ' The service-charge amount and type and the other-tax amount start from the admin
        ' defaults. They are replaced by the payment row's values when the row can be read; a read
        ' failure keeps the default.
        Dim varSChargeAmount As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            varSChargeAmount = DSqlReader("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim varSChargeType As String = WELSALIXAdmin3x.varSrvcType
        Try
            varSChargeType = DSqlReader("s_charge_type").ToString
        Catch ex As Exception

        End Try

        Dim varOTaxAmount As String = WELSALIXAdmin3x.varTaxAmount
        Try
            varOTaxAmount = DSqlReader("otax_amount").ToString
        Catch ex As Exception

        End Try
        ' The tax-inclusive sum of itemDetailList is the item total used throughout the footer.
        ' The in-house and third-party voucher loaders receive it and fill their DataTables with
        ' the voucher rows used later for voucher numbers.
        Dim totaItemAmt_GST_Inclusive As Double = tax_cls.getTotalItem(itemDetailList)
        Dim totaItemAmt As Double = tax_cls.getTotalItemExcludeTax(itemDetailList, varSChargeType, varSChargeAmount)
        Dim voucherDTfromIv As New DataTable
        Dim ivVoucherAmt = pos_cls.loadOfflineVoucher(voucherDTfromIv, posuuid, totaItemAmt_GST_Inclusive)
        Dim voucherDTfrom3rdParty As New DataTable
        Dim thirdPartyVoucherAmt = pos_cls.load3rdPartyVoucher(voucherDTfrom3rdParty, posuuid, totaItemAmt_GST_Inclusive)
        Dim varCouponAmt As Double = totaItemAmt_GST_Inclusive - varextraDiscount - ivVoucherAmt - thirdPartyVoucherAmt
        Dim varsChargeStr As String = ""
        Dim varSChargeGst As Double = 0
        Dim varSChargeDtl As String = tax_cls.getServiceChargeString(varSChargeType, varSChargeAmount)

        Dim total As Double = 0
        Dim totalinvoice As Double = 0
        Dim tourism_tax_value As Double = DSqlReader("tourism_tax_value").ToString
        Dim tourism_tax_enabled As Integer = DSqlReader("tourism_tax_enabled").ToString
        Dim tourism_tax_type As String = DSqlReader("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = DSqlReader("tourism_tax_amount").ToString
        ' Combined vouchers are capped so extra discount plus vouchers never exceed the item
        ' total. With a total of 50, extra discount 10 and vouchers 45, the sum 55 exceeds 50, so
        ' vouchers become 40. The cap applies only when some voucher amount exists.
        Dim voucherAmount = ivVoucherAmt + thirdPartyVoucherAmt
        If varextraDiscount + voucherAmount > totaItemAmt_GST_Inclusive And voucherAmount > 0 Then
            voucherAmount = totaItemAmt_GST_Inclusive - varextraDiscount
        End If
        ' totalinvoice is the result of getTotalValueInclusiveTaxAndSrvc over the lines, with
        ' extra discount and capped vouchers deducted, plus the stored tourism tax value. total
        ' comes from getTotalValueTaxed with the same deductions and the other-tax amount. total
        ' is printed on the tax line, and their sum is rounded into the nett amount.
        totalinvoice = tax_cls.getTotalValueInclusiveTaxAndSrvc( _
                                itemDetailList, _
                                totaItemAmt_GST_Inclusive, _
                                varextraDiscount + voucherAmount, _
                                varSChargeGst, _
                                varSChargeDtl, _
                                varSChargeType) + tourism_tax_value

        total = tax_cls.getTotalValueTaxed(itemDetailList, totaItemAmt_GST_Inclusive, varextraDiscount + voucherAmount, _
                                            varSChargeGst, varOTaxAmount)


        varsChargeStr = varSChargeGst.ToString("0.00")

        ' The payment section uses a five-column layout, with labels in the first cell and amounts
        ' in the fourth. paymentInfoAlign supplies the alignment of the label column.
        If type.PaymentInfo Then
            tempReport &= "~~dottedline~~" & vbCrLf
            tempReport &= "~~column size~~377|3|170|170|130" & vbCrLf
            tempReport &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf
            If WELSALIXAdmin3x.varFooterItemCount Then
                tempReport &= "Item Count|||" & tempDetailTotalQty.ToString & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varFooterTotal Then
                ' Total shows the gross value before line discounts: the tax-inclusive item total
                ' plus the summed line discounts. For example, 90 after 10 of discounts prints
                ' 100, rounded by the configured decimal setting.
                tempReport &= "Total |||" & FormatNumber(Val((totaItemAmt_GST_Inclusive + CDbl(tempDetailTotalItemDisc)).ToString(WELSALIXAdmin3x.setDecimal())), , , , ) & "|" & vbCrLf
            End If
            ' The discount line appears when configured, and also whenever any line discount
            ' exists, so a nonzero discount is always shown.
            If WELSALIXAdmin3x.varFooterDisc Or tempDetailTotalItemDisc > 0 Then
                tempReport &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                tempReport &= WELSALIXAdmin3x.varFooterDiscText & "|||" & FormatNumber(Val(tempDetailTotalItemDisc.ToString("0.00")), , , , ) & "|" & vbCrLf
                tempReport &= "~~font size~~default" & vbCrLf
            End If
            ' A zero item total is replaced by 1 so the extra-discount percentage below cannot
            ' divide by zero. The replaced value also flows into the tax-summary calls further
            ' down.
            If totaItemAmt_GST_Inclusive = 0 Then
                totaItemAmt_GST_Inclusive = 1
            End If
            If WELSALIXAdmin3x.varFooterExtraDisc Or varextraDiscount > 0 Then
                tempReport &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                ' The extra-discount percentage is its share of the item total, rounded away from
                ' zero to varExtraDiscPercentDecimal places. For example, 5 off 50 prints Extra
                ' Disc (10.00%).
                tempReport &= "Extra Disc (" & Math.Round(CDbl(varextraDiscount / totaItemAmt_GST_Inclusive) * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|||" & FormatNumber(Val(varextraDiscount.ToString("0.00")), , , , ) & "|" & vbCrLf
                tempReport &= "~~font size~~default" & vbCrLf
            End If

            If ivVoucherAmt > 0 Then
                tempReport = tempReport & "Coupon|||" & FormatNumber(Val(ivVoucherAmt.ToString("0.00")), , , , ) & "|" & vbCrLf
            End If
            If thirdPartyVoucherAmt > 0 Then
                tempReport = tempReport & "3rd Party Voucher|||" & FormatNumber(Val(thirdPartyVoucherAmt.ToString("0.00")), , , , ) & "|" & vbCrLf
            End If
            ' The service-charge line prints varsChargeStr, which is varSChargeGst at two
            ' decimals. varFooterSrvcDesc adds the description from getServiceChargeString.
            If WELSALIXAdmin3x.varFooterSrvc Then
                tempReport = tempReport & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & varSChargeDtl & ")", "") & "|||" & FormatNumber(Val(varsChargeStr), , , , ) & "|" & vbCrLf
            End If

            ' Delivery and service charges get their own lines from the matching itemDetailList
            ' entry, labelled by the item's nickname. For an inclusive tax, the tax is taken out
            ' of the unit price: a tax string of 6% incl gives Val("6 incl") = 6, so 10.60 / 1.06
            ' = 10.00. Otherwise the stored net unit price is printed.
            If WELSALIXAdmin3x.varFooterDeliveryCharge = True AndAlso Delivery_item <> "" Then
                For Each item As ixlavel.clsTax.itemdetail In itemDetailList
                    If item.itemuuid = Delivery_item Then
                        Dim unit_price As Double = 0
                        If Not item.tax Is Nothing Then
                            If item.tax.Contains("incl") Then
                                unit_price = item.unitPrice / (1 + Val(item.tax.Replace("%", "")) / 100)
                            Else
                                unit_price = item.unitPrice
                            End If
                        Else
                            unit_price = item.unitPrice
                        End If
                        tempReport = tempReport & Delivery_ID & "|||" & FormatNumber(Val(unit_price.ToString("0.00")), , , , ) & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If
            If WELSALIXAdmin3x.varFooterServiceCharge = True AndAlso Service_item <> "" Then
                For Each item As ixlavel.clsTax.itemdetail In itemDetailList
                    If item.itemuuid = Service_item Then
                        Dim unit_price As Double = 0
                        If Not item.tax Is Nothing Then
                            If item.tax.Contains("incl") Then
                                unit_price = item.unitPrice / (1 + Val(item.tax.Replace("%", "")) / 100)
                            Else
                                unit_price = item.unitPrice
                            End If
                        Else
                            unit_price = item.unitPrice
                        End If
                        tempReport = tempReport & Service_ID & "|||" & FormatNumber(Val(unit_price.ToString("0.00")), , , , ) & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If
            ' The tax line prints total. The optional percentage is the configured varTaxAmount
            ' rate, not one derived from the lines.
            If WELSALIXAdmin3x.varFooterTax Then
                Dim varTaxPercentDes As String = ""
                If WELSALIXAdmin3x.varFooterTaxDesc Then
                    varTaxPercentDes = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
                End If
                tempReport = tempReport & WELSALIXAdmin3x.varTaxLabel & varTaxPercentDes & "|||" & FormatNumber(Val(total.ToString("0.00")), , , , ) & "|" & vbCrLf
            End If
            ' Tourism tax is printed from the stored value whenever the payment row has it
            ' enabled. %n in the description becomes tourism_tax_amount with two decimals.
            If tourism_tax_enabled <> 0 Then
                Dim tourism_tax_desc As String = ""
                If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                    tourism_tax_desc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
                End If
                tempReport = tempReport & WELSALIXAdmin3x.varTourismTaxLabel & tourism_tax_desc & "|||" & FormatNumber(Val(tourism_tax_value.ToString("0.00")), , , , ) & "|" & vbCrLf
            End If


            ' tempNett is the payable amount from roundup with a 0.05 step, and tempBeforeRounding
            ' is the same sum cut to two decimals. The before-rounding line and a nonzero
            ' adjustment appear only when tempNett is positive; the adjustment is tempNett minus
            ' tempBeforeRounding.
            Dim tempNett As Decimal = roundup(totalinvoice + total, 0.05)
            Dim tempBeforeRounding As Double = Val((totalinvoice + total).ToString("0.00"))
            If WELSALIXAdmin3x.varFooterBeforeRounding Then
                If tempNett > 0 Then
                    tempReport = tempReport & WELSALIXAdmin3x.varTextBeforeRounding & "|||" & FormatNumber(tempBeforeRounding, , , , ) & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varFooterRoundUp = True Then
                tempReport = tempReport & "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
                If tempNett > 0 Then
                    tempReport = tempReport & "Rounding Adj.|||" & (CDbl(tempNett) - tempBeforeRounding).ToString("0.00") & "|" & vbCrLf
                Else
                    tempReport = tempReport & "Rounding Adj.|||" & "0.00|" & vbCrLf
                End If

                tempReport &= "~~font size~~default" & vbCrLf
            End If

            ' The nett line is preceded by a dotted line and printed in its own font size.
            If WELSALIXAdmin3x.varFooterNett Then
                tempReport = tempReport & "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
                tempReport &= "~~dottedline~~" & vbCrLf
                tempReport = tempReport & WELSALIXAdmin3x.varTextNett & "|||" & FormatNumber(Val(tempNett.ToString("0.00")), , , , ) & "|" & vbCrLf
                tempReport &= "~~font size~~default" & vbCrLf
            End If

            ' Card bank charges add the summed ccbankchargesvalue of all rows to tempNett and
            ' print a new running total. The percentage shown is taken from the last row read.
            ' Other extra charges are added the same way, so the Balance and Change lines below
            ' use the increased nett.
            Dim bankchargesDT As New DataTable
            pos_cls.loadCCBankCharges(bankchargesDT, posuuid) ' check pos_cls.vb -> sub loadCCBankCharges 1.8.7.5
            Dim bankchargesvalue As Double = 0
            Dim bankchargespercent As Double = 0
            If bankchargesDT.Rows.Count > 0 Then

                For Each drow As DataRow In bankchargesDT.Rows
                    bankchargesvalue += drow("ccbankchargesvalue")
                    bankchargespercent = drow("ccbankchargespercent")
                Next
                If bankchargesvalue > 0 Then
                    tempReport &= "Bank Charges(" & bankchargespercent & "%)|||" & FormatNumber(Val(bankchargesvalue.ToString("0.00")), , , , ) & "|" & vbCrLf
                    tempNett += bankchargesvalue
                    tempReport &= "|||" & FormatNumber(Val(tempNett.ToString("0.00")), , , , ) & "|" & vbCrLf
                End If
            End If

            Dim other_charges_amt As Double = 0
            other_charges_amt = pos_cls.loadOtherPaymentExtraCharges(posuuid)
            If other_charges_amt > 0 Then
                tempReport &= "Other Charges|||" & FormatNumber(Val(other_charges_amt.ToString("0.00")), , , , ) & "|" & vbCrLf
                tempNett += other_charges_amt
                tempReport &= "|||" & FormatNumber(Val(tempNett.ToString("0.00")), , , , ) & "|" & vbCrLf
            End If


            ' For voucher payments, the paid amount is split into the voucher value and the cash
            ' remainder. For example, paid 50 with voucher 20 prints Voucher 20.00 and Cash 30.00.
            If varpaymenttype = "Voucher" Then
                tempReport = tempReport & "Voucher|||" & FormatNumber(Val(varvoucher.ToString("0.00")), , , , ) & "|" & vbCrLf
                tempReport = tempReport & "Cash|||" & FormatNumber(Val((varPaidamount - varvoucher).ToString("0.00")), , , , ) & "|" & vbCrLf
            End If
            ' The payment history lists each payment with type, time and amount, skipping rows
            ' whose paid amount reads 0.00 after the DEC(12,2) cast. Prepaid Credit and Redeem are
            ' labelled Cash, and Other uses the stored payment_type_name. Balance is tempNett
            ' minus the listed payments, for example 100 − 60 = 40.00.
            If WELSALIXAdmin3x.varPrintPaymentHist Then
                Dim DSql_5 As SqlClient.SqlCommand = getCmd()
                Dim DSqlReader_5 As SqlClient.SqlDataReader
                DSql_5.Connection.Open()
                DSql_5.Parameters.AddWithValue("@posuuid", posuuid)
                DSql_5.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, " & _
                    "pph.cc_no, pph.card_type, pph.check_no, pt.payment_type, pph.payment_type_name, pph.insertdate from pos_payment_hist pph " & _
                            "Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id" & _
                             " where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid

                DSqlReader_5 = DSql_5.ExecuteReader

                tempReport &= "~~dashline~~" & vbCrLf
                tempReport &= "~~column size~~270|300|150|130" & vbCrLf
                tempReport &= "~~alignDef~~L|L|R" & vbCrLf
                tempReport &= "Paid History:|||" & vbCrLf
                Dim paidAmt As Double = 0
                While DSqlReader_5.Read
                    Dim hist_paidamount = DSqlReader_5("paidamount").ToString.Replace("'", "")
                    Dim hist_amount = DSqlReader_5("amount").ToString.Replace("'", "") 'paidamount - changevalue
                    Dim cardtype = DSqlReader_5("card_type").ToString.Replace("'", "")
                    Dim paymenttype = DSqlReader_5("payment_type").ToString.Replace("'", "")
                    Dim insertdate_tmp As Date

                    insertdate_tmp = DSqlReader_5("insertdate")
                    Dim insertdate = insertdate_tmp.ToString("yyyy-MM-dd HH:mm")
                    If paymenttype = "Prepaid Credit" Or paymenttype = "Redeem" Then
                        paymenttype = "Cash"
                    ElseIf paymenttype = "Other" Then
                        paymenttype = DSqlReader_5("payment_type_name").ToString
                    End If
                    If hist_paidamount <> "0.00" Then
                        tempReport &= paymenttype & If(cardtype <> "", "(" & cardtype & ")", "") & "|(" & insertdate & ")|" & FormatNumber(Val(hist_paidamount), , , , ) & "|" & vbCrLf
                        paidAmt += Val(hist_paidamount)
                    End If
                End While
                If WELSALIXAdmin3x.varHistSumPaid Then
                    tempReport = tempReport & "Total Paid: ||" & FormatNumber(Val(paidAmt.ToString("0.00")), , , , ) & "|" & vbCrLf
                End If
                tempReport = tempReport & "Balance: ||" & FormatNumber(Val((tempNett - paidAmt).ToString("0.00")), , , , ) & "|" & vbCrLf
                tempReport &= "~~dashline~~" & vbCrLf
                DSqlReader_5.Close()
                DSql_5.Connection.Close()
                ' The history block used its own four-column layout, so the five-column payment
                ' layout and alignment are restored before the tendered and change lines.
                tempReport &= "~~column size~~377|3|170|170|130" & vbCrLf
                tempReport &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf
            End If
            ' Tendered is printed only for a nonzero paid amount. When it is not printed and the
            ' payment is Cash, the earlier Payment Type: Cash line is removed by exact text match.
            If WELSALIXAdmin3x.varFooterTendered And varPaidamount <> 0 Then
                tempReport &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
                tempReport = tempReport & "Tendered|||" & FormatNumber(Val(varPaidamount.ToString("0.00")), , , , ) & "|" & vbCrLf
                tempReport &= "~~font size~~default" & vbCrLf
            ElseIf varpaymenttype = "Cash" Then
                tempReport = tempReport.Replace("|Payment Type: " & varpaymenttype & "|" & vbCrLf, "")
            End If
            ' change: 2011.04.26
            If WELSALIXAdmin3x.varFooterChange And (varPaidamount - tempNett) <> 0 Then
                tempReport &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
                If (varpaymenttype.Contains("Cash") = False And varpaymenttype <> "Multi" And varpaymenttype <> "") Or tempNett <= 0 Or Val(varPaidamount - tempNett) <= 0 Then
                    tempReport = tempReport & "Change|||" & "0.00" & "|" & vbCrLf
                Else
                    tempReport = tempReport & "Change|||" & (varPaidamount - tempNett).ToString("0.00") & "|" & vbCrLf
                End If
                tempReport &= "~~font size~~default" & vbCrLf
            End If
            tempReport &= "~~dottedline~~" & vbCrLf
            tempReport &= "~~dottedline~~" & vbCrLf
            ' tempPaymentTypeForFooter copies varpaymenttype. Together with the paid amount, it
            ' decides which footer text is printed.
            Dim tempPaymentTypeForFooter = ""
            Try
                tempPaymentTypeForFooter = varpaymenttype
            Catch ex As Exception
                tempPaymentTypeForFooter = "Cash"
            End Try
            ' layoutType restores the three-column layout with footer alignment. It is prepended
            ' to each footer row because the payment rows above used five columns.
            Dim layoutType As String = "~~column size~~3|844|3" & vbCrLf
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                layoutType &= "~~alignDef~~L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                layoutType &= "~~alignDef~~R|R|R" & vbCrLf
            Else
                layoutType &= "~~alignDef~~C|C|C" & vbCrLf
            End If
            'print table on footer
            If WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionBtm And Val(vartableno) > 0 Then
                tempReport &= " " & vbCrLf
                tempReport &= layoutType
                tempReport &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                tempReport &= "|" & If(WELSALIXAdmin3x.varHeaderTableNo, vartablelabel, "") & "|" & vbCrLf
                tempReport &= "~~font size~~default" & vbCrLf
            End If
            Dim pmprConnect As SqlClient.SqlCommand = getCmd()
            pmprConnect.Connection.Open()
            pmprConnect.Parameters.AddWithValue("@posuuid", posuuid)
            ' Payment references come from distinct history rows grouped by type, card, cheque,
            ' privilege card and trace number, with approval code and expiry taken by MAX. Cash
            ' rows print nothing.
            pmprConnect.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pt.payment_type , pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
            Dim pmprReader = pmprConnect.ExecuteReader
            While pmprReader.Read
                Dim cardtype = pmprReader("card_type").ToString
                Dim payment_type As String = pmprReader("payment_type").ToString
                Dim cf4digit = pmprReader("cc_no").ToString
                Dim cfCheq = pmprReader("check_no").ToString
                Dim cfPvlg = pmprReader("privilege_card_no").ToString
                Dim cf_ccTraceNo As String = pmprReader("cc_trace_no").ToString
                Dim cf_ccAppCode As String = pmprReader("cc_approval_code").ToString
                Dim cf_cc_expiration = Date.Parse(pmprReader("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
                Try

                    If payment_type <> "Cash" Then
                        tempReport &= " " & vbCrLf
                        If payment_type = "Credit Card" Or payment_type = "Debit Card" Then
                            Dim kex As String = ""
                            Dim paNo As String = ""
                            Dim appCod As String = ""
                            tempReport &= layoutType
                            ' Only the last four characters of a longer card number are printed; a
                            ' number of four or fewer characters is printed as stored. For
                            ' example, 1234567890 prints 7890. Trace number and approval code
                            ' lines follow when present.
                            If cf4digit.Length > 4 Then
                                tempReport &= "|last 4 digits : " & cf4digit.Substring(cf4digit.Length - 4) & "|" & vbCrLf
                            ElseIf cf4digit.Length > 0 Then
                                tempReport &= "|last 4 digits : " & cf4digit & "|" & vbCrLf
                            End If

                            If cf_ccTraceNo <> "" Then
                                paNo = "|Trace #: " & cf_ccTraceNo & "|" & vbCrLf
                            End If
                            If cf_ccAppCode <> "" Then
                                appCod = "|App Code: " & cf_ccAppCode & "|" & vbCrLf
                            End If
                            tempReport &= kex & paNo & appCod
                        ElseIf payment_type = "Cheque" Then
                            tempReport &= layoutType
                            ' For cheques, the date shown is cc_expiration in the header date
                            ' format.
                            tempReport &= "|Cheque No : " & cfCheq & " Date : " & cf_cc_expiration & "|" & vbCrLf
                        ElseIf payment_type = "Privilege Card" Then
                            tempReport &= layoutType
                            tempReport &= "|Privilege Card No. : " & cfPvlg & "|" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    ' An exception while building a reference line leaves only a blank line for
                    ' that row.
                    tempReport &= " " & vbCrLf
                End Try
            End While
            pmprReader.Close()
            pmprConnect.Connection.Close()
            ' Each in-house coupon number comes from the first column of its row and prints only
            ' when the coupon amount is positive. Third-party vouchers add column 4 in parentheses
            ' when it is not empty.
            If voucherDTfromIv.Rows.Count > 0 Then
                For index As Integer = 0 To voucherDTfromIv.Rows.Count - 1
                    If ivVoucherAmt > 0 Then
                        tempReport &= layoutType
                        tempReport = tempReport + "|Coupon No. : " + voucherDTfromIv.Rows(index)(0) + "|" + vbCrLf
                    End If
                Next
            End If
            If voucherDTfrom3rdParty.Rows.Count > 0 Then
                For index As Integer = 0 To voucherDTfrom3rdParty.Rows.Count - 1
                    If thirdPartyVoucherAmt > 0 Then
                        tempReport &= layoutType
                        tempReport = tempReport + "|3rd Party Voucher No. : " + voucherDTfrom3rdParty.Rows(index)(0) + If(voucherDTfrom3rdParty(index)(4) <> "", "(" + voucherDTfrom3rdParty(index)(4) + ")", "") + "|" + vbCrLf
                    End If
                Next
            End If
            ' instruct holds the category instruction of the last detail line read, since every
            ' line overwrites it. That single value is printed once here.
            If instruct <> "" Then
                tempReport &= " " & vbCrLf
                tempReport &= layoutType
                tempReport = tempReport & "|" & instruct & "|" & vbCrLf
            End If
            tempReport &= " " & vbCrLf
            ' The customer-detail and signature fields come from
            ' prepareFeildForCustDtlandSignString80 when enabled.
            If WELSALIXAdmin3x.varFooterCustDltandSign Then
                tempReport &= prepareFeildForCustDtlandSignString80()
            End If
            ' A cash transaction paid below the nett amount gets the order-receipt footer;
            ' anything else gets the normal receipt footer. Each footer checks its own enable
            ' setting and prints txtLogo above the text when its footer-logo setting is on. Line
            ' feeds in varReceiptFooter become ~~newline~~ markers.
            If varPaidamount < tempNett And tempPaymentTypeForFooter = "Cash" Then
                If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoOrderFooter Then
                        tempReport &= txtLogo
                    End If
                    tempReport &= layoutType
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            Else
                If WELSALIXAdmin3x.varFooterAtReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter Then
                        tempReport &= txtLogo
                    End If
                    tempReport &= layoutType
                    tempReport = tempReport & "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf

                End If
            End If
        End If


        ' The contact block sits outside the payment section, in a two-column label|value layout,
        ' and lists only fields that are enabled and non-empty. Redeem points and prepaid credit
        ' follow the contact name and show 0.00 when the balance evaluates to zero.
        tempReport &= "~~column size~~300|500" & vbCrLf
        tempReport &= "~~alignDef~~L|" & vbCrLf
        If WELSALIXAdmin3x.varReceiptContactName = True AndAlso varcomname <> "" Then
            tempReport &= "~~dashline~~" & vbCrLf
            tempReport &= "" & If(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & "|: " & varcomname & vbCrLf
            If varcustom_member_no <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
                tempReport &= "Member No|: " & varcustom_member_no & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                Dim tmpRedeemAmt As String = contact_dll.getMemberRedeemBalance(varcustomeruuid)
                If Val(tmpRedeemAmt) = 0 Then
                    tmpRedeemAmt = "0.00"
                End If
                tempReport &= "" & WELSALIXAdmin3x.varHeaderRedeemPointText & "|: " & tmpRedeemAmt & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                Dim tmpCreditAmt As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                If Val(tmpCreditAmt) = 0 Then
                    tmpCreditAmt = "0.00"
                End If
                tempReport &= "" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & "|: " & tmpCreditAmt & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso varcontact_person <> "" Then
            tempReport = tempReport & "Contact Person|: " & varcontact_person & vbCrLf
        End If
        Dim varAddLine As String = ""
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            ' The address comes from contact_dll.getAddress, with line breaks turned into
            ' ~~newline~~ so it stays in one value cell. A blank address prints nothing.
            varAddLine = contact_dll.getAddress(varcustomeruuid)
            varAddLine = varAddLine.Replace(vbCrLf, "~~newline~~")
            Dim varAddLine_1 As String = varAddLine
            If Trim(varAddLine) <> "" Then
                tempReport = tempReport & "Address|: " & varAddLine & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            Dim tmpNRIC = varic
            ' The NRIC and Term lines put label and value together in the first cell, unlike the
            ' other contact rows.
            If tmpNRIC <> "" Then tempReport &= "" & WELSALIXAdmin3x.varReceiptContactNRICText & ": " & tmpNRIC & "|" & vbCrLf
        End If
        If WELSALIXAdmin3x.varHeaderTerm = True Then
            If varverbal <> "" Then
                tempReport = tempReport & "Term: " & varverbal & "|" & vbCrLf
            End If

        End If
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If varoffice_no <> "" Then
                tempReport = tempReport & "Phone|: " & varoffice_no & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If varemail <> "" Then
                tempReport = tempReport & "Email|: " & varemail & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If vargstno <> "" Then
                tempReport &= "" & WELSALIXAdmin3x.varTaxLabel & "|: " & vargstno & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varReceiptContactRemark = True Then
            If varremark <> "" Then
                tempReport = tempReport & "Remark|: " & varremark & vbCrLf
            End If
        End If


        'Summary Tax
        tempReport &= "~~column size~~" & vbCrLf
        tempReport &= vbCrLf
        ' The tax summary uses four columns: a blank margin, the tax code with its percentage, the
        ' taxable amount and the tax amount.
        tempReport &= "~~column size~~30|300|210|210" & vbCrLf
        tempReport &= "~~alignDef~~|L|R|R" & vbCrLf
        tempReport &= "~~dashline~~" & vbCrLf
        tempReport = tempReport & "|" & WELSALIXAdmin3x.varTaxLabel & " Summary |Amount|Tax" & vbCrLf
        tempReport &= "~~dashline~~" & vbCrLf

        ' The first element of this scratch array is overwritten for each line, so the tax_cls
        ' functions compute one line's values at a time. The second element stays at its defaults.
        Dim itemdetailinvsummary(1) As ixlavel.clsTax.itemdetail

        Dim itemTaxSum As Dictionary(Of String, Double) = New Dictionary(Of String, Double)
        Dim itemTaxCode As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim itemTaxSum2 As Dictionary(Of String, Double) = New Dictionary(Of String, Double)
        For Each item As ixlavel.clsTax.itemdetail In itemDetailList
            ' Slots never filled during the item loops have itemuuid, tax and tax_type all Nothing
            ' and are skipped. A missing tax or tax_type becomes an empty string before the calls.
            If item.itemuuid IsNot Nothing Or item.tax IsNot Nothing Or item.tax_type IsNot Nothing Then
                itemdetailinvsummary(0).unitPrice = item.unitPrice
                itemdetailinvsummary(0).qty = item.qty
                itemdetailinvsummary(0).discount_percentage = item.discount_percentage
                itemdetailinvsummary(0).tax = If(item.tax Is Nothing, "", item.tax)
                itemdetailinvsummary(0).tax_type = If(item.tax_type Is Nothing, "", item.tax_type)
                itemdetailinvsummary(0).itemuuid = item.itemuuid
                Dim taxValue As Double = 0
                ' Each line goes through the same two calculations as the totals. They use the
                ' item total (possibly replaced by 1 above) and the full extra discount plus both
                ' voucher amounts, without the earlier voucher cap. newTax feeds the taxable sum,
                ' and taxValue_d the tax sum.
                Dim newTax As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemdetailinvsummary, totaItemAmt_GST_Inclusive, varextraDiscount + ivVoucherAmt + thirdPartyVoucherAmt, _
                                            taxValue, varSChargeDtl, varSChargeType)

                Dim taxValue_d As Double = tax_cls.getTotalValueTaxed(itemdetailinvsummary, totaItemAmt_GST_Inclusive, varextraDiscount + ivVoucherAmt + thirdPartyVoucherAmt, _
                                                 varSChargeGst, varOTaxAmount)
                Dim item_taxcode As String = item.taxcode
                ' Lines are grouped by tax code plus rate, with the word incl removed so inclusive
                ' and exclusive lines with the same code and rate share a group. For example, code
                ' T with tax 0% incl gives the key T - 0%.
                Dim key As String = item_taxcode + " - " + itemdetailinvsummary(0).tax.Replace("incl", "").Trim

                Dim taxableAmt As Double = 0
                ' Both branches divide by qty, and the result is multiplied back by qty when
                ' summed, so the group's taxable amount is newTax summed over its lines.
                If itemdetailinvsummary(0).tax_type.Contains("Inclusive") Then
                    taxableAmt = (newTax / item.qty)
                Else
                    taxableAmt = (newTax / item.qty)
                End If
                ' The first line of a group creates its tax, code and taxable entries; later lines
                ' add to the sums.
                If itemTaxSum.TryGetValue(key, Nothing) = False Then
                    itemTaxSum.Add(key, taxValue_d)
                    itemTaxCode.Add(key, item_taxcode)
                    itemTaxSum2.Add(key, taxableAmt * item.qty)
                Else
                    itemTaxSum(key) += taxValue_d
                    itemTaxSum2(key) += (taxableAmt * item.qty)
                End If

            End If
        Next

        ' The printed rate is recomputed from the group's sums as tax / taxable × 100, rounded to
        ' a whole number and shown with two decimals; tax 6 on taxable 100 prints (6.00%). When
        ' totalinvoice is zero, the tax sum alone is multiplied by 100.
        For Each taxEntry In itemTaxSum
            Dim varTaxPercent As String = ""
            If totalinvoice = 0 Then
                varTaxPercent = (Math.Round(CDbl(itemTaxSum(taxEntry.Key) / 1 * 100), 0)).ToString("0.00")
            Else
                varTaxPercent = (itemTaxSum(taxEntry.Key) / itemTaxSum2(taxEntry.Key)) * 100
                varTaxPercent = (CDbl(Math.Round(CDbl(itemTaxSum(taxEntry.Key) / itemTaxSum2(taxEntry.Key)) * 100, 0))).ToString("0.00")
            End If
            ' Groups without a positive taxable amount are left out of the summary.
            If itemTaxSum2(taxEntry.Key) > 0 Then
                tempReport &= "|" & itemTaxCode(taxEntry.Key) & "(" & varTaxPercent & "%)" & "|" & FormatNumber(Val(itemTaxSum2(taxEntry.Key).ToString("0.00")), , , , ) & "|" & FormatNumber(Val(itemTaxSum(taxEntry.Key).ToString("0.00")), , , , ) & vbCrLf
            End If

        Next
        tempReport &= "~~dashline~~" & vbCrLf
        ' The summary total is total, the same figure as the footer tax line, not the sum of the
        ' printed group rows.
        tempReport = tempReport & "|Total :||" & total.ToString("0.00") & vbCrLf
        tempReport &= " " & vbCrLf
        tempReport &= "~~column size~~" & vbCrLf
        tempReport &= "~~alignDef~~L" & vbCrLf
        ' Remarks from every payment-history row of the transaction are joined with line breaks
        ' and printed in italics after the summary.
        If WELSALIXAdmin3x.varDtlTransRemark Then
            Dim DSqlRemark As SqlClient.SqlCommand = getCmd()
            Dim DSqlRemarkReader As SqlClient.SqlDataReader
            DSqlRemark.Connection.Open()
            DSqlRemark.Parameters.AddWithValue("@posuuid", posuuid)
            DSqlRemark.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=" & WELSALIX3x.companyid
            DSqlRemarkReader = DSqlRemark.ExecuteReader
            Dim varremark_hist As String = ""
            While DSqlRemarkReader.Read
                Dim varremark_i = DSqlRemarkReader("remark").ToString
                If varremark_i <> "" Then
                    If varremark_hist = "" Then
                        varremark_hist = varremark_i
                    Else
                        varremark_hist = varremark_hist & vbCrLf & varremark_i
                    End If
                End If
            End While
            DSqlRemarkReader.Close()
            DSqlRemark.Connection.Close()
            If varremark_hist <> "" Then
                tempReport &= "~~font style~~italic" & vbCrLf
                tempReport = tempReport & "Trans.Remark: " & varremark_hist & vbCrLf
            End If

        End If
        ' QRCodePrint80 appends its block after the remarks. The main reader, still on the payment
        ' query, and DSql's connection are closed only after that.
        tempReport += QRCodePrint80()
        DSqlReader.Close()
        DSql.Connection.Close()


        ' A reprint notice set for the footer is printed here, with the same %n numbering as the
        ' header variant.
        If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
            Dim printedCopy = reportprinter_dll.getReceiptPrintedCopy(posuuid) 'count +1 after reprint receipt
            tempReport &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
            tempReport = tempReport & "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (printedCopy + 1).ToString) & "|" & vbCrLf
            tempReport &= "~~font size~~default" & vbCrLf
        End If
        ' The footer barcode repeats transNo with the same markers as the top barcode.
        If WELSALIXAdmin3x.varReceiptWithBarcodeFooter Then
            tempReport &= "~~barcode_start~~" & transNo & "~~barcode_end~~" & vbCrLf
        End If
        Return tempReport
    End Function

    ''' <summary>
    ''' Wraps a one-parameter query in a SqlDataAdapter built on a getCmd command. Fill opens and
    ''' closes the command's connection itself when it is closed, so callers only call Fill.
    ''' </summary>
    Private Function getParamAdp(ByVal sqlStr As String, ByVal paramName As String, ByVal paramValue As String) As SqlClient.SqlDataAdapter
        Dim paramCmd As SqlClient.SqlCommand = getCmd()
        paramCmd.CommandText = sqlStr
        paramCmd.Parameters.AddWithValue(paramName, paramValue)
        Return New SqlClient.SqlDataAdapter(paramCmd)
    End Function
End Class
