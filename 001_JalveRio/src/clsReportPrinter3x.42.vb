' Builds the text of a receipt for one sale as a line-based markup string, where lines wrapped in
' ~~ are layout directives (margins, column widths, alignment, font size, barcodes, images, dotted
' lines) and other lines are pipe-separated cells. prepareReceipt80Layout6 reads the sale header
' through one SqlCommand and appends the logo, header, transaction details and optional job sheet,
' appointment and vehicle sections. It then reads the detail lines, hands each one to
' prepareReceiptString80_itemDtl_4, and collects per-item price and tax data in an array. That
' array, the payment row and the voucher amounts feed the tax_cls totals before the footer is
' appended. The dummy flag switches the pos, posdetail, pos_detail_ext and pos_payment tables to
' their _dummy counterparts, and the flags in type decide which sections are emitted.
Imports System.Data.SqlClient
Imports System.IO
Imports ixlavel

Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns the whole receipt markup for the sale posuuid. Sections are gated by type (Logo,
    ''' Header, TransInfo, PaymentInfo), and reprint adds a reprint-count line in the header or the
    ''' footer, depending on varLimitReceiptReprintTxtLoc. Callers receive a single string and must
    ''' pass it to whatever renders the ~~ directives.
    ''' </summary>
    Public Function prepareReceipt80Layout6(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional ByVal reprint As Boolean = False) As String
        ' An empty sale id returns an empty receipt before any cache lookup or connection is
        ' opened.
        If posuuid = "" Then Return ""

        Dim str_suffix = "" 'use string suffix for dummy data 
        If dummy Then
            str_suffix = "_dummy"
        End If

        ' The option and barcode tables are fetched once per receipt and reused for every detail
        ' row, so the per-row helpers look up values in memory instead of querying for each item.
        Dim aod As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim ibd As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim dg As New DataTable

        ' Goods exchange data is loaded only when that feature is on; otherwise Nothing is passed
        ' to getGoodsExchangeInPOSDtlFromDT for every row, so that helper sees the same null table
        ' each time.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dg = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dg = Nothing
        End If

        ' This one command and its connection serve the header query, the category and detail
        ' queries and the payment query in turn. The two parameters added below stay attached
        ' across every later CommandText change, which is why the detail queries can still use
        ' @posuuid.
        Dim com As SqlCommand = getCmd()
        com.Connection.Open()

        Dim prnstr As String = ""

        ' These are filled from the customer row of the header query; the branch-named variables
        ' actually hold the customer's office number, email and GST number.
        Dim compname, compcontact, branchphoneno, branchgst, branchemail As String
        Dim cusuuid As String

        With com
            Dim dr As SqlDataReader

            Dim salescode As String, insertby As String
            Dim status As String
            Dim posdate, remark, ic, cust_cardno, pos_transno, billtype As String
            Dim openby As String
            Dim verbalorder As String

            Dim pickupdate As String : Dim warrantydate As String : Dim servicedate As String
            Dim pickup_donedate As String : Dim warranty_donedate As String : Dim service_donedate As String

            Dim remarkitemcode As String

            ' @companyid limits the header lookup to the current company, so a posuuid from
            ' another company produces no row.
            .Parameters.AddWithValue("@posuuid", posuuid)
            .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            ' The left joins can yield more than one row (for example one per pos_payment row);
            ' only the first row read below is used. The layout, header, terms and payment type
            ' columns are nullable because of the left joins, and ToString on those turns DBNull
            ' into an empty string.
            .CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & str_suffix & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & str_suffix & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid = @posuuid and p.companyid=@companyid"
            dr = .ExecuteReader
            ' Read is called once and its result is not checked. If no row matches, the column
            ' reads that follow throw instead of producing an empty receipt.
            dr.Read()

            openby = dr("personid").ToString
            pos_transno = dr("transno").ToString
            ' transdate is round-tripped through its string form and reformatted with the
            ' configured date format plus a 12-hour clock, for example "dd/MM/yyyy" gives
            ' "05/03/2024 02:15:09 PM".
            posdate = DateTime.Parse(CStr(dr("transdate"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
            insertby = WELSALIX3x.getAdminUserCodeFromAdminID(dr("insertby")).ToString
            salescode = WELSALIX3x.getAdminUserCodeFromAdminID(dr("personid")).ToString
            ' The printed payment type comes from runningReceipt3x.getPaymenttype rather than from
            ' the t.payment_type column selected above, and the Credit Card, Allowance and Room
            ' Service branches further down compare against this value.
            billtype = modGlobals.runningReceipt3x.getPaymenttype(posuuid)
            compname = dr("comname").ToString
            compcontact = dr("contact_person").ToString
            branchphoneno = dr("office_no").ToString
            branchemail = dr("email").ToString
            branchgst = dr("gstno").ToString
            verbalorder = dr("verbal").ToString
            status = dr("status").ToString
            cusuuid = dr("customeruuid").ToString
            cust_cardno = dr("custom_member_no").ToString
            remark = dr("remark").ToString
            ic = dr("ic").ToString

            ' All six date captions start empty, so a disabled option or an unparsable date simply
            ' leaves that line out of the TransInfo block.
            pickupdate = "" : pickup_donedate = "" : warrantydate = "" : warranty_donedate = "" : servicedate = "" : service_donedate = ""

            ' If TryParse fails, d keeps DateTime.MinValue (year 1), so the year test rejects it.
            ' The "> 2010" test therefore drops both unparsable and placeholder dates: 2009-12-31
            ' is skipped, 2011-01-01 prints. A done date is considered only when the due date
            ' itself printed.
            If WELSALIXAdmin3x.varHeaderPickupDate Then
                Try
                    Dim d As DateTime
                    DateTime.TryParse(dr("duedate").ToString(), d)
                    ' VB And does not short-circuit, so both comparisons always run; this is
                    ' harmless here because d was already set by TryParse.
                    If dr("duedate").ToString() <> "" And d.Year > Val("2010") Then
                        pickupdate = "Pickup Date: " & d.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        Dim d2 As DateTime
                        DateTime.TryParse(dr("pickup_donedate").ToString(), d2)
                        If dr("pickup_donedate").ToString() <> "" And d2.Year > Val("2010") Then
                            pickup_donedate = "Pickup Done: " & d2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Uses the same parse-and-year rule as the pickup block: the end date prints only when
            ' a warranty date later than 2010 exists.
            If WELSALIXAdmin3x.varHeaderWarrantyDate Then
                Try
                    Dim d As DateTime
                    DateTime.TryParse(dr("warrantydate").ToString(), d)
                    If dr("warrantydate").ToString() <> "" And d.Year > Val("2010") Then
                        warrantydate = "Warranty Date: " & d.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        Dim d2 As DateTime
                        DateTime.TryParse(dr("warranty_donedate").ToString(), d2)
                        If dr("warranty_donedate").ToString() <> "" And d2.Year > Val("2010") Then
                            warranty_donedate = "Warranty End: " & d2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Uses the same rule for service dates. All three blocks fill strings that are printed
            ' later inside the TransInfo section, and only when that flag is still on.
            If WELSALIXAdmin3x.varHeaderServiceDate Then
                Try
                    Dim d As DateTime
                    DateTime.TryParse(dr("servicedate").ToString(), d)
                    If dr("servicedate").ToString() <> "" And d.Year > Val("2010") Then
                        servicedate = "Service Date: " & d.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                        Dim d2 As DateTime
                        DateTime.TryParse(dr("service_donedate").ToString(), d2)
                        If dr("service_donedate").ToString() <> "" And d2.Year > Val("2010") Then
                            service_donedate = "Service Done: " & d2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            ' When enabled, the receipt number barcode is the very first directive, ahead of the
            ' margin settings.
            If WELSALIXAdmin3x.varEnableReceiptBarcode Then
                prnstr &= "~~barcode_start~~" & pos_transno & "~~barcode_end~~" & vbNewLine
            End If

            Dim printing_date_str As String = ""

            ' Margins come from the 80 mm printer settings and are emitted once; later directives
            ' change only column sizes, alignment and fonts.
            prnstr = prnstr & "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbNewLine
            prnstr = prnstr & "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbNewLine
            prnstr = prnstr & " " & vbNewLine
            ' This three-column layout is the default for the rest of the header, so a line
            ' written as "|text|" puts text in the wide middle cell. Later sections that switch
            ' layouts restore this one afterwards.
            prnstr = prnstr & "~~column size~~3|844|3" & vbNewLine
            ' Any alignment value other than "Left" or "Right", including an empty one, falls
            ' through to centred.
            If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                prnstr = prnstr & "~~alignDef~~L|L|L" & vbNewLine
            ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                prnstr = prnstr & "~~alignDef~~R|R|R" & vbNewLine
            Else
                prnstr = prnstr & "~~alignDef~~C|C|C" & vbNewLine
            End If

            Dim logo_str As String = ""
            ' The logo markup is built into logo_str first and appended only by the check further
            ' down, so the path and column computation always runs when type.Logo is set.
            If type.Logo Then
                Dim imagePath As String = ""
                ' With custom headers on, the image comes from this sale's header record under
                ' generalImgPath\custom_header and must exist on disk. With them off, a fixed
                ' receiptLogoNew.jpg under My.Settings.fileLoc is used. If neither file exists,
                ' imagePath stays empty and no logo is emitted.
                If WELSALIXAdmin3x.varUseHeaderCustom And dr("imagepath").ToString() <> "" Then
                    If File.Exists(generalImgPath & "\custom_header\" & dr("imagepath").ToString()) Then
                        imagePath = generalImgPath & "\custom_header\" & dr("imagepath").ToString()
                    End If
                ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                    imagePath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
                End If

                If imagePath <> "" Then
                    ' Both widths are scaled by 2.6 and floored. For example, var80mmLogoSize =
                    ' 100 gives size = 260 and tmp_value = Floor(107.5 × 2.6) = 279, so each
                    ' padding column is 279 and the logo column is 260.
                    Dim size As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                    Dim tmp_value As Integer = Math.Floor((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6)

                    ' The logo cell is placed in the first, last or middle column to match the
                    ' header alignment, and the other two columns are empty padding of width
                    ' tmp_value.
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        logo_str = logo_str & "~~column size~~" & size & "|" & tmp_value & "|" & tmp_value & vbNewLine
                        logo_str = logo_str & "~~imgpathstart~~" & imagePath & "~~imgpathend~~||" & vbNewLine
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        logo_str = logo_str & "~~column size~~" & tmp_value & "|" & tmp_value & "|" & size & vbNewLine
                        logo_str = logo_str & "||~~imgpathstart~~" & imagePath & "~~imgpathend~~" & vbNewLine
                    Else
                        logo_str = logo_str & "~~column size~~" & tmp_value & "|" & size & "|" & tmp_value & vbNewLine
                        logo_str = logo_str & "|~~imgpathstart~~" & imagePath & "~~imgpathend~~|" & vbNewLine
                    End If
                End If
            End If

            ' The logo is written at the top only when neither footer-logo option is set.
            ' Afterwards the default three-column layout is re-emitted, because the logo line
            ' changed the column sizes.
            If type.Logo And Not WELSALIXAdmin3x.varUseLogoCashFooter And Not WELSALIXAdmin3x.varUseLogoOrderFooter Then
                prnstr = prnstr & logo_str
                prnstr = prnstr & "~~column size~~3|844|3" & vbNewLine
            End If

            ' Set from the per-sale header label when present, and later used as the receipt title
            ' ahead of varTitleFor80.
            Dim recept_title As String = ""

            ' The header source is chosen in priority order: the sale's own custom header record,
            ' then the global custom receipt header, then the 80 mm header lines, then the plain
            ' headeraddr text. Only the first match prints; the GST line below is independent of
            ' that choice.
            If type.Header Then
                If WELSALIXAdmin3x.varUseHeaderCustom And dr("pos_headeruuid").ToString() <> "" Then
                    If dr("pos_line1").ToString() <> "" Then
                        prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbNewLine
                        prnstr = prnstr & "|" & dr("pos_line1").ToString() & "|" & vbNewLine
                        prnstr = prnstr & "~~font size~~default" & vbNewLine
                    End If
                    If dr("pos_line2").ToString() <> "" Then
                        prnstr = prnstr & "|" & dr("pos_line2").ToString() & "|" & vbNewLine
                    End If
                    If dr("pos_line3").ToString() <> "" Then
                        prnstr = prnstr & "|" & dr("pos_line3").ToString() & "|" & vbNewLine
                    End If
                    If dr("pos_line4").ToString() <> "" Then
                        prnstr = prnstr & "|" & dr("pos_line4").ToString() & "|" & vbNewLine
                    End If
                    If dr("pos_line5").ToString() <> "" Then
                        prnstr = prnstr & "|" & dr("pos_line5").ToString() & "|" & vbNewLine
                    End If
                    If dr("pos_line6").ToString() <> "" Then
                        prnstr = prnstr & "|" & dr("pos_line6").ToString() & "|" & vbNewLine
                    End If

                    If dr("pos_receipt_label").ToString() <> "" Then
                        recept_title = dr("pos_receipt_label").ToString()
                    End If
                ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.var80UseHeader) Then
                    If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                        prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbNewLine
                        ' "%receiptno" is replaced with the transaction number only in header rows
                        ' 1 and 2; rows 3 to 6 print verbatim.
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", pos_transno) & "|" & vbNewLine
                        prnstr = prnstr & "~~font size~~default" & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                        prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbNewLine
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", pos_transno) & "|" & vbNewLine
                        prnstr = prnstr & "~~font size~~default" & vbNewLine
                    End If

                    If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbNewLine
                    End If

                ElseIf WELSALIXAdmin3x.var80UseHeader Then
                    If WELSALIXAdmin3x.var80ReceiptHeader1 <> "" Then
                        prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.var80HeaderFirstRowFontSize & vbNewLine
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", pos_transno) & "|" & vbNewLine
                        prnstr = prnstr & "~~font size~~default" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader2 <> "" Then
                        prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.var80HeaderSecondRowFontSize & vbNewLine
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", pos_transno) & "|" & vbNewLine
                        prnstr = prnstr & "~~font size~~default" & vbNewLine
                    End If

                    If WELSALIXAdmin3x.var80ReceiptHeader3 <> "" Then
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.var80ReceiptHeader3 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader4 <> "" Then
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.var80ReceiptHeader4 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader5 <> "" Then
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.var80ReceiptHeader5 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader6 <> "" Then
                        prnstr = prnstr & "|" & WELSALIXAdmin3x.var80ReceiptHeader6 & "|" & vbNewLine
                    End If
                ElseIf WELSALIX3x.headeraddr <> "" Then
                    ' Embedded line breaks are turned into ~~newline~~ tokens so that a multi-line
                    ' address stays inside one markup line and one middle cell.
                    prnstr = prnstr & "|" & WELSALIX3x.headeraddr.Replace(vbNewLine, "~~newline~~") & "|" & vbNewLine
                End If
                ' The tax registration line needs both the option and a non-empty number; its
                ' label comes from varTaxLabelLong.
                If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then
                    prnstr = prnstr & "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbNewLine
                End If
            End If

            ' Everything from here to the status line belongs to the transaction-info block. The
            ' date captions prepared earlier are printed only when both their option and TransInfo
            ' are on.
            If type.TransInfo Then
                If WELSALIXAdmin3x.varHeaderPickupDate Then
                    If pickupdate <> "" Then
                        prnstr = prnstr & "|" & pickupdate & "|" & vbNewLine
                    End If
                    If pickup_donedate <> "" Then
                        prnstr = prnstr & "|" & pickup_donedate & "|" & vbNewLine
                    End If
                End If
                If WELSALIXAdmin3x.varHeaderWarrantyDate Then
                    If warrantydate <> "" Then
                        prnstr = prnstr & "|" & warrantydate & "|" & vbNewLine
                    End If
                    If warranty_donedate <> "" Then
                        prnstr = prnstr & "|" & warranty_donedate & "|" & vbNewLine
                    End If
                End If
                If WELSALIXAdmin3x.varHeaderServiceDate Then
                    If servicedate <> "" Then
                        prnstr = prnstr & "|" & servicedate & "|" & vbNewLine
                    End If
                    If service_donedate <> "" Then
                        prnstr = prnstr & "|" & service_donedate & "|" & vbNewLine
                    End If
                End If
                Dim all As String = ""
                ' Both table and pax texts are prepared up front, and the combined line below
                ' picks which of them to include.
                all = WELSALIXAdmin3x.varHeaderTableNoText & ": " & dr("pos_layout_name").ToString()

                Dim add As String = ""
                add = "Pax: " & dr("customerid").ToString

                ' And binds tighter than Or, so the test is Pax or (TableNo and position-top), and
                ' it also requires a table number or pax count above 0. For example, with Pax on,
                ' TableNo off and customerid = 4, the line prints as " Pax: 4". With TableNo on
                ' but position-top off and Pax off, nothing prints here.
                If (WELSALIXAdmin3x.varHeaderPax Or WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionTop) And (Val(dr("tableno").ToString()) > 0 Or Val(dr("customerid").ToString()) > 0) Then
                    prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString() & vbNewLine
                    ' Inside the line, table text is included whenever varHeaderTableNo is on,
                    ' even when the gate above was passed only through Pax.
                    prnstr = prnstr & "|" & If(WELSALIXAdmin3x.varHeaderTableNo, all, "") & " " & If(WELSALIXAdmin3x.varHeaderPax, add, "") & "|" & vbNewLine
                    prnstr = prnstr & "~~font size~~default" & vbNewLine
                End If

                If WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "" Then
                    prnstr = prnstr & "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbNewLine
                End If
                If WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "" Then
                    prnstr = prnstr & "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbNewLine
                End If

                ' Opened By is suppressed for Delivery sales because the status block below prints
                ' the same salescode as "Delivered By".
                If WELSALIXAdmin3x.varHeaderOpenedBy And salescode <> "" And status <> "Delivery" Then
                    prnstr = prnstr & "|Opened By: " & salescode & "|" & vbNewLine
                End If

                ' The guard tests the raw insertby column, while the printed value is the user
                ' code resolved from it near the top.
                If WELSALIXAdmin3x.varHeaderInsertBy And dr("insertby").ToString() <> "" Then
                    prnstr = prnstr & "|Insert by: " & insertby & "|" & vbNewLine
                End If

                ' For credit card sales, a second command with its own connection is used because
                ' dr is still open on the first; SqlClient allows one open reader per connection
                ' unless multiple active result sets are enabled.
                If billtype = "Credit Card" Then
                    Dim comSub As SqlCommand = getCmd()
                    comSub.Connection.Open()

                    With comSub
                        .Parameters.AddWithValue("@posuuid", posuuid)
                        .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        ' Group by yields each distinct card type once. Empty types are skipped
                        ' and the rest are comma-joined, so types A and B print as "Payment Type:
                        ' Credit Card(A,B)", and no brackets appear when none remain.
                        .CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.card_type;"
                        Dim Sdr As SqlDataReader = .ExecuteReader

                        Dim strpayment As String = ""
                        While Sdr.Read
                            Dim saveCard_type As String = Sdr("card_type").ToString()
                            If saveCard_type <> "" Then
                                If strpayment = "" Then
                                    strpayment = saveCard_type
                                Else
                                    strpayment = strpayment & "," & saveCard_type
                                End If
                            End If
                        End While
                        Sdr.Close()

                        comSub.Connection.Close()

                        prnstr &= "|Payment Type: " & billtype & _
                                     If(strpayment <> "", "(" & strpayment & ")", _
                                        "") & _
                                     "|" & vbNewLine
                    End With
                Else
                    prnstr &= "|Payment Type: " & billtype & "|" & vbNewLine
                End If
                ' For allowance payments, the employee's name is looked up through
                ' allowance_employee_uuid in the customer table. Grouping by posuuid with Max
                ' collapses several payment history rows to a single name.
                If billtype = "Allowance (OC)" Or billtype = "Allowance (Entertainment)" Then
                    Dim comSub As SqlCommand = getCmd()
                    comSub.Connection.Open()

                    With comSub
                        .Parameters.AddWithValue("@posuuid", posuuid)
                        .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        .CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                        Dim Sdr As SqlDataReader = .ExecuteReader

                        ' If the sale has no payment history row, Read returns False and the
                        ' column read that follows throws.
                        Sdr.Read()

                        Dim empName As String = Sdr("comname").ToString()
                        prnstr &= "|Employee's Name: " & empName & "|" & vbNewLine

                        Sdr.Close()
                        comSub.Connection.Close()

                    End With
                End If

                If billtype = "Room Service" Then
                    Dim comSub As SqlCommand = getCmd()
                    comSub.Connection.Open()

                    With comSub
                        .Parameters.AddWithValue("@posuuid", posuuid)
                        .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        ' Max with group by returns one room number even when several history rows
                        ' exist for the sale.
                        .CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                        Dim SdrA As SqlDataReader = .ExecuteReader

                        SdrA.Read()

                        Dim strList As String = SdrA("roomNo").ToString
                        prnstr &= "|Room No.: " & strList & "|" & vbNewLine
                        SdrA.Close()

                        comSub.Connection.Close()
                    End With
                End If

                ' For a reprint with the text placed in the header, %n becomes the value from
                ' getReceiptPrintedCopy plus one; for example, 2 prints as 3. The same text is
                ' emitted in the footer instead when the location is "Footer".
                If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then
                    Dim nTime As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)

                    prnstr = prnstr & ("~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString()) & vbNewLine
                    prnstr = prnstr & ("|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (nTime + 1).ToString()) & "|") & vbNewLine
                    prnstr = prnstr & "~~font size~~default" & vbNewLine
                End If

                ' Statuses that are empty or "None" print nothing. Other statuses are converted
                ' for display by posStatusReceipt and printed at their own font size, with a reset
                ' afterwards.
                If status <> "" And status <> "None" Then
                    prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString() & vbNewLine
                    prnstr = prnstr & "|Status: " & posStatusReceipt(status) & "|" & vbNewLine
                    If WELSALIXAdmin3x.varHeaderOpenedBy And salescode <> "" And status = "Delivery" Then
                        prnstr = prnstr & "|Delivered By: " & salescode & "|" & vbNewLine
                    End If
                    prnstr = prnstr & "~~font size~~default" & vbNewLine
                End If
            End If
            ' The header reader is closed here because the shared command runs further readers on
            ' the same connection below. The sections that follow use data adapters created by
            ' getAdp.
            dr.Close()

            Dim sqlstring As String
            Dim sqlda As SqlDataAdapter
            Dim sqldt As DataTable

            'Jobsheet
            If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
                ' Only the most recent job sheet (top 1 by jobdate) for this sale is used, and
                ' rows whose offline flag is '3' are excluded. The text is passed through
                ' tsql_mysql.t_my_select before it runs.
                sqlstring = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark,  R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = '" & posuuid & "' and (offline != '3' or offline is null) order by jobdate desc"
                sqlstring = tsql_mysql.t_my_select(sqlstring)
                sqldt = New DataTable
                sqlda = getAdp(sqlstring)
                sqlda.Fill(sqldt)
                If sqldt.Rows.Count > 0 Then
                    If WELSALIXAdmin3x.varPrintJobSumm Then
                        ' The summary prints the job number and date, while the detail adds staff,
                        ' frame, lenses, remark, a prescription grid and the PD line. The two
                        ' flags are independent, so detail can appear without the summary.
                        prnstr += "|" & "Job No.: " + sqldt.Rows(0).Item("jobno") + "|" + vbNewLine
                        prnstr += "|" & "Job Date: " + sqldt.Rows(0).Item("jobdate") + "|" + vbNewLine
                    End If
                    If WELSALIXAdmin3x.varPrintJobDtl Then
                        prnstr += "|" & "Staff: " + WELSALIXAdmin3x_local.getUserCode_Table(sqldt.Rows(0).Item("optician_admin_uuid")) + "|" + vbNewLine
                        prnstr += "|" & "Frame: " + sqldt.Rows(0).Item("frame") + "|" + vbNewLine
                        prnstr += "|" & "Lenses: " + sqldt.Rows(0).Item("lenses") + "|" + vbNewLine
                        prnstr += "|" & "Remark: " + sqldt.Rows(0).Item("remark") + "|" + vbNewLine

                        ' The prescription grid uses ten columns: two narrow edges, a label column
                        ' and seven value columns. The header row leaves the first two cells empty
                        ' so that the bracketed titles line up with the value columns of the R-
                        ' and L- rows.
                        prnstr += "~~column size~~3|50|100|100|100|100|100|120|120|3" & vbNewLine
                        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                            prnstr += "~~alignDef~~L|L|L|L|L|L|L|L|L|L" & vbNewLine
                        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                            prnstr += "~~alignDef~~R|R|R|R|R|R|R|R|R|R" & vbNewLine
                        Else
                            prnstr += "~~alignDef~~C|C|C|C|C|C|C|C|C|C" & vbNewLine
                        End If
                        prnstr += "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbNewLine
                        ' The right-eye row takes SEG_HT and OC_HT, while the left-eye row uses
                        ' the L_-prefixed height columns.
                        prnstr += "|" + " R-" + "|" + sqldt.Rows(0).Item("R_SPH") + "|" + sqldt.Rows(0).Item("R_CYL") + "|" + sqldt.Rows(0).Item("R_AX") + "|" + sqldt.Rows(0).Item("R_ADD") + "|" + sqldt.Rows(0).Item("R_VA") + "|" + sqldt.Rows(0).Item("SEG_HT") + "|" + sqldt.Rows(0).Item("OC_HT") + "|" + vbNewLine
                        prnstr += "|" + " L-" + "|" + sqldt.Rows(0).Item("L_SPH") + "|" + sqldt.Rows(0).Item("L_CYL") + "|" + sqldt.Rows(0).Item("L_AX") + "|" + sqldt.Rows(0).Item("L_ADD") + "|" + sqldt.Rows(0).Item("L_VA") + "|" + sqldt.Rows(0).Item("L_SEG_HT") + "|" + sqldt.Rows(0).Item("L_OC_HT") + "|" + vbNewLine
                        ' The default three-column layout and alignment are restored so that the
                        ' PD line and everything after it print as single centred, left or right
                        ' lines again.
                        prnstr += "~~column size~~3|844|3" & vbNewLine
                        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                            prnstr += "~~alignDef~~L|L|L" & vbNewLine
                        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                            prnstr += "~~alignDef~~R|R|R" & vbNewLine
                        Else
                            prnstr += "~~alignDef~~C|C|C" & vbNewLine
                        End If
                        ' Prints the overall PD followed by "right / left", for example "PD: 62 31
                        ' / 31" when varJobSheetNPDText is "PD".
                        prnstr += "|" + WELSALIXAdmin3x.varJobSheetNPDText + ": " + sqldt.Rows(0).Item("PD") + " " + sqldt.Rows(0).Item("R_PD") + " / " + sqldt.Rows(0).Item("L_PD") + "|" + vbNewLine
                    End If
                End If
            End If

            'Appointment Remark Summary
            If WELSALIXAdmin3x.varPrintAppSumm Then
                ' Only the latest linked event (top 1 by events_time) is shown; the description
                ' line needs varPrintAppDtl as well as the summary flag.
                sqlstring = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = '" & posuuid & "' and (e.offline != '3' or e.offline is null) order by events_time desc"
                sqlstring = tsql_mysql.t_my_select(sqlstring)
                Dim sqldt3 = New DataTable
                Dim sqlda3 = getAdp(sqlstring)
                sqlda3.Fill(sqldt3)
                If sqldt3.Rows.Count > 0 Then
                    prnstr += "|" & "Appointment: " + sqldt3.Rows(0).Item("subject") + "|" + vbNewLine
                    prnstr += "|" & "App Date: " + sqldt3.Rows(0).Item("events_time") + "|" + vbNewLine
                    If WELSALIXAdmin3x.varPrintAppDtl Then
                        prnstr += "|" & "Desc: " + sqldt3.Rows(0).Item("events_body") + "|" + vbNewLine
                    End If
                End If
            End If

            'Vehicle Service
            If WELSALIXAdmin3x.varPrintCarSumm Then
                ' Vehicle data comes from the first row linked to this sale. Registration and
                ' mileage print with the summary flag, and model, maker, colour and remark need
                ' varPrintCarDtl too. Mileage is converted with ToString before concatenation,
                ' unlike the other fields.
                sqlstring = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = '" & posuuid & "' and (vd.offline != '3' or vd.offline is null);"
                Dim sqldt2 = New DataTable
                Dim sqlda2 = getAdp(sqlstring)
                sqlda2.Fill(sqldt2)
                If sqldt2.Rows.Count > 0 Then
                    prnstr += "|" & "Reg. No.: " + sqldt2.Rows(0).Item("regno") + "|" + vbNewLine
                    prnstr += "|" & "Mileage: " + sqldt2.Rows(0).Item("mileage").ToString + "|" + vbNewLine

                    'Service Job Dtl
                    If WELSALIXAdmin3x.varPrintCarDtl Then
                        prnstr += "|" & "Model: " + sqldt2.Rows(0).Item("model") + "|" + vbNewLine
                        prnstr += "|" & "Maker: " + sqldt2.Rows(0).Item("maker") + "|" + vbNewLine
                        prnstr += "|" & "Color: " + sqldt2.Rows(0).Item("color") + "|" + vbNewLine
                        prnstr += "|" & "Remark: " + sqldt2.Rows(0).Item("remark") + "|" + vbNewLine
                    End If
                End If
            End If

            If WELSALIXAdmin3x.varHeaderTerminalName Then
                prnstr = prnstr & "|Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbNewLine
            End If
            ' The transaction date always prints, whichever optional sections ran above.
            prnstr = prnstr & "|Date: " & posdate & "|" & vbNewLine
            prnstr = prnstr & "~~column size~~3|844|3" & vbNewLine
            ' The title falls back from the per-sale header label to varTitleFor80 and then to
            ' "Tax Invoice". Its font is not reset here because the receipt number line
            ' immediately sets its own size.
            If WELSALIXAdmin3x.varTitleFor80Enabled Then
                prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbNewLine
                prnstr = prnstr & ("|" & If(recept_title <> "", recept_title, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|") & vbNewLine
            End If
            prnstr = prnstr & ("~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize) & vbNewLine
            ' The receipt number is wrapped in brackets, for example "(Receipt No.: R0001)" when
            ' no custom label is configured.
            prnstr = prnstr & "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & pos_transno & ")|" & vbNewLine
            prnstr = prnstr & "~~font size~~default" & vbNewLine
            If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
                prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize & vbNewLine
                prnstr = prnstr & "|Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbNewLine
                prnstr = prnstr & "~~font size~~default" & vbNewLine
            End If
            '----------------details-----------------

            Dim itemamtdtl As Decimal = 0
            ' getTotalDiscount sums the raw discount of every printed detail row and is added back
            ' onto the item total in the footer's Total line.
            Dim getTotalDiscount As Decimal = 0
            Dim instruction2 As String = ""
            Dim deliverychrgqty As Decimal = 0
            ' Each entry packs one row as "itemuuid~~amount~~qty~~discount", built from the
            ' strings read for that row.
            Dim itemuuidlist As New List(Of String)
            Dim categorydic As New Dictionary(Of String, String)
            ' VB sizes the array with an upper bound, so a count of 5 gives 6 slots (0 to 5). Only
            ' rows whose setid is not "1" are written, at index_of_itemDetails, so unfilled
            ' trailing slots keep their default values when tax_cls later totals the array.
            Dim itemCount_in_detalTable = tax_cls.getItemCountInPOSDetail(posuuid, str_suffix)
            Dim itemDetails(itemCount_in_detalTable) As clsTax.itemdetail
            Dim index_of_itemDetails As Integer = 0
            Dim deliveryChargesName As String = ""
            Dim deliveryChargesItemuuid As String = ""
            Dim serviceName As String = ""
            Dim serviceitemuuid As String = ""
            ' In categorized mode, the distinct categories of this sale's items are read first and
            ' each category then gets its own header and detail query. Otherwise a single query
            ' lists every detail row.
            If WELSALIXAdmin3x.varCategorizeItem Then
                .CommandText = "Select c.category, c.categoryuuid From posdetail" & str_suffix & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
                dr = .ExecuteReader
                While dr.Read()
                    ' Items without a category produce an empty key (DBNull.ToString), and the
                    ' group by ensures each key is added once, so Add does not meet a duplicate.
                    categorydic.Add(dr("categoryuuid").ToString(), dr("category").ToString())
                End While
                dr.Close()

                For Each cat As KeyValuePair(Of String, String) In categorydic
                    ' Each category block resets the column layout, prints a bold left-aligned
                    ' "Category :" caption, then switches to a two-column Img / Item Code heading
                    ' followed by a dotted rule, with the font style reset to default.
                    prnstr += "~~column size~~||" & vbNewLine
                    prnstr += " " & vbNewLine
                    prnstr += "~~column size~~|" & vbNewLine
                    prnstr += "~~font style~~bold" & vbNewLine
                    prnstr += "~~alignDef~~L|" & vbNewLine
                    prnstr += "Category : " & cat.Value & "|" & vbNewLine
                    prnstr += " " & vbNewLine

                    prnstr += "~~column size~~|" & vbNewLine
                    prnstr += "~~alignDef~~C|L" & vbNewLine
                    prnstr += "" & "Img" & "|" & " " & "Item Code" & vbNewLine
                    prnstr += "~~dottedline~~" & vbNewLine
                    prnstr += "~~font style~~default" & vbNewLine

                    Dim cat_sql As String = ""
                    ' The empty-string key stands for uncategorised items and is matched with "is
                    ' null" rather than an equality test.
                    If cat.Key <> "" Then
                        cat_sql = " and c.categoryuuid='" & cat.Key & "' "
                    Else
                        cat_sql = " and c.categoryuuid is null "
                    End If

                    ' The percent column is the discount as a share of the line total: discount 2
                    ' on price 10 × qty 2 gives 2 / 10 / 2 × 100 = 10. It is forced to 0 when
                    ' discount or price is 0, which also avoids dividing by a zero price. The
                    ' sequence column is read as the hide_from_receipt flag, and rows follow
                    ' itemid_drink order.
                    .CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, i.inv_imagepath, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & str_suffix & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & str_suffix & " ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid ='" & posuuid & "' " & cat_sql & " order by posdetail.itemid_drink"
                    .CommandText = tsql_mysql.t_my_select(.CommandText)
                    dr = .ExecuteReader
                    Dim itemCountIndex As Integer = 0

                    While dr.Read()
                        Dim itemqty As String
                        Dim itemamt As String
                        Dim itemcode As String
                        Dim itemdesc As String

                        Dim groupremark As String
                        Dim serialno As String

                        Dim discamt As String
                        Dim disc_percentage As String

                        Dim unitname As String

                        Dim itemuuid As String
                        Dim option_str As String
                        Dim voucher As String
                        Dim posdtluuid As String
                        Dim adminuuid As String
                        Dim savepricewithtax As String
                        Dim setid As String

                        Dim tax_type As String
                        Dim tax_amount As Double

                        '=========Get the Data
                        itemuuid = dr("itemuuid").ToString.Replace("'", "")
                        ' The line amount is price times quantity, read through Val; for example,
                        ' "10.50" × "2" gives "21". Unparsable text counts as 0.
                        itemamt = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString

                        savepricewithtax = dr("price").ToString.Replace("'", "")
                        itemqty = dr("itemqty").ToString.Replace("'", "")
                        itemcode = dr("itemcode").ToString
                        Dim itemcode_orj As String = itemcode

                        ' A code stored on the detail row overrides the inventory code for
                        ' display, while itemcode_orj keeps the inventory code for the Delivery
                        ' Charges test and for the formatter.
                        remarkitemcode = dr("dtlitemcode").ToString

                        If remarkitemcode <> "" Then
                            itemcode = remarkitemcode
                        End If

                        itemdesc = dr("itemdesc").ToString
                        groupremark = dr("remark").ToString
                        serialno = dr("serialno").ToString.Replace("'", "")
                        discamt = dr("discount").ToString.Replace("'", "")
                        disc_percentage = dr("percent").ToString.Replace("'", "")
                        unitname = dr("unitname").ToString.Replace("'", "")
                        option_str = inventory3x_cls.getItemOptionsInPOSDtlFromDT(aod, dr("posdetailuuid").ToString.Replace("'", ""))
                        instruction2 = dr("instruction").ToString.Replace("'", "")
                        voucher = dr("voucher").ToString.Replace("'", "")
                        posdtluuid = dr("posdetailuuid").ToString.Replace("'", "")
                        adminuuid = dr("adminuuid").ToString.Replace("'", "")
                        setid = dr("setid").ToString.Replace("'", "")

                        tax_type = dr("tax_type").ToString.Replace("'", "")
                        tax_amount = Val(dr("tax_amount").ToString.Replace("'", ""))

                        Dim hide_from_receipt As Integer = Val(dr("hide_from_receipt").ToString)
                        Dim taxCode As String = dr("taxcode").ToString.Replace("'", "")
                        Dim nickname As String = dr("nickname").ToString.Replace("'", "")
                        Dim inv_imagepath As String = dr("inv_imagepath").ToString.Replace("'", "")
                        Dim serial_ctrl_online As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))
                        Dim gce_str As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dg, dr("posdetailuuid").ToString.Replace("'", ""))

                        ' Delivery and service charge rows are recognised by their displayed code
                        ' (after the detail-row override, before the nickname swap), and their
                        ' nickname and item id are remembered.
                        If itemcode = "Delivery Charges" Then
                            deliveryChargesName = nickname
                            deliveryChargesItemuuid = itemuuid
                        End If

                        If itemcode = "Service Charges" Then
                            serviceName = nickname
                            serviceitemuuid = itemuuid
                        End If

                        ' When the option is on, a non-empty nickname replaces the code shown on
                        ' the receipt; the charge detection above has already run on the
                        ' unreplaced code.
                        If WELSALIXAdmin3x.varDtlNameWithNick And nickname <> "" Then itemcode = nickname
                        itemuuidlist.Add(itemuuid & "~~" & itemamt & "~~" & itemqty & "~~" & discamt)

                        Dim voidprefix As String = ""
                        ' Rows with setid "1" are printed with a "--" prefix and are left out of
                        ' itemDetails, so they do not reach the tax_cls totals. With
                        ' varDtlHideSetDetails on they skip printing and the running sums too,
                        ' although their itemuuidlist entry has already been added.
                        If setid = "1" Then
                            voidprefix = "--"
                            If WELSALIXAdmin3x.varDtlHideSetDetails Then
                                Continue While
                            End If
                        Else
                            itemCountIndex += 1
                            voidprefix = ""

                            'set input if not voided 
                            Dim per_unit_price As Double = savepricewithtax
                            itemDetails(index_of_itemDetails).itemuuid = itemuuid

                            ' The stored unit price is reduced by the row's discount percentage.
                            ' For example, price 10 with percent 10 gives 10 − 10 × 10 / 100 = 9.
                            itemDetails(index_of_itemDetails).unitPrice = per_unit_price - per_unit_price * Val(disc_percentage) / 100
                            itemDetails(index_of_itemDetails).qty = itemqty
                            itemDetails(index_of_itemDetails).discount_percentage = disc_percentage

                            ' A positive tax amount is turned into a tax string by
                            ' tax_cls.getTaxChargeString. A zero amount on an inclusive-percentage
                            ' row is recorded as "0% incl", and any other zero-tax row leaves tax
                            ' unset.
                            If tax_amount > 0 Then
                                Dim tax_str As String = tax_cls.getTaxChargeString(tax_type, tax_amount)
                                itemDetails(index_of_itemDetails).tax = tax_str
                                itemDetails(index_of_itemDetails).tax_type = tax_type
                            Else
                                If tax_type = "Inclusive Percentage" Then
                                    itemDetails(index_of_itemDetails).tax = "0% incl"
                                End If
                            End If
                            itemDetails(index_of_itemDetails).taxcode = taxCode

                            index_of_itemDetails += 1
                        End If

                        prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbNewLine
                        ' The per-row markup comes entirely from prepareReceiptString80_itemDtl_4,
                        ' surrounded by the item font size and a reset to the default size.
                        prnstr = prnstr & prepareReceiptString80_itemDtl_4(voidprefix, posuuid, itemuuid, itemamt, savepricewithtax, itemqty, itemcode, itemdesc, groupremark, serialno,
                                            discamt, unitname, option_str, instruction2, voucher, posdtluuid,
                                            type, adminuuid, setid, tax_type, tax_amount, hide_from_receipt, taxCode, ibd, inv_imagepath, serial_ctrl_online, itemcode_orj, False)
                        prnstr = prnstr & "~~font size~~default" & vbNewLine

                        getTotalDiscount += Val(discamt)
                        itemamtdtl += Val(itemamt)

                        ' The quantity counter includes only rows not flagged as hidden. When
                        ' varFooterDeliveryCharge is on, Delivery Charges rows are excluded as
                        ' well; when it is off, every visible row is counted.
                        If hide_from_receipt = 0 Then
                            If (WELSALIXAdmin3x.varFooterDeliveryCharge And itemcode_orj <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge Then
                                deliverychrgqty += Val(itemqty)
                            End If

                        End If
                        ' After a Service Charges row has been seen, this row's amount and the
                        ' amounts of all later rows are taken back out of itemamtdtl, so rows
                        ' after the service charge do not add to that sum.
                        If serviceitemuuid <> "" Then
                            itemamtdtl -= Val(itemamt)
                        End If
                    End While 'end of category dtl
                    dr.Close()
                Next
            Else
                ' This query is the same as the per-category one but has no category filter, so
                ' every detail row of the sale is listed in one pass.
                .CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname,i.inv_imagepath, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & str_suffix & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & str_suffix & " ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid ='" & posuuid & "' order by posdetail.itemid_drink"
                .CommandText = tsql_mysql.t_my_select(.CommandText)
                dr = .ExecuteReader

                prnstr += "~~column size~~||" & vbNewLine
                prnstr += " " & vbNewLine
                ' Unlike the categorized path, no category caption is printed, and the heading
                ' uses a 400-wide first column with both cells centred.
                prnstr += "~~column size~~400|" & vbNewLine
                prnstr += "~~alignDef~~C|C" & vbNewLine
                prnstr += "" & "Img" & "|" & " " & "Item Code" & vbNewLine
                prnstr += "~~dottedline~~" & vbNewLine
                prnstr += "~~font style~~default" & vbNewLine

                Dim itemCountIndex As Integer = 0
                While dr.Read()
                    Dim itemqty As String
                    Dim itemamt As String
                    Dim itemcode As String
                    Dim itemdesc As String

                    Dim groupremark As String
                    Dim serialno As String

                    Dim discamt As String
                    Dim disc_percentage As String

                    Dim unitname As String

                    Dim itemuuid As String
                    Dim option_str As String
                    Dim voucher As String
                    Dim posdtluuid As String
                    Dim adminuuid As String
                    Dim savepricewithtax As String
                    Dim setid As String

                    Dim tax_type As String
                    Dim tax_amount As Double

                    '=========Get the Data
                    itemuuid = dr("itemuuid").ToString.Replace("'", "")
                    ' Applies the same price × quantity rule as in the categorized loop; the row
                    ' handling that follows mirrors that loop step for step.
                    itemamt = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString

                    savepricewithtax = dr("price").ToString.Replace("'", "")
                    itemqty = dr("itemqty").ToString.Replace("'", "")
                    itemcode = dr("itemcode").ToString
                    Dim itemcode_orj As String = itemcode
                    remarkitemcode = dr("dtlitemcode").ToString

                    If remarkitemcode <> "" Then
                        itemcode = remarkitemcode
                    End If

                    itemdesc = dr("itemdesc").ToString
                    groupremark = dr("remark").ToString
                    serialno = dr("serialno").ToString.Replace("'", "")
                    discamt = dr("discount").ToString.Replace("'", "")
                    disc_percentage = dr("percent").ToString.Replace("'", "")
                    unitname = dr("unitname").ToString.Replace("'", "")
                    option_str = inventory3x_cls.getItemOptionsInPOSDtlFromDT(aod, dr("posdetailuuid").ToString.Replace("'", ""))
                    instruction2 = dr("instruction").ToString.Replace("'", "")
                    voucher = dr("voucher").ToString.Replace("'", "")
                    posdtluuid = dr("posdetailuuid").ToString.Replace("'", "")
                    adminuuid = dr("adminuuid").ToString.Replace("'", "")
                    setid = dr("setid").ToString.Replace("'", "")

                    tax_type = dr("tax_type").ToString.Replace("'", "")
                    tax_amount = Val(dr("tax_amount").ToString.Replace("'", ""))
                    Dim hide_from_receipt As Integer = Val(dr("hide_from_receipt").ToString)
                    Dim taxCode As String = dr("taxcode").ToString.Replace("'", "")
                    Dim nickname As String = dr("nickname").ToString.Replace("'", "")
                    Dim inv_imagepath As String = dr("inv_imagepath").ToString.Replace("'", "")
                    Dim serial_ctrl_online As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim gce_str As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dg, dr("posdetailuuid").ToString.Replace("'", ""))

                    If itemcode = "Delivery Charges" Then
                        deliveryChargesName = nickname
                        deliveryChargesItemuuid = itemuuid
                    End If

                    If itemcode = "Service Charges" Then
                        serviceName = nickname
                        serviceitemuuid = itemuuid
                    End If

                    If WELSALIXAdmin3x.varDtlNameWithNick And nickname <> "" Then itemcode = nickname

                    itemuuidlist.Add(itemuuid & "~~" & itemamt & "~~" & itemqty & "~~" & discamt)

                    Dim voidprefix As String = ""
                    ' Handles set rows the same way as above: "--" prefix, no itemDetails entry,
                    ' and skipped entirely when set details are hidden.
                    If setid = "1" Then
                        voidprefix = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then
                            Continue While
                        End If
                    Else
                        itemCountIndex += 1
                        voidprefix = ""

                        'set input if not voided 
                        Dim per_unit_price As Double = savepricewithtax
                        itemDetails(index_of_itemDetails).itemuuid = itemuuid

                        ' The discounted unit price stored for tax_cls; for example, price 20 with
                        ' percent 25 gives 15.
                        itemDetails(index_of_itemDetails).unitPrice = per_unit_price - per_unit_price * Val(disc_percentage) / 100
                        itemDetails(index_of_itemDetails).qty = itemqty
                        itemDetails(index_of_itemDetails).discount_percentage = disc_percentage

                        If tax_amount > 0 Then
                            Dim tax_str As String = tax_cls.getTaxChargeString(tax_type, tax_amount)
                            itemDetails(index_of_itemDetails).tax = tax_str
                            itemDetails(index_of_itemDetails).tax_type = tax_type
                        Else
                            If tax_type = "Inclusive Percentage" Then
                                itemDetails(index_of_itemDetails).tax = "0% incl"
                            End If
                        End If
                        itemDetails(index_of_itemDetails).taxcode = taxCode

                        index_of_itemDetails += 1
                    End If


                    prnstr = prnstr & "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbNewLine
                    prnstr = prnstr & prepareReceiptString80_itemDtl_4(voidprefix, posuuid, itemuuid, itemamt, savepricewithtax, itemqty, itemcode, itemdesc, groupremark, serialno,
                                        discamt, unitname, option_str, instruction2, voucher, posdtluuid,
                                        type, adminuuid, setid, tax_type, tax_amount, hide_from_receipt, taxCode, ibd, inv_imagepath, serial_ctrl_online, itemcode_orj, False)

                    prnstr = prnstr & "~~font size~~default" & vbNewLine

                    getTotalDiscount += Val(discamt)
                    itemamtdtl += Val(itemamt)

                    ' Applies the same visible-row quantity rule, excluding Delivery Charges rows
                    ' only when the footer delivery-charge option is on.
                    If hide_from_receipt = 0 Then
                        If (WELSALIXAdmin3x.varFooterDeliveryCharge And itemcode_orj <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge Then
                            deliverychrgqty += Val(itemqty)
                        End If

                    End If
                    If serviceitemuuid <> "" Then
                        itemamtdtl -= Val(itemamt)
                    End If
                End While 'end of category dtl
                dr.Close()
            End If

            Dim getdiscount As Decimal
            Dim totalpaid As Decimal
            Dim totalreturn As Decimal

            ' The payment query reuses @posuuid from the shared command. Tourism tax columns are
            ' coalesced so that a payment row with nulls still yields 0 or an empty type.
            .CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher" & _
            "  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value" & _
            " From pos_payment" & str_suffix & " p" & _
            " Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id " & _
            " Where p.posuuid = @posuuid"
            dr = .ExecuteReader
            dr.Read()

            ' Each payment figure is read in its own Try, so a missing row or a bad value makes
            ' only that figure 0 instead of aborting the receipt.
            Try
                totalpaid = Val(dr("paidamount").ToString().Replace("'", ""))
            Catch ex As Exception
                totalpaid = 0
            End Try

            Try
                getdiscount = Val(dr("discount").ToString().Replace("'", ""))
            Catch ex As Exception
                getdiscount = 0
            End Try

            Try
                totalreturn = Val(dr("voucher").ToString().Replace("'", ""))
            Catch ex As Exception
                totalreturn = 0
            End Try

            ' Service charge amount and type default to the configured values and are replaced by
            ' this sale's stored values whenever the column can be read.
            Dim s_charge_amount As String = WELSALIXAdmin3x.varSrvcAmount
            Try
                s_charge_amount = dr("s_charge_amount").ToString()
            Catch ex As Exception

            End Try
            Dim s_charge_type As String = WELSALIXAdmin3x.varSrvcType
            Try
                s_charge_type = dr("s_charge_type").ToString()
            Catch ex As Exception

            End Try


            ' Despite its name, taxtype holds the stored otax_amount, falling back to
            ' varTaxAmount. It is converted with CDbl when computing the taxed total.
            Dim taxtype As String = WELSALIXAdmin3x.varTaxAmount
            Try
                taxtype = dr("otax_amount").ToString()
            Catch ex As Exception

            End Try

            ' Both totals are computed from the itemDetails array filled in the detail loop, so
            ' set rows, which were never added to it, do not count.
            Dim gettotalitemDtl As Double = tax_cls.getTotalItem(itemDetails)
            Dim gettotalitemDtlExcludeTax As Double = tax_cls.getTotalItemExcludeTax(itemDetails, s_charge_type, s_charge_amount)

            Dim dp = New DataTable()
            ' The offline and third-party voucher helpers fill their tables and return the amounts
            ' covered; both are subtracted as payments already made.
            Dim offline_paid_amount As Double = pos_cls.loadOfflineVoucher(dp, posuuid, gettotalitemDtl)
            Dim dp2 = New DataTable()
            Dim party_paid_amount As Double = pos_cls.load3rdPartyVoucher(dp2, posuuid, gettotalitemDtl)

            ' For example, items 100, discount 10, offline vouchers 20 and third-party vouchers 0
            ' give netpayDis = 70.
            Dim netpayDis As Double = gettotalitemDtl - Convert.ToDouble(getdiscount) - offline_paid_amount - party_paid_amount

            'Charges Processing
            Dim str_totalchargesNEW As String = ""
            Dim srvcfix As Double = 0
            Dim srvc_charge_type_amount As String = tax_cls.getServiceChargeString(s_charge_type, s_charge_amount)
            Dim total_itemamount_dtl As Double = 0
            Dim total_itemamount_dtl_taxed As Double = 0

            'tourism_tax_value
            Dim tourism_tax_value As Double = CDbl(dr("tourism_tax_value").ToString())
            Dim tourism_tax_enabled As Integer = CInt(dr("tourism_tax_enabled").ToString())
            Dim tourism_tax_type As String = dr("tourism_tax_type").ToString()
            Dim tourism_tax_amount As Double = CDbl(dr("tourism_tax_amount").ToString())
            Dim voucher_deposit As Double = offline_paid_amount + party_paid_amount
            ' The vouchers are capped so that discount plus vouchers never exceeds the item total.
            ' For example, total 100, discount 30 and vouchers 80 make 110, so voucher_deposit
            ' becomes 100 − 30 = 70.
            If Convert.ToDouble(getdiscount) + voucher_deposit > gettotalitemDtl And voucher_deposit > 0 Then
                voucher_deposit = gettotalitemDtl - Convert.ToDouble(getdiscount)
            End If
            ' srvcfix starts at 0, is passed to both tax_cls calls, and is then formatted with two
            ' decimals into str_totalchargesNEW.
            total_itemamount_dtl_taxed = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemDetails, gettotalitemDtl, (Convert.ToDouble(getdiscount) + voucher_deposit), srvcfix, srvc_charge_type_amount, s_charge_type) + tourism_tax_value
            total_itemamount_dtl = tax_cls.getTotalValueTaxed(itemDetails, gettotalitemDtl, (Convert.ToDouble(getdiscount) + voucher_deposit), srvcfix, CDbl(taxtype))
            str_totalchargesNEW = srvcfix.ToString("0.00")

            If type.PaymentInfo Then
                prnstr = prnstr & "~~dottedline~~" & vbNewLine
                ' The payment block switches to a five-column layout. The first column's alignment
                ' comes from paymentInfoAlign(), and the numeric columns are right-aligned.
                prnstr = prnstr & "~~column size~~377|3|170|170|130" & vbNewLine
                prnstr = prnstr & "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbNewLine

                If WELSALIXAdmin3x.varFooterTotal Then
                    ' Total adds the summed row discounts back onto the item total. For example,
                    ' 95 + 5 prints as 100, rounded to setDecimal() and then formatted by
                    ' FormatNumber with the default number of digits.
                    prnstr = prnstr & "Total |||" & FormatNumber(Val((gettotalitemDtl + Convert.ToDouble(getTotalDiscount)).ToString(WELSALIXAdmin3x.setDecimal())), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & "|" & vbNewLine
                End If
            End If

            ' This is the footer version of the reprint line, using the same %n rule as the header
            ' version: the printed number is the value from getReceiptPrintedCopy plus one.
            If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
                Dim nTime As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)

                prnstr = prnstr & ("~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString()) & vbNewLine
                prnstr = prnstr & ("|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (nTime + 1).ToString()) & "|") & vbNewLine
                prnstr = prnstr & "~~font size~~default" & vbNewLine
            End If

            ' The footer barcode repeats the transaction number and is independent of the top
            ' barcode, so both can print.
            If WELSALIXAdmin3x.varReceiptWithBarcodeFooter Then
                prnstr = prnstr & "~~barcode_start~~" & pos_transno & "~~barcode_end~~" & vbNewLine
            End If

            ' The assembled markup is returned as a single string; no printing happens in this
            ' method.
            Return prnstr

        End With
    End Function


End Class
