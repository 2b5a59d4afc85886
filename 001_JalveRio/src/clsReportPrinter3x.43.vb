' Builds the 80 mm receipt for one POS transaction as a single markup string, where "~~...~~"
' directives set layout, fonts, images and barcodes, and "|" separates the cells of each printed
' row. It reads the transaction header first and prints the logo, the shop header and customer
' details from it. Optional job sheet, appointment and vehicle lines follow, then the item lines,
' with or without category grouping, and the payment, tax and footer sections. The item loop fills
' the item_details array, and tax_cls later turns that array into the totals, the tax lines and
' the tax summary. The command cmdpos and its connection are reused one query after another, so
' each of its readers must be closed before the next query runs on it.
Imports System.Data.SqlClient
Imports System.IO
Imports ixlavel

Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns the receipt markup for posuuid, or "" when posuuid is empty. The flags on type
    ''' (Logo, Header, TransInfo, PaymentInfo) decide which large sections are written, and each
    ''' section is further gated by WELSALIXAdmin3x settings. dummy switches the queries to the
    ''' "_dummy" tables. reprint adds the printed-copy notice in the header or footer, as
    ''' varLimitReceiptReprintTxtLoc sets.
    ''' </summary>
    Function prepareReceipt80Layout7(ByVal rpt_type As clsReportPrinter3x.rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional reprint As Boolean = False) As String
        ' An empty id returns at once, before any cache lookup or connection is opened.
        If posuuid = "" Then Return ""

        ' postfix is appended to several table names in the queries below and is passed to
        ' getItemCountInPOSDetail, so a dummy receipt reads its own set of tables.
        Dim postfix As String = ""
        If dummy Then
            postfix = "_dummy"
        End If

        ' The option and barcode tables are loaded once here and then searched per item row,
        ' instead of running a query for each detail line.
        Dim dt_option As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dtBarcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dtGoodsExchange As New DataTable
        ' When goods exchange is off, dtGoodsExchange is Nothing, and that Nothing is what reaches
        ' getGoodsExchangeInPOSDtlFromDT for every item.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dtGoodsExchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dtGoodsExchange = Nothing
        End If

        ' Both stay empty unless the TransInfo block fills them. The bottom table-number line
        ' tests Val(tableno), and Val("") is 0, so that line is then skipped.
        Dim tableno As String = ""
        Dim tableno_pax As String = ""

        ' This command's connection stays open until near the end of the method and is reused for
        ' the category, item and payment queries. Only one reader can be open on it at a time.
        Dim cmdpos As SqlCommand = getCmd()
        cmdpos.Connection.Open()
        ' Payments are left-joined, so a transaction with several payment rows returns several
        ' rows here. Only the first row is read. The pos_layout join is on p.tableno, which is why
        ' tableno acts as a layout id below.
        cmdpos.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & postfix & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & postfix & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=@companyid"
        cmdpos.Parameters.AddWithValue("@posuuid", posuuid)
        cmdpos.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim pos As SqlDataReader = cmdpos.ExecuteReader
        ' The result of Read is not checked. Every later pos(...) field comes from this first row
        ' while the reader is open.
        pos.Read()

        Dim personuid As String = pos("personid").ToString
        Dim transno = pos("transno").ToString
        ' transdate is printed with the configured header date format plus a 12-hour time.
        Dim transDate As String = Date.Parse(pos("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        Dim insertby As String = WELSALIX3x.getAdminUserCodeFromAdminID(pos("insertby")).ToString
        Dim personid As String = WELSALIX3x.getAdminUserCodeFromAdminID(pos("personid")).ToString
        ' This payment type string drives the Payment Type line, the card-type, allowance and
        ' room-service lookups, the voucher split, the Cash-line removal and the change
        ' calculation further down.
        Dim paymentType As String = runningReceipt3x.getPaymenttype(posuuid)

        Dim name As String = pos("comname").ToString
        Dim PIC As String = pos("contact_person").ToString
        Dim phone As String = pos("office_no").ToString
        Dim email As String = pos("email").ToString
        Dim gst As String = pos("gstno").ToString
        Dim verbal As String = pos("verbal").ToString
        Dim status As String = pos("status").ToString
        Dim remark As String = pos("remark").ToString
        Dim customeruuid As String = pos("customeruuid").ToString

        Dim pickupdate As String = ""
        Dim pickupdone As String = ""
        Dim warrantydate As String = ""
        Dim warrantyenddate As String = ""
        Dim servicedate As String = ""
        Dim servicedonedate As String = ""

        ' If TryParse fails, it leaves Date.MinValue, whose year is 1. The test Year > 2010
        ' therefore drops unparsable values and any date in 2010 or earlier. The done date is
        ' examined only when a due date passed, and any exception leaves both strings empty.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim dpickupdate As Date
                Date.TryParse(pos("duedate").ToString, dpickupdate)
                If pos("duedate").ToString <> "" And dpickupdate.Year > Val("2010") Then
                    pickupdate = "Pickup Date: " & dpickupdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                    Dim dpickupdone As Date
                    Date.TryParse(pos("pickup_donedate").ToString, dpickupdone)
                    If pos("pickup_donedate").ToString <> "" And dpickupdone.Year > Val("2010") Then
                        pickupdone = "Pickup Done: " & dpickupdone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        ' Same rule as the pickup dates: the warranty end prints only when a warranty start later
        ' than 2010 exists.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim dwarrantydate As Date
                Date.TryParse(pos("warrantydate").ToString, dwarrantydate)
                If pos("warrantydate").ToString <> "" And dwarrantydate.Year > Val("2010") Then
                    warrantydate = "Warranty Date: " & dwarrantydate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                    Dim warrantyenddatedone As Date
                    Date.TryParse(pos("warranty_donedate").ToString, warrantyenddatedone)
                    If pos("warranty_donedate").ToString <> "" And warrantyenddatedone.Year > Val("2010") Then
                        warrantyenddate = "Warranty End: " & warrantyenddatedone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        ' Same rule again for service and service-done dates. Each of the three blocks only fills
        ' strings here; they are printed later, inside the TransInfo section.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim dservicedate As Date
                Date.TryParse(pos("servicedate").ToString, dservicedate)
                If pos("servicedate").ToString <> "" And dservicedate.Year > Val("2010") Then
                    servicedate = "Service Date: " & dservicedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                    Dim servicedonedate1 As Date
                    Date.TryParse(pos("service_donedate").ToString, servicedonedate1)
                    If pos("service_donedate").ToString <> "" And servicedonedate1.Year > Val("2010") Then
                        servicedonedate = "Service Done: " & servicedonedate1.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' prepared collects every emitted row and directive in order, and it is the returned
        ' value.
        Dim prepared As String = ""
        ' The barcode directive wraps the receipt number, and it is written before the margins are
        ' set.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            prepared &= "~~barcode_start~~" & transno & "~~barcode_end~~" & vbCrLf
        End If

        Dim paymentType_dummy As String = ""
        prepared &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        prepared &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        prepared &= " " & vbCrLf

        ' This is the default three-column grid. Header text is written as "|text|" into the
        ' middle cell. Any alignment setting other than "Left" or "Right" falls through to
        ' centred.
        prepared &= "~~column size~~3|844|3" & vbCrLf
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            prepared &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            prepared &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            prepared &= "~~alignDef~~C|C|C" & vbCrLf
        End If
        ' The logo markup is built once here. It goes at the top of the receipt, or into the
        ' chosen footer at the end, depending on the two footer-logo flags.
        Dim logo As String = ""
        If type.Logo Then
            Dim pathLogo As String = ""
            ' With custom headers on, the image comes from the transaction's pos_header row. If
            ' imagepath is empty, no logo is used, because the ElseIf covers only the
            ' custom-header-off case. A missing file also leaves pathLogo empty.
            If WELSALIXAdmin3x.varUseHeaderCustom And pos("imagepath").ToString <> "" Then
                If File.Exists(generalImgPath & "\custom_header\" & pos("imagepath").ToString) Then pathLogo = generalImgPath & "\custom_header\" & pos("imagepath").ToString
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom Then
                If File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then pathLogo = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If
            ' Widths come from the configured logo size: for var80mmLogoSize = 200, logoWidth =
            ' Floor(200 × 2.6) = 520 and remainWidth = Floor((315 − 200) / 2 × 2.6) = Floor(149.5)
            ' = 149.
            If pathLogo <> "" Then
                Dim inc As Integer = 315

                Dim logoWidth As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                Dim remainWidth As Integer = Math.Floor((inc - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6)

                ' The image goes into the first, last or middle cell to match the header
                ' alignment, and the two other cells share the remaining width.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    logo &= "~~column size~~" & logoWidth & "|" & remainWidth & "|" & remainWidth & vbCrLf
                    logo &= "~~imgpathstart~~" & pathLogo & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    logo &= "~~column size~~" & remainWidth & "|" & remainWidth & "|" & logoWidth & vbCrLf
                    logo &= "||~~imgpathstart~~" & pathLogo & "~~imgpathend~~" & vbCrLf
                Else
                    logo &= "~~column size~~" & remainWidth & "|" & logoWidth & "|" & remainWidth & vbCrLf
                    logo &= "|~~imgpathstart~~" & pathLogo & "~~imgpathend~~|" & vbCrLf
                End If
            End If
        End If
        ' The logo prints at the top only when neither footer-logo option claims it. The grid is
        ' then restored, because the logo row changed the column sizes.
        If type.Logo And Not WELSALIXAdmin3x.varUseLogoCashFooter And Not WELSALIXAdmin3x.varUseLogoOrderFooter Then
            prepared &= logo
            prepared &= "~~column size~~3|844|3" & vbCrLf
        End If

        ' A non-empty pos_receipt_label from the custom header replaces the default title printed
        ' before the receipt number.
        Dim receiptTitle As String = ""
        If type.Header Then
            ' Custom header lines come from the pos_header row linked to the transaction. Only the
            ' first line gets bold and the first-row font size. Empty lines are skipped, so there
            ' are no blank rows.
            If WELSALIXAdmin3x.varUseHeaderCustom And pos("pos_headeruuid").ToString <> "" Then
                If pos("pos_line1").ToString <> "" Then
                    prepared &= "~~font style~~bold" & vbCrLf
                    prepared &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    prepared &= "|" & pos("pos_line1").ToString & "|" & vbCrLf
                    prepared &= "~~font size~~default" & vbCrLf
                End If
                If pos("pos_line2").ToString <> "" Then
                    prepared &= "|" & pos("pos_line2").ToString & "|" & vbCrLf
                End If
                If pos("pos_line3").ToString <> "" Then
                    prepared &= "|" & pos("pos_line3").ToString & "|" & vbCrLf
                End If
                If pos("pos_line4").ToString <> "" Then
                    prepared &= "|" & pos("pos_line4").ToString & "|" & vbCrLf
                End If
                If pos("pos_line5").ToString <> "" Then
                    prepared &= "|" & pos("pos_line5").ToString & "|" & vbCrLf
                End If
                If pos("pos_line6").ToString <> "" Then
                    prepared &= "|" & pos("pos_line6").ToString & "|" & vbCrLf
                End If

                If pos("pos_receipt_label").ToString <> "" Then
                    receiptTitle = pos("pos_receipt_label").ToString
                End If
            Else
                ' Source order: the global receipt header when custom headers are on and either
                ' the global flag is set or the 80 mm header is off; otherwise the 80 mm header;
                ' otherwise the single headeraddr text.
                If WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.var80UseHeader) Then
                    If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                        prepared &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                        prepared &= "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", transno) & "|" & vbCrLf
                        prepared &= "~~font size~~default" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                        prepared &= "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                        prepared &= "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transno) & "|" & vbCrLf
                        prepared &= "~~font size~~default" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                        prepared &= "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                        prepared &= "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                        prepared &= "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                        prepared &= "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                    End If
                ElseIf WELSALIXAdmin3x.var80UseHeader Then
                    If WELSALIXAdmin3x.var80ReceiptHeader1 <> "" Then
                        prepared &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderFirstRowFontSize & vbCrLf
                        prepared &= "|" & WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", transno) & "|" & vbCrLf
                        prepared &= "~~font size~~default" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader2 <> "" Then
                        prepared &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderSecondRowFontSize & vbCrLf
                        prepared &= "|" & WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", transno) & "|" & vbCrLf
                        prepared &= "~~font size~~default" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader3 <> "" Then
                        prepared &= "|" & WELSALIXAdmin3x.var80ReceiptHeader3 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader4 <> "" Then
                        prepared &= "|" & WELSALIXAdmin3x.var80ReceiptHeader4 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader5 <> "" Then
                        prepared &= "|" & WELSALIXAdmin3x.var80ReceiptHeader5 & "|" & vbCrLf
                    End If
                    If WELSALIXAdmin3x.var80ReceiptHeader6 <> "" Then
                        prepared &= "|" & WELSALIXAdmin3x.var80ReceiptHeader6 & "|" & vbCrLf
                    End If
                Else
                    ' Line breaks become ~~newline~~, so a multi-line address stays inside one
                    ' middle cell instead of splitting the row.
                    If WELSALIX3x.headeraddr <> "" Then
                        prepared &= "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                    End If
                End If
            End If

            ' The company tax number is printed under the header only when enabled and non-empty.
            If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then prepared &= "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
        End If

        If type.TransInfo Then
            ' The flags are checked again even though the strings are already empty when a flag is
            ' off; the result is the same either way.
            If WELSALIXAdmin3x.varHeaderPickupDate Then
                If pickupdate <> "" Then prepared &= "|" & pickupdate & "|" & vbCrLf
                If pickupdone <> "" Then prepared &= "|" & pickupdone & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderWarrantyDate Then
                If warrantydate <> "" Then prepared &= "|" & warrantydate & "|" & vbCrLf
                If warrantyenddate <> "" Then prepared &= "|" & warrantyenddate & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderServiceDate Then
                If servicedate <> "" Then prepared &= "|" & servicedate & "|" & vbCrLf
                If servicedonedate <> "" Then prepared &= "|" & servicedonedate & "|" & vbCrLf
            End If

            ' The contact label defaults to "Contact". The redeem-point and prepaid-credit
            ' balances are printed only inside this block, so they need a customer name on the
            ' transaction.
            If WELSALIXAdmin3x.varReceiptContactName Then
                If name <> "" Then
                    prepared &= "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbCrLf
                    prepared &= "|" & IIf(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & ": " & pos("comname").ToString & "|" & vbCrLf
                    prepared &= "~~font size~~default" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                        ' Val turns a non-numeric or empty balance into 0, so zero or missing
                        ' balances are not printed.
                        Dim amount As String = contact_dll.getMemberRedeemBalance(customeruuid)
                        If Val(amount) > 0 Then
                            prepared &= "|" & WELSALIXAdmin3x.varHeaderRedeemPointText & ": " & amount & "|" & vbCrLf
                        End If
                    End If

                    If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                        ' The prepaid credit balance is looked up by the transaction id, not by
                        ' customeruuid as the redeem balance is.
                        Dim amount As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                        If Val(amount) > 0 Then
                            prepared &= "|" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " & amount & "|" & vbCrLf
                        End If
                    End If
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactPIC And PIC <> "" Then prepared &= "|Contact Person: " & PIC & "|" & vbCrLf
            Dim address As String = ""
            If WELSALIXAdmin3x.varReceiptContactAddress Then
                address = contact_dll.getAddress(customeruuid)
                ' Address line breaks are converted the same way as headeraddr, to keep the
                ' address in one cell.
                address = address.Replace(vbCrLf, "~~newline~~")
                If Trim(address) <> "" Then prepared &= "|Address: " & address & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptContactNRIC Then
                Dim ic As String = pos("ic").ToString
                If ic <> "" Then prepared &= "|" & WELSALIXAdmin3x.varReceiptContactNRICText & ": " & ic & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderTerm And verbal <> "" Then prepared &= "|Term: " & verbal & "|" & vbCrLf
            If WELSALIXAdmin3x.varReceiptContactPhoneNo And phone <> "" Then prepared &= "|Phone: " & phone & "|" & vbCrLf
            If WELSALIXAdmin3x.varReceiptContactEmail And email <> "" Then prepared &= "|Email: " & email & "|" & vbCrLf
            If WELSALIXAdmin3x.varReceiptContactGST And gst <> "" Then prepared &= "|" & WELSALIXAdmin3x.varTaxLabel & ": " & gst & "|" & vbCrLf
            If WELSALIXAdmin3x.varReceiptContactRemark And remark <> "" Then prepared &= "|Remark: " & remark & "|" & vbCrLf
            If WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
                Dim customMemNo As String = pos("custom_member_no").ToString
                If customMemNo <> "" Then prepared &= "|Member No: " & pos("custom_member_no").ToString & "|" & vbCrLf
            End If

            ' tableno keeps the raw pos.tableno value, and tableno_pax pairs the label with the
            ' joined layout name. The bottom-of-receipt table line reuses both.
            tableno = pos("tableno").ToString
            tableno_pax = WELSALIXAdmin3x.varHeaderTableNoText & ": " & pos("pos_layout_name").ToString
            Dim pax As String = ""
            pax = "Pax: " & pos("customerid").ToString
            ' VB's And binds tighter than Or, so the test reads Pax Or (TableNo And top position).
            ' It also needs a table number or a pax count, taken from the customerid column, above
            ' 0. For tableno "0" and customerid "2", the line still prints.
            If (WELSALIXAdmin3x.varHeaderPax Or WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionTop) And ((Val(tableno)) > 0 Or (Val(pos("customerid").ToString) > 0)) Then
                prepared &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                ' When only one of pax or table is enabled, the other part is an empty string,
                ' which leaves an extra space beside the printed part.
                prepared &= "|" & IIf(WELSALIXAdmin3x.varHeaderTableNo, tableno_pax, "") & " " & IIf(WELSALIXAdmin3x.varHeaderPax, pax, "") & "|" & vbCrLf
                prepared &= "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "" Then prepared &= "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbCrLf
            If WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "" Then prepared &= "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbCrLf
            If WELSALIXAdmin3x.varHeaderInsertBy And pos("insertby").ToString <> "" Then prepared &= "|Insert by: " & insertby & "|" & vbCrLf

            prepared &= "|  |" & vbCrLf

            ' For card payments, the distinct card types from the payment history are joined with
            ' commas. Two types A and B print as "Payment Type: Credit Card(A,B)", and with none
            ' it prints plain.
            If paymentType = "Credit Card" Then
                ' This query uses a separate command from getCmd and opens and closes its
                ' connection itself, while the header reader is still open on cmdpos.
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()
                cmd.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim lst As SqlDataReader = cmd.ExecuteReader
                Dim card_types_str As String = ""
                While lst.Read
                    Dim card_type As String
                    card_type = lst("card_type").ToString
                    If card_type <> "" Then
                        If card_types_str = "" Then
                            card_types_str = card_type
                        Else
                            card_types_str &= "," & card_type
                        End If
                    End If
                End While
                lst.Close()
                cmd.Connection.Close()
                If card_types_str <> "" Then
                    prepared &= "|Payment Type: " & paymentType & "(" & card_types_str & ")|" & vbCrLf
                Else
                    prepared &= "|Payment Type: " & paymentType & "|" & vbCrLf
                End If
            Else
                prepared &= "|Payment Type: " & paymentType & "|" & vbCrLf
            End If
            ' For allowance payments, the employee name comes from the customer row linked through
            ' allowance_employee_uuid. MAX collapses the history rows of the transaction into one.
            If (paymentType = "Allowance (OC)") Or (paymentType = "Allowance (Entertainment)") Then
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()
                cmd.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim add_note As SqlDataReader = cmd.ExecuteReader
                add_note.Read()
                Dim customer As String = add_note("comname").ToString
                prepared &= "|Employee's Name: " & customer & "|" & vbCrLf
                add_note.Close()
                cmd.Connection.Close()
            End If
            ' For room service, the room number is taken the same way, as the MAX over the
            ' transaction's payment history rows.
            If paymentType = "Room Service" Then
                Dim cmdRS As SqlCommand = getCmd()
                cmdRS.Connection.Open()
                cmdRS.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmdRS.Parameters.AddWithValue("@posuuid", posuuid)
                cmdRS.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim rs As SqlDataReader = cmdRS.ExecuteReader
                rs.Read()
                Dim roomNo As String = rs("roomNo").ToString
                prepared &= "|Room No.: " & roomNo & "|" & vbCrLf
                rs.Close()
                cmdRS.Connection.Close()
            End If

            ' The notice shows the next copy number: "%n" is replaced by getReceiptPrintedCopy +
            ' 1, so with 2 copies already printed it shows 3.
            If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then
                Dim num As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                prepared &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
                prepared &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", num + 1) & "|" & vbCrLf
                prepared &= "~~font size~~default" & vbCrLf
            End If

            ' An empty status or "None" prints nothing. "Delivered By" appears only for Delivery
            ' status. The footer's "Opened By" line excludes Delivery, so the two never both
            ' print.
            If status <> "" And status <> "None" Then
                prepared &= "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString & vbCrLf
                prepared &= "|Status: " & posStatusReceipt(status) & "|" & vbCrLf
                If WELSALIXAdmin3x.varHeaderOpenedBy AndAlso status = "Delivery" AndAlso personid <> "" Then
                    prepared &= "|Delivered By: " & personid & "|" & vbCrLf
                End If
                prepared &= "~~font size~~default" & vbCrLf
            End If
        End If

        ' The header reader must be closed here, because cmdpos runs the category and item queries
        ' next on the same connection.
        pos.Close()

        ' Only the newest job sheet (TOP 1 ordered by jobdate descending) linked to the
        ' transaction is used. Rows whose offline is '3' are excluded, and the text goes through
        ' t_my_select before the adapter is built.
        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
            Dim sqlJobDet As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " & _
                " R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD " & _
                " from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            sqlJobDet = ixlavel.tsql_mysql.t_my_select(sqlJobDet)
            Dim dtJobDet As New DataTable
            Dim adpJobDet As SqlDataAdapter = getAdp(sqlJobDet)
            adpJobDet.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpJobDet.Fill(dtJobDet)
            If dtJobDet.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then
                    ' The + operator concatenates the DataRow values with the literals, and every
                    ' value is read from row 0.
                    prepared = prepared + "|" + "Job No.: " + dtJobDet.Rows(0)("jobno") + "|" + vbCrLf
                    prepared = prepared + "|" + "Job Date: " + dtJobDet.Rows(0)("jobdate") + "|" + vbCrLf
                End If
                If WELSALIXAdmin3x.varPrintJobDtl Then
                    prepared &= "|Staff: " & WELSALIXAdmin3x_local.getUserCode_Table(dtJobDet.Rows(0)("optician_admin_uuid")) & "|" & vbCrLf
                    prepared = prepared + "|" + "Frame: " + dtJobDet.Rows(0)("frame") + "|" + vbCrLf
                    prepared = prepared + "|" + "Lenses: " + dtJobDet.Rows(0)("lenses") + "|" + vbCrLf
                    prepared = prepared + "|" + "Remark: " + dtJobDet.Rows(0)("remark") + "|" + vbCrLf

                    ' This is a ten-column grid for the right-eye and left-eye rows under the
                    ' bracketed headings. The three-column grid and alignment are restored right
                    ' after the two rows.
                    prepared &= "~~column size~~3|50|100|100|100|100|100|120|120|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        prepared &= "~~alignDef~~L|L|L|L|L|L|L|L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        prepared &= "~~alignDef~~R|R|R|R|R|R|R|R|R|R" & vbCrLf
                    Else
                        prepared &= "~~alignDef~~C|C|C|C|C|C|C|C|C|C" & vbCrLf
                    End If
                    prepared &= "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    prepared = prepared + "|" + " R-|" + dtJobDet.Rows(0)("R_SPH") + "|" + dtJobDet.Rows(0)("R_CYL") + "|" + dtJobDet.Rows(0)("R_AX") + "|" + dtJobDet.Rows(0)("R_ADD") + "|" + dtJobDet.Rows(0)("R_VA") + "|" + dtJobDet.Rows(0)("SEG_HT") + "|" + dtJobDet.Rows(0)("OC_HT") + "|" + vbCrLf
                    prepared = prepared + "|" + " L-|" + dtJobDet.Rows(0)("L_SPH") + "|" + dtJobDet.Rows(0)("L_CYL") + "|" + dtJobDet.Rows(0)("L_AX") + "|" + dtJobDet.Rows(0)("L_ADD") + "|" + dtJobDet.Rows(0)("L_VA") + "|" + dtJobDet.Rows(0)("L_SEG_HT") + "|" + dtJobDet.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    prepared &= "~~column size~~3|844|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        prepared &= "~~alignDef~~L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        prepared &= "~~alignDef~~R|R|R" & vbCrLf
                    Else
                        prepared &= "~~alignDef~~C|C|C" & vbCrLf
                    End If
                    ' The PD line shows the overall PD, then the right and left values separated
                    ' by " / ", under the configured label.
                    prepared = prepared + "|" + WELSALIXAdmin3x.varJobSheetNPDText & ": " + dtJobDet.Rows(0)("PD") + " " + dtJobDet.Rows(0)("R_PD") + " / " + dtJobDet.Rows(0)("L_PD") + "|" + vbCrLf
                End If
            End If
        End If

        ' As with the job sheet, only the newest appointment linked through doc_event is printed.
        ' The description line needs varPrintAppDtl as well.
        If WELSALIXAdmin3x.varPrintAppSumm Then
            Dim sqlApp As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            sqlApp = ixlavel.tsql_mysql.t_my_select(sqlApp)
            Dim dtApp As New DataTable
            Dim adpApp As SqlDataAdapter = getAdp(sqlApp)
            adpApp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpApp.Fill(dtApp)
            If dtApp.Rows.Count > 0 Then
                prepared = prepared + "|" + "Appointment: " + dtApp.Rows(0)("subject") + "|" + vbCrLf
                prepared = prepared + "|" + "App Date: " + dtApp.Rows(0)("events_time") + "|" + vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl Then
                    prepared = prepared + "|" + "Desc: " + dtApp.Rows(0)("events_body") + "|" + vbCrLf
                End If
            End If
        End If

        ' Vehicle lines use the first vehicle_doc row. Registration and mileage always print, and
        ' the model, maker, colour and remark need varPrintCarDtl.
        If WELSALIXAdmin3x.varPrintCarSumm Then
            Dim sqlCar As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
            Dim dtcar As New DataTable
            Dim adpCar As SqlDataAdapter = getAdp(sqlCar)
            adpCar.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpCar.Fill(dtcar)
            If dtcar.Rows.Count > 0 Then
                prepared = prepared + "|" + "Reg. No.: " + dtcar.Rows(0)("regno") + "|" + vbCrLf
                prepared &= "|Mileage: " & dtcar.Rows(0)("mileage").ToString & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl Then
                    prepared = prepared + "|" + "Model: " + dtcar.Rows(0)("model") + "|" + vbCrLf
                    prepared = prepared + "|" + "Maker: " + dtcar.Rows(0)("maker") + "|" + vbCrLf
                    prepared = prepared + "|" + "Color: " + dtcar.Rows(0)("color") + "|" + vbCrLf
                    prepared = prepared + "|" + "Remark: " + dtcar.Rows(0)("remark") + "|" + vbCrLf
                End If
            End If
        End If

        prepared &= "|Date: " & transDate & "|" & vbCrLf
        If WELSALIXAdmin3x.varHeaderTerminalName Then prepared &= "|Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbCrLf
        prepared &= "| | " & vbCrLf
        ' The title falls back from the header label, to varTitleFor80, to "Tax Invoice". Its font
        ' size is not reset; the receipt-number size set next replaces it.
        If WELSALIXAdmin3x.varTitleFor80Enabled Then
            prepared &= "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf
            prepared &= "|" & IIf(receiptTitle <> "", receiptTitle, IIf(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
        End If
        prepared &= "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
        prepared &= "|(" & IIf(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & transno & ")|" & vbCrLf
        prepared &= "~~font size~~default" & vbCrLf

        ' The queue number comes from reportprinter_dll for this transaction and is printed in its
        ' own font size.
        If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
            prepared &= "~~font size~~" + WELSALIXAdmin3x.varQueueNoFontSize.ToString + vbCrLf
            prepared &= "|" & "Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
            prepared &= "~~font size~~default" & vbCrLf
        End If

        ' These accumulate over every item row read. totalDisc and totalItemQty feed the footer;
        ' totalAmt is kept alongside them.
        Dim totalAmt As Decimal = 0.0
        Dim totalDisc As Decimal = 0.0
        Dim retInstruction As String = ""
        Dim totalItemQty As Decimal = 0.0

        ' Each row adds "itemid~~amount~~qty~~discount" to tmp_dtl_remark. category_hash maps
        ' category id to name in the order the categories were read.
        Dim tmp_dtl_remark As New List(Of String)
        Dim category_hash As New Dictionary(Of String, String)
        ' VB array bounds are upper indexes, so this gives counted_item + 1 slots. Non-set rows
        ' fill them from index 0, and any slot left over keeps its default, Nothing fields.
        Dim counted_item As Integer = tax_cls.getItemCountInPOSDetail(posuuid, postfix)
        Dim item_details(counted_item) As ixlavel.clsTax.itemdetail
        Dim item_detail_cnt As Integer = 0
        ' The nickname and item id of any "Delivery Charges" and "Service Charges" rows are kept
        ' for the footer charge lines.
        Dim delivery_charge As String = ""
        Dim product_of_delivery As String = ""

        Dim service_charge As String = ""
        Dim product_of_service As String = ""

        ' Category mode prints one header block and one item query per category. Otherwise a
        ' single query lists every item.
        If WELSALIXAdmin3x.varCategorizeItem Then
            cmdpos.CommandText = "Select c.category, c.categoryuuid From posdetail" & postfix & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join" & _
            " itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            pos = cmdpos.ExecuteReader
            Do While pos.Read
                ' A null category id becomes the key "", which later selects the "is null"
                ' condition, so uncategorised items get their own block.
                category_hash.Add(pos("categoryuuid").ToString, pos("category").ToString)
            Loop
            pos.Close()
            For Each category In category_hash
                prepared &= "~~column size~~||" & vbCrLf
                prepared &= " " & vbCrLf
                prepared &= "~~column size~~444|" & vbCrLf
                prepared &= "~~font style~~bold" & vbCrLf
                prepared &= "~~alignDef~~L|" & vbCrLf
                prepared &= "Category : " & category.Value & "|" & vbCrLf
                prepared &= "~~column size~~||" & vbCrLf
                prepared &= " " & vbCrLf
                ' tmp holds two layout presets handed to the item renderer: tmp(0) is a two-column
                ' row, and tmp(1) is the five-column grid used for the column headings.
                Dim tmp(1) As String
                'itemname , qty, unit price, total, tax code
                tmp(0) &= "~~column size~~670|110" & vbCrLf
                tmp(0) &= "~~alignDef~~L|R" & vbCrLf

                tmp(1) &= "~~column size~~200|130|170|170|130" & vbCrLf
                tmp(1) &= "~~alignDef~~L|L|R|R|R" & vbCrLf
                prepared &= tmp(1)
                ' The fifth heading, "TAX CODE", appears only when varPrintTaxCode is on;
                ' otherwise that cell is blank.
                prepared &= "ITEM|QTY|U.PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & IIf(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
                prepared &= "~~dottedline~~" & vbCrLf
                prepared &= "~~font style~~default" & vbCrLf

                ' The @categoryuuid parameter is added once and then updated in later passes, so
                ' the command never carries a duplicate. For the "is null" case, the leftover
                ' value is simply not referenced.
                Dim category_condition As String = ""
                If category.Key <> "" Then
                    category_condition = " and c.categoryuuid=@categoryuuid "
                    If cmdpos.Parameters.Contains("@categoryuuid") Then
                        cmdpos.Parameters("@categoryuuid").Value = category.Key
                    Else
                        cmdpos.Parameters.AddWithValue("@categoryuuid", category.Key)
                    End If
                Else
                    category_condition = " and c.categoryuuid is null "
                End If
                ' The percent column is the discount per unit as a percentage of price. For price
                ' 10, qty 2 and discount 4: 4 / 10 / 2 × 100 = 20. It is 0 when the discount or
                ' price is 0. hide_from_receipt is read from posdetail.sequence.
                cmdpos.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " & _
                "From posdetail" & postfix & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & postfix & " ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid " & category_condition & " order by posdetail.itemid_drink"
                cmdpos.CommandText = ixlavel.tsql_mysql.t_my_select(cmdpos.CommandText)
                pos = cmdpos.ExecuteReader()
                Dim pos_item_count As Integer = 0

                While pos.Read()
                    ' Single quotes are stripped from most fields before they are used or passed
                    ' on.
                    Dim itemid As String = pos("itemuuid").ToString.Replace("'", "")
                    ' The line amount is Val(price) × Val(qty). For 12.50 × 3 it is 37.5, and that
                    ' figure is carried as a string from here on.
                    Dim totalitemAmount = Val(pos("price").ToString.Replace("'", "")) * Val(pos("itemqty").ToString.Replace("'", ""))
                    Dim totalitemAmountToString = totalitemAmount.ToString
                    Dim price As String = pos("price").ToString.Replace("'", "")
                    Dim itemqty As String = pos("itemqty").ToString.Replace("'", "")

                    Dim itemcode As String = pos("itemcode").ToString
                    ' itemcode_all keeps the inventory code for the delivery test in the quantity
                    ' count. itemcode may be replaced by the detail line's own code and then by
                    ' the nickname.
                    Dim itemcode_all As String = itemcode
                    Dim dtl_itemcode As String = pos("dtlitemcode").ToString
                    If dtl_itemcode <> "" Then
                        itemcode = dtl_itemcode
                    End If

                    Dim itemdesc As String = pos("itemdesc").ToString
                    Dim item_remark As String = pos("remark").ToString
                    Dim sn As String = pos("serialno").ToString.Replace("'", "")
                    Dim discamt As String = pos("discount").ToString.Replace("'", "")
                    Dim disc_pcent As String = pos("percent").ToString.Replace("'", "")
                    Dim unitname As String = pos("unitname").ToString.Replace("'", "")
                    Dim itemOptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_option, pos("posdetailuuid").ToString.Replace("'", ""))
                    retInstruction = pos("instruction").ToString.Replace("'", "")
                    Dim voucher As String = pos("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid As String = pos("posdetailuuid").ToString.Replace("'", "")
                    Dim staffCode1 As String = pos("adminuuid").ToString.Replace("'", "")
                    Dim setid As String = pos("setid").ToString.Replace("'", "")
                    Dim tax_type As String = pos("tax_type").ToString.Replace("'", "")
                    Dim tax_amount As Double = Val(pos("tax_amount").ToString.Replace("'", ""))
                    Dim hide_from_receipt As Integer = Val(pos("hide_from_receipt").ToString)
                    Dim taxcode As String = pos("taxcode").ToString.Replace("'", "")
                    Dim nickname_item As String = pos("nickname").ToString.Replace("'", "")
                    Dim include_utensil As Integer = Val(pos("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim goodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtGoodsExchange, pos("posdetailuuid").ToString.Replace("'", ""))

                    ' Charge rows are detected after the detail-code override but before the
                    ' nickname substitution, so a nickname does not hide them.
                    If itemcode = "Delivery Charges" Then
                        delivery_charge = nickname_item
                        product_of_delivery = itemid
                    End If
                    If itemcode = "Service Charges" Then
                        service_charge = nickname_item
                        product_of_service = itemid
                    End If

                    If WELSALIXAdmin3x.varDtlNameWithNick And nickname_item <> "" Then itemcode = nickname_item

                    tmp_dtl_remark.Add(itemid & "~~" & totalitemAmountToString & "~~" & itemqty & "~~" & discamt)
                    Dim hide_set_details As String = ""
                    ' A setid of "1" marks a set component. It is rendered with a "--" marker, or
                    ' skipped entirely when varDtlHideSetDetails is on. A skip also leaves it out
                    ' of every total, although tmp_dtl_remark already has it.
                    If setid = "1" Then
                        hide_set_details = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then Continue While
                    Else
                        pos_item_count += 1
                        hide_set_details = ""
                        ' Only non-set rows enter item_details, with the discount taken off the
                        ' unit price: price 10 at 20% gives unitPrice 10 − 10 × 20 / 100 = 8. That
                        ' array alone feeds every tax and total calculation below.
                        Dim str_itemPrice As Double = CDbl(price)
                        item_details(item_detail_cnt).itemuuid = itemid
                        item_details(item_detail_cnt).unitPrice = str_itemPrice - (str_itemPrice * Val(disc_pcent) / 100)
                        item_details(item_detail_cnt).qty = CDbl(itemqty)
                        item_details(item_detail_cnt).discount_percentage = CDbl(disc_pcent)
                        ' A positive tax amount stores the tax text from tax_cls. An inclusive
                        ' type with no amount is recorded as "0% incl", so it still groups in the
                        ' tax summary.
                        If tax_amount > 0 Then
                            Dim tax_charge_string As String = tax_cls.getTaxChargeString(tax_type, tax_amount)
                            item_details(item_detail_cnt).tax = tax_charge_string
                            item_details(item_detail_cnt).tax_type = tax_type
                        ElseIf tax_type = "Inclusive Percentage" Then
                            item_details(item_detail_cnt).tax = "0% incl"
                        End If
                        item_details(item_detail_cnt).taxcode = taxcode
                        item_detail_cnt += 1
                    End If

                    prepared &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                    ' Rendering of the row itself, with its options, serials, barcodes and
                    ' exchange text, is delegated to prepareReceiptString80_itemDtl_5, which gets
                    ' the tmp layout presets.
                    prepared &= prepareReceiptString80_itemDtl_5(hide_set_details, posuuid, itemid, totalitemAmountToString, price, itemqty, itemcode, itemdesc, item_remark, sn, discamt, unitname, itemOptions, retInstruction, voucher, posdetailuuid, type, staffCode1, setid, tax_type, tax_amount, hide_from_receipt, taxcode, dtBarcode, include_utensil, nickname_item, goodsExchange, itemcode_all, tmp, False)
                    prepared &= "~~font size~~default" & vbCrLf

                    totalDisc += CDec(Val(discamt))
                    totalAmt += Val(totalitemAmountToString)
                    ' Quantity counts only rows with hide_from_receipt = 0. When the delivery
                    ' charge has its own footer line, "Delivery Charges" rows are also left out: 2
                    ' items plus 1 delivery gives 2, not 3.
                    If hide_from_receipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge And itemcode_all <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge) Then
                        totalItemQty += Val(itemqty)
                    End If
                    If product_of_service <> "" Then
                        totalAmt -= Val(totalitemAmountToString)
                    End If
                End While
                pos.Close()
            Next
        Else
            ' The uncategorised path repeats the per-row logic of the category loop, so a change
            ' to one loop has to be made in the other as well.
            cmdpos.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname," & _
            "c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " & _
            "From posdetail" & postfix & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            cmdpos.CommandText = ixlavel.tsql_mysql.t_my_select(cmdpos.CommandText)
            pos = cmdpos.ExecuteReader()
            Dim pos_item_count As Integer = 0
            'itemname , qty, unit price, total, tax code
            prepared &= "~~column size~~||" & vbCrLf
            prepared &= " " & vbCrLf
            Dim tmp(1) As String
            tmp(0) &= "~~column size~~670|110" & vbCrLf
            tmp(0) &= "~~alignDef~~L|R" & vbCrLf

            tmp(1) &= "~~column size~~200|130|170|170|130" & vbCrLf
            tmp(1) &= "~~alignDef~~L|L|R|R|R" & vbCrLf
            prepared &= tmp(1)
            prepared &= "ITEM|QTY|U.PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & IIf(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
            prepared &= "~~dottedline~~" & vbCrLf
            prepared &= "~~font style~~default" & vbCrLf
            ' Each row is read, classified and totalled exactly as in the category loop above.
            While pos.Read()
                Dim itemid As String = pos("itemuuid").ToString.Replace("'", "")
                Dim totalitemAmount = Val(pos("price").ToString.Replace("'", "")) * Val(pos("itemqty").ToString.Replace("'", ""))
                Dim totalitemAmountToString = totalitemAmount.ToString
                Dim price As String = pos("price").ToString.Replace("'", "")
                Dim itemqty As String = pos("itemqty").ToString.Replace("'", "")
                Dim itemcode As String = pos("itemcode").ToString
                Dim itemcode_all As String = itemcode
                Dim dtl_itemcode As String = pos("dtlitemcode").ToString
                If dtl_itemcode <> "" Then
                    itemcode = dtl_itemcode
                End If
                Dim itemdesc As String = pos("itemdesc").ToString
                Dim item_remark As String = pos("remark").ToString
                Dim sn As String = pos("serialno").ToString.Replace("'", "")
                Dim discamt As String = pos("discount").ToString.Replace("'", "")
                Dim disc_pcent As String = pos("percent").ToString.Replace("'", "")
                Dim unitname As String = pos("unitname").ToString.Replace("'", "")
                Dim itemOptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_option, pos("posdetailuuid").ToString.Replace("'", ""))
                retInstruction = pos("instruction").ToString.Replace("'", "")
                Dim voucher As String = pos("voucher").ToString.Replace("'", "")
                Dim posdetailuuid As String = pos("posdetailuuid").ToString.Replace("'", "")
                Dim staffCode1 As String = pos("adminuuid").ToString.Replace("'", "")
                Dim setid As String = pos("setid").ToString.Replace("'", "")
                Dim tax_type As String = pos("tax_type").ToString.Replace("'", "")
                Dim tax_amount As Double = Val(pos("tax_amount").ToString.Replace("'", ""))
                Dim hide_from_receipt As Integer = Val(pos("hide_from_receipt").ToString)
                Dim taxcode As String = pos("taxcode").ToString.Replace("'", "")
                Dim nickname_item As String = pos("nickname").ToString.Replace("'", "")
                Dim include_utensil As Integer = Val(pos("serial_ctrl_online").ToString.Replace("'", ""))
                Dim goodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtGoodsExchange, pos("posdetailuuid").ToString.Replace("'", ""))

                If itemcode = "Delivery Charges" Then
                    delivery_charge = nickname_item
                    product_of_delivery = itemid
                End If
                If itemcode = "Service Charges" Then
                    service_charge = nickname_item
                    product_of_service = itemid
                End If

                If WELSALIXAdmin3x.varDtlNameWithNick And nickname_item <> "" Then itemcode = nickname_item
                tmp_dtl_remark.Add(itemid & "~~" & totalitemAmountToString & "~~" & itemqty & "~~" & discamt)
                Dim hide_set_details As String = ""
                If setid = "1" Then
                    hide_set_details = "--"
                    If WELSALIXAdmin3x.varDtlHideSetDetails Then Continue While
                Else
                    pos_item_count += 1
                    hide_set_details = ""
                    Dim str_itemPrice As Double = CDbl(price)
                    item_details(item_detail_cnt).itemuuid = itemid
                    item_details(item_detail_cnt).unitPrice = str_itemPrice - (str_itemPrice * Val(disc_pcent) / 100)
                    item_details(item_detail_cnt).qty = CDbl(itemqty)
                    item_details(item_detail_cnt).discount_percentage = CDbl(disc_pcent)
                    If tax_amount > 0 Then
                        Dim tax_charge_string As String = tax_cls.getTaxChargeString(tax_type, tax_amount)
                        item_details(item_detail_cnt).tax = tax_charge_string
                        item_details(item_detail_cnt).tax_type = tax_type
                    ElseIf tax_type = "Inclusive Percentage" Then
                        item_details(item_detail_cnt).tax = "0% incl"
                    End If
                    item_details(item_detail_cnt).taxcode = taxcode
                    item_detail_cnt += 1
                End If

                prepared &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                prepared &= prepareReceiptString80_itemDtl_5(hide_set_details, posuuid, itemid, totalitemAmountToString, price, itemqty, itemcode, itemdesc, item_remark, sn, discamt, unitname, itemOptions, retInstruction, voucher, posdetailuuid, type, staffCode1, setid, tax_type, tax_amount, hide_from_receipt, taxcode, dtBarcode, include_utensil, nickname_item, goodsExchange, itemcode_all, tmp, False)
                prepared &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf

                totalDisc += CDec(Val(discamt))
                totalAmt += Val(totalitemAmountToString)
                If hide_from_receipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge And itemcode_all <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge) Then
                    totalItemQty += Val(itemqty)
                End If
                If product_of_service <> "" Then
                    totalAmt -= Val(totalitemAmountToString)
                End If
            End While
            pos.Close()
        End If

        ' Service charge and tax settings start from the configured defaults and are replaced by
        ' the values saved on the payment row further down.
        Dim srvcAmount As String = WELSALIXAdmin3x.varSrvcAmount
        Dim taxAmount As String = WELSALIXAdmin3x.varTaxAmount
        Dim payment_type As String = WELSALIXAdmin3x.varSrvcType

        Dim pos2 As SqlDataReader
        ' The tourism tax columns are coalesced to 0 or "", so the CDbl and CInt conversions later
        ' get a value instead of DBNull.
        cmdpos.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher " & _
                                 " ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type," & _
                                 " coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value" & _
                                 " From pos_payment" & postfix & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id " & _
                                 " Where p.posuuid =@posuuid"
        pos2 = cmdpos.ExecuteReader
        ' Only the first payment row is read. pos2 stays open on cmdpos until after the payment
        ' section.
        pos2.Read()
        Dim paidamount As Decimal
        ' Val returns 0 for empty text, which is what DBNull.ToString gives. The Catch covers a
        ' missing row or column.
        Try
            paidamount = Val(pos2("paidamount").ToString.Replace("'", ""))
        Catch ex As Exception
            paidamount = 0.0
        End Try
        Dim discount As Decimal
        Try
            discount = Val(pos2("discount").ToString.Replace("'", ""))
        Catch ex As Exception
            discount = 0.0
        End Try
        Dim voucherAmount As Decimal
        Try
            voucherAmount = Val(pos2("voucher").ToString.Replace("'", ""))
        Catch ex As Exception
            voucherAmount = 0.0
        End Try
        ' Attachment rows are skipped when offline is '3'. A failed fill shows a message box and
        ' leaves the table empty, so nothing is printed.
        If WELSALIXAdmin3x.varPosAttach Then
            Dim attachDt As New DataTable
            Dim query_getAttachment As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim adp As SqlDataAdapter = getAdp(query_getAttachment)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                adp.Fill(attachDt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If attachDt.Rows.Count > 0 Then
                prepared &= "~~dottedline~~" & vbCrLf
                prepared &= "~~column size~~500|220|130" & vbCrLf
                prepared &= "List Of Attached Items|Type|" & vbCrLf
                For Each attachRow As DataRow In attachDt.Rows
                    prepared &= attachRow("attach_dtl").ToString & "|" & If(attachRow("attach_type").ToString = "OTHER", "", attachRow("attach_type").ToString) & "|" & vbCrLf
                Next
                ' The five-column payment grid is restored after the three-column attachment list.
                prepared &= "~~column size~~377|3|170|170|130" & vbCrLf
            End If
        End If

        ' Locker contents are printed only when the transaction has a customer.
        If WELSALIXAdmin3x.varCustomerLocker And customeruuid <> "" Then
            Dim lockerDt As New DataTable
            Dim query_getLockerItm As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid " _
                & " where cl.customeruuid = @customeruuid" _
                & " and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or " _
                & " datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            query_getLockerItm = ixlavel.tsql_mysql.t_my_select(query_getLockerItm)
            Dim adp As SqlDataAdapter = getAdp(query_getLockerItm)
            adp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                adp.Fill(lockerDt)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If lockerDt.Rows.Count > 0 Then
                prepared &= "~~dottedline~~" & vbCrLf
                prepared &= "~~column size~~500|220|130" & vbCrLf
                prepared &= "List Of Items In Locker||" & vbCrLf
                For Each lockerRow As DataRow In lockerDt.Rows
                    prepared &= "- " & lockerRow("qty").ToString & "x " & lockerRow("itemcode").ToString & "||" & vbCrLf
                Next
                prepared &= "~~column size~~377|3|170|170|130" & vbCrLf
            End If
        End If


        ' The saved service charge amount, type and tax amount replace the defaults. The Catch
        ' blocks keep the defaults only when the read throws.
        srvcAmount = WELSALIXAdmin3x.varSrvcAmount
        Try
            srvcAmount = pos2("s_charge_amount").ToString
        Catch ex As Exception
        End Try

        payment_type = WELSALIXAdmin3x.varSrvcType
        Try
            payment_type = pos2("s_charge_type").ToString
        Catch ex As Exception
        End Try

        taxAmount = WELSALIXAdmin3x.varTaxAmount
        Try
            taxAmount = pos2("otax_amount").ToString
        Catch ex As Exception
        End Try

        ' Totals are derived from item_details only. getTotalItemExcludeTax also receives the
        ' service charge type and amount.
        Dim totalAmtAfterTax As Double = tax_cls.getTotalItem(item_details)
        Dim netAmtAfterTax_excludeTax As Double = tax_cls.getTotalItemExcludeTax(item_details, payment_type, srvcAmount)
        Dim dt_vou As New DataTable
        ' Each loader fills its table with voucher rows, whose numbers print in the footer, and
        ' returns the amount applied against totalAmtAfterTax.
        Dim offline_coupon_amount As Double = pos_cls.loadOfflineVoucher(dt_vou, posuuid, totalAmtAfterTax)
        Dim dt_3rd_vou As New DataTable
        Dim offline_3rd_party_voucher_amount As Double = pos_cls.load3rdPartyVoucher(dt_3rd_vou, posuuid, totalAmtAfterTax)
        Dim totalAmtAfterDisc As Double = totalAmtAfterTax - discount - offline_coupon_amount - offline_3rd_party_voucher_amount

        Dim feedBackSrvc As String = ""
        Dim despositValue As Double = 0
        ' cell is the service charge text passed to the tax totals and shown in the service charge
        ' line's description.
        Dim cell As String = tax_cls.getServiceChargeString(payment_type, srvcAmount)

        Dim totalIncTaxAndSrvc As Double = 0.0
        Dim totalIncTaxAndSrvc1 As Double = 0.0
        Dim tourism_tax_value = CDbl(pos2("tourism_tax_value").ToString)
        'Tourism Tax
        Dim tourism_tax_enabled = CInt(pos2("tourism_tax_enabled").ToString)
        Dim tourism_tax_type = pos2("tourism_tax_type").ToString
        Dim tourism_tax_amount = CDbl(pos2("tourism_tax_amount").ToString)

        ' Coupons and vouchers are capped so that, with the discount, they do not exceed the
        ' total. For a total of 100, a discount of 30 and vouchers of 80, the credits become 70.
        Dim totalDiscAfterCredits As Double = offline_coupon_amount + offline_3rd_party_voucher_amount

        If discount + totalDiscAfterCredits > totalAmtAfterTax And totalDiscAfterCredits > 0 Then
            totalDiscAfterCredits = totalAmtAfterTax - discount
        End If

        ' totalIncTaxAndSrvc includes the tourism tax value, and totalIncTaxAndSrvc1 is the tax
        ' figure printed on the tax line and as the summary total. Their sum becomes the nett
        ' amount.
        totalIncTaxAndSrvc = tax_cls.getTotalValueInclusiveTaxAndSrvc(item_details, totalAmtAfterTax, discount + totalDiscAfterCredits, despositValue, cell, payment_type) + tourism_tax_value
        totalIncTaxAndSrvc1 = tax_cls.getTotalValueTaxed(item_details, totalAmtAfterTax, discount + totalDiscAfterCredits, despositValue, taxAmount)


        ' feedBackSrvc, the figure on the service charge line, is despositValue after these calls,
        ' formatted to two decimals.
        feedBackSrvc = despositValue.ToString("0.00")


        ' The payment section uses a five-column grid. Labels sit in the first cell, whose
        ' alignment comes from paymentInfoAlign, and amounts sit in the fourth.
        If type.PaymentInfo Then
            prepared &= "~~dottedline~~" & vbCrLf
            prepared &= "~~column size~~377|3|170|170|130" & vbCrLf
            prepared &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf
            If WELSALIXAdmin3x.varFooterItemCount Then
                prepared &= "Item Count|||" & totalItemQty.ToString & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varFooterTotal Then
                ' Total adds the line discounts back to the taxed item total. It is first
                ' formatted with setDecimal() and then passed through FormatNumber.
                prepared &= "Total |||" & FormatNumber(Val((totalAmtAfterTax + CDbl(totalDisc)).ToString(WELSALIXAdmin3x.setDecimal())), , , , ).ToString & "|" & vbCrLf
            End If
            ' The discount line prints when it is enabled, or whenever any line discount exists.
            If WELSALIXAdmin3x.varFooterDisc Or totalDisc > 0 Then
                prepared &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                prepared &= WELSALIXAdmin3x.varFooterDiscText & "|||" & FormatNumber(Val(totalDisc.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                prepared &= "~~font size~~default" & vbCrLf
            End If

            ' A zero total is replaced by 1 only to avoid dividing by zero. A discount of 5 on a
            ' total of 50 shows "Extra Disc (10.00%)", rounded to varExtraDiscPercentDecimal
            ' places, away from zero.
            If totalAmtAfterTax = 0 Then totalAmtAfterTax = 1
            If WELSALIXAdmin3x.varFooterExtraDisc Or discount > 0 Then
                prepared &= "~~font size~~" + WELSALIXAdmin3x.varDiscountFontSize.ToString + vbCrLf
                prepared &= "Extra Disc (" & Math.Round(discount / totalAmtAfterTax * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|||" & FormatNumber(Val(discount.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                prepared &= "~~font size~~default" + vbCrLf
            End If
            If offline_coupon_amount > 0 Then
                prepared &= "Coupon|||" & FormatNumber(Val(offline_coupon_amount.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
            End If
            If offline_3rd_party_voucher_amount > 0 Then
                prepared &= "3rd Party Voucher|||" & FormatNumber(Val(offline_3rd_party_voucher_amount.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varFooterSrvc Then
                prepared &= WELSALIXAdmin3x.varSrvcChargeLabel & IIf(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & cell & ")", "") & "|||" & FormatNumber(Val(feedBackSrvc), , , , ).ToString & "|" & vbCrLf
            End If

            ' The delivery line shows the stored unit price with any inclusive tax removed. A tax
            ' text such as "6% incl" gives Val("6 incl") = 6, so 10.60 / 1.06 = 10.00. Only the
            ' first matching item is used.
            If WELSALIXAdmin3x.varFooterDeliveryCharge AndAlso product_of_delivery <> "" Then
                For Each item As ixlavel.clsTax.itemdetail In item_details
                    If item.itemuuid = product_of_delivery Then
                        Dim unit_price As Double = 0
                        If item.tax IsNot Nothing Then
                            If item.tax.Contains("incl") Then
                                unit_price = item.unitPrice / (1 + Val(item.tax.Replace("%", "")) / 100)
                            Else
                                unit_price = item.unitPrice
                            End If
                        Else
                            unit_price = item.unitPrice
                        End If
                        prepared &= delivery_charge & "|||" & FormatNumber(Val(unit_price.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If

            ' Service charge rows are handled the same way: first match, with inclusive tax backed
            ' out of the unit price.
            If WELSALIXAdmin3x.varFooterServiceCharge AndAlso product_of_service <> "" Then
                For Each item As ixlavel.clsTax.itemdetail In item_details
                    If item.itemuuid = product_of_service Then
                        Dim unit_price As Double = 0
                        If item.tax IsNot Nothing Then
                            If item.tax.Contains("incl") Then
                                unit_price = item.unitPrice / (1 + Val(item.tax.Replace("%", "")) / 100)
                            Else
                                unit_price = item.unitPrice
                            End If
                        Else
                            unit_price = item.unitPrice
                        End If
                        prepared &= service_charge & "|||" & FormatNumber(Val(unit_price.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If

            ' The percentage in the description is the configured varTaxAmount, while the amount
            ' is the computed tax total.
            If WELSALIXAdmin3x.varFooterTax Then
                Dim desc As String = ""
                If WELSALIXAdmin3x.varFooterTaxDesc Then desc = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
                prepared &= WELSALIXAdmin3x.varTaxLabel & desc & "|||" & FormatNumber(Val(totalIncTaxAndSrvc1.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
            End If

            'Tourism Tax
            If tourism_tax_enabled Then
                Dim desc As String = ""
                ' The "%n" placeholder in the tourism description becomes the saved tourism tax
                ' amount, with two decimals.
                If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then desc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
                prepared &= WELSALIXAdmin3x.varTourismTaxLabel & desc & "|||" & FormatNumber(Val(tourism_tax_value.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
            End If
            ' nett_amount is the rounded grand total, and nett is the same sum at two decimals.
            ' Rounding Adj. prints their difference, e.g. 12.35 − 12.33 = 0.02, and a non-positive
            ' nett prints 0.00.
            Dim nett_amount As Decimal = roundup(totalIncTaxAndSrvc + totalIncTaxAndSrvc1, 0.05)

            Dim nett As Double = Val((totalIncTaxAndSrvc + totalIncTaxAndSrvc1).ToString("0.00"))
            If WELSALIXAdmin3x.varFooterBeforeRounding Then
                If nett_amount > 0 Then
                    prepared &= WELSALIXAdmin3x.varTextBeforeRounding & "|||" & FormatNumber(nett, , , , ).ToString & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varFooterRoundUp Then
                prepared &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
                If nett_amount <= 0 Then
                    prepared &= "Rounding Adj.|||0.00|" & vbCrLf
                Else
                    prepared &= "Rounding Adj.|||" & (nett_amount - nett).ToString("0.00") & "|" & vbCrLf
                End If

                prepared &= "~~font size~~default" + vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterNett Then
                prepared &= "~~font size~~" + WELSALIXAdmin3x.varNettFontSize.ToString + vbCrLf
                prepared &= "~~dottedline~~" & vbCrLf
                prepared &= WELSALIXAdmin3x.varTextNett & "|||" & FormatNumber(Val(nett_amount.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                prepared &= "~~font size~~default" + vbCrLf
            End If

            'show bank charges
            Dim dt_cc As New DataTable
            ' Bank charges are summed over all rows, but the percentage shown is the last row's. A
            ' positive total is added to nett_amount, which is reprinted unlabelled as a new
            ' subtotal.
            Call pos_cls.loadCCBankCharges(dt_cc, posuuid)
            Dim total_bank_charges As Double = 0
            Dim total_bank_charges_percent As Double = 0
            If dt_cc.Rows.Count > 0 Then
                For Each dr As DataRow In dt_cc.Rows
                    total_bank_charges += dr("ccbankchargesvalue")
                    total_bank_charges_percent = dr("ccbankchargespercent")
                Next
                If total_bank_charges > 0 Then
                    prepared &= "Bank Charges(" & total_bank_charges_percent & "%)|||" & FormatNumber(Val(total_bank_charges.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                    nett_amount = nett_amount + total_bank_charges
                    prepared &= "|||" & FormatNumber(Val(nett_amount.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                End If
            End If

            'other charges
            Dim other_charges As Double = 0
            ' Other charges likewise raise nett_amount. Later balance and change figures use the
            ' raised amount.
            other_charges = pos_cls.loadOtherPaymentExtraCharges(posuuid)
            If other_charges > 0 Then
                prepared &= "Other Charges|||" & FormatNumber(Val(other_charges.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                nett_amount = nett_amount + other_charges
                prepared &= "|||" & FormatNumber(Val(nett_amount.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
            End If


            ' For voucher payments, the cash part is paidamount minus the voucher amount: 50 paid
            ' with a 20 voucher shows Cash 30.00.
            If paymentType = "Voucher" Then
                prepared &= "Voucher|||" & FormatNumber(Val(voucherAmount.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                prepared &= "Cash|||" & FormatNumber(Val(Decimal.Subtract(paidamount, voucherAmount).ToString("0.00")), , , , ).ToString & "|" & vbCrLf
            End If

            ' Rows with an amount of "0.00" are skipped. The DEC(12, 2) cast makes a zero read
            ' back with exactly that text. Prepaid Credit and Redeem print as Cash, and "Other"
            ' prints its stored name. Balance is nett_amount minus the summed rows.
            If WELSALIXAdmin3x.varPrintPaymentHist Then
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()
                cmd.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type, pph.check_no, pt.payment_type, pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim rs As SqlDataReader = cmd.ExecuteReader
                prepared &= "~~dashline~~" + vbCrLf
                prepared &= "~~column size~~270|300|150|130" & vbCrLf
                prepared &= "~~alignDef~~L|L|R|R" & vbCrLf
                prepared &= "Paid History:|||" & vbCrLf
                Dim tempAmt As Double = 0
                Dim tempAmount As String = ""
                Dim tempCardType As String = ""
                Dim tempPaymentType As String = ""
                Dim tempInsertDate As Date
                While rs.Read
                    tempAmount = rs("paidamount").ToString.Replace("'", "")
                    Dim tempPaidAmount As String = rs("amount").ToString.Replace("'", "")
                    tempCardType = rs("card_type").ToString.Replace("'", "")
                    tempPaymentType = rs("payment_type").ToString.Replace("'", "")
                    tempInsertDate = rs("insertdate")
                    If tempPaymentType = "Prepaid Credit" Or tempPaymentType = "Redeem" Then
                        tempPaymentType = "Cash"
                    ElseIf tempPaymentType = "Other" Then
                        tempPaymentType = rs("payment_type_name").ToString
                    End If
                    If tempAmount <> "0.00" Then
                        prepared &= tempPaymentType & If(tempCardType <> "", "(" & tempCardType & ")", "") & "|(" & tempInsertDate.ToString("yyyy-MM-dd HH:mm") & ")|" & FormatNumber(Val(tempAmount), , , , ).ToString & "|" & vbCrLf
                        tempAmt += Val(tempAmount)
                    End If
                End While
                If WELSALIXAdmin3x.varHistSumPaid Then
                    prepared &= "Total Paid: ||" & FormatNumber(Val(tempAmt.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                End If
                prepared &= "Balance: ||" & FormatNumber(Val((nett_amount - tempAmt).ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                prepared &= "~~dashline~~" + vbCrLf
                rs.Close()
                cmd.Connection.Close()
                ' The payment grid and alignment are restored after the four-column history block.
                prepared &= "~~column size~~377|3|170|170|130" & vbCrLf
                prepared &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf
            End If
            ' When no tendered line prints and the payment is Cash, the earlier "Payment Type:
            ' Cash" row is removed by exact-text replacement.
            If WELSALIXAdmin3x.varFooterTendered And paidamount <> 0 Then
                prepared &= "~~font size~~" + WELSALIXAdmin3x.varTenderedFontSize.ToString + vbCrLf
                prepared &= "Tendered|||" & FormatNumber(Val(paidamount.ToString("0.00")), , , , ).ToString & "|" & vbCrLf
                prepared &= "~~font size~~default" + vbCrLf
            ElseIf paymentType = "Cash" Then
                prepared = prepared.Replace("|Payment Type: " & paymentType & "|" & vbCrLf, "")
            End If
            ' And binds tighter than Or. Change reads 0.00 for a non-cash type other than Multi or
            ' empty, for a non-positive nett, or when paid does not exceed nett; otherwise it is
            ' paid minus nett.
            If WELSALIXAdmin3x.varFooterChange And Decimal.Subtract(paidamount, nett_amount) <> 0 Then
                prepared &= "~~font size~~" + WELSALIXAdmin3x.varChangeFontSize.ToString + vbCrLf
                If paymentType.Contains("Cash") = False And paymentType <> "Multi" And paymentType <> "" Or nett_amount <= 0 Or Val(Decimal.Subtract(paidamount, nett_amount)) <= 0 Then
                    prepared &= "Change|||0.00|" & vbCrLf
                Else
                    prepared &= "Change|||" & Decimal.Subtract(paidamount, nett_amount).ToString("0.00") & "|" & vbCrLf
                End If
                prepared &= "~~font size~~default" + vbCrLf
            End If
            prepared &= "~~dottedline~~" & vbCrLf

            prepared &= "~~dottedline~~" & vbCrLf
            Dim paymentTypea As String = ""
            Dim paymentCardType As String = ""
            Try
                paymentTypea = paymentType
            Catch ex As Exception
                paymentTypea = "Cash"
            End Try
            ' fieldHeaderType resets to the three-column grid with footer alignment. It is written
            ' before each footer detail block, because the payment section left a five-column
            ' grid.
            Dim fieldHeaderType As String = "~~column size~~3|844|3" & vbCrLf
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                fieldHeaderType &= "~~alignDef~~L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                fieldHeaderType &= "~~alignDef~~R|R|R" & vbCrLf
            Else
                fieldHeaderType &= "~~alignDef~~C|C|C" & vbCrLf
            End If

            Dim cmdFooter As SqlCommand = getCmd()
            cmdFooter.Connection.Open()
            ' The history is grouped per payment type and card, cheque or privilege number, so
            ' repeated rows print one detail block.
            cmdFooter.CommandText = "SELECT pph.cc_no, pph.card_type, pph.check_no, pph.privilege_card_no, pt.payment_type, pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, " & _
            "max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
            cmdFooter.Parameters.AddWithValue("@posuuid", posuuid)
            cmdFooter.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim add_note2 As SqlDataReader = cmdFooter.ExecuteReader
            While add_note2.Read
                Dim ccardtype As String = add_note2("card_type").ToString
                Dim paymentType2 As String = add_note2("payment_type").ToString
                Dim paymentType_mothod As String = add_note2("cc_no").ToString
                Dim checkno As String = add_note2("check_no").ToString
                Dim privilege_card As String = add_note2("privilege_card_no").ToString
                Dim cc_trace_no As String = add_note2("cc_trace_no").ToString
                Dim cc_approv_code As String = add_note2("cc_approval_code").ToString
                ' The cc_expiration value is what the cheque line prints as its date.
                Dim cc_expiration As String = Date.Parse(add_note2("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
                Try
                    If Not paymentType2 = "Cash" Then
                        prepared &= " " & vbCrLf
                        If paymentType2 = "Credit Card" Or paymentType2 = "Debit Card" Then
                            prepared &= fieldHeaderType
                            Dim last_four_digit As String = ""
                            Dim trnumber As String = ""
                            Dim code As String = ""
                            ' Only the last four characters of a longer card number print:
                            ' "1234567890" shows "7890". Four or fewer characters print as they
                            ' are, and an empty value prints nothing.
                            If paymentType_mothod.Length > 4 Then
                                last_four_digit &= "|last 4 digits: " & paymentType_mothod.Substring(paymentType_mothod.Length - 4) & "|" & vbCrLf
                            ElseIf paymentType_mothod.Length > 0 Then
                                last_four_digit &= "|last 4 digits: " & paymentType_mothod & "|" & vbCrLf
                            End If
                            If cc_trace_no <> "" Then trnumber = "|Trace #: " & cc_trace_no & "|" & vbCrLf
                            If cc_approv_code <> "" Then code = "|App Code: " & cc_approv_code & "|" & vbCrLf
                            prepared &= last_four_digit & trnumber & code
                        ElseIf paymentType2 = "Cheque" Then
                            prepared &= fieldHeaderType
                            prepared &= "|Cheque No : " & checkno & " Date : " & cc_expiration & "|" & vbCrLf
                        ElseIf paymentType2 = "Privilege Card" Then
                            prepared &= fieldHeaderType
                            prepared &= "|Privilege Card No. : " & privilege_card & "|" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    ' Any error while building a block adds a blank row instead of the details.
                    prepared &= " " & vbCrLf
                End Try
            End While
            add_note2.Close()
            cmdFooter.Connection.Close()

            ' Coupon numbers come from column 0 of the voucher table. Third-party vouchers add
            ' column 4 in parentheses when it is not empty.
            If dt_vou.Rows.Count > 0 Then
                For i = 0 To dt_vou.Rows.Count - 1
                    If offline_coupon_amount > 0 Then
                        prepared &= fieldHeaderType
                        prepared = prepared + "|Coupon No. : " + dt_vou.Rows(i)(0) + "|" + vbCrLf
                    End If
                Next
            End If

            If dt_3rd_vou.Rows.Count > 0 Then
                For i = 0 To dt_3rd_vou.Rows.Count - 1
                    If offline_3rd_party_voucher_amount > 0 Then
                        prepared &= fieldHeaderType
                        prepared = prepared + "|3rd Party Voucher No. : " + dt_3rd_vou.Rows(i)(0) + If(dt_3rd_vou.Rows(i)(4) <> "", "(" + dt_3rd_vou.Rows(i)(4) + ")", "") + "|" + vbCrLf
                    End If
                Next
            End If
            ' retInstruction holds the category instruction of the last item row read, and it
            ' prints once here.
            If retInstruction <> "" Then
                prepared &= " " & vbCrLf
                prepared &= fieldHeaderType
                prepared &= "|" & retInstruction & "|" & vbCrLf
            End If

            prepared &= " " & vbCrLf
            prepared &= "~~column size~~||" & vbCrLf
            prepared &= " " & vbCrLf

            ' The tax summary uses four columns: an empty margin cell, then code and rate, item
            ' amount, and tax.
            prepared &= "~~column size~~30|300|210|210" & vbCrLf
            prepared &= "~~alignDef~~|L|R|R" & vbCrLf
            prepared &= "|" + WELSALIXAdmin3x.varTaxLabel + " summary |Amount|Tax" + vbCrLf

            'tran summary
            prepared &= "~~dashline~~" & vbCrLf

            ' tax_items has slots 0 and 1. Only slot 0 is filled, so each item's amount and tax
            ' are computed on their own through the same tax_cls calls.
            Dim tax_items(1) As ixlavel.clsTax.itemdetail

            Dim hash_tax_amount As New Dictionary(Of String, Double)
            Dim hash_tax_code As New Dictionary(Of String, String)
            Dim hash_tax_itemAmount As New Dictionary(Of String, Double)

            For Each idLoop As ixlavel.clsTax.itemdetail In item_details
                ' Array slots that no item filled have all three fields Nothing and are skipped.
                If idLoop.itemuuid IsNot Nothing Or idLoop.tax IsNot Nothing Or idLoop.tax_type IsNot Nothing Then
                    'init first
                    tax_items(0).unitPrice = idLoop.unitPrice
                    tax_items(0).qty = idLoop.qty
                    tax_items(0).discount_percentage = idLoop.discount_percentage
                    tax_items(0).tax = If(idLoop.tax Is Nothing, "", idLoop.tax)
                    tax_items(0).tax_type = If(idLoop.tax_type Is Nothing, "", idLoop.tax_type)
                    tax_items(0).itemuuid = idLoop.itemuuid

                    Dim tax_inc_amount As Double = 0
                    Dim totalIncTaxAndSrvc12 As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(tax_items, totalAmtAfterTax, discount + offline_coupon_amount + offline_3rd_party_voucher_amount, tax_inc_amount, cell, payment_type)

                    Dim totalIncTaxAndSrvc11 As Double = tax_cls.getTotalValueTaxed(tax_items, totalAmtAfterTax, discount + offline_coupon_amount + offline_3rd_party_voucher_amount, despositValue, taxAmount)

                    Dim code1 As String = idLoop.taxcode
                    ' Rows are grouped by tax code plus the rate text with "incl" removed, so
                    ' inclusive and exclusive items at the same code and rate share one summary
                    ' line.
                    Dim code_name As String = code1 + " - " + tax_items(0).tax.Replace("incl", "").Trim

                    Dim price_item As Double = 0
                    If tax_items(0).tax_type.Contains("Inclusive") Then
                        price_item = totalIncTaxAndSrvc12 / idLoop.qty
                    Else
                        price_item = totalIncTaxAndSrvc12 / idLoop.qty
                    End If

                    Dim tmp_double As Double
                    If hash_tax_amount.TryGetValue(code_name, tmp_double) = False Then
                        hash_tax_amount.Add(code_name, totalIncTaxAndSrvc11)
                        hash_tax_code.Add(code_name, code1)
                        hash_tax_itemAmount.Add(code_name, price_item * idLoop.qty)
                    Else
                        hash_tax_amount(code_name) += totalIncTaxAndSrvc11
                        hash_tax_itemAmount(code_name) += price_item * idLoop.qty
                    End If
                End If
            Next

            ' The printed rate is tax ÷ item amount × 100, rounded to a whole number: tax 6 on 100
            ' shows "6.00%". When totalIncTaxAndSrvc is 0, the tax amount is divided by 1 instead.
            For Each kvp As KeyValuePair(Of String, Double) In hash_tax_amount
                Dim percent As String = ""
                If totalIncTaxAndSrvc = 0 Then
                    percent = Math.Round((hash_tax_amount(kvp.Key) / 1) * 100, 0).ToString("0.00")
                Else
                    percent = (hash_tax_amount(kvp.Key) / hash_tax_itemAmount(kvp.Key)) * 100
                    percent = Math.Round((hash_tax_amount(kvp.Key) / hash_tax_itemAmount(kvp.Key)) * 100, 0).ToString("0.00")
                End If

                ' Groups whose item amount is not positive are left off the summary.
                If hash_tax_itemAmount(kvp.Key) > 0 Then
                    prepared &= "|" & hash_tax_code(kvp.Key) & "(" & percent & "%)|" & FormatNumber(Val(hash_tax_itemAmount(kvp.Key).ToString("0.00")), , , , ).ToString & "|" & FormatNumber(Val(hash_tax_amount(kvp.Key).ToString("0.00")), , , , ).ToString & vbCrLf
                End If
            Next

            prepared &= "~~dashline~~" & vbCrLf

            prepared &= "|Total :||" + totalIncTaxAndSrvc1.ToString("0.00") + vbCrLf

            prepared &= "~~column size~~||" & vbCrLf
            prepared &= " " & vbCrLf

            prepared &= "~~column size~~300|" & vbCrLf
            prepared &= "~~alignDef~~L|L" & vbCrLf
            prepared &= "~~dottedline~~" & vbCrLf

            ' All non-empty remarks from the payment history are joined with line breaks under one
            ' "Trans.Remark" label.
            If WELSALIXAdmin3x.varDtlTransRemark Then
                Dim cmdu As SqlCommand = getCmd()
                cmdu.Connection.Open()
                cmdu.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
                cmdu.Parameters.AddWithValue("@posuuid", posuuid)
                cmdu.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim postu As SqlDataReader = cmdu.ExecuteReader

                Dim tranRemark_str As String = ""
                While postu.Read
                    Dim tran_remark As String = postu("remark").ToString
                    If tran_remark <> "" Then
                        If tranRemark_str = "" Then
                            tranRemark_str = tran_remark
                        Else
                            tranRemark_str &= vbCrLf & tran_remark
                        End If
                    End If
                End While
                postu.Close()
                cmdu.Connection.Close()

                If tranRemark_str <> "" Then
                    prepared &= "Trans.Remark: " & vbCrLf & tranRemark_str & "|" & vbCrLf & vbCrLf
                End If
            End If
            ' A dashed line follows the printed-date, opened-by and table block only when at least
            ' one of those rows was written.
            Dim hide_inside_gap As Boolean = False
            If WELSALIXAdmin3x.varHeaderInsertBy Then
                prepared &= "Printed|: " & Date.Today & vbCrLf
                hide_inside_gap = True
            End If
            If WELSALIXAdmin3x.varHeaderOpenedBy AndAlso status <> "Delivery" AndAlso personid <> "" Then
                prepared &= "Opened By|: " & personid & vbCrLf
                hide_inside_gap = True
            End If
            If WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionBtm And Val(tableno) > 0 Then
                prepared &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                ' The label sits in its own cell, so it is stripped from tableno_pax to avoid
                ' printing it twice.
                prepared &= WELSALIXAdmin3x.varHeaderTableNoText & "|" & tableno_pax.Replace(WELSALIXAdmin3x.varHeaderTableNoText, "") & vbCrLf
                prepared &= "~~font size~~default" & vbCrLf
                hide_inside_gap = True
            End If
            If hide_inside_gap Then prepared &= "~~dashline~~" & vbCrLf

            If WELSALIXAdmin3x.varFooterCustDltandSign Then
                prepared &= prepareFeildForCustDtlandSignString80()
            End If

            ' A cash receipt paid below the nett amount gets the order-receipt footer and its
            ' logo. Any other receipt gets the normal footer with the cash-footer logo. Line feeds
            ' in the footer text become ~~newline~~.
            If paidamount < nett_amount And paymentTypea = "Cash" Then
                If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoOrderFooter Then prepared &= logo
                    prepared &= fieldHeaderType
                    prepared &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            Else
                If WELSALIXAdmin3x.varFooterAtReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter Then prepared &= logo
                    prepared &= fieldHeaderType
                    prepared &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If
            prepared += QRCodePrint80()
        End If
        ' The payment reader and the shared connection are closed here whether or not the payment
        ' section ran.
        pos2.Close()
        cmdpos.Connection.Close()


        ' This footer copy notice uses the same "%n" rule as the header version, so it prints
        ' printed copies + 1.
        If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
            Dim num As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
            prepared &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
            prepared &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", num + 1) & "|" & vbCrLf
            prepared &= "~~font size~~default" & vbCrLf
        End If

        ' The footer barcode is independent of the one at the top, so both can print on the same
        ' receipt.
        If WELSALIXAdmin3x.varReceiptWithBarcodeFooter Then
            prepared &= "~~barcode_start~~" & transno & "~~barcode_end~~" & vbCrLf
        End If
        Return prepared
    End Function

End Class
