' Builds the markup for one 80 mm receipt and returns it as a single string. It reads the
' transaction, its item lines and its payment rows from the database, or from the "_dummy" tables
' when dummy is set. Each output line is either a "~~...~~" directive (column widths, alignment,
' font, logo image, barcode, rules) or cell values separated by "|" that fill the columns of the
' last column-size directive. Sections come in a fixed order: header, transaction info, job sheet,
' appointment and vehicle, title and receipt number, items, totals, paid history, payment details,
' tax summary and footer. While the items are read, an itemdetail array is filled, and tax_cls
' then uses it for every total, tax and summary figure. The type flags switch whole sections on or
' off, and WELSALIXAdmin3x settings switch single lines.
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports System.IO
Imports ixlavel
Imports CommonTools

Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' type picks the sections to render (Logo, Header, TransInfo, PaymentInfo). dummy switches
    ''' several table names to their "_dummy" counterparts. reprint adds a copy-count line at the
    ''' header or footer position named by varLimitReceiptReprintTxtLoc.
    ''' </summary>
    Public Function prepareReceipt80Layout2(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional ByVal reprint As Boolean = False) As String
        ' An empty id returns an empty receipt before any cache or database access happens.
        If posuuid = "" Then Return ""
        ' Single quotes are doubled so the id can sit inside the quoted SQL literals that every
        ' query below builds by concatenation.
        Dim sqlPosuuid As String = posuuid.Replace("'", "''")
        Dim xTable As String = ""
        ' The suffix is appended to the pos, pos_payment and posdetail table names, and to
        ' pos_detail_ext in the categorized item query.
        If dummy Then xTable = "_dummy"
        ' Option and barcode lookups are loaded once for the whole transaction, so each item row
        ' later reads from these DataTables instead of querying again.
        Dim dt_doc_option As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dt_inventory_barcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dt_doc_goods_exchange As New DataTable
        ' Goods-exchange data is loaded only when the detail setting is on; otherwise Nothing is
        ' what getGoodsExchangeInPOSDtlFromDT receives for every row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dt_doc_goods_exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_doc_goods_exchange = Nothing
        End If
        ' cmdMain's connection stays open until near the end of the method. Its readers (dr_fast,
        ' then the category and item readers, then dr_1) are opened one after another, each closed
        ' before the next ExecuteReader on this command. Any query that runs while one of them is
        ' open gets its own command from getCmd.
        Dim cmdMain As SqlClient.SqlCommand = getCmd()
        cmdMain.Connection.Open()
        Dim paidamount As Decimal, pposuuid As String, transdate As String, insertby As String, opened_by As String
        Dim companyname As String, daddress As String, dcontact As String, demail As String, dtaxrate As String, term As String, personid As String, dtype As String, status As String
        Dim customeruuid As String, remark As String
        Dim dhand As Decimal, discount As Decimal
        Dim billAddress As String
        ' Holds the two item layouts (two-column and five-column). It is filled before the item
        ' rows are read and passed to prepareReceiptString80_itemDtl_2 on every call.
        Dim threeColSeq As String()
        Dim dr As SqlClient.SqlDataReader
        ' tbno holds the raw table number and tbMerge the label plus layout name. Both are filled
        ' in the TransInfo block and reused by the bottom-of-receipt table line.
        Dim tbno As String = ""
        Dim tbMerge As String = ""
        '----------------------HEADER-----------------------------------
        cmdMain.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person " & _
                               "From pos" & xTable & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & xTable & " r on p.posuuid=r.posuuid " & _
                               "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " & _
                               "left join pos_layout pl on pl.pos_layout_id = p.tableno " & _
                               "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " & _
                               "left join customerterms ct on ct.custtermuuid = c.term " & _
                               "Where p.posuuid ='" & sqlPosuuid & "' and p.companyid=" & WELSALIX3x.companyid
        ' The header query left-joins payment rows, so several rows can come back; only the first
        ' is used.
        Dim dr_fast As SqlClient.SqlDataReader = cmdMain.ExecuteReader
        ' The result of Read is not checked, so the field reads that follow expect the transaction
        ' to exist for this company.
        dr_fast.Read()
        personid = dr_fast("personid").ToString()
        pposuuid = dr_fast("transno").ToString()
        ' The transaction date is shown with the configured date format plus a 12-hour clock with
        ' seconds and AM/PM.
        transdate = DateTime.Parse(dr_fast("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' Both ids are turned into admin user codes. opened_by, taken from personid, later appears
        ' as "Delivered By" for delivery orders and as "Opened By" for every other status.
        insertby = WELSALIX3x.getAdminUserCodeFromAdminID(dr_fast("insertby")).ToString
        opened_by = WELSALIX3x.getAdminUserCodeFromAdminID(dr_fast("personid")).ToString
        ' dtype is the transaction's payment type name. Later code branches on exact values such
        ' as "Credit Card", "Allowance (OC)", "Room Service", "Voucher", "Cash" and "Multi".
        dtype = runningReceipt3x.getPaymenttype(posuuid)
        companyname = dr_fast("comname").ToString
        dcontact = dr_fast("contact_person").ToString
        ' daddress holds the customer's office_no and is printed under the "Phone:" label.
        daddress = dr_fast("office_no").ToString
        demail = dr_fast("email").ToString
        ' dtaxrate holds the customer's gstno and is printed with varTaxLabel, not used as a rate.
        dtaxrate = dr_fast("gstno").ToString
        term = dr_fast("verbal").ToString
        status = dr_fast("status").ToString
        customeruuid = dr_fast("customeruuid").ToString
        remark = dr_fast("remark").ToString
        Dim pickup_date As String = ""
        Dim pickup_donedate As String = ""
        Dim warranty_date As String = ""
        Dim warranty_donedate As String = ""
        Dim service_date As String = ""
        Dim service_donedate As String = ""
        ' Each optional date becomes a ready-made label string only when the field is non-empty
        ' and its parsed year is after 2010. A failed TryParse leaves DateTime.MinValue (year 1),
        ' and a stored placeholder such as 1900-01-01 is dropped too. The matching "done" date is
        ' checked only after the main date has passed.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Dim dt_pickup As DateTime
            Dim dt_pickupDone As DateTime
            Try
                DateTime.TryParse(dr_fast("duedate").ToString(), dt_pickup)
                ' Val("2010") evaluates to the number 2010, so this is a plain year comparison.
                If dr_fast("duedate").ToString <> "" And dt_pickup.Year > Val("2010") Then
                    pickup_date = "Pickup Date: " & dt_pickup.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    DateTime.TryParse(dr_fast("pickup_donedate").ToString(), dt_pickupDone)
                    If dr_fast("pickup_donedate").ToString <> "" And dt_pickupDone.Year > Val("2010") Then
                        pickup_donedate = "Pickup Done: " & dt_pickupDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        ' Same year-after-2010 filter as the pickup block, applied to the warranty date and its
        ' end date.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Dim dt_warranty As DateTime
            Dim dt_warrantyDone As DateTime
            Try
                DateTime.TryParse(dr_fast("warrantydate").ToString(), dt_warranty)
                If dr_fast("warrantydate").ToString <> "" And dt_warranty.Year > Val("2010") Then
                    warranty_date = "Warranty Date: " & dt_warranty.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    DateTime.TryParse(dr_fast("warranty_donedate").ToString(), dt_warrantyDone)
                    If dr_fast("warranty_donedate").ToString <> "" And dt_warrantyDone.Year > Val("2010") Then
                        warranty_donedate = "Warranty End: " & dt_warrantyDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        ' Same filter again for the service date and its done date. Any exception inside the Try
        ' leaves both strings empty.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Dim dt_service As DateTime
            Dim dt_serviceDone As DateTime
            Try
                DateTime.TryParse(dr_fast("servicedate").ToString(), dt_service)
                If dr_fast("servicedate").ToString <> "" And dt_service.Year > Val("2010") Then
                    service_date = "Service Date: " & dt_service.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    DateTime.TryParse(dr_fast("service_donedate").ToString(), dt_serviceDone)
                    If dr_fast("service_donedate").ToString <> "" And dt_serviceDone.Year > Val("2010") Then
                        service_donedate = "Service Done: " & dt_serviceDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        '---------------------------------------------------------------------

        Dim prnt As String = ""
        ' The receipt number (transno) is printed as a barcode at the very top. A second,
        ' independent setting adds one at the bottom.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            prnt &= "~~barcode_start~~" & pposuuid & "~~barcode_end~~" & vbCrLf
        End If

        Dim stitle As String = ""
        ' Margins come first. Then a 3|844|3 grid is set, so a line written as "|text|" places
        ' text in the wide middle column.
        prnt &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        prnt &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        prnt &= " " & vbCrLf
        prnt &= "~~column size~~" & "3|844|3" & vbCrLf
        ' Any alignment value other than "Left" or "Right" falls through to centered.
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            prnt &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            prnt &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            prnt &= "~~alignDef~~C|C|C" & vbCrLf
        End If
        'DrawLOGO
        Dim sLOGO As String = ""
        ' The logo file is chosen from two places. With custom headers on and an imagepath on the
        ' record, the file comes from generalImgPath\custom_header. With custom headers off,
        ' receiptLogoNew.jpg in the settings folder is used. Custom headers on with an empty
        ' imagepath gives no logo, and a file that does not exist also gives none.
        If type.Logo Then
            Dim Logofile As String = ""
            If WELSALIXAdmin3x.varUseHeaderCustom And Not dr_fast("imagepath").ToString = "" Then
                If File.Exists(generalImgPath + "\custom_header\" + dr_fast("imagepath").ToString) Then
                    Logofile = generalImgPath + "\custom_header\" + dr_fast("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                Logofile = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If Not Logofile = "" Then
                ' Widths are in layout units: the logo gets its size times 2.6, and the two side
                ' columns share the rest of 315 equally. For size 200: rWidth = 520 and lSpace =
                ' floor(57.5 × 2.6) = floor(149.5) = 149.
                Dim rWidth As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                Dim lSpace As Integer = Math.Floor(((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2) * 2.6)

                ' The image goes into the column that matches the header alignment, and the other
                ' two cells stay empty.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    sLOGO &= "~~column size~~" & rWidth & "|" & lSpace & "|" & lSpace & vbCrLf
                    sLOGO &= "~~imgpathstart~~" & Logofile & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    sLOGO &= "~~column size~~" & lSpace & "|" & lSpace & "|" & rWidth & vbCrLf
                    sLOGO &= "||~~imgpathstart~~" & Logofile & "~~imgpathend~~" & vbCrLf
                Else
                    sLOGO &= "~~column size~~" & lSpace & "|" & rWidth & "|" & lSpace & vbCrLf
                    sLOGO &= "|~~imgpathstart~~" & Logofile & "~~imgpathend~~|" & vbCrLf
                End If
            End If
        End If

        ' sLOGO is always built when type.Logo is set. It prints here only when neither
        ' footer-logo option is on; otherwise the footer branches near the end append it. The
        ' 3|844|3 grid is then restored for the header lines.
        If type.Logo And Not WELSALIXAdmin3x.varUseLogoCashFooter And Not WELSALIXAdmin3x.varUseLogoOrderFooter Then
            prnt &= sLOGO
            prnt &= "~~column size~~3|844|3" & vbCrLf
        End If
        Dim customTitleFor80mm As String = ""
        ' Header lines come from the first source that applies. First is the transaction's linked
        ' custom pos_header record. Next come the global receipt-header settings (when custom
        ' receipt headers are on and either global headers are on or the 80 mm header is off).
        ' Then the 80 mm header settings, and last the company's headeraddr.
        If type.Header Then
            If WELSALIXAdmin3x.varUseHeaderCustom And Not dr_fast("pos_headeruuid").ToString = "" Then
                If dr_fast("pos_line1").ToString <> "" Then
                    ' The first custom line is set bold at the first-row font size, and only the
                    ' size is reset afterwards.
                    prnt &= "~~font style~~bold" & vbCrLf
                    prnt &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    prnt &= "|" & dr_fast("pos_line1").ToString & "|" & vbCrLf
                    prnt &= "~~font size~~default" & vbCrLf
                End If
                If dr_fast("pos_line2").ToString <> "" Then
                    prnt &= "|" & dr_fast("pos_line2").ToString & "|" & vbCrLf
                End If
                If dr_fast("pos_line3").ToString <> "" Then
                    prnt &= "|" & dr_fast("pos_line3").ToString & "|" & vbCrLf
                End If
                If dr_fast("pos_line4").ToString <> "" Then
                    prnt &= "|" & dr_fast("pos_line4").ToString & "|" & vbCrLf
                End If
                If dr_fast("pos_line5").ToString <> "" Then
                    prnt &= "|" & dr_fast("pos_line5").ToString & "|" & vbCrLf
                End If
                If dr_fast("pos_line6").ToString <> "" Then
                    prnt &= "|" & dr_fast("pos_line6").ToString & "|" & vbCrLf
                End If
                ' A non-empty receipt label on the custom header becomes the receipt title, taking
                ' priority over varTitleFor80.
                If dr_fast("pos_receipt_label").ToString <> "" Then
                    customTitleFor80mm = dr_fast("pos_receipt_label").ToString
                End If
            ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.var80UseHeader) Then
                If Not WELSALIXAdmin3x.varReceiptHeader1 = "" Then
                    prnt &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    ' Only rows 1 and 2 get their own font sizes and replace %receiptno with the
                    ' transaction number; rows 3 to 6 are printed as stored.
                    prnt &= "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", pposuuid) & "|" & vbCrLf
                    prnt &= "~~font size~~default" & vbCrLf
                End If
                If Not WELSALIXAdmin3x.varReceiptHeader2 = "" Then
                    prnt &= "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                    prnt &= "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", pposuuid) & "|" & vbCrLf
                    prnt &= "~~font size~~default" & vbCrLf
                End If

                If Not WELSALIXAdmin3x.varReceiptHeader3 = "" Then
                    prnt &= "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                End If
                If Not WELSALIXAdmin3x.varReceiptHeader4 = "" Then
                    prnt &= "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                End If
                If Not WELSALIXAdmin3x.varReceiptHeader5 = "" Then
                    prnt &= "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                End If
                If Not WELSALIXAdmin3x.varReceiptHeader6 = "" Then
                    prnt &= "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                End If
            ElseIf WELSALIXAdmin3x.var80UseHeader Then
                If Not WELSALIXAdmin3x.var80ReceiptHeader1 = "" Then
                    prnt &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderFirstRowFontSize & vbCrLf
                    ' The 80 mm header set follows the same rule: rows 1 and 2 get their own sizes
                    ' and %receiptno substitution, rows 3 to 6 are plain.
                    prnt &= "|" & WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", pposuuid) & "|" & vbCrLf
                    prnt &= "~~font size~~default" & vbCrLf
                End If
                If Not WELSALIXAdmin3x.var80ReceiptHeader2 = "" Then
                    prnt &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderSecondRowFontSize & vbCrLf
                    prnt &= "|" & WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", pposuuid) & "|" & vbCrLf
                    prnt &= "~~font size~~default" & vbCrLf
                End If

                If Not WELSALIXAdmin3x.var80ReceiptHeader3 = "" Then
                    prnt &= "|" & WELSALIXAdmin3x.var80ReceiptHeader3 & "|" & vbCrLf
                End If
                If Not WELSALIXAdmin3x.var80ReceiptHeader4 = "" Then
                    prnt &= "|" & WELSALIXAdmin3x.var80ReceiptHeader4 & "|" & vbCrLf
                End If
                If Not WELSALIXAdmin3x.var80ReceiptHeader5 = "" Then
                    prnt &= "|" & WELSALIXAdmin3x.var80ReceiptHeader5 & "|" & vbCrLf
                End If
                If Not WELSALIXAdmin3x.var80ReceiptHeader6 = "" Then
                    prnt &= "|" & WELSALIXAdmin3x.var80ReceiptHeader6 & "|" & vbCrLf
                End If
            Else
                If Not WELSALIX3x.headeraddr = "" Then
                    ' Every markup row ends with vbCrLf, so the address's own line breaks are
                    ' turned into ~~newline~~ to keep it inside one cell.
                    prnt &= "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If

            ' The tax and tourism-tax registration numbers are added after whichever header source
            ' was used, as long as Header is requested.
            If WELSALIXAdmin3x.varHeaderGSTNo And Not WELSALIXAdmin3x.varGSTNo = "" Then
                prnt &= "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderTourismTaxNo And Not WELSALIXAdmin3x.varTourismTaxNo = "" Then
                prnt &= "|" & WELSALIXAdmin3x.varTourismTaxLabelLong & " :" & WELSALIXAdmin3x.varTourismTaxNo & "|" & vbCrLf
            End If
        End If
        ' The transaction information block reads many dr_fast fields, which is why dr_fast stays
        ' open until just after this block.
        If type.TransInfo Then
            '------------------Transaction Information Start------------------------
            If WELSALIXAdmin3x.varHeaderPickupDate Then
                ' These strings are non-empty only when the matching date passed the year filter
                ' earlier, so an invalid or unset date produces no line.
                If pickup_date <> "" Then
                    prnt &= "|" & pickup_date & "|" & vbCrLf
                End If
                If pickup_donedate <> "" Then
                    prnt &= "|" & pickup_donedate & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderWarrantyDate Then
                If warranty_date <> "" Then
                    prnt &= "|" & warranty_date & "|" & vbCrLf
                End If
                If warranty_donedate <> "" Then
                    prnt &= "|" & warranty_donedate & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderServiceDate Then
                If service_date <> "" Then
                    prnt &= "|" & service_date & "|" & vbCrLf
                End If
                If service_donedate <> "" Then
                    prnt &= "|" & service_donedate & "|" & vbCrLf
                End If
            End If
            ' Redeem points and prepaid credit appear only inside the contact-name block, so a
            ' transaction without a customer name shows neither. Val(...) > 0 hides zero, negative
            ' and non-numeric balances.
            If WELSALIXAdmin3x.varReceiptContactName Then
                If companyname <> "" Then
                    prnt &= "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbCrLf
                    prnt &= "|" & If(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & ": " & dr_fast("comname").ToString & "|" & vbCrLf
                    prnt &= "~~font size~~default" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderRedeemPoint Then
                        Dim fmt_redeemPoint As String = contact_dll.getMemberRedeemBalance(customeruuid)
                        If Val(fmt_redeemPoint) > 0 Then
                            prnt &= "|" & WELSALIXAdmin3x.varHeaderRedeemPointText & ": " & fmt_redeemPoint & "|" & vbCrLf
                        End If
                    End If
                    If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                        ' The prepaid credit figure is looked up by the transaction id (posuuid),
                        ' whereas the redeem balance is looked up by customer id.
                        Dim varConfirmedPrepaidCredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                        If Val(varConfirmedPrepaidCredit) > 0 Then
                            prnt &= "|" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " & varConfirmedPrepaidCredit & "|" & vbCrLf
                        End If
                    End If
                End If
            End If


            If WELSALIXAdmin3x.varReceiptContactPIC Then
                If dcontact <> "" Then
                    prnt &= "|Contact Person: " & dcontact & "|" & vbCrLf
                End If
            End If
            Dim address As String = ""
            If WELSALIXAdmin3x.varReceiptContactAddress Then
                ' The customer address is fetched separately and its line breaks become
                ' ~~newline~~. A whitespace-only address prints nothing.
                address = contact_dll.getAddress(customeruuid)
                address = address.Replace(vbCrLf, "~~newline~~")
                billAddress = address
                If Trim(address) <> "" Then
                    prnt &= "|Address: " & address & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactNRIC Then
                Dim nric As String = dr_fast("ic").ToString()
                If nric <> "" Then
                    prnt &= "|" & WELSALIXAdmin3x.varReceiptContactNRICText & ": " & nric & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varHeaderTerm Then
                If term <> "" Then
                    prnt &= "|Term: " & term & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
                If daddress <> "" Then
                    prnt &= "|Phone: " & daddress & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactEmail Then
                If demail <> "" Then
                    prnt &= "|Email: " & demail & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactGST Then
                If dtaxrate <> "" Then
                    prnt &= "|" & WELSALIXAdmin3x.varTaxLabel & ": " & dtaxrate & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactRemark Then
                If remark <> "" Then
                    prnt &= "|Remark: " & remark & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
                Dim custom_member_no As String = dr_fast("custom_member_no").ToString()
                If custom_member_no <> "" Then
                    prnt &= "|Member No: " & dr_fast("custom_member_no").ToString() & "|" & vbCrLf
                End If
            End If
            ' tbno is the table id (pos_layout_id). tbMerge joins the configured label to the
            ' layout name, for example "Table: A5", and is reused at the bottom of the receipt.
            tbno = dr_fast("tableno").ToString()
            tbMerge = WELSALIXAdmin3x.varHeaderTableNoText & ": " & dr_fast("pos_layout_name").ToString()
            'pax limit header
            Dim paxlimit As String = ""
            paxlimit = "Pax: " & dr_fast("customerid").ToString()

            ' And binds tighter than Or, so the first part reads varHeaderPax Or (varHeaderTableNo
            ' And varTblNoPositionTop). The line also needs a positive table number or a positive
            ' pax count. With pax off, table on and top position off, nothing prints here and the
            ' bottom block handles the table.
            If (WELSALIXAdmin3x.varHeaderPax Or WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionTop) And (Val(tbno) > 0 Or Val(dr_fast("customerid").ToString()) > 0) Then
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                ' When pax display is on, the table text is included whenever varHeaderTableNo is
                ' set, without looking at the top-position flag.
                prnt &= "|" & If(WELSALIXAdmin3x.varHeaderTableNo, tbMerge, "") & " " & If(WELSALIXAdmin3x.varHeaderPax, paxlimit, "") & "|" & vbCrLf
                prnt &= "~~font size~~default" & vbCrLf
            End If

            If WELSALIXAdmin3x.varHeaderLocation And Not WELSALIXAdmin3x.varDefLoc = "" Then
                prnt &= "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderStorage And Not WELSALIXAdmin3x.varHeaderStorageText = "" Then
                prnt &= "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderInsertBy And Not dr_fast("insertby").ToString = "" Then
                prnt &= "|Insert by: " & insertby & "|" & vbCrLf
            End If
            ' A blank middle cell acts as a spacer between the customer details and the payment
            ' type.
            prnt &= "|  |" & vbCrLf

            ' For credit card payments, the distinct card types from the payment history are
            ' joined with commas, giving for example "Payment Type: Credit Card(A,B)". The query
            ' uses its own connection because dr_fast is still open on cmdMain.
            If dtype = "Credit Card" Then
                Dim inv_dr As SqlClient.SqlDataReader

                Dim getcmdz As SqlClient.SqlCommand = getCmd()
                getcmdz.Connection.Open()
                getcmdz.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid ='" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"

                inv_dr = getcmdz.ExecuteReader
                Dim card_type As String = ""
                Dim custCard_type As String
                While inv_dr.Read
                    custCard_type = inv_dr("card_type").ToString
                    If custCard_type <> "" Then
                        If card_type = "" Then
                            card_type = custCard_type
                        Else
                            card_type = card_type & "," & custCard_type
                        End If
                    End If
                End While
                inv_dr.Close()
                getcmdz.Connection.Close()

                ' The exact text "|Payment Type: <dtype>|" matters: for untendered cash receipts,
                ' the payment block later deletes this line by string replacement.
                prnt &= "|Payment Type: " & dtype & If(card_type <> "", "(" & card_type & ")", "") & "|" & vbCrLf
            Else
                prnt &= "|Payment Type: " & dtype & "|" & vbCrLf
            End If
            ' ============= Allowance: employee name (start) ==============================
            If dtype = "Allowance (OC)" Or dtype = "Allowance (Entertainment)" Then
                Dim getcmdABC As SqlClient.SqlCommand = getCmd()
                getcmdABC.Connection.Open()
                getcmdABC.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname" & _
                                        " FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid ='" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "

                Dim dtr2 As SqlClient.SqlDataReader
                dtr2 = getcmdABC.ExecuteReader
                dtr2.Read()
                Dim empName As String = dtr2("comname").ToString
                prnt &= "|Employee's Name: " & empName & "|" & vbCrLf
                dtr2.Close()
                getcmdABC.Connection.Close()
            End If
            ' ============= Allowance: employee name (end) ==============================

            ' ============= Room service: room number (start) ==============================
            If dtype = "Room Service" Then
                Dim getcmdABC As SqlClient.SqlCommand = getCmd()
                getcmdABC.Connection.Open()
                ' The room number is likewise the Max over this transaction's payment history
                ' rows, read from a single grouped row.
                getcmdABC.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = '" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "

                Dim dtr As SqlClient.SqlDataReader
                dtr = getcmdABC.ExecuteReader
                dtr.Read()
                Dim roomNo As String = dtr("roomNo").ToString
                prnt &= "|Room No.: " & roomNo & "|" & vbCrLf
                dtr.Close()
                getcmdABC.Connection.Close()
            End If
            ' ============= Room service: room number (end) ==============================

            ' For Reprint limit
            If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then
                Dim printedCopy As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
                prnt &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (printedCopy + 1).ToString) & "|" & vbCrLf
                prnt &= "~~font size~~default" & vbCrLf
            End If

            ' An empty status or the literal "None" hides the status line. "Delivered By" appears
            ' only for the Delivery status; other statuses show "Opened By" in the footer instead.
            If status <> "" And status <> "None" Then
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString & vbCrLf
                prnt &= "|" & "Status: " & posStatusReceipt(status) & "|" & vbCrLf
                If WELSALIXAdmin3x.varHeaderOpenedBy And status = "Delivery" Then
                    If opened_by <> "" Then
                        prnt &= "|Delivered By: " & opened_by & "|" & vbCrLf
                    End If
                End If
                prnt &= "~~font size~~default" & vbCrLf
            End If

        End If
        ' dr_fast is closed here, after its last field read. This frees cmdMain for the category
        ' and item queries below, whether or not TransInfo ran.
        dr_fast.Close()
        '------------------Transaction Information End------------------------

        '------------------Jobsheet Information Start------------------------
        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
            Dim ssql_jobsheet_opt As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " &
                                        " R_SPH, R_CYL, R_AX, R_ADD, R_VA, " &
                                        "L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD" &
                                        " from jobsheet_opto where refuuid = '" & sqlPosuuid & "' and (offline != '3' or offline is null) order by jobdate desc"
            ssql_jobsheet_opt = tsql_mysql.t_my_select(ssql_jobsheet_opt)
            Dim dt_jobsheet_opt As New DataTable
            Dim adp_jobsheet_opt As SqlClient.SqlDataAdapter = getAdp(ssql_jobsheet_opt)
            adp_jobsheet_opt.Fill(dt_jobsheet_opt)

            If dt_jobsheet_opt.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then
                    prnt &= "|" & "Job No.: " + dt_jobsheet_opt.Rows(0)("jobno") + "|" + vbCrLf
                    prnt &= "|" & "Job Date: " + dt_jobsheet_opt.Rows(0)("jobdate") + "|" + vbCrLf
                End If
                If WELSALIXAdmin3x.varPrintJobDtl Then
                    prnt &= "|" & "Staff: " & WELSALIXAdmin3x_local.getUserCode_Table(dt_jobsheet_opt.Rows(0)("optician_admin_uuid")) & "|" & vbCrLf
                    prnt &= "|" & "Frame: " + dt_jobsheet_opt.Rows(0)("frame") + "|" + vbCrLf
                    prnt &= "|" & "Lenses: " + dt_jobsheet_opt.Rows(0)("lenses") + "|" + vbCrLf
                    prnt &= "|" & "Remark: " + dt_jobsheet_opt.Rows(0)("remark") + "|" + vbCrLf
                    ' Prescription values need a ten-column grid: an edge column, the R-/L- label
                    ' column, seven value columns and an edge column. The 3|844|3 grid and header
                    ' alignment are restored right after the two rows.
                    prnt &= "~~column size~~" & "3|50|100|100|100|100|100|120|120|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        prnt &= "~~alignDef~~L|L|L|L|L|L|L|L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        prnt &= "~~alignDef~~R|R|R|R|R|R|R|R|R|R" & vbCrLf
                    Else
                        prnt &= "~~alignDef~~C|C|C|C|C|C|C|C|C|C" & vbCrLf
                    End If
                    prnt &= "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    prnt &= "|" & " R-|" + dt_jobsheet_opt.Rows(0)("R_SPH") + "|" + dt_jobsheet_opt.Rows(0)("R_CYL") + "|" + dt_jobsheet_opt.Rows(0)("R_AX") + "|" +
                                    dt_jobsheet_opt.Rows(0)("R_ADD") + "|" + dt_jobsheet_opt.Rows(0)("R_VA") + "|" + dt_jobsheet_opt.Rows(0)("SEG_HT") + "|" + dt_jobsheet_opt.Rows(0)("OC_HT") + "|" + vbCrLf
                    prnt &= "|" & " L-|" + dt_jobsheet_opt.Rows(0)("L_SPH") + "|" + dt_jobsheet_opt.Rows(0)("L_CYL") + "|" + dt_jobsheet_opt.Rows(0)("L_AX") + "|" +
                                    dt_jobsheet_opt.Rows(0)("L_ADD") + "|" + dt_jobsheet_opt.Rows(0)("L_VA") + "|" + dt_jobsheet_opt.Rows(0)("L_SEG_HT") + "|" + dt_jobsheet_opt.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    prnt &= "~~column size~~" & "3|844|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        prnt &= "~~alignDef~~L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        prnt &= "~~alignDef~~R|R|R" & vbCrLf
                    Else
                        prnt &= "~~alignDef~~C|C|C" & vbCrLf
                    End If
                    prnt &= "|" & WELSALIXAdmin3x.varJobSheetNPDText & ": " + dt_jobsheet_opt.Rows(0)("PD") + " " + dt_jobsheet_opt.Rows(0)("R_PD") + " / " + dt_jobsheet_opt.Rows(0)("L_PD") + "|" + vbCrLf
                End If
            End If
        End If
        '------------------Jobsheet Information End------------------------

        '------------------Appointments Information Start------------------------
        If WELSALIXAdmin3x.varPrintAppSumm Then
            ' Only the latest linked appointment by events_time is printed, again skipping rows
            ' with offline '3'.
            Dim ssql_appointment As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = '" & sqlPosuuid & "' and (e.offline != '3' or e.offline is null) order by events_time desc"
            ssql_appointment = tsql_mysql.t_my_select(ssql_appointment)
            Dim dt_appointment As New DataTable
            Dim adp_appointment As SqlClient.SqlDataAdapter = getAdp(ssql_appointment)
            adp_appointment.Fill(dt_appointment)

            If dt_appointment.Rows.Count > 0 Then
                prnt &= "|" & "Appointment: " + dt_appointment.Rows(0)("subject") + "|" + vbCrLf
                prnt &= "|" & "App Date: " + dt_appointment.Rows(0)("events_time") + "|" + vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl Then
                    prnt &= "|" & "Desc: " + dt_appointment.Rows(0)("events_body") + "|" + vbCrLf
                End If
            End If
        End If
        '------------------Appointments Information End------------------------

        '------------------Vehicle Information Start------------------------
        If WELSALIXAdmin3x.varPrintCarSumm Then
            ' This query has no ORDER BY, so with several linked vehicles, whichever row comes
            ' back first is printed.
            Dim ssql_vehicle As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = '" & sqlPosuuid & "' and (vd.offline != '3' or vd.offline is null);"
            Dim dt_vehicle As New DataTable
            Dim adp_vehicle As SqlClient.SqlDataAdapter = getAdp(ssql_vehicle)
            adp_vehicle.Fill(dt_vehicle)

            If dt_vehicle.Rows.Count > 0 Then
                prnt &= "|" & "Reg. No.: " + dt_vehicle.Rows(0)("regno") + "|" + vbCrLf
                prnt &= "|" & "Mileage: " & dt_vehicle.Rows(0)("mileage").ToString & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl Then
                    prnt &= "|" & "Model: " + dt_vehicle.Rows(0)("model") + "|" + vbCrLf
                    prnt &= "|" & "Maker: " + dt_vehicle.Rows(0)("maker") + "|" + vbCrLf
                    prnt &= "|" & "Color: " + dt_vehicle.Rows(0)("color") + "|" + vbCrLf
                    prnt &= "|" & "Remark: " + dt_vehicle.Rows(0)("remark") + "|" + vbCrLf
                End If
            End If
        End If
        '------------------Vehicle Information End------------------------
        '------------------Header Date----------------------
        prnt &= "|Date: " & transdate & "|" & vbCrLf
        If WELSALIXAdmin3x.varHeaderTerminalName Then
            prnt &= "|Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbCrLf
        End If
        '----------------------HEADER-----------------------------------

        prnt &= "| | " & vbCrLf

        'DrawTitle
        If WELSALIXAdmin3x.varTitleFor80Enabled Then
            prnt &= "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf
            prnt &= "|" & If(customTitleFor80mm <> "", customTitleFor80mm, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
        End If
        'DrawReceiptNo
        prnt &= "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
        ' The receipt-number label falls back to "Receipt No." and the number is wrapped in
        ' parentheses.
        prnt &= "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & pposuuid & ")|" & vbCrLf
        prnt &= "~~font size~~default" & vbCrLf

        'DrawQueue
        If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
            prnt &= "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize & vbCrLf
            prnt &= "|" & "Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
            prnt &= "~~font size~~default" & vbCrLf
        End If
        'DrawItemHeader
        Dim totalDisc As Decimal = 0
        Dim totalDdisc As Decimal = 0

        ' Overwritten by every item row, so after the loops it holds the instruction text of the
        ' category of the last row read. It is printed near the footer.
        Dim instructionRemark As String = ""
        Dim totalItemCount As Decimal = 0
        Dim itemarr As New List(Of String)
        Dim categoryName As New Dictionary(Of String, String)
        ' The count from getItemCountInPOSDetail is used as the array's upper bound, giving one
        ' more slot than that count. Slots that are never filled keep Nothing in their string
        ' fields, and the tax summary later skips such slots.
        Dim itemExts As Integer = tax_cls.getItemCountInPOSDetail(posuuid, xTable)
        Dim itemsForTaxCalc(itemExts) As clsTax.itemdetail
        Dim itemsForTaxCalcIndex As Integer = 0
        Dim nickDelivery As String = ""
        Dim deliveryCharge As String = ""
        Dim nickService As String = ""
        Dim serviceChargeItem As String = ""
        ' The categorized layout first collects the distinct categories of this transaction's
        ' items. It then runs one item query per category and prints a bold category heading above
        ' each group.
        If WELSALIXAdmin3x.varCategorizeItem Then
            cmdMain.CommandText = "Select c.category, c.categoryuuid " & _
                                 "From posdetail" & xTable & " as posdetail " & _
                                 "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " & _
                                 "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " & _
                                 "Where posdetail.posuuid ='" & sqlPosuuid & "' " & _
                                 "group by c.categoryuuid, c.category"
            dr = cmdMain.ExecuteReader
            While dr.Read
                ' Items without a category yield an empty-string key, and the item query for that
                ' key filters with "is null" instead of a uuid match.
                categoryName.Add(dr("categoryuuid").ToString, dr("category").ToString)
            End While
            dr.Close()
            For Each cat As KeyValuePair(Of String, String) In categoryName
                ' The "||" grid and blank row act as a spacer. A single 444-wide left-aligned bold
                ' column is then set for the heading.
                prnt &= "~~column size~~" & "||" & vbCrLf
                prnt &= " " & vbCrLf
                prnt &= "~~column size~~" & "444|" & vbCrLf
                prnt &= "~~font style~~" & "bold" & vbCrLf
                prnt &= "~~alignDef~~" & "L|" & vbCrLf

                prnt &= "Category : " & cat.Value & "|" & vbCrLf

                prnt &= "~~column size~~" & "||" & vbCrLf
                prnt &= " " & vbCrLf
                ' Layout 0 is a two-column row (720|130) and layout 1 is the five-column item
                ' grid. The categorized grid uses 270|110 for item and quantity, while the flat
                ' list below uses 260|120.
                threeColSeq = {
                                "~~column size~~" & "720|130" & vbCrLf &
                                "~~alignDef~~" & "L|R" & vbCrLf,
                                "~~column size~~" & "270|110|170|170|130" & vbCrLf &
                                "~~alignDef~~" & "L|L|R|R|R" & vbCrLf}
                prnt &= threeColSeq(1)
                ' The fifth header cell reads "TAX CODE" only when tax codes are printed;
                ' otherwise it is left blank.
                prnt &= "ITEM" & "|" & "QTY" & "|" & "U.PRICE" & " (" & WELSALIXAdmin3x.varCurrency & ")|" & "TOTAL" & " (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
                'DrawItem
                prnt &= "~~dottedline~~" & vbCrLf
                prnt &= "~~font style~~" & "default" & vbCrLf

                Dim addl As String = ""
                If cat.Key <> "" Then
                    addl = " and c.categoryuuid='" & cat.Key.Replace("'", "''") & "' "
                Else
                    addl = " and c.categoryuuid is null "
                End If

                ' The percent column is discount ÷ price ÷ quantity × 100, rounded to 4 places,
                ' and 0 when discount or price is 0. For price 10, quantity 2 and discount 4, that
                ' is 4/10/2×100 = 20. The sequence column is read as hide_from_receipt.
                cmdMain.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " &
                                     "posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, " &
                                     "u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, " &
                                     "posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, " &
                                     "ext.tax_amount, " &
                                     "case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else " &
                                     "ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end " &
                                     "AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, " &
                                     "i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                                     "From posdetail" & xTable & " as posdetail " &
                                     "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                                     "Left Join unit u On posdetail.unituuid = u.unituuid " &
                                     "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                                     "Left Join pos_detail_ext" & xTable & " ext On posdetail.posdetailuuid = ext.posdtluuid " &
                                     "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                                     "Where posdetail.posuuid ='" & sqlPosuuid & "' " & addl &
                                     " order by posdetail.itemid_drink"
                cmdMain.CommandText = tsql_mysql.t_my_select(cmdMain.CommandText)
                dr = cmdMain.ExecuteReader
                Dim itemno As Integer = 0
                While dr.Read
                    ' Single quotes are stripped from each value read from the row before it is
                    ' used or passed on.
                    Dim itemuuid As String = dr("itemuuid").ToString.Replace("'", "")
                    Dim itemAmt As String

                    ' itemAmt is the gross line amount before discount, for example price "12.50"
                    ' × quantity "3" = 37.5, kept as a string.
                    itemAmt = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString()
                    Dim itemPrice As String = dr("price").ToString.Replace("'", "")
                    Dim itemQty As String = dr("itemqty").ToString.Replace("'", "")
                    Dim itemCode As String = dr("itemcode").ToString
                    ' itemCode1 keeps the inventory item code before any detail-code or nickname
                    ' replacement. The delivery-charge exclusion in the item count uses it.
                    Dim itemCode1 As String = itemCode
                    Dim dtlitemcode As String = dr("dtlitemcode").ToString
                    If dtlitemcode <> "" Then
                        itemCode = dtlitemcode
                    End If
                    Dim itemDesc As String = dr("itemdesc").ToString
                    Dim itemRemark As String = dr("remark").ToString
                    Dim serialno As String = dr("serialno").ToString.Replace("'", "")
                    Dim itemDiscount As String = dr("discount").ToString.Replace("'", "")
                    Dim discountPercent As String = dr("percent").ToString.Replace("'", "")
                    Dim unitname As String = dr("unitname").ToString.Replace("'", "")
                    ' Chosen options for this detail line come from the cached dt_doc_option
                    ' table, keyed by posdetailuuid.
                    Dim instruction As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_doc_option, dr("posdetailuuid").ToString.Replace("'", ""))
                    instructionRemark = dr("instruction").ToString.Replace("'", "")
                    Dim voucher As String = dr("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid As String = dr("posdetailuuid").ToString.Replace("'", "")
                    Dim doctorUuid As String = dr("adminuuid").ToString.Replace("'", "")
                    Dim set_id As String = dr("setid").ToString.Replace("'", "")
                    Dim tax_type As String = dr("tax_type").ToString.Replace("'", "")
                    Dim tax_amount As Double = Val(dr("tax_amount").ToString.Replace("'", ""))
                    Dim hide_from_receipt As Integer = Val(dr("hide_from_receipt").ToString)
                    Dim taxCodeStr As String = dr("taxcode").ToString.Replace("'", "")
                    Dim nickname As String = dr("nickname").ToString.Replace("'", "")
                    Dim is_serialno_online As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim toGetItemComma1 As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_doc_goods_exchange, dr("posdetailuuid").ToString.Replace("'", ""))
                    ' Delivery and service charge rows are found by their code after the
                    ' detail-code override but before the nickname swap. If more than one row
                    ' matches, the last one wins, and the footer lines print for that row.
                    If itemCode = "Delivery Charges" Then
                        nickDelivery = nickname
                        deliveryCharge = itemuuid
                    End If
                    If itemCode = "Service Charges" Then
                        nickService = nickname
                        serviceChargeItem = itemuuid
                    End If

                    ' The nickname replaces the code for display only; it is applied after the
                    ' charge rows have been detected.
                    If WELSALIXAdmin3x.varDtlNameWithNick And nickname <> "" Then
                        itemCode = nickname
                    End If

                    ' Every row read is recorded as "uuid~~amount~~qty~~discount", including set
                    ' components that are hidden just below.
                    itemarr.Add(itemuuid & "~~" & itemAmt & "~~" & itemQty & "~~" & itemDiscount)
                    Dim no_number As String = ""

                    ' set_id "1" marks a component of a set. It is shown with "--", never
                    ' numbered, and never added to the tax array. With varDtlHideSetDetails on, it
                    ' is skipped entirely, including the totals and item count below.
                    If set_id = "1" Then
                        no_number = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then
                            Continue While
                        End If

                    Else
                        itemno += 1
                        no_number = ""
                        Dim unitPrice As Double = CDbl(itemPrice)

                        itemsForTaxCalc(itemsForTaxCalcIndex).itemuuid = itemuuid
                        ' The stored unit price is already net of the line discount: price 10 with
                        ' a 20% discount stores 8.
                        itemsForTaxCalc(itemsForTaxCalcIndex).unitPrice = unitPrice - (unitPrice * Val(discountPercent) / 100)
                        itemsForTaxCalc(itemsForTaxCalcIndex).qty = CDbl(itemQty)
                        itemsForTaxCalc(itemsForTaxCalcIndex).discount_percentage = CDbl(discountPercent)
                        ' A positive tax amount becomes a rate string from getTaxChargeString. A
                        ' zero-amount inclusive item is marked "0% incl". Any other zero-tax item
                        ' leaves tax and tax_type as Nothing.
                        If tax_amount > 0 Then
                            Dim taxString As String = tax_cls.getTaxChargeString(tax_type, CDbl(tax_amount))
                            itemsForTaxCalc(itemsForTaxCalcIndex).tax = taxString
                            itemsForTaxCalc(itemsForTaxCalcIndex).tax_type = tax_type
                        ElseIf tax_type = "Inclusive Percentage" Then
                            itemsForTaxCalc(itemsForTaxCalcIndex).tax = "0% incl"
                        End If
                        itemsForTaxCalc(itemsForTaxCalcIndex).taxcode = taxCodeStr
                        itemsForTaxCalcIndex += 1

                    End If
                    ' Each item block is wrapped in the item font size, and the size is reset to
                    ' default afterwards.
                    prnt &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                    prnt &= prepareReceiptString80_itemDtl_2(no_number, posuuid, itemuuid, itemAmt, itemPrice, itemQty, itemCode, itemDesc, itemRemark, serialno, itemDiscount, unitname, instruction, instructionRemark, voucher, posdetailuuid, type, doctorUuid, set_id, tax_type, tax_amount, hide_from_receipt, taxCodeStr, dt_inventory_barcode, is_serialno_online, nickname, toGetItemComma1, itemCode1, threeColSeq, False)
                    prnt &= "~~font size~~default" & vbCrLf

                    totalDisc += CDec(Val(itemDiscount))
                    totalDdisc += Val(itemAmt)
                    ' Rows with a non-zero sequence are left out of the item count. When delivery
                    ' charges are shown in the footer, the delivery row is left out as well:
                    ' quantity 2 of an item plus 1 delivery charge counts as 2.
                    If hide_from_receipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge And itemCode1 <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge) Then
                        totalItemCount += Val(itemQty)
                    End If

                    If serviceChargeItem <> "" Then
                        totalDdisc = totalDdisc - Val(itemAmt)
                    End If
                End While
                dr.Close()
            Next
        Else

            ' The flat item list runs the same query for all items without a category filter,
            ' ordered by itemid_drink.
            cmdMain.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, " &
                                 "posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, " &
                                 "u.unitname,c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, " &
                                 "posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, " &
                                 "ext.tax_amount, " &
                                 "case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else " &
                                 "ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end " &
                                 "AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, " &
                                 "i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                                 "From posdetail" & xTable & " as posdetail " &
                                 "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                                 "Left Join unit u On posdetail.unituuid = u.unituuid " &
                                 "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                                 "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                                 "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                                 "Where posdetail.posuuid ='" & sqlPosuuid & "' order by posdetail.itemid_drink"
            cmdMain.CommandText = tsql_mysql.t_my_select(cmdMain.CommandText)
            dr = cmdMain.ExecuteReader
            ' The spacer, the five-column header and the dotted line match the categorized layout,
            ' with slightly different first two column widths.
            prnt &= "~~column size~~" & "||" & vbCrLf
            prnt &= " " & vbCrLf
            threeColSeq = {
                            "~~column size~~" & "720|130" & vbCrLf &
                            "~~alignDef~~" & "L|R" & vbCrLf,
                            "~~column size~~" & "260|120|170|170|130" & vbCrLf &
                            "~~alignDef~~" & "L|L|R|R|R" & vbCrLf}
            prnt &= threeColSeq(1)
            prnt &= "ITEM" & "|" & "QTY" & "|" & "U.PRICE" & " (" & WELSALIXAdmin3x.varCurrency & ")|" & "TOTAL" & " (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
            'DrawItem
            prnt &= "~~dottedline~~" & vbCrLf
            prnt &= "~~font style~~" & "default" & vbCrLf
            Dim itemnoEach As Integer = 0
            ' Each row goes through the same steps as the categorized loop: field extraction,
            ' charge detection, set handling, the tax-array entry, rendering and totals.
            While dr.Read
                Dim itemuuid As String = dr("itemuuid").ToString.Replace("'", "")
                Dim itemAmt As String

                itemAmt = (Val(dr("price").ToString.Replace("'", "")) * Val(dr("itemqty").ToString.Replace("'", ""))).ToString()
                Dim itemPrice As String = dr("price").ToString.Replace("'", "")
                Dim itemQty As String = dr("itemqty").ToString.Replace("'", "")
                Dim itemCode As String = dr("itemcode").ToString
                Dim itemCode1 As String = itemCode
                Dim dtlitemcode As String = dr("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    itemCode = dtlitemcode
                End If
                Dim itemDesc As String = dr("itemdesc").ToString
                Dim itemRemark As String = dr("remark").ToString
                Dim serialno As String = dr("serialno").ToString.Replace("'", "")
                Dim itemDiscount As String = dr("discount").ToString.Replace("'", "")
                Dim discountPercent As String = dr("percent").ToString.Replace("'", "")
                Dim unitname As String = dr("unitname").ToString.Replace("'", "")
                Dim instruction As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_doc_option, dr("posdetailuuid").ToString.Replace("'", ""))
                instructionRemark = dr("instruction").ToString.Replace("'", "")
                Dim voucher As String = dr("voucher").ToString.Replace("'", "")
                Dim posdetailuuid As String = dr("posdetailuuid").ToString.Replace("'", "")
                Dim doctorUuid As String = dr("adminuuid").ToString.Replace("'", "")
                Dim set_id As String = dr("setid").ToString.Replace("'", "")
                Dim tax_type As String = dr("tax_type").ToString.Replace("'", "")
                Dim tax_amount As Double = Val(dr("tax_amount").ToString.Replace("'", ""))
                Dim hide_from_receipt As Integer = Val(dr("hide_from_receipt").ToString)
                Dim taxCodeStr As String = dr("taxcode").ToString.Replace("'", "")
                Dim nickname As String = dr("nickname").ToString.Replace("'", "")
                Dim is_serialno_online As Integer = Val(dr("serial_ctrl_online").ToString.Replace("'", ""))
                Dim toGetItemComma As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_doc_goods_exchange, dr("posdetailuuid").ToString.Replace("'", ""))
                If itemCode = "Delivery Charges" Then
                    nickDelivery = nickname
                    deliveryCharge = itemuuid
                End If
                If itemCode = "Service Charges" Then
                    nickService = nickname
                    serviceChargeItem = itemuuid
                End If

                If WELSALIXAdmin3x.varDtlNameWithNick And nickname <> "" Then
                    itemCode = nickname
                End If

                itemarr.Add(itemuuid & "~~" & itemAmt & "~~" & itemQty & "~~" & itemDiscount)
                Dim no_number As String = ""

                If set_id = "1" Then
                    no_number = "--"
                    If WELSALIXAdmin3x.varDtlHideSetDetails Then
                        Continue While
                    End If

                Else
                    ' Only non-set rows advance the counter and take a slot in itemsForTaxCalc, so
                    ' itemsForTaxCalcIndex always points at the next free slot.
                    itemnoEach += 1
                    no_number = ""
                    Dim unitPrice As Double = CDbl(itemPrice)

                    itemsForTaxCalc(itemsForTaxCalcIndex).itemuuid = itemuuid
                    itemsForTaxCalc(itemsForTaxCalcIndex).unitPrice = unitPrice - (unitPrice * Val(discountPercent) / 100)
                    itemsForTaxCalc(itemsForTaxCalcIndex).qty = CDbl(itemQty)
                    itemsForTaxCalc(itemsForTaxCalcIndex).discount_percentage = CDbl(discountPercent)
                    If tax_amount > 0 Then
                        Dim taxString As String = tax_cls.getTaxChargeString(tax_type, CDbl(tax_amount))
                        itemsForTaxCalc(itemsForTaxCalcIndex).tax = taxString
                        itemsForTaxCalc(itemsForTaxCalcIndex).tax_type = tax_type
                    ElseIf tax_type = "Inclusive Percentage" Then
                        itemsForTaxCalc(itemsForTaxCalcIndex).tax = "0% incl"
                    End If
                    itemsForTaxCalc(itemsForTaxCalcIndex).taxcode = taxCodeStr
                    itemsForTaxCalcIndex += 1


                End If
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf
                prnt &= prepareReceiptString80_itemDtl_2(no_number, posuuid, itemuuid, itemAmt, itemPrice, itemQty, itemCode, itemDesc, itemRemark, serialno, itemDiscount, unitname, instruction, instructionRemark, voucher, posdetailuuid, type, doctorUuid, set_id, tax_type, tax_amount, hide_from_receipt, taxCodeStr, dt_inventory_barcode, is_serialno_online, nickname, toGetItemComma, itemCode1, threeColSeq, False)
                ' After each row in this branch the item font size is set again instead of the
                ' default.
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf

                totalDisc += CDec(Val(itemDiscount))
                totalDdisc += Val(itemAmt)
                If hide_from_receipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge And itemCode1 <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge) Then
                    totalItemCount += Val(itemQty)
                End If
                If serviceChargeItem <> "" Then
                    totalDdisc = totalDdisc - Val(itemAmt)
                End If
            End While
            dr.Close()
        End If
        '------------------------------Item Details End -----------------------

        '------------------------------Payment Info Start -----------------------
        cmdMain.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, " &
                             "p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, " &
                             "coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, " &
                             "coalesce(p.tourism_tax_type, '') as tourism_tax_type, " &
                             "coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, " &
                             "coalesce(p.tourism_tax_value, 0) as tourism_tax_value " &
                             "From pos_payment" & xTable & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid ='" & sqlPosuuid & "'"
        ' dr_1 stays open until the end of the payment block because the tourism fields are read
        ' later. The queries in between therefore use getAdp or their own getCmd connections.
        Dim dr_1 As SqlClient.SqlDataReader = cmdMain.ExecuteReader
        dr_1.Read()

        ' Each Try falls back to 0 when the field cannot be read, so a missing payment row leaves
        ' these amounts at zero instead of stopping the receipt.
        Try
            paidamount = Val(dr_1("paidamount").ToString.Replace("'", ""))
        Catch ex As Exception
            paidamount = 0
        End Try
        Try
            discount = Val(dr_1("discount").ToString.Replace("'", ""))
        Catch ex As Exception
            discount = 0
        End Try

        Try
            ' dhand holds the payment row's voucher amount and is used only for the Voucher / Cash
            ' split in the totals.
            dhand = Val(dr_1("voucher").ToString.Replace("'", ""))
        Catch ex As Exception
            dhand = 0
        End Try

        ' The attached-items list is printed only when rows exist. A fill error is shown in a
        ' message box and leaves the table empty, so the section is skipped.
        If WELSALIXAdmin3x.varPosAttach Then
            Dim dt_attach As New DataTable
            Dim ssql1 As String = "select * from pos_attach where posuuid = '" & sqlPosuuid & "' and (offline is null or offline != '3');"
            Dim adp1 As SqlClient.SqlDataAdapter = getAdp(ssql1)
            Try
                adp1.Fill(dt_attach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt_attach.Rows.Count > 0 Then
                prnt &= "~~dottedline~~" & vbCrLf
                prnt &= "~~column size~~" & "500|220|130" & vbCrLf
                prnt &= "List Of Attached Items" & "|" & "Type|" & vbCrLf
                For Each row As DataRow In dt_attach.Rows
                    prnt &= row("attach_dtl").ToString & "|" & If(row("attach_type").ToString = "OTHER", "", row("attach_type").ToString) & "|" & vbCrLf
                Next
                ' After the list, the five-column totals grid is restored.
                prnt &= "~~column size~~" & "377|3|170|170|130" & vbCrLf
            End If
        End If
        ' Locker items are listed while their end date counts as unset. That covers a null or
        ' empty date, a date before 1999-01-01 00:00:01, or a year before 2010; COALESCE puts the
        ' current time in place of a null date.
        If WELSALIXAdmin3x.varCustomerLocker And customeruuid <> "" Then
            Dim dt_customer_locker As New DataTable
            Dim ssql_customer_locker As String = "select i.itemcode, cl.qty " &
                "from customer_locker cl " &
                "left join inventoryitem i on i.itemuuid = cl.itemuuid " &
                "where cl.customeruuid = '" & customeruuid.Replace("'", "''") & "' and " &
                "(cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or " &
                " datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            ssql_customer_locker = tsql_mysql.t_my_select(ssql_customer_locker)
            Dim adp_customer_locker As SqlClient.SqlDataAdapter = getAdp(ssql_customer_locker)
            Try
                adp_customer_locker.Fill(dt_customer_locker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dt_customer_locker.Rows.Count > 0 Then
                prnt &= "~~dottedline~~" & vbCrLf
                prnt &= "~~column size~~" & "500|220|130" & vbCrLf
                prnt &= "List Of Items In Locker" & "||" & vbCrLf
                For Each row As DataRow In dt_customer_locker.Rows
                    prnt &= "- " & row("qty").ToString & "x " & row("itemcode").ToString & "||" & vbCrLf
                Next
                prnt &= "~~column size~~" & "377|3|170|170|130" & vbCrLf
            End If
        End If

        ' The service charge amount, its type and the other-tax rate start from the global
        ' settings. The transaction's payment row then replaces each of them, and the Try keeps
        ' the default only if the field read throws.
        Dim cp As String = CStr(WELSALIXAdmin3x.varSrvcAmount)
        Try
            cp = dr_1("s_charge_amount").ToString()
        Catch ex As Exception
        End Try

        Dim serChargeType As String = WELSALIXAdmin3x.varSrvcType
        Try
            serChargeType = dr_1("s_charge_type").ToString()
        Catch ex As Exception
        End Try

        Dim otax As String = CStr(WELSALIXAdmin3x.varTaxAmount)
        Try
            otax = dr_1("otax_amount").ToString()
        Catch ex As Exception
        End Try
        ' amt is the item total computed by tax_cls from the discounted unit prices and quantities
        ' collected above.
        Dim amt As Double = tax_cls.getTotalItem(itemsForTaxCalc)
        Dim amtExcludeMemberPlan As Double = tax_cls.getTotalItemExcludeTax(itemsForTaxCalc, serChargeType, cp)

        Dim dt_offlineVoucher As New DataTable
        ' The voucher loaders fill their tables with voucher rows and return the total value,
        ' given the item total. The tables are used again later to print the voucher numbers.
        Dim offline_voucher_value As Double = pos_cls.loadOfflineVoucher(dt_offlineVoucher, posuuid, amt)
        Dim dt_3rdPartyVoucher As New DataTable
        Dim thirdPartyVoucherValue As Double = pos_cls.load3rdPartyVoucher(dt_3rdPartyVoucher, posuuid, amt)

        Dim amtless As Double = amt - discount - offline_voucher_value - thirdPartyVoucherValue

        Dim totalTax As String = ""
        Dim taxOnes As Double = 0
        Dim srvcChrgString As String = tax_cls.getServiceChargeString(serChargeType, cp)
        Dim allTaxAmountBeforeSrvcandChrgTaxed As Double = 0
        Dim allTaxChargesValue As Double = 0

        ' These Double and Integer values are converted implicitly from the column text; the SQL
        ' coalesce supplies 0 or '' when a column is null.
        Dim tourism_value As Double = dr_1("tourism_tax_value").ToString()
        Dim tourism_enable As Integer = dr_1("tourism_tax_enabled").ToString()
        Dim tourism_taxperType As String = dr_1("tourism_tax_type").ToString()
        Dim tourism_taxperAmount As Double = dr_1("tourism_tax_amount").ToString()

        ' Voucher deductions are capped so that discount plus vouchers never exceeds the item
        ' total. With amt 50, discount 10 and vouchers 60, the vouchers count as 40.
        Dim allAmountWithoutDiscountNDeposit As Double = offline_voucher_value + thirdPartyVoucherValue
        If discount + allAmountWithoutDiscountNDeposit > amt And allAmountWithoutDiscountNDeposit > 0 Then
            allAmountWithoutDiscountNDeposit = amt - discount
        End If

        ' allTaxChargesValue is the amount after deductions, including inclusive tax and service
        ' charge, plus the tourism tax value. taxOnes starts at 0, is passed to both tax_cls calls
        ' and is then formatted as totalTax, the figure printed on the service charge line.
        allTaxChargesValue = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemsForTaxCalc, amt, discount + allAmountWithoutDiscountNDeposit, taxOnes, srvcChrgString, serChargeType) + tourism_value


        ' The other-tax rate is converted with CDbl here, so otax must hold numeric text at this
        ' point.
        allTaxAmountBeforeSrvcandChrgTaxed = tax_cls.getTotalValueTaxed(itemsForTaxCalc, amt, discount + allAmountWithoutDiscountNDeposit, taxOnes, CDbl(otax))

        totalTax = taxOnes.ToString("0.00")

        'Tender & Change
        If type.PaymentInfo Then
            prnt &= "~~dottedline~~" & vbCrLf
            prnt &= "~~column size~~" & "377|3|170|170|130" & vbCrLf
            ' Labels go in the first column and amounts in the fourth. The first column's
            ' alignment comes from paymentInfoAlign.
            prnt &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf
            If WELSALIXAdmin3x.varFooterItemCount Then
                prnt &= "Item Count" & "|||" & totalItemCount.ToString & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterTotal Then
                ' Adding totalDisc back to amt turns the discounted item total into the
                ' pre-discount total: a 2 × 10 line with a 4 discount gives 16 + 4 = 20.
                prnt &= "Total" & " |||" & FormatNumber(Val((amt + totalDisc).ToString(WELSALIXAdmin3x.setDecimal()))) & "|" & vbCrLf
            End If

            ' The discount line appears when the setting is on or when any line discount exists.
            If WELSALIXAdmin3x.varFooterDisc Or totalDisc > 0 Then

                prnt &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                prnt &= WELSALIXAdmin3x.varFooterDiscText & "|||" & FormatNumber(Val(totalDisc.ToString("0.00"))) & "|" & vbCrLf
                prnt &= "~~font size~~default" & vbCrLf
            End If
            ' A zero item total becomes 1 so the extra-discount percentage below cannot divide by
            ' zero. The tax summary later receives this adjusted amt as well.
            If amt = 0 Then
                amt = 1
            End If
            If WELSALIXAdmin3x.varFooterExtraDisc Or discount > 0 Then

                prnt &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                ' The percentage is discount ÷ amt × 100, rounded to varExtraDiscPercentDecimal
                ' places with midpoints away from zero, then shown with two decimals: a 5 discount
                ' on 50 shows 10.00%.
                prnt &= "Extra Disc" & " (" & Math.Round(discount / amt * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|||" & FormatNumber(Val(discount.ToString("0.00"))) & "|" & vbCrLf
                prnt &= "~~font size~~default" & vbCrLf
            End If

            If offline_voucher_value > 0 Then
                prnt &= "Coupon" & "|||" & FormatNumber(Val(offline_voucher_value.ToString("0.00"))) & "|" & vbCrLf
            End If

            If thirdPartyVoucherValue > 0 Then
                prnt &= "3rd Party Voucher" & "|||" & FormatNumber(Val(thirdPartyVoucherValue.ToString("0.00"))) & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterSrvc Then

                ' The service charge line prints totalTax, the value taxOnes held after the
                ' tax_cls calls.
                prnt &= WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & srvcChrgString & ")", "") & "|||" & FormatNumber(Val(totalTax)) & "|" & vbCrLf
            End If

            ' The delivery charge is shown without its inclusive tax. For a unit price of 10.60
            ' and tax "6% incl", Val("6 incl") gives 6 and the line shows 10.60 / 1.06 = 10.00.
            ' Only the first matching slot is used, and the unit price is not multiplied by
            ' quantity.
            If WELSALIXAdmin3x.varFooterDeliveryCharge AndAlso deliveryCharge <> "" Then
                For Each itmx As clsTax.itemdetail In itemsForTaxCalc
                    If itmx.itemuuid = deliveryCharge Then
                        Dim delivery_exclusiveTax As Double = 0
                        If Not itmx.tax Is Nothing Then
                            If itmx.tax.Contains("incl") Then
                                delivery_exclusiveTax = itmx.unitPrice / (1 + Val(itmx.tax.Replace("%", "")) / 100)
                            Else
                                delivery_exclusiveTax = itmx.unitPrice
                            End If
                        Else
                            delivery_exclusiveTax = itmx.unitPrice
                        End If
                        prnt &= nickDelivery & "|||" & FormatNumber(Val(delivery_exclusiveTax.ToString("0.00"))) & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If
            ' Same extraction for the service charge item, labelled with its nickname.
            If WELSALIXAdmin3x.varFooterServiceCharge AndAlso serviceChargeItem <> "" Then
                For Each itmx As clsTax.itemdetail In itemsForTaxCalc
                    If itmx.itemuuid = serviceChargeItem Then
                        Dim delivery_exclusiveTax As Double = 0
                        If Not itmx.tax Is Nothing Then
                            If itmx.tax.Contains("incl") Then
                                delivery_exclusiveTax = itmx.unitPrice / (1 + Val(itmx.tax.Replace("%", "")) / 100)
                            Else
                                delivery_exclusiveTax = itmx.unitPrice
                            End If
                        Else
                            delivery_exclusiveTax = itmx.unitPrice
                        End If
                        prnt &= nickService & "|||" & FormatNumber(Val(delivery_exclusiveTax.ToString("0.00"))) & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If

            If WELSALIXAdmin3x.varFooterTax Then
                Dim fmt_TaxAmount As String = ""
                ' The rate in the description is the global varTaxAmount, even when the payment
                ' row held a different other-tax rate.
                If WELSALIXAdmin3x.varFooterTaxDesc Then fmt_TaxAmount = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"

                prnt &= WELSALIXAdmin3x.varTaxLabel & "" & fmt_TaxAmount & "|||" & FormatNumber(Val(allTaxAmountBeforeSrvcandChrgTaxed.ToString("0.00"))) & "|" & vbCrLf
            End If

            ' The Integer flag is used as a Boolean, so any non-zero value shows the tourism tax
            ' line. %n in the description becomes the tourism rate with two decimals.
            If tourism_enable Then
                Dim fmt_TaxAmountTourism As String = ""
                If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then fmt_TaxAmountTourism = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_taxperAmount.ToString("0.00")) & ")"

                prnt &= WELSALIXAdmin3x.varTourismTaxLabel & fmt_TaxAmountTourism & "|||" & FormatNumber(Val(tourism_value.ToString("0.00"))) & "|" & vbCrLf
            End If

            ' The payable total is the value after deductions plus the pre-service tax, passed
            ' through roundup with a 0.05 step. Bank and other charges are added to it later,
            ' after the rounding.
            Dim final_totalRoundUp As Decimal = roundup((allTaxChargesValue + allTaxAmountBeforeSrvcandChrgTaxed), 0.05)
            ' Show total before rounding
            Dim finaltoTotal As Double = Val((allTaxChargesValue + allTaxAmountBeforeSrvcandChrgTaxed).ToString("0.00"))
            ' The unrounded total is shown only when the rounded total is positive.
            If WELSALIXAdmin3x.varFooterBeforeRounding Then
                If final_totalRoundUp > 0 Then
                    prnt &= WELSALIXAdmin3x.varTextBeforeRounding & "|||" & FormatNumber(finaltoTotal) & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varFooterRoundUp Then
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf


                ' The adjustment is the rounded total minus the two-decimal unrounded total; if
                ' roundup returns 12.35 for 12.33, this line shows 0.02. A total of zero or less
                ' shows 0.00.
                If final_totalRoundUp <= 0 Then
                    prnt &= "Rounding Adj." & "|||" & "0.00" & "|" & vbCrLf
                Else
                    prnt &= "Rounding Adj." & "|||" & (final_totalRoundUp - finaltoTotal).ToString("0.00") & "|" & vbCrLf
                End If

                prnt &= "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varFooterNett Then
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
                prnt &= "~~dottedline~~" & vbCrLf
                prnt &= WELSALIXAdmin3x.varTextNett & "|||" & FormatNumber(Val(final_totalRoundUp.ToString("0.00"))) & "|" & vbCrLf
                prnt &= "~~font size~~default" & vbCrLf
            End If

            'Bank Charges
            Dim dt_cc_bank As New DataTable
            ' Bank charge values are summed over all rows, while the percent shown is the last
            ' row's. When positive, the charge is added to the payable total and a new running
            ' total follows on an unlabeled row.
            pos_cls.loadCCBankCharges(dt_cc_bank, posuuid)
            Dim cc_bank_value As Double = 0
            Dim cc_bank_percent As Double = 0
            If dt_cc_bank.Rows.Count > 0 Then
                For Each row As DataRow In dt_cc_bank.Rows
                    cc_bank_value += row("ccbankchargesvalue")
                    cc_bank_percent = row("ccbankchargespercent")
                Next
                If cc_bank_value > 0 Then
                    prnt &= "Bank Charges" & "(" & cc_bank_percent & "%)" & "|||" & FormatNumber(Val(cc_bank_value.ToString("0.00"))) & "|" & vbCrLf
                    final_totalRoundUp += cc_bank_value
                    prnt &= "|||" & FormatNumber(Val((final_totalRoundUp.ToString("0.00")))) & "|" & vbCrLf
                End If
            End If
            Dim cc_others_value As Double = 0
            ' Other payment charges are added the same way, after any bank charges, with their own
            ' running-total row.
            cc_others_value = pos_cls.loadOtherPaymentExtraCharges(posuuid)

            If cc_others_value > 0 Then
                prnt &= "Other Charges" & "|||" & FormatNumber(Val(cc_others_value.ToString("0.00"))) & "|" & vbCrLf
                final_totalRoundUp += cc_others_value
                prnt &= "|||" & FormatNumber(Val((final_totalRoundUp.ToString("0.00")))) & "|" & vbCrLf
            End If

            ' For voucher payments the tendered amount is split into the voucher part and the rest
            ' as cash: paid 50 with a voucher of 20 shows Cash 30.
            If dtype = "Voucher" Then
                prnt &= "Voucher" & "|||" & FormatNumber(Val(dhand.ToString("0.00"))) & "|" & vbCrLf
                prnt &= "Cash" & "|||" & FormatNumber(Val((paidamount - dhand).ToString("0.00"))) & "|" & vbCrLf

            End If

            'Paid History
            Dim getcmdz As SqlClient.SqlCommand = getCmd()
            getcmdz.Connection.Open()
            ' Payment history uses its own connection because dr_1 is still open. The casts to
            ' DEC(12,2) make a zero amount read back as the text "0.00", which the filter below
            ' relies on.
            getcmdz.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type, pph.check_no, pt.payment_type, pph.payment_type_name, pph.insertdate" & _
                                " from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid='" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid

            Dim cDr2 As SqlClient.SqlDataReader
            cDr2 = getcmdz.ExecuteReader
            prnt &= "~~dashline~~" & vbCrLf
            ' The history uses a four-column grid: type, timestamp, amount and an edge column.
            prnt &= "~~column size~~" & "270|300|150|130" & vbCrLf
            prnt &= "~~alignDef~~" & "L|L|R|R" & vbCrLf
            prnt &= "Paid History:" & "|||" & vbCrLf
            Dim totalPaid As Double = 0
            While cDr2.Read
                Dim pAmount As String = cDr2("paidamount").ToString.Replace("'", "")
                Dim Amount As String = cDr2("amount").ToString.Replace("'", "")
                Dim cardType As String = cDr2("card_type").ToString.Replace("'", "")
                Dim paymentTypeName As String = cDr2("payment_type").ToString.Replace("'", "")
                Dim insertDate As Date = cDr2("insertdate")
                ' Prepaid credit and redeem payments are listed as Cash. "Other" payments show the
                ' name stored on the history row.
                If paymentTypeName = "Prepaid Credit" Or paymentTypeName = "Redeem" Then
                    paymentTypeName = "Cash"
                ElseIf paymentTypeName = "Other" Then
                    paymentTypeName = cDr2("payment_type_name").ToString
                End If
                ' Only rows whose paid amount is not "0.00" are listed and added to totalPaid.
                If pAmount <> "0.00" Then
                    prnt &= paymentTypeName & If(cardType <> "", "(" & cardType & ")", "") & "|(" & insertDate.ToString("yyyy-MM-dd HH:mm") & ")|" & FormatNumber(Val(pAmount)) & "|" & vbCrLf
                    totalPaid += Val(pAmount)
                End If
            End While
            If WELSALIXAdmin3x.varHistSumPaid Then
                prnt &= "Total Paid: " & "||" & FormatNumber(Val(totalPaid.ToString("0.00"))) & "|" & vbCrLf
            End If
            ' The balance is the final total, including bank and other charges, minus the listed
            ' payments: 100 payable with 60 paid shows 40.00.
            prnt &= "Balance: " & "||" & FormatNumber(Val((final_totalRoundUp - totalPaid).ToString("0.00"))) & "|" & vbCrLf

            prnt &= "~~dashline~~" & vbCrLf
            cDr2.Close()
            getcmdz.Connection.Close()

            ' The totals grid and alignment are restored after the history block's own layout.
            prnt &= "~~column size~~" & "377|3|170|170|130" & vbCrLf
            prnt &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf
            ' When nothing was tendered or tendered display is off, a cash receipt drops the
            ' earlier "Payment Type: Cash" header line by exact text match; every occurrence of
            ' that text is removed.
            If WELSALIXAdmin3x.varFooterTendered And paidamount <> 0 Then
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
                prnt &= "Tendered" & "|||" & FormatNumber(Val(paidamount.ToString("0.00"))) & "|" & vbCrLf
                prnt &= "~~font size~~default" & vbCrLf
            Else
                If dtype = "Cash" Then
                    prnt = prnt.Replace("|Payment Type: " & dtype & "|" & vbCrLf, "")
                End If
            End If
            ' Change prints only when paid minus total is non-zero. Because And binds tighter than
            ' Or, it shows 0.00 in three cases: a payment type that is not cash, not "Multi" and
            ' not empty; a total of zero or less; or no overpayment. Cash with 47.35 payable and
            ' 50 paid shows 2.65.
            If WELSALIXAdmin3x.varFooterChange And (paidamount - final_totalRoundUp) <> 0 Then
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf

                If Not dtype.Contains("Cash") And Not dtype = "Multi" And Not dtype = "" Or final_totalRoundUp <= 0 Or Val(paidamount - final_totalRoundUp) <= 0 Then
                    prnt &= "Change|||0.00" & "|" & vbCrLf
                Else
                    prnt &= "Change|||" & (paidamount - final_totalRoundUp).ToString("0.00") & "|" & vbCrLf
                End If

                prnt &= "~~font size~~default" & vbCrLf
            End If

            prnt &= "~~dottedline~~" & vbCrLf
            prnt &= "~~dottedline~~" & vbCrLf

            ' paymentType keeps the payment type that decides, near the end, whether the
            ' order-receipt or the regular footer text is used.
            Dim paymentType As String = ""
            Try
                paymentType = dtype
            Catch ex As Exception
                paymentType = "Cash"
            End Try

            '---------------------CUSTOMER DETAILS----------------------------------
            Dim afCustDSStr As String = "~~column size~~" & "3|844|3" & vbCrLf
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                afCustDSStr &= "~~alignDef~~L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                afCustDSStr &= "~~alignDef~~R|R|R" & vbCrLf
            Else
                afCustDSStr &= "~~alignDef~~C|C|C" & vbCrLf
            End If

            Dim getcmdpgx As SqlClient.SqlCommand = getCmd()
            getcmdpgx.Connection.Open()

            ' Payment history is grouped per payment type, card, cheque, privilege card and trace
            ' number. The approval code and expiration are the maximum in each group.
            getcmdpgx.CommandText = "SELECT pph.cc_no, pph.card_type, pph.check_no, pph.privilege_card_no, pt.payment_type, pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration " & _
                                    " FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid='" & sqlPosuuid & "' and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"

            Dim dr3x As SqlClient.SqlDataReader
            dr3x = getcmdpgx.ExecuteReader
            While dr3x.Read
                Dim card_type As String = dr3x("card_type").ToString
                Dim paymentTypez As String = dr3x("payment_type").ToString
                Dim card_number As String = dr3x("cc_no").ToString
                Dim cheque_no As String = dr3x("check_no").ToString
                Dim privelege_card_no As String = dr3x("privilege_card_no").ToString
                Dim trace_no As String = dr3x("cc_trace_no").ToString
                Dim approval_code As String = dr3x("cc_approval_code").ToString
                ' The expiration is parsed outside the Try below and shown with the header date
                ' format; it is printed only as the cheque date.
                Dim expiration_date As String = DateTime.Parse(dr3x("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)

                Try
                    ' Cash groups print nothing. Card groups print at most the last four digits,
                    ' so "1234567890123456" shows "3456" and a number of four digits or fewer is
                    ' shown whole. An exception appends a blank row instead of the details.
                    If paymentTypez <> "Cash" Then
                        prnt &= " " & vbCrLf
                        If paymentTypez = "Credit Card" Or paymentTypez = "Debit Card" Then
                            prnt &= afCustDSStr


                            Dim cNo_str As String = ""
                            Dim trace_no_str As String = ""
                            Dim approval_code_str As String = ""

                            If card_number.Length > 4 Then
                                cNo_str &= "|last 4 digits: " & card_number.Substring(card_number.Length - 4) & "|" & vbCrLf
                            ElseIf card_number.Length > 0 Then
                                cNo_str &= "|last 4 digits: " & card_number & "|" & vbCrLf
                            End If

                            If trace_no <> "" Then
                                trace_no_str &= "|Trace #: " & trace_no & "|" & vbCrLf
                            End If
                            If approval_code <> "" Then
                                approval_code_str &= "|App Code: " & approval_code & "|" & vbCrLf
                            End If
                            prnt &= cNo_str & trace_no_str & approval_code_str
                        ElseIf paymentTypez = "Cheque" Then
                            prnt &= afCustDSStr
                            prnt &= "|Cheque No : " & cheque_no & " Date : " & expiration_date & "|" & vbCrLf
                        ElseIf paymentTypez = "Privilege Card" Then
                            prnt &= afCustDSStr
                            prnt &= "|Privilege Card No. : " & privelege_card_no & "|" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    prnt &= " " & vbCrLf
                End Try
            End While
            dr3x.Close()
            getcmdpgx.Connection.Close()

            '--------------------CUSTOMER DETAILS END ---------------------------

            '------------------------Print Vouchers

            If dt_offlineVoucher.Rows.Count > 0 Then
                ' Coupon numbers come from the first column of each offline voucher row and print
                ' only when the voucher total is positive.
                For x As Integer = 0 To dt_offlineVoucher.Rows.Count - 1
                    If offline_voucher_value > 0 Then
                        prnt &= afCustDSStr
                        prnt &= "|Coupon No. : " + dt_offlineVoucher.Rows(x)(0) + "|" + vbCrLf
                    End If
                Next
            End If
            If dt_3rdPartyVoucher.Rows.Count > 0 Then
                For x As Integer = 0 To dt_3rdPartyVoucher.Rows.Count - 1
                    If thirdPartyVoucherValue > 0 Then
                        prnt &= afCustDSStr
                        ' A third-party voucher's fifth column, when non-empty, is appended in
                        ' parentheses after its number.
                        prnt &= "|3rd Party Voucher No. : " + dt_3rdPartyVoucher.Rows(x)(0) + If(dt_3rdPartyVoucher.Rows(x)(4) <> "", "(" + dt_3rdPartyVoucher.Rows(x)(4) + ")", "") + "|" + vbCrLf
                    End If
                Next
            End If

            ' This is the instruction text left over from the last item row read, printed once as
            ' a centered footer line.
            If instructionRemark <> "" Then
                prnt &= " " & vbCrLf
                prnt &= afCustDSStr
                prnt &= "|" & instructionRemark & "|" & vbCrLf
            End If
            'Tax Summary
            prnt &= " " & vbCrLf
            prnt &= "~~column size~~" & "||" & vbCrLf
            prnt &= " " & vbCrLf
            ' The tax summary uses four columns: an empty edge column, the code with its rate, the
            ' taxable amount, and the tax.
            prnt &= "~~column size~~" & "30|300|210|210" & vbCrLf
            prnt &= "~~alignDef~~|L|R|R" & vbCrLf
            prnt &= "|" & WELSALIXAdmin3x.varTaxLabel & " summary |" & "Amount" & "|" & "Tax" & vbCrLf
            prnt &= "~~dashline~~" & vbCrLf
            ' A two-slot array of which only slot 0 is filled. It lets the tax_cls methods that
            ' take an item array work on one item at a time.
            Dim singleItem(1) As clsTax.itemdetail
            Dim dict_taxPercentage As New Dictionary(Of String, Double)
            Dim dict_taxCode As New Dictionary(Of String, String)
            Dim dict_totalAmountExclTax As New Dictionary(Of String, Double)
            For Each item As clsTax.itemdetail In itemsForTaxCalc

                ' Slots of itemsForTaxCalc that were never filled have every one of these fields
                ' as Nothing and are skipped; a slot with any one of them set is summarized.
                If Not item.itemuuid Is Nothing Or Not item.tax Is Nothing Or Not item.tax_type Is Nothing Then
                    singleItem(0).unitPrice = item.unitPrice
                    singleItem(0).qty = item.qty
                    singleItem(0).discount_percentage = item.discount_percentage
                    singleItem(0).tax = If(item.tax Is Nothing, "", item.tax)
                    singleItem(0).tax_type = If(item.tax_type Is Nothing, "", item.tax_type)
                    singleItem(0).itemuuid = item.itemuuid
                    Dim priceBeforeTax As Double = 0
                    Dim totalValueTaxedExclSrvcChrg As Double

                    ' Each item's value including tax and service is computed against the whole
                    ' transaction's amt and its uncapped discount plus voucher deductions.
                    Dim totalValueIncludedSrvcChrg As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(singleItem, amt, discount + offline_voucher_value + thirdPartyVoucherValue, priceBeforeTax, srvcChrgString, serChargeType)

                    totalValueTaxedExclSrvcChrg = tax_cls.getTotalValueTaxed(singleItem, amt, discount + offline_voucher_value + thirdPartyVoucherValue, taxOnes, CDbl(otax))
                    Dim taxCode As String = item.taxcode
                    ' Items are grouped by tax code plus rate, with "incl" removed, so "6% incl"
                    ' and "6%" items under the same code share one line: code SR becomes "SR -
                    ' 6%".
                    Dim taxPercentKey As String = taxCode & " - " & singleItem(0).tax.Replace("incl", "").Trim
                    Dim amtBeforeTax As Double = 0
                    ' The per-unit amount is computed by dividing by quantity and multiplied back
                    ' by quantity when stored, in both branches.
                    If singleItem(0).tax_type.Contains("Inclusive") Then
                        amtBeforeTax = totalValueIncludedSrvcChrg / item.qty
                    Else
                        amtBeforeTax = totalValueIncludedSrvcChrg / item.qty
                    End If
                    Dim taxPercent As Double
                    ' The first item of a key creates its tax, code and amount entries; later
                    ' items with the same key add to the tax and amount.
                    If Not dict_taxPercentage.TryGetValue(taxPercentKey, taxPercent) Then
                        dict_taxPercentage.Add(taxPercentKey, totalValueTaxedExclSrvcChrg)
                        dict_taxCode.Add(taxPercentKey, taxCode)
                        dict_totalAmountExclTax.Add(taxPercentKey, amtBeforeTax * item.qty)
                    Else
                        dict_taxPercentage(taxPercentKey) = dict_taxPercentage(taxPercentKey) + totalValueTaxedExclSrvcChrg
                        dict_totalAmountExclTax(taxPercentKey) = dict_totalAmountExclTax(taxPercentKey) + (amtBeforeTax * item.qty)
                    End If
                End If

            Next item
            For Each item As KeyValuePair(Of String, Double) In dict_taxPercentage
                Dim taxPercent As String = ""
                ' The rate shown is the group's tax ÷ its taxable amount × 100, rounded to a whole
                ' number: 6 tax on 100 shows 6.00%. When allTaxChargesValue is 0, the tax amount
                ' is multiplied by 100 instead.
                If allTaxChargesValue = 0 Then
                    taxPercent = Math.Round(dict_taxPercentage(item.Key) / 1 * 100, 0).ToString("0.00")
                Else
                    taxPercent = CStr(dict_taxPercentage(item.Key) / dict_totalAmountExclTax(item.Key) * 100)
                    taxPercent = Math.Round(dict_taxPercentage(item.Key) / dict_totalAmountExclTax(item.Key) * 100, 0).ToString("0.00")
                End If
                ' Groups with a taxable amount of zero or less are left out of the printed
                ' summary, though their tax is still counted in the dictionary.
                If dict_totalAmountExclTax(item.Key) > 0 Then
                    prnt &= "|" & dict_taxCode(item.Key) & "(" & taxPercent & "%)" & "|" & FormatNumber(Val(dict_totalAmountExclTax(item.Key).ToString("0.00"))) & "|" & FormatNumber(Val(dict_taxPercentage(item.Key).ToString("0.00"))) & vbCrLf
                End If
            Next
            prnt &= "~~dashline~~" & vbCrLf
            ' The summary total is the pre-service tax amount calculated for the whole
            ' transaction, not the sum of the printed group rows.
            prnt &= "|Total :" & "||" & (allTaxAmountBeforeSrvcandChrgTaxed).ToString("0.00") & vbCrLf
            prnt &= "~~column size~~" & "||" & vbCrLf
            prnt &= " " & vbCrLf
            ' A two-column grid with a 300-wide first column holds label and value pairs for the
            ' remarks and the printed/opened/table lines.
            prnt &= "~~column size~~" & "300|" & vbCrLf
            prnt &= "~~alignDef~~" & "L|L" & vbCrLf
            prnt &= "~~dottedline~~" & vbCrLf
            ' Non-empty payment remarks are joined with vbCrLf, so each remark lands on its own
            ' markup row under the "Trans.Remark:" label.
            If WELSALIXAdmin3x.varDtlTransRemark Then
                Dim cmd_pos_pay_hist8 As SqlClient.SqlCommand = getCmd()
                cmd_pos_pay_hist8.Connection.Open()
                cmd_pos_pay_hist8.CommandText = "Select remark from pos_payment_hist Where posuuid ='" & sqlPosuuid & "' and companyid=" & WELSALIX3x.companyid
                Dim dr_pos_pay_hist8 As SqlClient.SqlDataReader = cmd_pos_pay_hist8.ExecuteReader
                Dim toGetRemark As String = ""
                While dr_pos_pay_hist8.Read()

                    Dim remarks As String = dr_pos_pay_hist8("remark").ToString
                    If remarks <> "" Then
                        If toGetRemark = "" Then
                            toGetRemark = remarks
                        Else
                            toGetRemark &= vbCrLf & remarks
                        End If
                    End If
                End While
                dr_pos_pay_hist8.Close()
                cmd_pos_pay_hist8.Connection.Close()

                If toGetRemark <> "" Then
                    prnt &= "Trans.Remark: " & vbCrLf & toGetRemark & "|" & vbCrLf & vbCrLf
                End If
            End If

            '--------------------CUSTOMER DETAILS-----------------------------------

            Dim toProceed As Boolean = False

            ' The printed date follows the insert-by setting. toProceed records whether any line
            ' in this group was written, so the closing dash line appears only when needed.
            If WELSALIXAdmin3x.varHeaderInsertBy Then
                prnt &= "Printed" & "|" & ": " & Date.Today & vbCrLf
                toProceed = True
            End If

            ' Delivery orders already showed "Delivered By" in the header, so "Opened By" is
            ' printed here only for other statuses.
            If WELSALIXAdmin3x.varHeaderOpenedBy And Not status = "Delivery" Then
                If opened_by <> "" Then
                    prnt &= "Opened By" & "|" & ": " & opened_by & vbCrLf
                    toProceed = True
                End If
            End If
            If WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionBtm And Val(tbno) > 0 Then
                prnt &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                ' The label is removed from tbMerge, leaving ": A5" beside a first column that
                ' reads "Table" when the label is "Table".
                prnt &= WELSALIXAdmin3x.varHeaderTableNoText & "|" & tbMerge.Replace(WELSALIXAdmin3x.varHeaderTableNoText, "") & vbCrLf
                prnt &= "~~font size~~default" & vbCrLf
                toProceed = True
            End If
            If toProceed Then
                prnt &= "~~dashline~~" & vbCrLf
            End If
            If WELSALIXAdmin3x.varFooterCustDltandSign Then
                ' The customer-detail and signature fields come from
                ' prepareFeildForCustDtlandSignString80 and are placed before the footer text.
                prnt &= prepareFeildForCustDtlandSignString80()
            End If
            '--------------------CUSTOMER DETAILS END---------------------------
            If paidamount < final_totalRoundUp And paymentType = "Cash" Then
                If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoOrderFooter Then
                        prnt &= sLOGO
                    End If
                    prnt &= afCustDSStr
                    ' Line feeds in the footer text become ~~newline~~ so the whole footer stays
                    ' in one middle cell.
                    prnt &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            ElseIf WELSALIXAdmin3x.varFooterAtReceipt Then
                If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter Then
                    prnt &= sLOGO
                End If
                prnt &= afCustDSStr
                prnt &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
            End If

            ' The QR code markup from QRCodePrint80 closes the payment section.
            prnt += QRCodePrint80()
        End If
        ' dr_1 is closed here whether or not PaymentInfo ran, and only then is cmdMain's
        ' connection closed.
        dr_1.Close()

        cmdMain.Connection.Close()


        ' With the footer position, the reprint text uses the same copy-count rule as the header
        ' variant, placed after the payment section.
        If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
            Dim printedCopy As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
            prnt &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
            prnt &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (printedCopy + 1).ToString) & "|" & vbCrLf
            prnt &= "~~font size~~default" & vbCrLf
        End If

        ' The closing barcode also encodes the transaction number and does not depend on the top
        ' barcode setting.
        If WELSALIXAdmin3x.varReceiptWithBarcodeFooter Then
            prnt &= "~~barcode_start~~" & pposuuid & "~~barcode_end~~" & vbCrLf
        End If

        ' The caller receives only the markup; no printing happens in this method.
        Return prnt
    End Function

End Class
