' Builds the A4 receipt for one POS transaction as a single text string in a line-based layout
' markup, where "|" separates cells and "~~...~~" tokens set margins, column widths, alignment,
' fonts, rules, images and page-footer bounds. prepareReceiptA4layout6 reads the transaction
' header row first, then the item rows (grouped by category or not), then the payment row, and
' hands the collected item figures to tax_cls to derive the footer totals. One command and its
' connection carry the @posuuid parameter through the header, category, item and payment queries,
' so each reader on it is closed before the next query runs. Side lookups use their own commands,
' and each printed item line comes from prepareReceiptString_itemDtl_6.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the receipt markup for posuuid, or an empty string when posuuid is empty. When dummy
    ''' is True, every pos, pos_payment and posdetail query reads the tables with the "_dummy"
    ''' suffix, e.g. pos_dummy instead of pos, while customer, layout, header, category, tax and
    ''' payment-history tables stay shared.
    ''' </summary>
    Public Function prepareReceiptA4layout6(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim tableNameSuffix As String = ""
        Dim strReport As String
        ' The suffix is spliced into table names only, so both table sets must expose the same
        ' column names that the queries below select.
        If dummy Then tableNameSuffix = "_dummy"

        ' This check runs before any cache lookup or connection is opened, so an empty id causes
        ' no database work at all.
        If posuuid = "" Then
            Return ""
        End If

        Dim dt_posoption As DataTable
        ' Option rows for the whole transaction are loaded once here and searched per detail line
        ' by getItemOptionsInPOSDtlFromDT in both item loops.
        dt_posoption = pos_cls.cache_doc_option(posuuid, False)

        Dim dt_itembarcode As DataTable
        ' The barcode table is not read in this method; it is passed through unchanged to
        ' prepareReceiptString_itemDtl_6 for each printed row.
        dt_itembarcode = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim dt_ge As New DataTable
        ' When goods exchange detail is switched off, dt_ge is Nothing and is handed to
        ' getGoodsExchangeInPOSDtlFromDT as Nothing in both item loops.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dt_ge = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_ge = Nothing
        End If

        ' sqlCmd serves the header, category, item and payment queries in turn and its connection
        ' stays open until the end of the method; @posuuid is added once here and every later
        ' CommandText on sqlCmd refers to it.
        Dim sqlCmd As SqlCommand = modGlobals.getCmd()
        Dim sqlDR As SqlDataReader
        sqlCmd.Connection.Open()
        sqlCmd.Parameters.AddWithValue("@posuuid", posuuid)

        strReport = ""

        ' companyid is concatenated into the query text while posuuid stays a parameter. The left
        ' join to pos_payment can return one row per payment, but only the first row read is used
        ' for the header.
        sqlCmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic,c.gstno, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person " &
                             "From pos" & tableNameSuffix & " p Left Join customer c On p.customeruuid = c.customeruuid " &
                             "Left Join pos_payment" & tableNameSuffix & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id " &
                             "left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " &
                             "left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid =@posuuid and p.companyid=" & WELSALIX3x.companyid
        sqlDR = sqlCmd.ExecuteReader()
        ' The header reader stays open while the header and customer blocks are built, because
        ' they still read columns such as imagepath, pos_line1 to pos_line6, ic, custom_member_no,
        ' personid and insertby from it.
        sqlDR.Read()

        Dim A5_personid As String = sqlDR("personid").ToString
        Dim transno As String = sqlDR("transno").ToString
        ' Dates in the header use the configured date format followed by a 12-hour clock with an
        ' AM/PM marker, the same pattern used for pickup, warranty and service dates below.
        Dim transdate As String = Date.Parse(CStr(sqlDR("transdate"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' payType is compared with fixed strings further down ("Allowance (OC)", "Room Service",
        ' "Credit Card", "Voucher", "Cash", "Multi"), so those branches depend on the exact text
        ' this call returns.
        Dim payType As String = runningReceipt3x.getPaymenttype(posuuid)
        Dim companyName As String = sqlDR("comname").ToString
        Dim contactName As String = sqlDR("contact_person").ToString
        Dim office_no As String = sqlDR("office_no").ToString
        Dim email As String = sqlDR("email").ToString
        Dim gst_no As String = sqlDR("gstno").ToString
        Dim strStatus As String = sqlDR("status").ToString
        Dim custid As String = sqlDR("customeruuid").ToString
        Dim remark As String = sqlDR("remark").ToString
        Dim verb As String = sqlDR("verbal").ToString

        'Pickup Info
        Dim strA4dPickupdate As String = ""
        Dim strA4PickupdateTitle As String = ""
        Dim strA4dPickupdoneDate As String = ""
        Dim strA4PickupdoneDateTitle As String = ""
        ' A date counts only when its column is non-empty and it parses to a year after 2010; a
        ' failed TryParse leaves Date.MinValue, whose year is 1, so it fails that test too. The
        ' done-date is examined only after its main date passed, and any exception leaves all four
        ' strings empty.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim pickupDate As Date
                Date.TryParse(sqlDR("duedate").ToString, pickupDate)
                If Not sqlDR("duedate").ToString = "" And pickupDate.Year > Val("2010") Then
                    strA4dPickupdate = pickupDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    strA4PickupdateTitle = "Pickup Date: "
                    Dim pickupDoneDate As Date
                    Date.TryParse(sqlDR("pickup_donedate").ToString, pickupDoneDate)
                    If Not sqlDR("pickup_donedate").ToString = "" And pickupDoneDate.Year > Val("2010") Then
                        strA4dPickupdoneDate = pickupDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        strA4PickupdoneDateTitle = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        'Warranty Info
        Dim strA4Warrantydate As String = ""
        Dim strA4WarrantydateTitle As String = ""
        Dim strA4WarrantyEndDate As String = ""
        Dim strA4WarrantyEndDateTitle As String = ""
        ' Same acceptance rule as the pickup block: warranty_donedate is read only when
        ' warrantydate is non-empty with a year after 2010.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim warrantyDate As Date
                Date.TryParse(sqlDR("warrantydate").ToString, warrantyDate)
                If Not sqlDR("warrantydate").ToString = "" And warrantyDate.Year > Val("2010") Then
                    strA4Warrantydate = warrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    strA4WarrantydateTitle = "Warranty Date: "
                    Dim warrantyDoneDate As Date
                    Date.TryParse(sqlDR("warranty_donedate").ToString, warrantyDoneDate)
                    If Not sqlDR("warranty_donedate").ToString = "" And warrantyDoneDate.Year > Val("2010") Then
                        strA4WarrantyEndDate = warrantyDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        strA4WarrantyEndDateTitle = "Warranty End: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        'Service Info
        Dim strA4servicedate As String = ""
        Dim strA4servicedateTitle As String = ""
        Dim strA4ServiceDoneDate As String = ""
        Dim strA4ServiceDoneDateTitle As String = ""
        ' Same acceptance rule again, applied to servicedate and then service_donedate.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim serviceDate As Date
                Date.TryParse(sqlDR("servicedate").ToString, serviceDate)
                If Not sqlDR("servicedate").ToString = "" And serviceDate.Year > Val("2010") Then
                    strA4servicedate = serviceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    strA4servicedateTitle = "Service Date: "
                    Dim serviceDoneDate As Date
                    Date.TryParse(sqlDR("service_donedate").ToString, serviceDoneDate)
                    If Not sqlDR("service_donedate").ToString = "" And serviceDoneDate.Year > Val("2010") Then
                        strA4ServiceDoneDate = serviceDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        strA4ServiceDoneDateTitle = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' Everything from "~~header start~~" to the first "~~header end~~" written in the item
        ' section forms the header block, starting with the configured left and right A4 margins.
        strReport &= " " & vbCrLf
        strReport &= "~~header start~~" & vbCrLf
        strReport &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        strReport &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        ' The logo token is written when either the custom receipt image option or the both-images
        ' option is on.
        If WELSALIXAdmin3x.varReceiptImageCustom Or WELSALIXAdmin3x.varUseBothImage Then
            strReport &= "~~corporate logo~~" & vbCrLf
        End If
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            ' The transaction number is wrapped in barcode start and end tokens.
            strReport &= "~~barcode_start~~" & transno & "~~barcode_end~~" & vbCrLf
        End If

        Dim strImageHeader As String = ""
        ' strImageHeader reaches the report only inside the title block below, so the image cell
        ' appears only when varTitleForA4 is non-empty.
        If WELSALIXAdmin3x.varUseBothImage = True Then
            Dim strImagePath As String = ""
            ' With custom headers on, the image comes from the row's imagepath under the
            ' custom_header folder; with custom headers off, from receiptLogoNew.jpg in
            ' My.Settings.fileLoc. A missing file, or an empty imagepath with custom headers on,
            ' leaves strImagePath empty and no image cell is written.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And Not sqlDR("imagepath").ToString = "" Then
                If System.IO.File.Exists(generalImgPath & "\custom_header\" & sqlDR("imagepath").ToString) Then
                    strImagePath = generalImgPath & "\custom_header\" & sqlDR("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False Then
                If System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                    strImagePath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
                End If
            End If
            If strImagePath <> "" Then
                ' The image column is 250 wider than the configured logo size, e.g. varA4LogoSize
                ' 100 gives a column width of 350.
                strImageHeader &= "~~column size~~" & (WELSALIXAdmin3x.varA4LogoSize + 250).ToString & "|" & vbCrLf
                strImageHeader &= "~~imgpathstart~~" & strImagePath & "~~imgpathend~~|" & vbCrLf
            End If
        End If

        'Add Receipt title for All Receipt
        Dim strTRtitle As String = ""
        ' The title is written as a two-column row 470|350 with the bold title in the right cell;
        ' fonts are then reset and the layout switches to four columns 400|70|150|200, left,
        ' centre, left, left, for the header row written further down.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            strTRtitle &= strImageHeader
            strTRtitle &= "~~column size~~470|350" & vbCrLf
            strTRtitle &= "~~alignDef~~|L" & vbCrLf
            strTRtitle &= "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            strTRtitle &= "|" & WELSALIXAdmin3x.varTitleForA4 & vbCrLf
            strTRtitle &= "~~font size~~default~~font style~~default" & vbCrLf
            strTRtitle &= "~~column size~~400|70|150|200" & vbCrLf
            strTRtitle &= "~~alignDef~~L|C|L|L" & vbCrLf
        End If
        ' A blank line is appended after the title section even when no title was configured.
        strReport &= strTRtitle & vbCrLf

        Dim strA4header As String = ""
        Dim pos_receipt_label As String = ""

        ' Header source, first match wins: the transaction's own pos header lines when custom
        ' headers are on and the row has a pos_headeruuid; else the global receipt header when it
        ' is custom and either global mode is on or the A4 header is off; else the A4 header
        ' lines; else WELSALIX3x.headeraddr.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And Not sqlDR("pos_headeruuid").ToString = "" Then

            Dim strPosHeader As String = ""

            ' Empty lines are skipped so the header has no blank rows, and each kept line ends
            ' with a newline token so the whole header stays inside one cell.
            If Not sqlDR("pos_line1").ToString = "" Then
                strPosHeader &= sqlDR("pos_line1").ToString & "~~newline~~"
            End If
            If Not sqlDR("pos_line2").ToString = "" Then
                strPosHeader &= sqlDR("pos_line2").ToString & "~~newline~~"
            End If
            If Not sqlDR("pos_line3").ToString = "" Then
                strPosHeader &= sqlDR("pos_line3").ToString & "~~newline~~"
            End If
            If Not sqlDR("pos_line4").ToString = "" Then
                strPosHeader &= sqlDR("pos_line4").ToString & "~~newline~~"
            End If
            If Not sqlDR("pos_line5").ToString = "" Then
                strPosHeader &= sqlDR("pos_line5").ToString & "~~newline~~"
            End If
            If Not sqlDR("pos_line6").ToString = "" Then
                strPosHeader &= sqlDR("pos_line6").ToString & "~~newline~~"
            End If
            If Not sqlDR("pos_receipt_label").ToString = "" Then
                ' The receipt label is taken only from the transaction's own pos header row, so it
                ' stays empty under every other header source.
                pos_receipt_label = sqlDR("pos_receipt_label").ToString
            End If

            strA4header &= strPosHeader

        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or Not WELSALIXAdmin3x.varA4UseHeader = True) Then

            Dim varReceiptHeader1, varReceiptHeader2, varReceiptHeader3, varReceiptHeader4, varReceiptHeader5, varReceiptHeader6, strCusHeader As String
            strCusHeader = ""

            If Not WELSALIXAdmin3x.varReceiptHeader1 = "" Then
                varReceiptHeader1 = WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", transno)
                strCusHeader &= varReceiptHeader1 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varReceiptHeader2 = "" Then
                varReceiptHeader2 = WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transno)
                strCusHeader &= varReceiptHeader2 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varReceiptHeader3 = "" Then
                varReceiptHeader3 = WELSALIXAdmin3x.varReceiptHeader3
                strCusHeader &= varReceiptHeader3 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varReceiptHeader4 = "" Then
                varReceiptHeader4 = WELSALIXAdmin3x.varReceiptHeader4
                strCusHeader &= varReceiptHeader4 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varReceiptHeader5 = "" Then
                varReceiptHeader5 = WELSALIXAdmin3x.varReceiptHeader5
                strCusHeader &= varReceiptHeader5 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varReceiptHeader6 = "" Then
                varReceiptHeader6 = WELSALIXAdmin3x.varReceiptHeader6
                strCusHeader &= varReceiptHeader6 & "~~newline~~"
            End If

            strA4header &= strCusHeader

        ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then

            Dim varA4ReceiptHeader1, varA4ReceiptHeader2, varA4ReceiptHeader3, varA4ReceiptHeader4, varA4ReceiptHeader5, varA4ReceiptHeader6, strA4CusHeader As String
            strA4CusHeader = ""

            If Not WELSALIXAdmin3x.varA4ReceiptHeader1 = "" Then
                varA4ReceiptHeader1 = WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", transno)
                strA4CusHeader &= varA4ReceiptHeader1 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varA4ReceiptHeader2 = "" Then
                varA4ReceiptHeader2 = WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", transno)
                strA4CusHeader &= varA4ReceiptHeader2 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varA4ReceiptHeader3 = "" Then
                varA4ReceiptHeader3 = WELSALIXAdmin3x.varA4ReceiptHeader3
                strA4CusHeader &= varA4ReceiptHeader3 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varA4ReceiptHeader4 = "" Then
                varA4ReceiptHeader4 = WELSALIXAdmin3x.varA4ReceiptHeader4
                strA4CusHeader &= varA4ReceiptHeader4 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varA4ReceiptHeader5 = "" Then
                varA4ReceiptHeader5 = WELSALIXAdmin3x.varA4ReceiptHeader5
                strA4CusHeader &= varA4ReceiptHeader5 & "~~newline~~"
            End If

            If Not WELSALIXAdmin3x.varA4ReceiptHeader6 = "" Then
                varA4ReceiptHeader6 = WELSALIXAdmin3x.varA4ReceiptHeader6
                strA4CusHeader &= varA4ReceiptHeader6 & "~~newline~~"
            End If

            strA4header &= strA4CusHeader

        Else

            ' Used when none of the custom header options apply.
            strA4header &= WELSALIX3x.headeraddr

        End If

        ' The customer block below is built as value and title pairs; each pair stays empty unless
        ' its option is on and the value exists, and the pairs are then written in a fixed order.
        Dim strCustomerInfo As String = ""
        Dim strCoName1 As String = ""
        Dim strCoTitle As String = ""
        Dim strPointBal As String = ""
        Dim strPointBalTitle As String = ""
        Dim strCurrentPrepaidCredit As String = ""
        Dim strCurrentPrepaidCreditTitle As String = ""
        Dim strCoAddress As String = ""
        Dim strCoAddressTitle As String = ""
        Dim strAddress As String

        If WELSALIXAdmin3x.varReceiptContactName = True Then
            If Not companyName = "" Then    'Company Name
                ' The contact title uses varContactLabel, or "Contact" when that label is empty,
                ' followed by ": ".
                strCoTitle = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                strCoName1 = sqlDR("comname").ToString

                ' The member uuid is found by company name and is used only for the redeem point
                ' balance below.
                Dim member_uuid As String = contact_dll.selectContactbyname_returnuuid(sqlDR("comname").ToString)

                If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                    Dim strcurrentBal As String = contact_dll.getMemberRedeemBalance(member_uuid)
                    ' Val turns an empty or non-numeric balance into 0, so the point line appears
                    ' only for a positive balance, e.g. "12.5" is shown and "0" or "" is not.
                    If Val(strcurrentBal) > 0 Then
                        strPointBalTitle = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                        strPointBal = strcurrentBal
                    End If
                End If

                If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                    ' The prepaid credit balance is looked up by posuuid, not by the member uuid
                    ' found above.
                    Dim strCurrentCredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                    If Val(strCurrentCredit) > 0 Then
                        strCurrentPrepaidCreditTitle = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                        strCurrentPrepaidCredit = strCurrentCredit
                    End If
                End If
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If Not contactName = "" Then   'Contact Person
                ' When a company name is already present, both title and value get a newline token
                ' first, so company and contact person sit on separate lines of the same cell,
                ' e.g. "Co~~newline~~Person".
                If Not strCoName1 = "" Then
                    strCoTitle &= "~~newline~~"
                    strCoName1 &= "~~newline~~"
                End If
                strCoTitle &= "Name: "
                strCoName1 &= sqlDR("contact_person").ToString
            End If
        End If

        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            strCoAddress = contact_dll.getAddress(custid)
            ' Line breaks in the stored address become newline tokens so the address stays inside
            ' the header cell; the title is set only when the trimmed address has text.
            strCoAddress = strCoAddress.Replace(vbNewLine, "~~newline~~")
            strAddress = strCoAddress
            If Not Trim(strCoAddress) = "" Then
                strCoAddressTitle = "Address: "
            End If
        End If

        Dim strNRIC As String = ""
        Dim strNRICTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            Dim nric1 As String = sqlDR("ic").ToString
            If Not nric1 = "" Then
                strNRIC = nric1
                ' The NRIC title is the configured text as it stands, with no colon or space
                ' added.
                strNRICTitle = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        Dim term1 As String = ""
        Dim strTermtitle1 As String = ""

        If WELSALIXAdmin3x.varHeaderTerm = True Then
            If Not verb = "" Then 'terms
                term1 = verb
                strTermtitle1 = "Term: "
            End If
        End If

        Dim strTelno1 As String = ""
        Dim strTelTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If Not office_no = "" Then         'Telephone 
                strTelno1 = office_no
                strTelTitle = "Phone: "
            End If
        End If

        Dim strEmail1 As String = ""
        Dim strEmailTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If Not email = "" Then        'Email
                strEmail1 = email
                strEmailTitle = "Email: "
            End If
        End If

        Dim strGstno1 As String = ""
        Dim strGstTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If Not gst_no = "" Then         'GST
                strGstno1 = gst_no
                ' The GST title takes the configured tax label, so it follows whatever tax name
                ' varTaxLabel holds.
                strGstTitle = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        Dim strRemark1 As String = ""
        Dim strRemarkTitle As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark = True Then
            If Not remark = "" Then         'Remark
                strRemark1 = remark
                strRemarkTitle = "Remark: "
            End If
        End If

        Dim custom_member_id As String = sqlDR("custom_member_no").ToString
        Dim strCustomMemberNo As String = ""
        Dim strCustomMemberTitle As String = ""
        ' The member number line needs both a non-empty custom_member_no and the custom member
        ' option.
        If Not custom_member_id = "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
            strCustomMemberTitle = "Member No: "
            strCustomMemberNo = custom_member_id
        End If

        ' Three newline tokens separate the customer block from the company header above it, since
        ' both end up in the same cell.
        strCustomerInfo &= "~~newline~~~~newline~~~~newline~~"

        ' "To :" appears only when a company or contact name exists. The name and address lines
        ' print only their values, while every later line prints its title followed by its value,
        ' e.g. "Phone: " then office_no.
        If strCoName1 <> "" Then
            strCustomerInfo &= "To :" & "~~newline~~"
        End If

        ' Each test joins value and title, so a line is written when either is non-empty; as both
        ' are set together above, that means the value is present.
        If strCoName1 + strCoTitle <> "" Then
            strCustomerInfo &= strCoName1 & "~~newline~~"
        End If
        If strCoAddress + strCoAddressTitle <> "" Then
            strCustomerInfo &= strCoAddress & "~~newline~~"
        End If

        If strNRIC + strNRICTitle <> "" Then
            strCustomerInfo &= strNRICTitle + strNRIC & "~~newline~~"
        End If
        If term1 + strTermtitle1 <> "" Then
            strCustomerInfo &= strTermtitle1 + term1 & "~~newline~~"
        End If
        If strTelno1 + strTelTitle <> "" Then
            strCustomerInfo &= strTelTitle & strTelno1 & "~~newline~~"
        End If

        If strPointBal + strPointBalTitle <> "" Then
            strCustomerInfo &= strPointBalTitle & strPointBal & "~~newline~~"
        End If

        If strCurrentPrepaidCredit + strCurrentPrepaidCreditTitle <> "" Then
            strCustomerInfo &= strCurrentPrepaidCreditTitle & strCurrentPrepaidCredit & "~~newline~~"
        End If

        If strEmail1 + strEmailTitle <> "" Then
            strCustomerInfo &= strEmailTitle & strEmail1 & "~~newline~~"
        End If

        If strGstno1 + strGstTitle <> "" Then
            strCustomerInfo &= strGstTitle & strGstno1 & "~~newline~~"
        End If

        If strRemark1 + strRemarkTitle <> "" Then
            strCustomerInfo &= strRemarkTitle & strRemark1 & "~~newline~~"
        End If

        If strCustomMemberTitle + strCustomMemberNo <> "" Then
            strCustomerInfo &= strCustomMemberTitle & strCustomMemberNo & "~~newline~~"
        End If

        ' The customer block is appended to the company header, so both occupy the first cell of
        ' the header row.
        strA4header &= strCustomerInfo

        Dim A5_employee As String = ""
        Dim A5_RoomNo As String = ""

        ' For the two allowance payment types, the employee name is read from payment history
        ' joined to customer; MAX with GROUP BY on posuuid collapses the history to one row for
        ' the transaction.
        If payType = "Allowance (OC)" Or payType = "Allowance (Entertainment)" Then
            Dim cmd2 As SqlCommand = modGlobals.getCmd()
            Dim rd3 As SqlDataReader
            cmd2.Connection.Open()
            cmd2.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c " & "ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            rd3 = cmd2.ExecuteReader
            rd3.Read()
            A5_employee = rd3("comname").ToString
            rd3.Close()
            cmd2.Connection.Close()
        End If

        ' Room Service takes the room number from payment history in the same one-row way.
        If payType = "Room Service" Then

            Dim cmd2 As SqlCommand = modGlobals.getCmd()
            Dim rd3 As SqlDataReader
            cmd2.Connection.Open()
            cmd2.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            rd3 = cmd2.ExecuteReader
            rd3.Read()
            A5_RoomNo = rd3("roomNo").ToString
            rd3.Close()
            cmd2.Connection.Close()

        End If

        Dim varCredit_card_type As String = ""

        ' Distinct card types from payment history are joined with commas, skipping empty ones,
        ' e.g. rows typeA, empty and typeB give "typeA,typeB", shown in brackets after the payment
        ' type.
        If payType = "Credit Card" Then
            Dim cmd2 As SqlCommand = modGlobals.getCmd()
            Dim rd3 As SqlDataReader
            cmd2.Connection.Open()
            cmd2.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            rd3 = cmd2.ExecuteReader
            Do While rd3.Read
                Dim A5_credittype As String = rd3("card_type").ToString
                If Not A5_credittype = "" Then
                    If varCredit_card_type = "" Then
                        varCredit_card_type = A5_credittype
                    Else
                        varCredit_card_type = varCredit_card_type & "," & A5_credittype
                    End If
                End If
            Loop
            rd3.Close()
            cmd2.Connection.Close()

        End If

        Dim varPersonid As String = ""
        ' The opened-by user code is looked up only when personid is numerically positive, whereas
        ' insertby is passed through CInt with no such check.
        If Val(sqlDR("personid").ToString) > 0 Then
            varPersonid = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(sqlDR("personid"))).ToString
        End If

        Dim varInsertBy As String = ""

        varInsertBy = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(sqlDR("insertby"))).ToString

        Dim strShipDate As String = ""

        Dim strheader As String
        ' strheader holds two cells: a label column and a value column split by "|: ", each line
        ' separated by newline tokens. Optional rows (opened by, inserted by, location, storage,
        ' employee, room) use the same conditions on both sides, which keeps labels and values
        ' aligned; e.g. with only opened-by on, labels read No., tax label, Date, Opened by,
        ' Payment Type: and values read transno, GST number, date, user code, payType.
        strheader = If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "No.") & "~~newline~~" &
            WELSALIXAdmin3x.varTaxLabelLong &
            "~~newline~~Date " & If(WELSALIXAdmin3x.varHeaderOpenedBy = True, "~~newline~~Opened by", "") &
            If(WELSALIXAdmin3x.varHeaderInsertBy = True, "~~newline~~Inserted by", "") &
            If(WELSALIXAdmin3x.varHeaderLocation = True, "~~newline~~Location", "") &
            If(WELSALIXAdmin3x.varHeaderStorage = True, "~~newline~~Storage", "") & "~~newline~~Payment Type: " &
            If(A5_employee <> "", "~~newline~~Employee's Name", "") &
            If(A5_RoomNo <> "", "~~newline~~Room No.", "") & "|: " & transno &
            "~~newline~~: " & WELSALIXAdmin3x.varGSTNo &
            "~~newline~~: " & transdate &
            If(WELSALIXAdmin3x.varHeaderOpenedBy = True, "~~newline~~: " & varPersonid, "") &
            If(WELSALIXAdmin3x.varHeaderInsertBy = True, "~~newline~~: " & varInsertBy, "") &
            If(WELSALIXAdmin3x.varHeaderLocation = True, "~~newline~~: " & WELSALIXAdmin3x.varDefLoc, "") &
            If(WELSALIXAdmin3x.varHeaderStorage = True, "~~newline~~: " & WELSALIXAdmin3x.varHeaderStorageText, "") & "~~newline~~: " & payType & If(varCredit_card_type <> "", "(" & varCredit_card_type & ")", "") & "~~newline~~" &
            If(A5_employee <> "", ":" & A5_employee, "") & If(A5_RoomNo <> "", ": " & A5_RoomNo, "")

        ' The header row is the company and customer cell, an empty cell, then the label and value
        ' cells from strheader, matching the four-column layout set in the title block.
        strReport = strReport & strA4header & "||" & strheader & vbCrLf

        ' Closing the header reader frees sqlCmd for the item queries; no header column can be
        ' read after this point.
        sqlDR.Close()

        ' A column-size token with no widths is written before the item table sets its own nine
        ' columns.
        strReport &= ("~~column size~~") & vbCrLf

        Dim totalFooterAmt, totalFooterDisc, totalItem As Decimal
        totalFooterAmt = 0
        totalFooterDisc = 0
        Dim instruction As String = ""
        totalItem = 0

        Dim itemcout As Integer
        ' itemdetaillist is declared with upper bound itemcout, so it has itemcout + 1 slots. Only
        ' non-set rows are stored, from index 0 upward, and any slot not reached stays in its
        ' default state.
        itemcout = tax_cls.getItemCountInPOSDetail(posuuid, tableNameSuffix)
        Dim itemdetaillist(itemcout) As ixlavel.clsTax.itemdetail
        Dim itemdetailcount As Integer = 0

        Dim itemList As New List(Of String)

        Dim dict_ItemList_velId = New Dictionary(Of String, String)()
        ' Categorized mode first collects the distinct categories, then runs one item query per
        ' category, each under its own category title and table header; otherwise a single query
        ' lists all items under one header.
        If WELSALIXAdmin3x.varCategorizeItem = True Then

            sqlCmd.CommandText = "Select c.category, c.categoryuuid " &
                                            "From posdetail" & tableNameSuffix & " as posdetail " &
                                            "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " &
                                            "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " &
                                            "Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            ' GROUP BY returns each categoryuuid once, so Dictionary.Add meets no duplicate key;
            ' items without a category return a NULL uuid, which ToString turns into an
            ' empty-string key.
            sqlDR = sqlCmd.ExecuteReader()

            While sqlDR.Read()
                dict_ItemList_velId.Add(sqlDR("categoryuuid").ToString, sqlDR("category").ToString)
            End While
            sqlDR.Close()

            ' @categoryuuid is added once before the loop and each pass only changes its value;
            ' the empty-key entry uses an IS NULL filter and leaves the parameter unused.
            sqlCmd.Parameters.AddWithValue("@categoryuuid", "")
            For Each entry As KeyValuePair(Of String, String) In dict_ItemList_velId

                'Category Name Column
                strReport &= "~~font style~~bold" & vbCrLf
                strReport &= "~~column size~~||" & vbCrLf
                strReport &= vbCrLf
                strReport &= "Category : " & entry.Value & vbCrLf

                ' Nine columns: number, tax code, item code, description, quantity, unit, unit
                ' price, discount and nett. The unit heading is blank when varDtlUnit is off, but
                ' its cell is kept so the columns stay aligned.
                strReport &= "~~column size~~40|80|150|150|60|80|80|80|80" & vbCrLf
                strReport &= "~~alignDef~~L|L|L|L|R|R|R|R|R" & vbCrLf
                strReport &= "~~line~~" & vbCrLf
                strReport &= "NO|TAX CODE|ITEM CODE|DESCRIPTION|QTY|" + If(WELSALIXAdmin3x.varDtlUnit = True, "UOM", "") + "|UNIT PRICE(" + WELSALIXAdmin3x.varCurrency + ")|DISC|" + WELSALIXAdmin3x.varDtlNettTitle + "(" + WELSALIXAdmin3x.varCurrency + ")" & vbCrLf
                strReport &= "~~line~~" & vbCrLf
                strReport &= "~~font style~~default" & vbCrLf
                ' The header block closes after the first category's table header, so later
                ' categories add their titles and headers into the body.
                strReport &= "~~header end~~" & vbCrLf

                strReport &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

                Dim strWhere As String = ""
                If entry.Key <> "" Then
                    strWhere = " and c.categoryuuid=@categoryuuid "
                    sqlCmd.Parameters("@categoryuuid").Value = entry.Key
                Else
                    strWhere = " and c.categoryuuid is null "
                End If
                ' percent is the discount per unit as a share of price, e.g. discount 4, price 10
                ' and qty 2 give 4 / 10 / 2 * 100 = 20; a zero discount or zero price gives 0.
                ' Rows are ordered by itemid_drink.
                sqlCmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, " &
                                                "u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode," &
                                                "ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                                                "From posdetail" & tableNameSuffix & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                                                "Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                                                "Where posdetail.posuuid =@posuuid " & strWhere & " order by posdetail.itemid_drink"
                Dim varItemCode, itemprice, unitprice As String
                Dim itemqty, prntuuid, discstring, discpercent, adminuuid, serialno, unit, dtlitemcode, itemdesc, setID, itemremark, posdetailuuid, options, voucher As String
                ' The query text is passed through t_my_select before execution, exactly as in the
                ' non-categorized branch.
                sqlCmd.CommandText = ixlavel.tsql_mysql.t_my_select(sqlCmd.CommandText)
                sqlDR = sqlCmd.ExecuteReader()
                Dim itemCount As Integer = 0

                Dim varTaxCode As String  'FOR TAX CODE / SERVICE TAX
                Dim varNickname As String  'FOR NICKNAME
                Dim varTaxType As String
                Dim varTaxAmount As Double
                Dim serial_ctrl_online As Integer
                Dim goods_exchange As String

                While sqlDR.Read()
                    ' Single quotes are stripped from most text fields before use, while itemcode,
                    ' dtlitemcode, itemdesc and remark keep theirs.
                    prntuuid = sqlDR("itemuuid").ToString.Replace("'", "")
                    ' itemprice is the line amount before discount, e.g. price 10 and qty 2 give
                    ' "20".
                    itemprice = (Val(sqlDR("price").ToString.Replace("'", "")) * Val(sqlDR("itemqty").ToString.Replace("'", ""))).ToString
                    unitprice = sqlDR("price").ToString.Replace("'", "")
                    itemqty = sqlDR("itemqty").ToString.Replace("'", "")
                    varItemCode = sqlDR("itemcode").ToString
                    dtlitemcode = sqlDR("dtlitemcode").ToString
                    ' A code stored on the detail row overrides the inventory item code, and the
                    ' nickname can override both below when varDtlNameWithNick is on.
                    If dtlitemcode <> "" Then
                        varItemCode = dtlitemcode
                    End If
                    itemdesc = sqlDR("itemdesc").ToString
                    itemremark = sqlDR("remark").ToString
                    serialno = sqlDR("serialno").ToString.Replace("'", "")
                    discstring = sqlDR("discount").ToString.Replace("'", "")
                    discpercent = sqlDR("percent").ToString.Replace("'", "")
                    unit = sqlDR("unitname").ToString.Replace("'", "")
                    options = modGlobals.inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_posoption, sqlDR("posdetailuuid").ToString.Replace("'", ""))
                    instruction = sqlDR("instruction").ToString.Replace("'", "")
                    voucher = sqlDR("voucher").ToString.Replace("'", "")
                    posdetailuuid = sqlDR("posdetailuuid").ToString.Replace("'", "")
                    adminuuid = sqlDR("adminuuid").ToString.Replace("'", "")
                    setID = sqlDR("setid").ToString.Replace("'", "")

                    varTaxType = sqlDR("tax_type").ToString.Replace("'", "")
                    varTaxAmount = Val(sqlDR("tax_amount").ToString.Replace("'", ""))
                    varTaxCode = sqlDR("taxcode").ToString.Replace("'", "")
                    varNickname = sqlDR("nickname").ToString.Replace("'", "")
                    serial_ctrl_online = CInt(Val(sqlDR("serial_ctrl_online").ToString.Replace("'", "")))
                    goods_exchange = modGlobals.inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_ge, sqlDR("posdetailuuid").ToString.Replace("'", ""))

                    If WELSALIXAdmin3x.varDtlNameWithNick = True And Not varNickname = "" Then
                        varItemCode = varNickname
                    End If

                    ' Every row read is added here, including set rows that are later skipped.
                    itemList.Add(prntuuid & "~~" & itemprice & "~~" & itemqty & "~~" & discstring)

                    Dim varItemNo As String = ""
                    Dim tax_display As String = ""

                    ' Rows with setid "1" get no running number and stay out of itemdetaillist, so
                    ' tax_cls totals do not see them. With varDtlHideSetDetails on they are also
                    ' not printed or added to the footer counters, because Continue While skips
                    ' the rest of the loop body.
                    If setID = "1" Then
                        varItemNo = ""

                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else
                        itemCount += 1
                        varItemNo = itemCount.ToString

                        Dim eslItemPrice As Double = CDbl(unitprice)
                        ' The unit price stored for totals is after the line discount, e.g. price
                        ' 10 with 20 percent gives 10 - 10 * 20 / 100 = 8.
                        itemdetaillist(itemdetailcount).unitPrice = eslItemPrice - eslItemPrice * CDbl(discpercent) / 100
                        itemdetaillist(itemdetailcount).qty = CDbl(itemqty)
                        itemdetaillist(itemdetailcount).discount_percentage = CDbl(discpercent)
                        ' A positive tax amount gets a display string from tax_cls and is stored
                        ' with its type; a zero amount of type "Inclusive Percentage" is recorded
                        ' as "0% incl"; any other zero-tax row leaves tax unset and prints an
                        ' empty tax display.
                        If varTaxAmount > 0 Then
                            tax_display = tax_cls.getTaxChargeString(varTaxType, CStr(varTaxAmount))
                            itemdetaillist(itemdetailcount).tax = tax_display
                            itemdetaillist(itemdetailcount).tax_type = varTaxType
                        ElseIf varTaxType = "Inclusive Percentage" Then
                            itemdetaillist(itemdetailcount).tax = "0% incl"
                        End If
                        itemdetailcount += 1

                    End If

                    ' The printed line comes from prepareReceiptString_itemDtl_6, which receives
                    ' every field collected above plus the option-derived text and the barcode
                    ' table.
                    strReport &= prepareReceiptString_itemDtl_6(varItemNo, posuuid, prntuuid, itemprice, unitprice, itemqty, varItemCode, itemdesc, itemremark, serialno,
                                                                discstring, unit, options, instruction, voucher, posdetailuuid, adminuuid, setID,
                                                                tax_display, varTaxCode, dt_itembarcode, serial_ctrl_online, varNickname, goods_exchange)

                    totalFooterDisc = totalFooterDisc + CDec(Val(discstring))
                    totalFooterAmt = totalFooterAmt + Val(itemprice)
                    ' totalItem sums quantities of printed rows and feeds the "No. of Items"
                    ' footer line; fractional quantities add as they are.
                    totalItem = totalItem + Val(itemqty)

                End While

                sqlDR.Close()
            Next
        Else
            ' Same per-row handling as the categorized loop, so a change to one loop needs the
            ' same change in the other to keep both layouts and totals equal.
            Dim varItemCode, itemprice, unitprice As String
            Dim itemqty, prntuuid, discstring, discpercent, adminuuid, serialno, unit, dtlitemcode, itemdesc, setID As String
            Dim posdetailuuid As String
            Dim options As String
            Dim voucher, itemremark As String

            sqlCmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, " &
                                        "u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, ext.tax_type, ext.tax_amount, posdetail.itemcode as dtlitemcode, " &
                                        "case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                                        "From posdetail" & tableNameSuffix & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                                        "Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                                        "Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid  " &
                                        "Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            sqlCmd.CommandText = ixlavel.tsql_mysql.t_my_select(sqlCmd.CommandText)
            sqlDR = sqlCmd.ExecuteReader()

            ' In this mode the table header is written once and closes the header block.
            strReport &= "~~font style~~bold" & vbCrLf
            strReport &= "~~column size~~40|80|150|150|60|80|80|80|80" & vbCrLf
            strReport &= "~~alignDef~~L|L|L|L|R|R|R|R|R" & vbCrLf
            strReport &= "~~line~~" & vbCrLf
            strReport &= "NO|TAX CODE|ITEM CODE|DESCRIPTION|QTY|" + If(WELSALIXAdmin3x.varDtlUnit = True, "UOM", "") + "|UNIT PRICE(" + WELSALIXAdmin3x.varCurrency + ")|DISC|" + WELSALIXAdmin3x.varDtlNettTitle + "(" + WELSALIXAdmin3x.varCurrency + ")" & vbCrLf
            strReport &= "~~font style~~default" & vbCrLf
            strReport &= "~~line~~" & vbCrLf
            strReport &= "~~header end~~" & vbCrLf

            strReport &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

            Dim itemCount As Integer = 0
            Dim varTaxCode As String
            Dim varTaxType, goods_exchange As String
            Dim varTaxAmount As Double
            Dim varNickname As String
            Dim serial_ctrl_online As Integer

            While sqlDR.Read()
                prntuuid = sqlDR("itemuuid").ToString.Replace("'", "")
                itemprice = (Val(sqlDR("price").ToString.Replace("'", "")) * Val(sqlDR("itemqty").ToString.Replace("'", ""))).ToString
                unitprice = sqlDR("price").ToString.Replace("'", "")
                itemqty = sqlDR("itemqty").ToString.Replace("'", "")
                varItemCode = sqlDR("itemcode").ToString
                dtlitemcode = sqlDR("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    varItemCode = dtlitemcode
                End If
                itemdesc = sqlDR("itemdesc").ToString
                itemremark = sqlDR("remark").ToString
                serialno = sqlDR("serialno").ToString.Replace("'", "")
                discstring = sqlDR("discount").ToString.Replace("'", "")
                discpercent = sqlDR("percent").ToString.Replace("'", "")
                unit = sqlDR("unitname").ToString.Replace("'", "")
                options = modGlobals.inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_posoption, sqlDR("posdetailuuid").ToString.Replace("'", ""))
                instruction = sqlDR("instruction").ToString.Replace("'", "")
                voucher = sqlDR("voucher").ToString.Replace("'", "")
                posdetailuuid = sqlDR("posdetailuuid").ToString.Replace("'", "")
                adminuuid = sqlDR("adminuuid").ToString.Replace("'", "")
                setID = sqlDR("setid").ToString.Replace("'", "")

                varTaxType = sqlDR("tax_type").ToString.Replace("'", "")
                varTaxAmount = Val(sqlDR("tax_amount").ToString.Replace("'", ""))
                varTaxCode = sqlDR("taxcode").ToString.Replace("'", "")
                varNickname = sqlDR("nickname").ToString.Replace("'", "")
                serial_ctrl_online = CInt(Val(sqlDR("serial_ctrl_online").ToString.Replace("'", "")))
                goods_exchange = modGlobals.inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_ge, sqlDR("posdetailuuid").ToString.Replace("'", ""))

                If WELSALIXAdmin3x.varDtlNameWithNick = True And Not varNickname = "" Then
                    varItemCode = varNickname
                End If

                itemList.Add(prntuuid & "~~" & itemprice & "~~" & itemqty & "~~" & discstring)

                Dim varItemNo As String = ""
                Dim tax_display As String = ""

                If setID = "1" Then

                    varItemNo = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    itemCount += 1
                    varItemNo = itemCount.ToString

                    Dim eslItemPrice As Double = CDbl(unitprice)
                    itemdetaillist(itemdetailcount).unitPrice = eslItemPrice - eslItemPrice * CDbl(discpercent) / 100
                    itemdetaillist(itemdetailcount).qty = CDbl(itemqty)
                    itemdetaillist(itemdetailcount).discount_percentage = CDbl(discpercent)
                    If varTaxAmount > 0 Then
                        tax_display = tax_cls.getTaxChargeString(varTaxType, CStr(varTaxAmount))
                        itemdetaillist(itemdetailcount).tax = tax_display
                        itemdetaillist(itemdetailcount).tax_type = varTaxType
                    ElseIf varTaxType = "Inclusive Percentage" Then
                        itemdetaillist(itemdetailcount).tax = "0% incl"
                    End If
                    itemdetailcount += 1
                End If

                strReport &= prepareReceiptString_itemDtl_6(varItemNo, posuuid, prntuuid, itemprice, unitprice, itemqty, varItemCode, itemdesc,
                                                            itemremark, serialno, discstring, unit, options, instruction,
                                                            voucher, posdetailuuid, adminuuid, setID, tax_display, varTaxCode, dt_itembarcode, serial_ctrl_online, varNickname, goods_exchange)

                totalFooterDisc = totalFooterDisc + CDec(Val(discstring))
                totalFooterAmt = totalFooterAmt + Val(itemprice)
                totalItem = totalItem + Val(itemqty)

            End While
            sqlDR.Close()

        End If

        ' The font size is reset after the item rows so footer sections start at the default size.
        strReport &= "~~font size~~default" & vbCrLf

        'Print Attached Items
        If WELSALIXAdmin3x.varPosAttach = True Then
            ' Attachment rows come from pos_attach for this transaction, excluding rows whose
            ' offline value is '3'. A fill error is shown in a message box and leaves the table
            ' empty, so the section is skipped.
            Dim attach_table As New DataTable
            Dim str_sql_attach As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim cmd_attach As SqlDataAdapter = modGlobals.getAdp(str_sql_attach)
            cmd_attach.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                cmd_attach.Fill(attach_table)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If attach_table.Rows.Count > 0 Then
                strReport &= vbCrLf
                strReport &= "~~dashline~~" & vbCrLf
                strReport &= "~~column size~~40|200|" & vbCrLf
                strReport &= "|Attached Items List|Type" & vbCrLf
                For Each dr As DataRow In attach_table.Rows
                    ' An attach_type of "OTHER" prints as an empty type cell; any other type
                    ' prints as stored.
                    strReport &= "|" & dr("attach_dtl").ToString & "|" & If(dr("attach_type").ToString = "OTHER", "", dr("attach_type").ToString) & vbCrLf
                Next

            End If
        End If

        'Customer Locker
        If WELSALIXAdmin3x.varCustomerLocker = True And Not custid = "" Then
            ' Locker rows are listed for the transaction's customer only, restricted by the
            ' date_end tests written into the WHERE clause; the current time is embedded as a
            ' literal in that text.
            Dim locker_table As New DataTable
            Dim str_sql_locker As String = "select i.itemcode, cl.qty " &
                                           "from customer_locker cl " &
                                           "left join inventoryitem i on i.itemuuid = cl.itemuuid " &
                                           "where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            str_sql_locker = ixlavel.tsql_mysql.t_my_select(str_sql_locker)
            Dim cmd_locker As SqlDataAdapter = modGlobals.getAdp(str_sql_locker)
            cmd_locker.SelectCommand.Parameters.AddWithValue("@customeruuid", custid)
            Try
                cmd_locker.Fill(locker_table)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If locker_table.Rows.Count > 0 Then
                strReport &= "~~column size~~40|" & vbCrLf
                strReport &= vbCrLf
                strReport &= "~~dashline~~" & vbCrLf
                strReport &= "|List Of Items In Locker" & vbCrLf

                For Each locker_row As DataRow In locker_table.Rows
                    ' Each locker row prints as an indented entry, e.g. qty 3 and code ABC give "
                    ' |- 3x ABC".
                    strReport &= " |- " & locker_row("qty").ToString & "x " & locker_row("itemcode").ToString & vbCrLf
                Next
            End If
        End If

        ' Where "~~pagefooter_start~~" goes depends on varA4FooterPriceSumm: here before the
        ' totals for every page, or after the payment details for the last page only.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            strReport &= "~~pagefooter_start~~" & vbCrLf
        End If

        sqlCmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, " &
                                        "p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, " &
                                        "coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value " &
                                        "From pos_payment" & tableNameSuffix & " p " &
                                        "Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  " &
                                        "Where p.posuuid =@posuuid"
        ' The payment reader on sqlCmd stays open to the end of the method, because the footer
        ' choice near the end still reads its payment_type column.
        sqlDR = sqlCmd.ExecuteReader()
        sqlDR.Read()

        ' Val reads an empty or NULL amount as 0, so a missing paid amount later hides the
        ' Tendered line.
        Dim varPaidAmountString As Double = CDec(Val(sqlDR("paidamount").ToString.Replace("'", "")))
        Dim varDiscountString As Double = CDec(Val(sqlDR("discount").ToString.Replace("'", "")))
        Dim varVoucherString As Double = Val(sqlDR("voucher").ToString.Replace("'", ""))

        ' Service charge amount and type and the tax amount start from configuration and are then
        ' replaced from the payment row; only an exception keeps the configured value, so a NULL
        ' column yields an empty string.
        Dim varSrvcAmount As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            varSrvcAmount = sqlDR("s_charge_amount").ToString
        Catch ex As Exception
        End Try
        Dim varSrvcType As String = WELSALIXAdmin3x.varSrvcType
        Try
            varSrvcType = sqlDR("s_charge_type").ToString
        Catch ex As Exception
        End Try
        Dim strTaxAmount As String = WELSALIXAdmin3x.varTaxAmount
        Try
            strTaxAmount = sqlDR("otax_amount").ToString
        Catch ex As Exception
        End Try

        ' All three totals are derived by tax_cls from itemdetaillist, which holds only the
        ' non-set rows collected in the item loops.
        Dim grandTotalExclusive As Double = tax_cls.getGrandTotalBeforeExtraDiscount(itemdetaillist)
        Dim receiptTotalItems As Double = tax_cls.getTotalItem(itemdetaillist)
        Dim grandTotalExclusiveExcludeTax As Double = tax_cls.getTotalItemExcludeTax(itemdetaillist, varSrvcType, varSrvcAmount)

        Dim voucher_table As New DataTable
        ' Both voucher loads fill tables that later supply the coupon and third-party voucher
        ' number lines, and return the amounts used in the totals.
        Dim varVoucher As Double = pos_cls.loadOfflineVoucher(voucher_table, posuuid, receiptTotalItems)

        Dim third_party_table As New DataTable
        Dim var3rdPartyVoucher As Double = pos_cls.load3rdPartyVoucher(third_party_table, posuuid, receiptTotalItems)

        Dim varBalance As Double = tax_cls.getGrandTotalBeforeExtraDiscount(itemdetaillist) - varDiscountString - varVoucher - var3rdPartyVoucher

        Dim varAmount As String
        varAmount = ""

        Dim totalAmtAfterDiscount As Double
        totalAmtAfterDiscount = 0

        Dim strSrvcCharge As String = tax_cls.getServiceChargeString(varSrvcType, varSrvcAmount)

        Dim include_SC, include_tax, tourism_tax_value As Double
        include_tax = 0
        include_SC = 0
        tourism_tax_value = CDbl(sqlDR("tourism_tax_value").ToString)
        Dim tourism_tax_enabled As Integer = CInt(sqlDR("tourism_tax_enabled").ToString)
        Dim tourism_tax_type As String = sqlDR("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = CDbl(sqlDR("tourism_tax_amount").ToString)

        ' When discount plus vouchers exceed the item total, the voucher part is capped, e.g.
        ' total 100, discount 30 and vouchers 80 give 110, so vouchers become 100 - 30 = 70.
        Dim totalVoucher As Double = varVoucher + var3rdPartyVoucher
        If varDiscountString + totalVoucher > receiptTotalItems And totalVoucher > 0 Then 'voucher amount > discount
            totalVoucher = receiptTotalItems - varDiscountString
        End If

        ' include_SC adds the tourism tax value to the tax_cls inclusive total, and include_tax is
        ' the taxed value; both receive totalAmtAfterDiscount, and varAmount prints its value as
        ' it stands after these calls.
        include_SC = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemdetaillist, receiptTotalItems, varDiscountString + totalVoucher, totalAmtAfterDiscount, strSrvcCharge, varSrvcType) + tourism_tax_value
        include_tax = tax_cls.getTotalValueTaxed(itemdetaillist, receiptTotalItems, varDiscountString + totalVoucher, totalAmtAfterDiscount, strTaxAmount)
        varAmount = totalAmtAfterDiscount.ToString("0.00")

        ' The item count line uses totalItem from the item loops, not the count tax_cls derives.
        If WELSALIXAdmin3x.varFooterItemCount Then
            strReport &= "~~column size~~" & vbCrLf
            strReport &= "No. of Items : " & totalItem.ToString & vbCrLf
            strReport &= "~~line~~" & vbCrLf
        End If

        ' Footer rows begin with seven "|" so the label lands in the eighth cell, width 200, and
        ' the amount in the ninth, width 100.
        strReport &= ("~~column size~~40|80|150|150|60|10|10|200|100") & vbCrLf

        ' FormatNumber with -1 uses the regional default number of decimals, after the value is
        ' first rounded to setDecimal places.
        strReport &= "|||||||Total excluding " & WELSALIXAdmin3x.varTaxLabel & "|" & FormatNumber(Val(grandTotalExclusiveExcludeTax.ToString(WELSALIXAdmin3x.setDecimal)), -1).ToString & vbCrLf

        ' Replacing a zero item total by 1 keeps the discount percentage below finite; it runs
        ' after the voucher cap and tax_cls calls, so those used the original value.
        If receiptTotalItems = 0 Then
            receiptTotalItems = 1
        End If
        If WELSALIXAdmin3x.varFooterExtraDisc = True Or varDiscountString > 0 Then
            strReport &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
            ' The percentage is the extra discount over the item total, e.g. 5 / 200 * 100 = 2.5,
            ' rounded away from zero to the configured decimals and shown as "2.50%".
            strReport &= "|||||||Extra Disc (" & Math.Round(varDiscountString / receiptTotalItems * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)|" & FormatNumber(Val(varDiscountString.ToString("0.00")), -1).ToString & vbCrLf
            strReport &= "~~font size~~default" & vbCrLf
        End If

        If varVoucher > 0 Then
            strReport &= "|||||||Coupon|" & FormatNumber(Val(varVoucher.ToString("0.00")), -1).ToString & vbCrLf
        End If

        If var3rdPartyVoucher > 0 Then
            strReport &= "|||||||3rd Party Voucher|" & FormatNumber(Val(var3rdPartyVoucher.ToString("0.00")), -1).ToString & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterSrvc = True Then
            ' The service charge line shows varAmount, with the charge description in brackets
            ' when varFooterSrvcDesc is on.
            strReport &= "|||||||" & WELSALIXAdmin3x.varSrvcChargeLabel + If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" + strSrvcCharge + ")", "") & "|" & FormatNumber(Val(varAmount), -1).ToString & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim tax_desc As String = ""

            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                ' The bracketed rate comes from the configured varTaxAmount, while the amount
                ' printed is include_tax.
                tax_desc = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If
            strReport &= "|||||||" & WELSALIXAdmin3x.varTaxLabel + tax_desc & "|" & FormatNumber(Val(include_tax.ToString("0.00")), -1).ToString & vbCrLf
        End If

        ' The tourism line appears whenever the stored flag is non-zero; %n in its description
        ' becomes the stored tourism amount, e.g. "rate %n" with 10 gives "(rate 10.00)".
        If tourism_tax_enabled Then
            Dim tt_desc As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                tt_desc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
            End If
            strReport &= "|||||||" & WELSALIXAdmin3x.varTourismTaxLabel + tt_desc & "|" & FormatNumber(Val(tourism_tax_value.ToString("0.00")), -1).ToString & vbCrLf
        End If

        Dim varRounding As Decimal

        ' varRounding is the result of roundup on the inclusive totals at a 0.05 step, while
        ' varBeforeRounding is the same sum cut to two decimals; the adjustment line prints their
        ' difference, e.g. 47.35 against 47.33 gives 0.02.
        varRounding = roundup(include_SC + include_tax, 0.05)

        Dim varBeforeRounding As Double = Val((include_SC + include_tax).ToString("0.00"))

        If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
            ' The before-rounding line is shown only when the rounded total is positive.
            If varRounding > 0 Then
                strReport &= "|||||||" & WELSALIXAdmin3x.varTextBeforeRounding & "|" & FormatNumber(varBeforeRounding, -1).ToString & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            strReport &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
            If varRounding <= 0 Then
                strReport &= "|||||||Rounding Adj.|0.00" & vbCrLf
            Else
                strReport &= "|||||||Rounding Adj.|" & (varRounding - varBeforeRounding).ToString("0.00") & vbCrLf
            End If
            strReport &= "~~font size~~default" & vbCrLf
        End If

        Dim cc_table As New DataTable
        pos_cls.loadCCBankCharges(cc_table, posuuid)

        Dim nettTotalBankCharge As Double = 0
        Dim maxBankCharge As Double = 0

        ' Bank charge values are summed over all rows, while the percentage shown is the one on
        ' the last row.
        If cc_table.Rows.Count > 0 Then
            For Each ccbankcharge As DataRow In cc_table.Rows
                nettTotalBankCharge = nettTotalBankCharge + ccbankcharge.Item("ccbankchargesvalue")
                maxBankCharge = ccbankcharge.Item("ccbankchargespercent")
            Next
        End If

        Dim otherPaymentCharges As Double = 0
        otherPaymentCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        If WELSALIXAdmin3x.varFooterNett = True Then

            ' The amount in words covers the rounded total plus bank and other charges, e.g.
            ' 100.00 + 2.50 + 0 converts 102.50, and " only" is appended when the converter
            ' returns text.
            Dim varFinalnett As Double = Val((varRounding + nettTotalBankCharge + otherPaymentCharges).ToString("0.00"))

            Dim convCS As Converter = New Converter(varFinalnett, Converter.ConvertStyle.English)
            Dim convCSRes As String = convCS.Convert()
            If convCSRes <> "" Then
                convCSRes = convCSRes & " only"
            End If

            strReport &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf

            ' The first nett line shows the rounded total alone; when any bank or other charge
            ' exists, those lines follow with a second Nett that includes them.
            strReport &= "|||||||" & WELSALIXAdmin3x.varTextNett & "|" & FormatNumber(Val(varRounding.ToString("0.00")), -1).ToString & vbCrLf
            If nettTotalBankCharge > 0 Or otherPaymentCharges > 0 Then
                If nettTotalBankCharge > 0 Then
                    strReport &= "|||||||Bank Charges(" & maxBankCharge & "%)|" & FormatNumber(Val(nettTotalBankCharge.ToString("0.00")), -1).ToString & vbCrLf
                End If
                If otherPaymentCharges > 0 Then
                    strReport &= "|||||||Other Charges|" & FormatNumber(Val(otherPaymentCharges.ToString("0.00")), -1).ToString & vbCrLf
                End If
                strReport &= "|||||||Nett|" & FormatNumber(Val((varRounding + nettTotalBankCharge + otherPaymentCharges).ToString("0.00")), -1).ToString & vbCrLf
            End If

            ' Transaction remarks are printed only inside the nett footer, joined with single
            ' spaces across all payment-history rows, skipping empty ones.
            If WELSALIXAdmin3x.varDtlTransRemark = True Then

                Dim remarkCmd As SqlCommand = modGlobals.getCmd()
                Dim sqlDR3 As SqlDataReader
                remarkCmd.Connection.Open()
                remarkCmd.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=" & WELSALIX3x.companyid
                remarkCmd.Parameters.AddWithValue("@posuuid", posuuid)
                sqlDR3 = remarkCmd.ExecuteReader

                Dim strArr As String = ""

                Do While sqlDR3.Read
                    Dim tmp_pos_remark As String = sqlDR3("remark").ToString
                    If Not tmp_pos_remark = "" Then
                        If strArr = "" Then
                            strArr = tmp_pos_remark
                        Else
                            strArr = strArr & " " & tmp_pos_remark
                        End If
                    End If
                Loop
                sqlDR3.Close()
                remarkCmd.Connection.Close()

                If Not strArr = "" Then
                    strReport &= "~~column size~~|740|||||||" & vbCrLf
                    strReport &= "|Tr.Remark: " & strArr.Replace(vbNewLine, "~~newline~~") & "|||||||" & vbCrLf
                End If
            End If

            strReport &= "~~line~~" & vbCrLf
            strReport &= "~~font size~~default" & vbCrLf
            ' A two-cell 740-wide layout carries the sum in words, after which the nine-column
            ' footer layout is set again.
            strReport &= "~~column size~~|740|||||||" & vbCrLf
            strReport &= "|The Sum of " & WELSALIXAdmin3x.varCurrencyString & " : |||||||" & vbCrLf
            strReport &= "|" & convCSRes & "|||||||" & vbCrLf
            strReport &= "~~column size~~40|80|150|150|60|80|10|130|100" & vbCrLf
            strReport &= "~~line~~" & vbCrLf
        End If
        ' Payment history lists every history row for the transaction with its type, card type and
        ' insert time, then totals and the balance still owed.
        If WELSALIXAdmin3x.varPrintPaymentHist = True Then

            Dim paidHistCmd As SqlCommand = modGlobals.getCmd()
            Dim sqlDR4 As SqlDataReader
            paidHistCmd.Connection.Open()
            paidHistCmd.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate " &
                         "from pos_payment_hist pph " &
                         "Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id " &
                         "where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid
            paidHistCmd.Parameters.AddWithValue("@posuuid", posuuid)
            sqlDR4 = paidHistCmd.ExecuteReader

            Dim totalPaidHist As Double = 0

            strReport &= "~~dashline~~" & vbCrLf
            strReport &= "|||||||Paid History:|" & vbCrLf

            Dim varPayTypegrp As String
            Dim varInsertDate As Date

            Do While sqlDR4.Read()

                Dim paidamt As String = sqlDR4("paidamount").ToString.Replace("'", "")
                Dim varAmt As String = sqlDR4("amount").ToString.Replace("'", "")
                Dim cardtype As String = sqlDR4("card_type").ToString.Replace("'", "")
                varPayTypegrp = sqlDR4("payment_type").ToString.Replace("'", "")
                varInsertDate = CDate(sqlDR4("insertdate"))

                ' Prepaid Credit and Redeem rows are shown as Cash, and Other rows show their
                ' stored payment_type_name instead.
                If varPayTypegrp = "Prepaid Credit" Or varPayTypegrp = "Redeem" Then
                    varPayTypegrp = "Cash"
                ElseIf varPayTypegrp = "Other" Then

                    varPayTypegrp = sqlDR4("payment_type_name").ToString

                End If

                ' Rows whose amount reads exactly "0.00" are neither printed nor summed; the
                ' DEC(12,2) cast gives zero in that form.
                If Not paidamt = "0.00" Then
                    strReport &= "|||||||" & varPayTypegrp & If(cardtype <> "", "(" + cardtype + ")", "") & "(" & varInsertDate.ToString("yyyy-MM-dd HH:mm") & ")|" & FormatNumber(Val(paidamt), -1).ToString & vbCrLf
                    totalPaidHist = totalPaidHist + Val(paidamt)
                End If
            Loop

            If WELSALIXAdmin3x.varHistSumPaid = True Then
                strReport &= "|||||||Total Paid: |" & FormatNumber(Val(totalPaidHist.ToString("0.00")), -1).ToString & vbCrLf
            End If

            ' Balance is the nett including charges minus everything paid, e.g. 102.50 - 100.00 =
            ' 2.50.
            strReport &= "|||||||Balance: |" & FormatNumber(Val((varRounding + nettTotalBankCharge + otherPaymentCharges - totalPaidHist).ToString("0.00")), -1).ToString & vbCrLf
            strReport &= "~~dashline~~" & vbCrLf
            sqlDR4.Close()
            paidHistCmd.Connection.Close()
        End If

        If payType = "Voucher" Then
            ' For voucher payments the cash part is the paid amount less the voucher amount from
            ' the payment row, e.g. 50 paid with a 20 voucher shows Cash 30.00.
            strReport &= ("|||||||Voucher|" & FormatNumber(Val(varVoucherString.ToString("0.00")), -1).ToString & vbCrLf)
            strReport &= ("|||||||Cash|" & FormatNumber(Val((varPaidAmountString - varVoucherString).ToString("0.00")), -1).ToString & vbCrLf)
        End If

        ' Tendered is shown only for a non-zero paid amount; otherwise a Cash payment of zero
        ' rewrites any "~~newline~~Cash" text already in the report to "None".
        If WELSALIXAdmin3x.varFooterTendered = True And Not varPaidAmountString = 0 Then
            strReport &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
            strReport &= ("|||||||Tendered|" & FormatNumber(Val(varPaidAmountString.ToString("0.00")), -1).ToString & vbCrLf)
            strReport &= "~~font size~~default" & vbCrLf
        ElseIf payType = "Cash" And varPaidAmountString = 0 Then
            strReport = strReport.Replace("~~newline~~Cash", "~~newline~~None")
        End If

        If WELSALIXAdmin3x.varFooterChange = True Then
            strReport &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
            ' Not binds before And, and And before Or, so change is zero when the type is neither
            ' cash-like, "Multi" nor empty, or the rounded total is not positive, or the payment
            ' does not exceed the nett. Otherwise, e.g. paid 50 against 47.35 with no charges,
            ' change is 2.65.
            If Not payType.Contains("Cash") And Not payType = "Multi" And Not payType = "" Or varRounding <= 0 Or Val(varPaidAmountString - (varRounding + nettTotalBankCharge + otherPaymentCharges)) <= 0 Then
                strReport &= "|||||||Change|" & "0.00" & vbCrLf
            Else
                strReport &= "|||||||Change|" & (varPaidAmountString - (varRounding + nettTotalBankCharge + otherPaymentCharges)).ToString("0.00") & vbCrLf
            End If

            strReport &= "~~font size~~default" & vbCrLf
        End If

        strReport &= "~~Double line~~" & vbCrLf

        Dim paymentCmd As SqlCommand = modGlobals.getCmd()
        Dim sqlDR2 As SqlDataReader
        paymentCmd.Connection.Open()
        ' Grouping returns each distinct card, cheque or privilege card combination once per
        ' payment type, taking the highest approval code and expiration within it.
        paymentCmd.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pt.payment_type ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration " &
                                "FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id " &
                                "where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid & " " &
                                "GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        paymentCmd.Parameters.AddWithValue("@posuuid", posuuid)
        sqlDR2 = paymentCmd.ExecuteReader
        Dim cc_type_and_no As String
        strReport &= "~~column size~~|740|||||||" & vbCrLf
        Dim payment_type As String

        Dim varCreditVal As String
        Dim varAppvCode As String
        Dim cc_expDate As String
        Dim cc_Traceno As String
        Dim chqNo As String
        Dim pcNo As String

        Do While sqlDR2.Read
            cc_type_and_no = sqlDR2("card_type").ToString
            payment_type = sqlDR2("payment_type").ToString
            varCreditVal = sqlDR2("cc_no").ToString
            chqNo = sqlDR2("check_no").ToString
            pcNo = sqlDR2("privilege_card_no").ToString
            cc_Traceno = sqlDR2("cc_trace_no").ToString
            varAppvCode = sqlDR2("cc_approval_code").ToString

            ' The expiration is formatted with the header date format and is printed as the cheque
            ' date for cheque rows.
            cc_expDate = Date.Parse(CStr(sqlDR2("cc_expiration"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try
                ' Cash rows add nothing here; every other row starts with a blank line, then
                ' detail only for card, cheque or privilege card types.
                If payment_type <> "Cash" Then
                    strReport &= " " & vbCrLf
                    If payment_type = "Credit Card" Or payment_type = "Debit Card" Then
                        Dim strCardDigits As String = ""
                        Dim strTrace As String = ""
                        Dim strApp As String = ""

                        ' Only the last four card digits are printed, e.g. "1234567890" shows
                        ' "7890"; one to four characters print whole and an empty number prints no
                        ' digits.
                        If varCreditVal.Length > 4 Then
                            strCardDigits = "Card last 4 digits : " & varCreditVal.Substring(varCreditVal.Length - 4)
                        ElseIf varCreditVal.Length > 0 Then
                            strCardDigits = "Card last 4 digits : " & varCreditVal
                        End If

                        If cc_Traceno <> "" Then
                            strTrace = " Trace #: " & cc_Traceno
                        End If
                        If varAppvCode <> "" Then
                            strApp = " App Code: " & varAppvCode
                        End If

                        strReport &= "|" & strCardDigits & strTrace & strApp & "|||||||" & vbCrLf
                    ElseIf payment_type = "Cheque" Then
                        strReport &= "|Cheque No : " & chqNo & " Date : " & cc_expDate & "|||||||" & vbCrLf
                    ElseIf payment_type = "Privilege Card" Then
                        strReport &= "|Privilege Card No. : " & pcNo & "|||||||" & vbCrLf
                    End If
                End If

            Catch ex As Exception
                ' An error while building a row adds a blank line instead of that row's detail.
                strReport &= " " & vbCrLf
            End Try
        Loop
        sqlDR2.Close()
        paymentCmd.Connection.Close()

        If voucher_table.Rows.Count > 0 Then
            For rowCount As Integer = 0 To (voucher_table.Rows.Count - 1)
                If varVoucher > 0 Then
                    ' One coupon number line is written per voucher row, taken from the first
                    ' column, but only when the coupon amount is positive.
                    strReport = strReport + "|Coupon No. : " + voucher_table.Rows(rowCount).Item(0) + "|||||||" + vbCrLf
                End If
            Next
        End If

        If third_party_table.Rows.Count > 0 Then
            For rowCount As Integer = 0 To (third_party_table.Rows.Count - 1)
                If var3rdPartyVoucher > 0 Then
                    ' Third-party voucher lines take the number from the first column and, when
                    ' the fifth column is non-empty, append it in brackets.
                    strReport = strReport + "|3rd Party Voucher No. : " + third_party_table.Rows(rowCount).Item(0) + If(third_party_table.AsEnumerable().ElementAtOrDefault(rowCount)(4) <> "", "(" + third_party_table.AsEnumerable().ElementAtOrDefault(rowCount)(4) + ")", "") + "|||||||" + vbCrLf
                End If
            Next
        End If

        strReport &= "~~column size~~40|80|150|150|60|80|10|130|100" & vbCrLf
        ' In last-page-only mode the page footer starts here, so only the signature and footer
        ' text below fall inside it.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            strReport &= "~~pagefooter_start~~" & vbCrLf
            strReport &= "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If

        Dim alignDef As String = ""

        ' Footer text alignment uses a three-column layout with the text in the wide column: left,
        ' right, or centred for any other setting.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            alignDef &= "~~column size~~|1|1" & vbCrLf
            alignDef &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            alignDef &= "~~column size~~1|1|" & vbCrLf
            alignDef &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            alignDef &= "~~column size~~1||1" & vbCrLf
            alignDef &= "~~alignDef~~C|C|C" & vbCrLf
        End If

        ' instruction holds the value from the last item row read, since each loop pass overwrites
        ' it, and is printed only when that value is non-empty.
        If instruction <> "" Then
            strReport &= " " & vbCrLf
            strReport &= alignDef
            strReport &= instruction & vbCrLf
        End If
        strReport &= " " & vbCrLf

        'Customer Info & Signature Part
        If WELSALIXAdmin3x.varFooterCustDltandSign = True Then
            ' The customer details and signature fields come from
            ' prepareFeildForCustDtlandSignStringA4.
            strReport &= prepareFeildForCustDtlandSignStringA4()
        End If

        ' sqlDR is the payment reader opened for the totals. When a Cash payment is below the
        ' rounded total, the footer text prints only if the order-receipt option is on; otherwise
        ' the receipt option decides.
        If varPaidAmountString < varRounding And sqlDR("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                strReport &= alignDef
                ' Line feeds in the configured footer are turned into CR LF pairs so each footer
                ' line becomes its own report line.
                strReport &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        ElseIf WELSALIXAdmin3x.varFooterAtReceipt = True Then
            strReport &= alignDef
            strReport &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
        End If

        ' QR code markup is appended after the footer text and before the page footer is closed.
        strReport += QRCodePrint()

        strReport &= "~~pagefooter_end~~" & vbCrLf

        ' The payment reader is closed only here, after its last read, and then the shared
        ' connection opened at the start is closed.
        sqlDR.Close()
        sqlCmd.Connection.Close()

        Return strReport
    End Function

End Class
