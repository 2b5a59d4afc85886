' Builds the text of an 80 mm receipt for one POS transaction as a single string: rows of
' pipe-separated column cells mixed with "~~...~~" directive lines for margins, column widths,
' alignment, font size, images, barcodes and dotted or dashed rules. The one function first reads
' the transaction header, with joins to customer, table layout, custom header and customer terms.
' It then appends, in order, the header block, customer and transaction details, optional job
' sheet, appointment and vehicle summaries, the item table, and a footer of totals, taxes,
' charges, payment history, card details and closing text. Almost every section is switched by
' settings on WELSALIXAdmin3x and by flags on the receiptContent argument. The header reader and
' later the payment reader share one command whose connection stays open from the first query
' until near the end, so each side query opens its own command from getCmd.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web
Imports System.Security.Cryptography
Imports Zen.Barcode
Imports MySql.Data.MySqlClient
Imports ixlavel

Partial Public Class clsReportPrinter3x
    ''' <summary>
    ''' Returns the receipt text for posuuid, or an empty string when posuuid is empty. dummy
    ''' switches the pos, pos_payment and posdetail queries to the tables named with a "_dummy"
    ''' suffix. type decides which of the Logo, Header, TransInfo and PaymentInfo sections are
    ''' written. reprint adds a copy-count line whose position is set by
    ''' varLimitReceiptReprintTxtLoc. The order of appends is the printed order, so moving a block
    ''' moves it on paper.
    ''' </summary>
    Function prepareReceipt80Layout3(ByVal rpt_type As rptType_selection, ByVal posuuid As String, type As receiptContent, Optional dummy As Boolean = False, Optional reprint As Boolean = False) As String
        ' An empty id stops the method before any cache lookup or database connection is opened.
        If posuuid = "" Then
            Return ""
        End If
        ' Suffix appended to table names in the SQL text, for example "pos" becomes "pos_dummy"
        ' when dummy is True; it stays empty otherwise.
        Dim tablename As String = ""
        If dummy = True Then
            tablename = "_dummy"
        End If
        ' Option rows and item barcodes for this transaction come from pos_cls caches; docoption
        ' is searched once per detail row for option text, and dt_item_barcode is handed to the
        ' item line helper.
        Dim docoption As System.Data.DataTable = modGlobals.pos_cls.cache_doc_option(posuuid, False)
        Dim dt_item_barcode As System.Data.DataTable = modGlobals.pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dt_doc_goods_exchange As System.Data.DataTable = New DataTable
        ' The goods exchange table is only loaded when the goods exchange setting is on; otherwise
        ' Nothing is passed to getGoodsExchangeInPOSDtlFromDT for every item row.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dt_doc_goods_exchange = modGlobals.pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_doc_goods_exchange = Nothing
        End If
        Dim content As String = ""
        Dim currentAdminName As String = ""
        Dim pax As String = ""
        Dim tableNo As String = ""
        Dim remark As String
        Dim customeruuid As String
        Dim custName As String
        Dim custPIC As String
        Dim custNRIC As String
        Dim custTerm As String
        Dim custOPhoneNo As String
        Dim custEmail As String
        Dim custGST As String
        Dim posStatus As String
        Dim fullAddress As String
        ' Each pickup, warranty and service string stays empty unless its setting is on and the
        ' stored date is valid; the TransInfo block prints only the non-empty ones.
        Dim headerPickupDate As String = ""
        Dim headerDonePickupDate As String = ""
        Dim headerWarrantyDate As String = ""
        Dim headerDoneWarrantyDate As String = ""
        Dim headerServiceDate As String = ""
        Dim headerDoneServiceDate As String = ""

        ' Scratch values filled by DateTime.TryParse; they are reused across the pickup, warranty
        ' and service checks, so each check parses again before reading the value.
        Dim dt_transuuid As Date
        Dim dtLookup As Date
        Dim dt_transuuid_space As Date
        Dim dtLookup_space As Date


        ' This connection stays open until the end of the method; the same cmd is later reused for
        ' the category, item and payment queries, each time after the previous reader is closed.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Left joins keep the transaction row when there is no customer, layout, custom header or
        ' term. The join to pos_payment can give more than one row, but only the first row is
        ' read.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email,c.gstno,c.remark,p.customerid,ct.verbal, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person" & _
                            " From pos" & tablename & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & tablename & " r on p.posuuid=r.posuuid " & _
                            "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " & _
                            "left join pos_layout pl on pl.pos_layout_id = p.tableno " & _
                            "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " & _
                            "left join customerterms ct on ct.custtermuuid = c.term " & _
                            "Where p.posuuid =@posuuid and p.companyid=@companyid"
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        ' The company id limits the lookup to the current company, so an id from another company
        ' returns no row.
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim dr As SqlDataReader = cmd.ExecuteReader
        dr.Read()
        currentAdminName = dr("personid").ToString()
        Dim receiptno As String = dr("transno").ToString()
        ' The transaction date is shown in the configured header date format followed by a 12-hour
        ' time with seconds and AM/PM.
        Dim strTransDate As String = Date.Parse(dr("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' The payment type text decides the later payment lines: card types for "Credit Card", the
        ' employee name for the allowance types, the room number for "Room Service", the voucher
        ' split for "Voucher", and the change line.
        Dim paytype As String = runningReceipt3x.getPaymenttype(posuuid)

        custName = dr("comname").ToString()
        custPIC = dr("contact_person").ToString()
        custOPhoneNo = dr("office_no").ToString()
        custEmail = dr("email").ToString()
        custGST = dr("gstno").ToString()
        custTerm = dr("verbal").ToString()
        posStatus = dr("status").ToString()
        customeruuid = dr("customeruuid").ToString()
        remark = dr("remark").ToString()

        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            Try
                ' When TryParse fails, dtLookup becomes Date.MinValue (year 1), so the year test
                ' below rejects it along with empty values. Dates in 2010 or earlier are treated
                ' as not set.
                DateTime.TryParse(dr("duedate").ToString(), dtLookup)
                If dr("duedate").ToString() <> "" And dtLookup.Year > Val("2010") Then
                    headerPickupDate = "Pickup Date: " & dtLookup.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")

                    ' The done date is only checked when the pickup date itself is valid, so a
                    ' done date never prints without its pickup date.
                    DateTime.TryParse(dr("pickup_donedate").ToString(), dt_transuuid_space)
                    If dr("pickup_donedate").ToString() <> "" And dt_transuuid_space.Year > Val("2010") Then
                        headerDonePickupDate = "Pickup Done: " & dt_transuuid_space.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try

        End If
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            Try
                ' Same rule as pickup: a warranty date that is empty, fails to parse or falls in
                ' 2010 or earlier leaves both warranty strings empty.
                DateTime.TryParse(dr("warrantydate").ToString(), dt_transuuid)
                If dr("warrantydate").ToString() <> "" And dt_transuuid.Year > Val("2010") Then
                    headerWarrantyDate = "Warranty Date: " & dt_transuuid.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    DateTime.TryParse(dr("warranty_donedate").ToString(), dt_transuuid_space)
                    If dr("warranty_donedate").ToString() <> "" And dt_transuuid_space.Year > Val("2010") Then
                        headerDoneWarrantyDate = "Warranty End: " & dt_transuuid_space.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try


        End If

        ' Service dates use their own scratch value for the done date, so neither done date
        ' overwrites the other.
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            Try
                DateTime.TryParse(dr("servicedate").ToString(), dtLookup)
                If dr("servicedate").ToString() <> "" And dtLookup.Year > Val("2010") Then
                    headerServiceDate = "Service Date: " & dtLookup.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    DateTime.TryParse(dr("service_donedate").ToString(), dtLookup_space)
                    If dr("service_donedate").ToString() <> "" And dtLookup_space.Year > Val("2010") Then
                        headerDoneServiceDate = "Service Done: " & dtLookup_space.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' With the receipt barcode setting on, the receipt number is wrapped in barcode markers as
        ' the very first line, before the margin directives.
        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            content &= "~~barcode_start~~" & receiptno & "~~barcode_end~~" + vbCrLf
        End If

        Dim footerAlignMethod As String = ""
        ' Margins come from the 80 mm printer settings and apply to all rows that follow.
        content &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        content &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        content &= " " & vbCrLf
        ' Default three-column layout of 3|844|3, 850 in all: the narrow outer columns let a row
        ' written as "|text|" place its text in the wide middle column. Later sections switch
        ' layouts and then restore this one.
        content &= "~~column size~~3|844|3" + vbCrLf
        ' Header alignment is applied to all three columns; any value other than "Left" or "Right"
        ' gives centred text.
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            content &= "~~alignDef~~L|L|L" + vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            content &= "~~alignDef~~R|R|R" + vbCrLf
        Else
            content &= "~~alignDef~~C|C|C" + vbCrLf
        End If

        Dim logo As String

        logo = ""
        ' The logo row is always built when the Logo flag is set, but it is placed either here at
        ' the top or in the footer, depending on the footer logo settings.
        If type.Logo = True Then
            Dim imagePath As String = ""
            ' With per-record headers on, the image named in the transaction's header record is
            ' looked up under the custom_header folder; if that file is missing, no logo is
            ' printed and the global logo is not used instead.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And dr("imagepath").ToString() <> "" Then 'detail setup
                If File.Exists(generalImgPath & "\custom_header\" & dr("imagepath").ToString()) = True Then
                    imagePath = generalImgPath & "\custom_header\" & dr("imagepath").ToString()
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then 'global setup
                imagePath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If imagePath <> "" Then
                Dim imgLeftcolSize, recomPos As Integer
                ' Logo column width and side column widths come from the logo size setting. With a
                ' size of 80: imgLeftcolSize = Floor(80 * 2.6) = 208 and recomPos = Floor(((315 -
                ' 80) / 2) * 2.6) = Floor(305.5) = 305.
                imgLeftcolSize = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                recomPos = Math.Floor(((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2) * 2.6)
                ' The image cell is put in the left, right or middle column to match the header
                ' alignment, and the other two cells stay empty.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    logo &= "~~column size~~" & imgLeftcolSize & "|" & recomPos & "|" & recomPos & vbCrLf
                    logo &= "~~imgpathstart~~" & imagePath & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    logo &= "~~column size~~" & recomPos & "|" & recomPos & "|" & imgLeftcolSize & vbCrLf
                    logo &= "||~~imgpathstart~~" & imagePath & "~~imgpathend~~" & vbCrLf
                Else
                    logo &= "~~column size~~" & recomPos & "|" & imgLeftcolSize & "|" & recomPos & vbCrLf
                    logo &= "|~~imgpathstart~~" & imagePath & "~~imgpathend~~|" & vbCrLf
                End If
            End If
        End If

        ' The logo is printed at the top only when neither the cash footer nor the order footer is
        ' set to carry it.
        If type.Logo = True And WELSALIXAdmin3x.varUseLogoCashFooter = False And WELSALIXAdmin3x.varUseLogoOrderFooter = False Then
            content &= logo
            ' Restores the default three-column layout, because the logo rows changed the column
            ' sizes.
            content &= "~~column size~~3|844|3" + vbCrLf

        End If

        ' Holds the per-record receipt label; when it is set, the title line uses it ahead of the
        ' configured title.
        Dim strFooter As String = ""
        If type.Header = True Then
            ' The header text comes from one source, checked in this order: the transaction's own
            ' header record, the global custom header, the 80 mm header, and finally the company
            ' address in headeraddr.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And dr("pos_headeruuid").ToString() <> "" Then
                If dr("pos_line1").ToString() <> "" Then
                    ' The first header row is printed in its own font size and the size is reset
                    ' to default right after, so later rows are not affected.
                    content &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    content &= "|" & dr("pos_line1").ToString() & "|" & vbCrLf
                    content &= "~~font size~~default" & vbCrLf
                End If
                If dr("pos_line2").ToString() <> "" Then
                    content &= "|" & dr("pos_line2").ToString() & "|" & vbCrLf
                End If
                If dr("pos_line3").ToString() <> "" Then
                    content &= "|" & dr("pos_line3").ToString() & "|" & vbCrLf
                End If
                If dr("pos_line4").ToString() <> "" Then
                    content &= "|" & dr("pos_line4").ToString() & "|" & vbCrLf
                End If
                If dr("pos_line5").ToString() <> "" Then
                    content &= "|" & dr("pos_line5").ToString() & "|" & vbCrLf
                End If
                If dr("pos_line6").ToString() <> "" Then
                    content &= "|" & dr("pos_line6").ToString() & "|" & vbCrLf
                End If
                ' The receipt label is only kept when the per-record header branch is taken, so
                ' only that branch can change the title line.
                If dr("pos_receipt_label").ToString() <> "" Then
                    strFooter = dr("pos_receipt_label").ToString()
                End If
            ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.var80UseHeader = False) Then
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    content &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    ' "%receiptno" is replaced with the transaction number only in the first two
                    ' header rows; rows three to six are printed as stored.
                    content &= "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", receiptno) & "|" & vbCrLf
                    content &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    content &= "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                    content &= "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", receiptno) & "|" & vbCrLf
                    content &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    content &= "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    content &= "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    content &= "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    content &= "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                End If
            ElseIf WELSALIXAdmin3x.var80UseHeader = True Then
                ' The 80 mm header has its own first- and second-row font sizes and the same
                ' "%receiptno" replacement as the global header.
                If WELSALIXAdmin3x.var80ReceiptHeader1 <> "" Then
                    content &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderFirstRowFontSize & vbCrLf
                    content &= "|" & WELSALIXAdmin3x.var80ReceiptHeader1.Replace("%receiptno", receiptno) & "|" & vbCrLf
                    content &= "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader2 <> "" Then
                    content &= "~~font size~~" & WELSALIXAdmin3x.var80HeaderSecondRowFontSize & vbCrLf
                    content &= "|" & WELSALIXAdmin3x.var80ReceiptHeader2.Replace("%receiptno", receiptno) & "|" & vbCrLf
                    content &= "~~font size~~default" & vbCrLf
                End If

                If WELSALIXAdmin3x.var80ReceiptHeader3 <> "" Then
                    content &= "|" & WELSALIXAdmin3x.var80ReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader4 <> "" Then
                    content &= "|" & WELSALIXAdmin3x.var80ReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader5 <> "" Then
                    content &= "|" & WELSALIXAdmin3x.var80ReceiptHeader5 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.var80ReceiptHeader6 <> "" Then
                    content &= "|" & WELSALIXAdmin3x.var80ReceiptHeader6 & "|" & vbCrLf
                End If
            Else
                If WELSALIX3x.headeraddr <> "" Then
                    ' Line breaks in the company address become "~~newline~~" markers, so the
                    ' whole address stays inside one middle-column cell.
                    content &= "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If

            ' The tax registration line is printed only when the flag is on and a number is
            ' configured, using the long tax label.
            If WELSALIXAdmin3x.varHeaderGSTNo = True Then
                If WELSALIXAdmin3x.varGSTNo <> "" Then
                    content &= "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
                End If
            End If
        End If
        ' The block below prints the dates, customer details, remarks, queue number, table and
        ' pax, staff, payment type and status.
        If type.TransInfo = True Then
            If WELSALIXAdmin3x.varHeaderPickupDate = True Then
                If headerPickupDate <> "" Then
                    content &= "|" & headerPickupDate & "|" & vbCrLf
                End If
                If headerDonePickupDate <> "" Then
                    content &= "|" & headerDonePickupDate & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
                If headerWarrantyDate <> "" Then
                    content &= "|" & headerWarrantyDate & "|" & vbCrLf
                End If
                If headerDoneWarrantyDate <> "" Then
                    content &= "|" & headerDoneWarrantyDate & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderServiceDate = True Then
                If headerServiceDate <> "" Then
                    content &= "|" & headerServiceDate & "|" & vbCrLf
                End If
                If headerDoneServiceDate <> "" Then
                    content &= "|" & headerDoneServiceDate & "|" & vbCrLf
                End If
            End If


            ' The contact line prints comname from the header row under the configured label, or
            ' "Contact" when the label is empty.
            If WELSALIXAdmin3x.varReceiptContactName = True Then
                If custName <> "" Then
                    content &= "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbCrLf
                    content &= "|" & If(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & ": " & dr("comname").ToString() & "|" & vbCrLf
                    content &= "~~font size~~default" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                        ' The redeem balance is printed only when its Val is above zero, so a
                        ' non-numeric or empty result prints nothing.
                        Dim redeemText As String = contact_dll.getMemberRedeemBalance(customeruuid)
                        If Val(redeemText) > 0 Then
                            content &= "|" & WELSALIXAdmin3x.varHeaderRedeemPointText & ": " & redeemText & "|" & vbCrLf
                        End If
                    End If
                    If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                        ' The prepaid credit balance is looked up by transaction, not by customer,
                        ' and is printed only when its Val is above zero.
                        Dim prepaidCredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                        If Val(prepaidCredit) > 0 Then
                            content &= "|" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " & prepaidCredit & "|" & vbCrLf
                        End If
                    End If
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactPIC = True Then
                If custPIC <> "" Then
                    content &= "|Contact Person: " & custPIC & "|" & vbCrLf
                End If
            End If
            Dim custAddress As String = ""
            If WELSALIXAdmin3x.varReceiptContactAddress = True Then
                ' The address is fetched separately by customer id, and its line breaks are turned
                ' into "~~newline~~" so it fits in one cell.
                custAddress = contact_dll.getAddress(customeruuid)
                custAddress = custAddress.Replace(vbCrLf, "~~newline~~")
                fullAddress = custAddress
                ' Trim keeps an address made only of spaces from printing an empty "Address:"
                ' line.
                If Trim(custAddress) <> "" Then
                    content &= "|Address: " & custAddress & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
                custNRIC = dr("ic").ToString()
                If custNRIC <> "" Then
                    content &= "|" & WELSALIXAdmin3x.varReceiptContactNRICText & ": " & custNRIC & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderTerm = True Then
                If custTerm <> "" Then
                    content &= "|Term: " & custTerm & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
                If custOPhoneNo <> "" Then
                    content &= "|Phone: " & custOPhoneNo & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactEmail = True Then
                If custEmail <> "" Then
                    content &= "|Email: " & custEmail & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactGST = True Then
                If custGST <> "" Then
                    content &= "|" & WELSALIXAdmin3x.varTaxLabel & ": " & custGST & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactRemark = True Then
                If remark <> "" Then
                    content &= "|Remark: " & remark & "|" & vbCrLf
                End If
            End If
            ' Remarks from every payment history row of this transaction are joined with single
            ' spaces into one line; a separate command is needed because dr is still open on cmd's
            ' connection.
            If WELSALIXAdmin3x.varDtlTransRemark = True Then
                Dim cmd3 As SqlCommand = getCmd()
                cmd3.Connection.Open()
                cmd3.CommandText = "Select remark from pos_payment_hist Where posuuid =@posuuid and companyid=@companyid"
                cmd3.Parameters.AddWithValue("@posuuid", posuuid)
                cmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim dr3 As SqlDataReader = cmd3.ExecuteReader()
                Dim line3 As String = ""
                ' Empty remarks are skipped, so two rows with "A" and "" followed by "B" give "A
                ' B" with no double space.
                While dr3.Read
                    Dim rmark As String = dr3("remark").ToString()
                    If rmark <> "" Then
                        If line3 = "" Then
                            line3 = rmark
                        Else
                            line3 &= " " & rmark
                        End If
                    End If
                End While
                dr3.Close()
                cmd3.Connection.Close()
                If line3 <> "" Then
                    content &= "|Trans.Remark: " & line3.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
                Dim customMemNo As String = dr("custom_member_no").ToString()
                If customMemNo <> "" Then
                    content &= "|Member No: " & dr("custom_member_no").ToString() & "|" & vbCrLf
                End If
            End If
            ' The queue number line uses its own font size and comes from
            ' reportprinter_dll.getQueueNo for this transaction.
            If WELSALIXAdmin3x.varPrintQueueNoInReceipt = True Then
                content &= "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize & vbCrLf
                content &= "|Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
                content &= "~~font size~~default" & vbCrLf
            End If
            content &= "|Date: " & strTransDate & "|" & vbCrLf
            tableNo = dr("tableno").ToString()
            ' Table text uses the configured label and the layout name joined through tableno; pax
            ' is read from the customerid column of pos.
            pax = WELSALIXAdmin3x.varHeaderTableNoText & ": " & dr("pos_layout_name").ToString()
            Dim paxLine As String = ""
            paxLine = "Pax: " & dr("customerid").ToString()
            ' In VB, And binds tighter than Or, so this reads (pax on, or table number on and
            ' shown at the top) and (tableno above zero or pax above zero). With pax off, table
            ' number on but set to the bottom, nothing is printed here.
            If (WELSALIXAdmin3x.varHeaderPax = True Or WELSALIXAdmin3x.varHeaderTableNo = True And WELSALIXAdmin3x.varTblNoPositionTop = True) And (Val(dr("tableno").ToString()) > 0 Or Val(dr("customerid").ToString()) > 0) Then
                content &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString() & vbCrLf
                ' Table and pax share one line; a part whose setting is off becomes an empty
                ' string, leaving only the separating space.
                content &= "|" & If(WELSALIXAdmin3x.varHeaderTableNo = True, pax, "") & " " & If(WELSALIXAdmin3x.varHeaderPax = True, paxLine, "") & "|" & vbCrLf
                content &= "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
                ' For a "Delivery" status the person is not shown as the opener; the status block
                ' shows the same person as "Delivered By" instead.
                If dr("personid").ToString() <> "" And posStatus <> "Delivery" Then
                    content &= "|Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(dr("personid")).ToString() & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderInsertBy = True Then
                If dr("insertby").ToString() <> "" Then
                    content &= "|Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(dr("insertby")).ToString() & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderLocation = True Then
                If WELSALIXAdmin3x.varDefLoc <> "" Then
                    content &= "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varHeaderStorage = True Then
                If WELSALIXAdmin3x.varHeaderStorageText <> "" Then
                    content &= "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbCrLf
                End If
            End If
            ' For card payments the distinct card types in the payment history are listed in
            ' brackets after the type, for example "Credit Card(A,B)"; with no types, no brackets
            ' are added.
            If paytype = "Credit Card" Then
                Dim cmd1 As SqlCommand = getCmd()
                cmd1.Connection.Open()
                cmd1.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.card_type;"
                cmd1.Parameters.AddWithValue("@posuuid", posuuid)
                cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim dr1 As SqlDataReader = cmd1.ExecuteReader
                Dim line As String = ""
                While dr1.Read
                    Dim cardtype As String = dr1("card_type").ToString()
                    If cardtype <> "" Then
                        If line = "" Then
                            line = cardtype
                        Else
                            line &= "," & cardtype
                        End If
                    End If
                End While
                dr1.Close()
                cmd1.Connection.Close()
                content &= "|Payment Type: " & paytype & If(line <> "", "(" & line & ")", "") & "|" & vbCrLf
            Else
                ' This exact text is later removed for cash sales when the tendered line is not
                ' printed, so the removal depends on the two strings matching.
                content &= "|Payment Type: " & paytype & "|" & vbCrLf
            End If
            ' Both allowance payment types print the employee name found by joining the payment
            ' history employee id to the customer table; grouping by transaction gives a single
            ' row.
            If paytype = "Allowance (OC)" Or paytype = "Allowance (Entertainment)" Then
                Dim cmd1 As SqlCommand = getCmd()
                cmd1.Connection.Open()
                cmd1.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid =@posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd1.Parameters.AddWithValue("@posuuid", posuuid)
                cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim dr1 As SqlDataReader = cmd1.ExecuteReader
                dr1.Read()
                Dim empUUID As String = dr1("comname").ToString()
                content &= "|Employee's Name: " & empUUID & "|" & vbCrLf
                dr1.Close()
                cmd1.Connection.Close()
            End If
            ' Room service receipts print the highest room number recorded in this transaction's
            ' payment history.
            If paytype = "Room Service" Then
                Dim cmd1 As SqlCommand = getCmd()
                cmd1.Connection.Open()
                cmd1.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                cmd1.Parameters.AddWithValue("@posuuid", posuuid)
                cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim dr1 As SqlDataReader = cmd1.ExecuteReader
                dr1.Read()
                Dim roomNo As String = dr1("roomNo").ToString()
                content &= "|Room No.: " & roomNo & "|" & vbCrLf
                dr1.Close()
                cmd1.Connection.Close()
            End If

            ' For reprints with the text set to the header, "%n" becomes the number of copies
            ' already printed plus one; with 2 earlier copies it shows 3.
            If reprint = True And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Header" Then
                Dim totalReceiptPrinted As Integer
                totalReceiptPrinted = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                content &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString() & vbCrLf
                content &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (totalReceiptPrinted + 1).ToString()) & "|" & vbCrLf
                content &= "~~font size~~default" & vbCrLf
            End If

            ' Status is shown unless it is empty or "None", and the text passes through
            ' posStatusReceipt before printing.
            If posStatus <> "" And posStatus <> "None" Then
                content &= "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString() & vbCrLf
                content &= "|Status: " & posStatusReceipt(posStatus) & "|" & vbCrLf
                If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
                    If dr("personid").ToString() <> "" And posStatus = "Delivery" Then
                        content &= "|Delivered By: " & WELSALIX3x.getAdminUserCodeFromAdminID(dr("personid")).ToString() & "|" & vbCrLf
                    End If
                End If
                content &= "~~font size~~default" & vbCrLf
            End If
        End If
        ' The header reader must be closed before cmd runs the category or item query, since the
        ' connection can hold only one open reader here.
        dr.Close()


        'prepare job sheet content
        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
            ' Only the newest job sheet for this transaction is used (top 1 by jobdate
            ' descending), and rows whose offline flag is "3" are left out.
            Dim sqlstm As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark,  R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            sqlstm = tsql_mysql.t_my_select(sqlstm)
            Dim dtjobsheet As New DataTable()
            Dim sqladp As SqlClient.SqlDataAdapter = getAdp(sqlstm)
            sqladp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sqladp.Fill(dtjobsheet)

            ' When no job sheet exists, both the summary and detail blocks are skipped without
            ' printing any label.
            If dtjobsheet.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    content = content + "|" + "Job No.: " + dtjobsheet.Rows(0)("jobno") + "|" + vbCrLf
                    content = content + "|" + "Job Date: " + dtjobsheet.Rows(0)("jobdate") + "|" + vbCrLf
                End If

                If WELSALIXAdmin3x.varPrintJobDtl = True Then
                    ' The staff code is resolved from the optician id, while the other fields are
                    ' printed as stored.
                    content &= "|" & "Staff: " & WELSALIXAdmin3x_local.getUserCode_Table(dtjobsheet.Rows(0)("optician_admin_uuid")) & "|" & vbCrLf
                    content = content + "|" + "Frame: " + dtjobsheet.Rows(0)("frame") + "|" + vbCrLf
                    content = content + "|" + "Lenses: " + dtjobsheet.Rows(0)("lenses") + "|" + vbCrLf
                    content = content + "|" + "Remark: " + dtjobsheet.Rows(0)("remark") + "|" + vbCrLf

                    ' A ten-column grid for the eye measurements: 3-wide margins at both ends, a
                    ' 50-wide label column, then seven value columns.
                    content &= "~~column size~~3|50|100|100|100|100|100|120|120|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        content &= "~~alignDef~~L|L|L|L|L|L|L|L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        content &= "~~alignDef~~R|R|R|R|R|R|R|R|R|R" & vbCrLf
                    Else
                        content &= "~~alignDef~~C|C|C|C|C|C|C|C|C|C" & vbCrLf
                    End If
                    ' The heading row starts with two empty cells, so the labels line up over the
                    ' value columns after the left margin and the R-/L- label column.
                    content &= "||[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    ' Right-eye values use SEG_HT and OC_HT, while the left-eye row uses the L_
                    ' prefixed heights.
                    content = content + "|" + " R-|" + dtjobsheet.Rows(0)("R_SPH") + "|" + dtjobsheet.Rows(0)("R_CYL") + "|" + dtjobsheet.Rows(0)("R_AX") + "|" + dtjobsheet.Rows(0)("R_ADD") + "|" + dtjobsheet.Rows(0)("R_VA") + "|" + dtjobsheet.Rows(0)("SEG_HT") + "|" + dtjobsheet.Rows(0)("OC_HT") + "|" + vbCrLf
                    content = content + "|" + " L-|" + dtjobsheet.Rows(0)("L_SPH") + "|" + dtjobsheet.Rows(0)("L_CYL") + "|" + dtjobsheet.Rows(0)("L_AX") + "|" + dtjobsheet.Rows(0)("L_ADD") + "|" + dtjobsheet.Rows(0)("L_VA") + "|" + dtjobsheet.Rows(0)("L_SEG_HT") + "|" + dtjobsheet.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    ' Restores the three-column layout and header alignment before the distance
                    ' line and the sections after it.
                    content &= "~~column size~~3|844|3" & vbCrLf
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        content &= "~~alignDef~~L|L|L" & vbCrLf
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        content &= "~~alignDef~~R|R|R" & vbCrLf
                    Else
                        content &= "~~alignDef~~C|C|C" & vbCrLf
                    End If
                    content &= "|" & WELSALIXAdmin3x.varJobSheetNPDText & ": " + dtjobsheet.Rows(0)("PD") + " " + dtjobsheet.Rows(0)("R_PD") + " / " + dtjobsheet.Rows(0)("L_PD") + "|" + vbCrLf
                End If
            End If
        End If

        'apt summ
        If WELSALIXAdmin3x.varPrintAppSumm = True Then
            ' Only the newest linked appointment is shown, and events whose offline flag is "3"
            ' are left out.
            Dim sqlstm2 As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            sqlstm2 = tsql_mysql.t_my_select(sqlstm2)
            Dim dtjobsheet2 As New DataTable()
            Dim sqladp2 As SqlClient.SqlDataAdapter = getAdp(sqlstm2)
            sqladp2.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sqladp2.Fill(dtjobsheet2)

            If dtjobsheet2.Rows.Count > 0 Then
                content = content + "|" + "Appointment: " + dtjobsheet2.Rows(0)("subject") + "|" + vbCrLf
                content = content + "|" + "App Date: " + dtjobsheet2.Rows(0)("events_time") + "|" + vbCrLf

                If WELSALIXAdmin3x.varPrintAppDtl = True Then
                    content = content + "|" + "Desc: " + dtjobsheet2.Rows(0)("events_body") + "|" + vbCrLf
                End If
            End If
        End If

        'prepare cust vehicle
        'prepare vehicle summ
        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            ' Only the first linked vehicle row is printed; mileage goes through ToString, while
            ' the other fields are joined as stored.
            Dim sqlstm As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
            Dim dtcardetails As New DataTable()
            Dim sqladp As SqlClient.SqlDataAdapter = getAdp(sqlstm)
            sqladp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            sqladp.Fill(dtcardetails)

            If dtcardetails.Rows.Count > 0 Then
                content = content + "|" + "Reg. No.: " + dtcardetails.Rows(0)("regno") + "|" + vbCrLf
                content &= "|" & "Mileage: " & dtcardetails.Rows(0)("mileage").ToString() & "|" & vbCrLf

                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    content = content + "|" + "Model: " + dtcardetails.Rows(0)("model") + "|" + vbCrLf
                    content = content + "|" + "Maker: " + dtcardetails.Rows(0)("maker") + "|" + vbCrLf
                    content = content + "|" + "Color: " + dtcardetails.Rows(0)("color") + "|" + vbCrLf
                    content = content + "|" + "Remark: " + dtcardetails.Rows(0)("remark") + "|" + vbCrLf
                End If
            End If
        End If

        If WELSALIXAdmin3x.varHeaderTerminalName Then
            content &= "|" & "Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbCrLf
        End If

        ' The title prefers the per-record receipt label, then the configured 80 mm title, then
        ' "Tax Invoice".
        If WELSALIXAdmin3x.varTitleFor80Enabled = True Then
            content &= "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf
            content &= "|" & If(strFooter <> "", strFooter, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
            content &= "~~font size~~default" & vbCrLf
        End If


        ' The receipt number line is wrapped in brackets and uses its own label, with "Receipt
        ' No." as the default.
        content &= "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
        content &= "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & receiptno & ")|" & vbCrLf
        content &= "~~font size~~default" & vbCrLf

        Dim total As Double
        ' total_all sums shown line totals and total_item_disc sums line discounts;
        ' total_item_disc feeds the discount and excluded-tax footer lines.
        Dim total_all As Decimal = 0
        Dim total_item_disc As Decimal = 0
        Dim disc_amt As Decimal
        Dim partInstruction As String = ""
        Dim srvctaxdollar As String = ""
        Dim strSrvcTax As String

        Dim item_count As Integer = 0

        Dim delCharge As String = ""
        Dim delChargeItemUUID As String = ""
        Dim srvcCharge As String = ""
        Dim srvcChargeItemUUID As String = ""
        ' Maps category id to category name for the categorized layout; items with no category
        ' appear under an empty key.
        Dim strItems As New List(Of String)
        Dim dict As New Dictionary(Of String, String)

        ' One entry per counted item line (set details excluded), holding the discounted unit
        ' price, quantity and tax, which tax_cls uses for all totals.
        Dim taxitemarr() As clsTax.itemdetail

        Dim temp_tax_code As String
        Dim paid As Decimal

        Dim dt_max_item_line As Integer = tax_cls.getItemCountInPOSDetail(posuuid, tablename)
        ' ReDim with the detail count as upper bound gives count + 1 slots; countitemarr fills
        ' them from index 0.
        ReDim taxitemarr(dt_max_item_line)
        Dim countitemarr As Integer = 0

        Dim custom_nickname As String

        Dim serial_ctrl_online As Integer
        Dim goods_exchange As String

        Dim strItemArr() As String

        ' With categorizing on, the items are printed in one block per category, each with its own
        ' heading and column titles; otherwise one block holds all items.
        If WELSALIXAdmin3x.varCategorizeItem Then
            ' Grouping by category id and name gives one row per category used in this
            ' transaction.
            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & tablename & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid =@posuuid group by c.categoryuuid, c.category"
            dr = cmd.ExecuteReader
            While dr.Read
                dict.Add(dr("categoryuuid").ToString(), dr("category").ToString())
            End While
            dr.Close()
            ' The category parameter is added once with an empty value so each loop pass only
            ' needs to set its Value.
            cmd.Parameters.AddWithValue("@categoryuuid", "")
            For Each kv As KeyValuePair(Of String, String) In dict
                content &= " " & vbCrLf
                ' Category heading row in a four-column layout, with the name in the first cell.
                content &= "~~column size~~444|90|142|142" & vbCrLf
                content &= "~~alignDef~~L|L|R|R" & vbCrLf
                content &= "Category : " & kv.Value & "|||" & vbCrLf
                ' Two layouts are prepared: index 0 with three columns and index 1 with the item
                ' columns shaped by checkTaxcodeColEnabled. Both are passed to the item helper,
                ' and index 1 is used for the column titles.
                strItemArr = New String(1) {}
                strItemArr(0) &= "~~column size~~90|610|150" & vbCrLf
                strItemArr(0) &= "~~alignDef~~L|L|R" & vbCrLf
                strItemArr(1) &= "~~column size~~" & checkTaxcodeColEnabled("90|310|150|150|tcode", "0|1|1|1|0", 3, "150") & vbCrLf
                strItemArr(1) &= "~~alignDef~~L|L|R|R|R" & vbCrLf
                content &= strItemArr(1)
                ' The tax code title is added only when the print tax code setting is on;
                ' otherwise that cell stays empty.
                content &= "QTY|ITEM|PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "T.CODE", "") & vbCrLf
                content &= "~~dottedline~~" & vbCrLf
                Dim catFilter As String = ""
                ' Items with no category have an empty key, so they are matched with "is null"
                ' instead of the parameter.
                If kv.Key <> "" Then
                    catFilter = " and c.categoryuuid=@categoryuuid "
                    cmd.Parameters("@categoryuuid").Value = kv.Key
                Else
                    catFilter = " and c.categoryuuid is null "
                End If
                ' percent is the line discount as a share of the gross line value, rounded to 4
                ' places, and 0 when discount or price is 0. Price 10, qty 2, discount 4 gives 4 /
                ' 10 / 2 * 100 = 20.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online" & _
                                   " From posdetail" & tablename & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext" & tablename & " ext On posdetail.posdetailuuid = ext.posdtluuid" & _
                                   " LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid " & catFilter & " order by posdetail.itemid_drink"
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                dr = cmd.ExecuteReader
                ' The item count restarts for each category.
                item_count = 0
                'items loop
                While dr.Read
                    ' Single quotes are stripped from the values read here before they are used.
                    Dim temp_itemuuid2 As String = dr("itemuuid").ToString().Replace("'", "")
                    ' Gross line total before discount: price 10 and quantity 2 give "20".
                    Dim temp_total As String = (Val(dr("price").ToString().Replace("'", "")) * Val(dr("itemqty").ToString().Replace("'", ""))).ToString()
                    Dim temp_price As String = dr("price").ToString().Replace("'", "")
                    Dim temp_qty As String = dr("itemqty").ToString().Replace("'", "")

                    Dim itemcode As String = dr("itemcode").ToString()
                    ' item_uniquecode keeps the inventory code for the delivery charge check,
                    ' because itemcode may be replaced by the detail's own code or the nickname.
                    Dim item_uniquecode As String = itemcode
                    Dim dtlitemcode As String = dr("dtlitemcode").ToString()

                    If dtlitemcode <> "" Then
                        itemcode = dtlitemcode
                    End If

                    Dim itemdesc As String = dr("itemdesc").ToString()

                    Dim remarkitm As String = dr("remark").ToString()
                    Dim temp_serialno As String = dr("serialno").ToString().Replace("'", "")
                    Dim temp_discount As String = dr("discount").ToString().Replace("'", "")
                    Dim temp_percent As String = dr("percent").ToString().Replace("'", "")
                    Dim temp_unitname As String = dr("unitname").ToString().Replace("'", "")
                    ' Option text for this detail row is looked up in the cached option table by
                    ' the row's posdetailuuid.
                    Dim partInstruction_itemOption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(docoption, dr("posdetailuuid").ToString().Replace("'", ""))
                    ' Instruction text is overwritten on every row, so after the loop it holds the
                    ' last item's category instruction, which the footer prints.
                    partInstruction = dr("instruction").ToString().Replace("'", "")
                    Dim partVoucher As String = dr("voucher").ToString().Replace("'", "")

                    Dim set_detailuuid As String = dr("posdetailuuid").ToString().Replace("'", "")
                    Dim itemadminuuid As String = dr("adminuuid").ToString().Replace("'", "")

                    Dim setid As String = dr("setid").ToString().Replace("'", "")
                    Dim taxtype As String = dr("tax_type").ToString().Replace("'", "")
                    Dim taxamount As Double = Val(dr("tax_amount").ToString().Replace("'", ""))
                    ' The detail's sequence column is read as the hide-from-receipt flag; only
                    ' rows where it is 0 add to total_all.
                    Dim hide_from_receipt As Integer = Val(dr("hide_from_receipt").ToString())

                    temp_tax_code = dr("taxcode").ToString().Replace("'", "")
                    custom_nickname = dr("nickname").ToString().Replace("'", "")
                    serial_ctrl_online = Val(dr("serial_ctrl_online").ToString().Replace("'", ""))
                    goods_exchange = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_doc_goods_exchange, dr("posdetailuuid").ToString().Replace("'", ""))


                    ' Delivery and service charge items are remembered by id and nickname so the
                    ' footer can print them as separate charge lines.
                    If itemcode = "Delivery Charges" Then
                        delCharge = custom_nickname
                        delChargeItemUUID = temp_itemuuid2
                    End If
                    If itemcode = "Service Charges" Then
                        srvcCharge = custom_nickname
                        srvcChargeItemUUID = temp_itemuuid2
                    End If
                    ' With the nickname setting on, a non-empty nickname replaces the code shown
                    ' on the item line.
                    If WELSALIXAdmin3x.varDtlNameWithNick = True And custom_nickname <> "" Then
                        itemcode = custom_nickname
                    End If

                    ' Each row is recorded as "itemuuid~~total~~qty~~discount", for example
                    ' "X~~20~~2~~4".
                    strItems.Add(temp_itemuuid2 & "~~" & temp_total & "~~" & temp_qty & "~~" & temp_discount)

                    Dim itemSkip As String = ""

                    ' setid "1" marks a set detail: it is printed with a "--" marker, is not
                    ' counted and gets no tax entry, and it is skipped completely when set details
                    ' are hidden.
                    If setid = "1" Then
                        itemSkip = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else
                        item_count += 1
                        itemSkip = ""
                        total = CDbl(temp_price)
                        taxitemarr(countitemarr).itemuuid = temp_itemuuid2
                        ' Unit price after the line discount: price 10 with 20 percent gives 10 -
                        ' 10 * 20 / 100 = 8.
                        taxitemarr(countitemarr).unitPrice = total - (total * Val(temp_percent) / 100)
                        taxitemarr(countitemarr).qty = CDbl(temp_qty)
                        taxitemarr(countitemarr).discount_percentage = CDbl(temp_percent)

                        ' A positive tax amount is stored as a tax string from getTaxChargeString;
                        ' an inclusive type with no amount is stored as "0% incl", so later
                        ' inclusive checks divide by 1.
                        If taxamount > 0 Then
                            strSrvcTax = tax_cls.getTaxChargeString(taxtype, taxamount)
                            taxitemarr(countitemarr).tax = strSrvcTax
                            taxitemarr(countitemarr).tax_type = taxtype
                        ElseIf taxtype = "Inclusive Percentage" Then
                            taxitemarr(countitemarr).tax = "0% incl"
                        End If
                        countitemarr += 1
                    End If

                    content &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbCrLf

                    ' The helper writes the actual item rows, receiving the layouts, tax code,
                    ' barcode table, serial and exchange data for this line.
                    content &= prepareReceiptString80_itemDtl(itemSkip, posuuid, temp_itemuuid2, temp_total, temp_price, temp_qty, itemcode, itemdesc, remarkitm, temp_serialno, temp_discount, temp_unitname, partInstruction_itemOption, partInstruction, partVoucher, set_detailuuid, type, itemadminuuid, setid, taxtype, taxamount, hide_from_receipt, temp_tax_code, dt_item_barcode, serial_ctrl_online, custom_nickname, goods_exchange, item_uniquecode, strItemArr, False)

                    content &= "~~font size~~" + "default" + vbCrLf

                    ' The line discount is summed for every row that reaches here, including set
                    ' detail rows that are still printed.
                    total_item_disc += CDec(Val(temp_discount))
                    If hide_from_receipt = 0 Then
                        ' When delivery charges are shown in the footer, the delivery line is kept
                        ' out of total_all so it is not counted twice.
                        If (WELSALIXAdmin3x.varFooterDeliveryCharge = True And item_uniquecode <> "Delivery Charges") Or WELSALIXAdmin3x.varFooterDeliveryCharge = False Then
                            total_all += Val(temp_total)
                        End If
                    End If

                    If srvcChargeItemUUID <> "" Then
                        total_all -= Val(temp_total)
                    End If

                End While
                dr.Close()
            Next
        Else
            ' The single-list query matches the categorized one but with no category filter, and
            ' this path joins pos_detail_ext without the dummy suffix.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online" & _
                               " From posdetail" & tablename & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid" & _
                               " LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid =@posuuid order by posdetail.itemid_drink"
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            dr = cmd.ExecuteReader

            ' The same two layouts as in the categorized path are built once, and the five-column
            ' one is used for the column titles.
            strItemArr = New String(1) {}
            strItemArr(0) &= "~~column size~~90|610|150" & vbCrLf
            strItemArr(0) &= "~~alignDef~~L|L|R" & vbCrLf
            strItemArr(1) &= "~~column size~~" & checkTaxcodeColEnabled("90|310|150|150|tcode", "0|1|1|1|0", 3, "150") & vbCrLf
            strItemArr(1) &= "~~alignDef~~L|L|R|R|R" & vbCrLf
            content &= strItemArr(1)

            content &= "QTY|ITEM|PRICE (" & WELSALIXAdmin3x.varCurrency & ")|TOTAL (" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode, "T.CODE", "") & vbCrLf
            content &= "~~dottedline~~" & vbCrLf
            item_count = 0
            'items loop
            While dr.Read
                ' The loop body matches the categorized loop: it reads the row, sets the charge
                ' markers, fills taxitemarr for counted lines and appends the item text and
                ' totals.
                Dim temp_itemuuid2 As String = dr("itemuuid").ToString().Replace("'", "")
                Dim temp_total As String = (Val(dr("price").ToString().Replace("'", "")) * Val(dr("itemqty").ToString().Replace("'", ""))).ToString()
                Dim temp_price As String = dr("price").ToString().Replace("'", "")
                Dim temp_qty As String = dr("itemqty").ToString().Replace("'", "")

                Dim itemcode As String = dr("itemcode").ToString()
                Dim item_uniquecode As String = itemcode
                Dim dtlitemcode As String = dr("dtlitemcode").ToString()

                If dtlitemcode <> "" Then
                    itemcode = dtlitemcode
                End If

                Dim itemdesc As String = dr("itemdesc").ToString()

                Dim remarkitm As String = dr("remark").ToString()
                Dim temp_serialno As String = dr("serialno").ToString().Replace("'", "")
                Dim temp_discount As String = dr("discount").ToString().Replace("'", "")
                Dim temp_percent As String = dr("percent").ToString().Replace("'", "")
                Dim temp_unitname As String = dr("unitname").ToString().Replace("'", "")
                Dim partInstruction_itemOption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(docoption, dr("posdetailuuid").ToString().Replace("'", ""))
                partInstruction = dr("instruction").ToString().Replace("'", "")
                Dim partVoucher As String = dr("voucher").ToString().Replace("'", "")

                Dim set_detailuuid As String = dr("posdetailuuid").ToString().Replace("'", "")
                Dim itemadminuuid As String = dr("adminuuid").ToString().Replace("'", "")

                Dim setid As String = dr("setid").ToString().Replace("'", "")
                Dim taxtype As String = dr("tax_type").ToString().Replace("'", "")
                Dim taxamount As Double = Val(dr("tax_amount").ToString().Replace("'", ""))
                Dim hide_from_receipt As Integer = Val(dr("hide_from_receipt").ToString())

                temp_tax_code = dr("taxcode").ToString().Replace("'", "")
                custom_nickname = dr("nickname").ToString().Replace("'", "")
                serial_ctrl_online = Val(dr("serial_ctrl_online").ToString().Replace("'", ""))
                goods_exchange = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_doc_goods_exchange, dr("posdetailuuid").ToString().Replace("'", ""))


                If itemcode = "Delivery Charges" Then
                    delCharge = custom_nickname
                    delChargeItemUUID = temp_itemuuid2
                End If
                If itemcode = "Service Charges" Then
                    srvcCharge = custom_nickname
                    srvcChargeItemUUID = temp_itemuuid2
                End If
                If WELSALIXAdmin3x.varDtlNameWithNick = True And custom_nickname <> "" Then
                    itemcode = custom_nickname
                End If

                strItems.Add(temp_itemuuid2 & "~~" & temp_total & "~~" & temp_qty & "~~" & temp_discount)

                Dim itemSkip As String = ""

                ' Set detail rows again get the "--" marker and no tax entry, and they are skipped
                ' when set details are hidden.
                If setid = "1" Then
                    itemSkip = "--"
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    item_count += 1
                    itemSkip = ""
                    total = CDbl(temp_price)
                    taxitemarr(countitemarr).itemuuid = temp_itemuuid2
                    taxitemarr(countitemarr).unitPrice = total - (total * Val(temp_percent) / 100)
                    taxitemarr(countitemarr).qty = CDbl(temp_qty)
                    taxitemarr(countitemarr).discount_percentage = CDbl(temp_percent)

                    If taxamount > 0 Then
                        strSrvcTax = tax_cls.getTaxChargeString(taxtype, taxamount)
                        taxitemarr(countitemarr).tax = strSrvcTax
                        taxitemarr(countitemarr).tax_type = taxtype
                    ElseIf taxtype = "Inclusive Percentage" Then
                        taxitemarr(countitemarr).tax = "0% incl"
                    End If
                    countitemarr += 1
                End If

                content &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbCrLf

                content &= prepareReceiptString80_itemDtl(itemSkip, posuuid, temp_itemuuid2, temp_total, temp_price, temp_qty, itemcode, itemdesc, remarkitm, temp_serialno, temp_discount, temp_unitname, partInstruction_itemOption, partInstruction, partVoucher, set_detailuuid, type, itemadminuuid, setid, taxtype, taxamount, hide_from_receipt, temp_tax_code, dt_item_barcode, serial_ctrl_online, custom_nickname, goods_exchange, item_uniquecode, strItemArr, False)

                content &= "~~font size~~" + "default" + vbCrLf

                total_item_disc += CDec(Val(temp_discount))
                ' Hidden rows and, with the footer delivery setting on, the delivery line are left
                ' out of total_all.
                If hide_from_receipt = 0 Then
                    If (WELSALIXAdmin3x.varFooterDeliveryCharge = True And item_uniquecode <> "Delivery Charges") Or WELSALIXAdmin3x.varFooterDeliveryCharge = False Then
                        total_all += Val(temp_total)
                    End If
                End If

                If srvcChargeItemUUID <> "" Then
                    total_all -= Val(temp_total)
                End If

            End While
            dr.Close()
        End If


        'generate total item
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & tablename & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  " & _
                            "Where p.posuuid =@posuuid"
        ' Reads the first payment row for the transaction; this reader stays open until just
        ' before the connection closes, because the footer reads payment_type from it.
        dr = cmd.ExecuteReader
        dr.Read()
        ' If no payment row exists, reading a column throws and the Catch sets the value to 0, so
        ' a receipt with no payment still prints.
        Try
            paid = Val(dr("paidamount").ToString().Replace("'", ""))
        Catch ex As Exception
            paid = 0
        End Try
        Try
            disc_amt = Val(dr("discount").ToString().Replace("'", ""))
        Catch ex As Exception
            disc_amt = 0
        End Try
        Dim offlinePaidBy As Decimal 'paid amount for offline voucher
        Try
            offlinePaidBy = Val(dr("voucher").ToString().Replace("'", ""))
        Catch ex As Exception
            offlinePaidBy = 0
        End Try

        'prepare content to display "list of attached" in receipt
        If WELSALIXAdmin3x.varPosAttach = True Then
            ' Attached items are listed under a dotted rule in a four-column layout; a failed fill
            ' shows a message box and leaves the table empty, which skips the list.
            Dim dtPosAttach As New DataTable
            Dim sqlstm As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim adpPos As SqlClient.SqlDataAdapter = getAdp(sqlstm)
            adpPos.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                adpPos.Fill(dtPosAttach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dtPosAttach.Rows.Count > 0 Then
                content &= "~~dottedline~~" & vbCrLf
                content &= "~~column size~~90|500|220|40" & vbCrLf
                content &= "|List Of Attached Items|Type|" & vbCrLf
                For Each dxr_attach As DataRow In dtPosAttach.Rows
                    ' Type "OTHER" prints as an empty cell, and other types print as stored.
                    content &= "|" & dxr_attach("attach_dtl").ToString() & "|" & If(dxr_attach("attach_type").ToString() = "OTHER", "", dxr_attach("attach_type").ToString()) & "|" & vbCrLf
                Next
                ' Restores the five-column payment layout used by the totals that follow.
                content &= "~~column size~~90|410|50|150|150" & vbCrLf
            End If
        End If

        'prepare content to display "list of items in the locker"
        If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then
            Dim dtCustLocker As New DataTable
            ' Locker items count as still held when their end date is null, empty, before 1999 or
            ' in a year before 2010; the current time is put in the SQL text as the fallback for a
            ' null end date.
            Dim sqlstm As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            sqlstm = tsql_mysql.t_my_select(sqlstm)
            Dim adpCustLock As SqlClient.SqlDataAdapter = getAdp(sqlstm)
            adpCustLock.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            Try
                adpCustLock.Fill(dtCustLocker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dtCustLocker.Rows.Count > 0 Then
                content &= "~~dottedline~~" & vbCrLf
                content &= "~~column size~~90|500|220|40" & vbCrLf
                content &= "|List Of Items In Locker||" & vbCrLf
                For Each dxr_cl As DataRow In dtCustLocker.Rows
                    content &= "|- " & dxr_cl("qty").ToString() & "x " & dxr_cl("itemcode").ToString() & "||" & vbCrLf
                Next
                content &= "~~column size~~90|410|50|150|150" & vbCrLf
            End If
        End If

        ' Service charge and tax settings start from the global values and are replaced by the
        ' payment row's values; with no payment row, the Catch keeps the global ones.
        Dim srvcAmount_receiptSetting As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            srvcAmount_receiptSetting = dr("s_charge_amount").ToString()
        Catch ex As Exception

        End Try
        Dim srvcType1 As String = WELSALIXAdmin3x.varSrvcType
        Try
            srvcType1 = dr("s_charge_type").ToString()
        Catch ex As Exception

        End Try
        Dim taxAmount_receiptSetting As String = WELSALIXAdmin3x.varTaxAmount
        Try
            taxAmount_receiptSetting = dr("otax_amount").ToString()
        Catch ex As Exception

        End Try
        ' Gross item total and the total without tax are computed by tax_cls from the per-line
        ' array and the service charge type and amount.
        Dim totalItem As Double = tax_cls.getTotalItem(taxitemarr)
        Dim totalItemExTax As Double = tax_cls.getTotalItemExcludeTax(taxitemarr, srvcType1, CDbl(srvcAmount_receiptSetting))

        ' voucher for show in print
        Dim dt_item_voucher As New DataTable
        ' Offline vouchers fill dt_item_voucher with their numbers, used in the footer, and return
        ' their total value.
        Dim voucher_total As Double = modGlobals.pos_cls.loadOfflineVoucher(dt_item_voucher, posuuid, totalItem)

        ' 3rd party voucher total
        Dim dtItem3partyVoucher As New DataTable
        Dim voucher3party_total As Double = modGlobals.pos_cls.load3rdPartyVoucher(dtItem3partyVoucher, posuuid, totalItem)

        ' First estimate of the total after discount and vouchers; it is recomputed from
        ' totalValue and total_tax before the rounding lines.
        Dim totalAfterDiscount As Double = totalItem - Convert.ToDouble(disc_amt) - voucher_total - voucher3party_total
        Dim totalValue As Double

        Dim roundAdjust As Double
        Dim payableAmt As Decimal

        Dim total_tax As Double
        Dim strSrvc As String = ""

        Dim totalfinalcomarray As Double

        Dim bnkChrgsDT As DataTable
        Dim totalBnkChrgs As Double
        Dim bnkChrgPercent As Double

        Dim inclusiveGSTAmount As Double

        Dim tourism_tax_enabled As Integer
        Dim tourism_tax_type As String
        Dim tourism_tax_amount As Double
        Dim tourism_tax_value As Double

        srvctaxdollar = ""
        inclusiveGSTAmount = 0
        ' The service charge description string is built once and shared by the total calculation
        ' and the service footer line.
        strSrvc = tax_cls.getServiceChargeString(srvcType1, srvcAmount_receiptSetting)
        total_tax = 0
        totalValue = 0

        ' Tourism tax values come from the payment row; the SQL uses coalesce so null columns read
        ' as 0 or an empty string.
        tourism_tax_value = CDbl(dr("tourism_tax_value").ToString())
        tourism_tax_enabled = CInt(dr("tourism_tax_enabled").ToString())
        tourism_tax_type = dr("tourism_tax_type").ToString()
        tourism_tax_amount = CDbl(dr("tourism_tax_amount").ToString())

        ' Vouchers are capped so that discount plus vouchers never exceeds the item total. With
        ' totalItem 50, discount 10 and vouchers 45: 55 > 50, so vouchers count as 40.
        totalfinalcomarray = voucher_total + voucher3party_total
        If Convert.ToDouble(disc_amt) + totalfinalcomarray > totalItem And totalfinalcomarray > 0 Then
            totalfinalcomarray = totalItem - Convert.ToDouble(disc_amt)
        End If

        'totalValue sm no taxed
        totalValue = tax_cls.getTotalValueInclusiveTaxAndSrvc(taxitemarr, totalItem, Convert.ToDouble(disc_amt) + totalfinalcomarray, inclusiveGSTAmount, strSrvc, srvcType1) + tourism_tax_value
        'totalTaxed
        total_tax = tax_cls.getTotalValueTaxed(taxitemarr, totalItem, Convert.ToDouble(disc_amt) + totalfinalcomarray, inclusiveGSTAmount, CDbl(taxAmount_receiptSetting))
        ' After the two tax_cls calls, inclusiveGSTAmount is formatted with two decimals and
        ' printed as the service charge amount.
        srvctaxdollar = inclusiveGSTAmount.ToString("0.00")

        ' Everything from here to the QR code is the payment section and is written only when
        ' PaymentInfo is set.
        If type.PaymentInfo = True Then
            content &= "~~dottedline~~" & vbCrLf
            ' Five-column layout for footer lines: label in the second cell and amount in the
            ' fourth, with the label alignment from paymentInfoAlign.
            content &= "~~column size~~90|410|50|150|150" & vbCrLf
            content &= "~~alignDef~~L|" & paymentInfoAlign() & "|R|R|R" & vbCrLf
            If WELSALIXAdmin3x.varFooterTotal = True Then
                ' The excluded-tax total adds the line discounts back, giving the value before
                ' item discounts, formatted with the configured decimals.
                content &= "|Total Amt Excluded " & WELSALIXAdmin3x.varTaxLabel & "||" & FormatNumber(Val((totalItemExTax + Convert.ToDouble(total_item_disc)).ToString(WELSALIXAdmin3x.setDecimal()))) & "|" & vbCrLf
            End If
            ' The item discount line appears when its setting is on or when any item had a
            ' discount.
            If WELSALIXAdmin3x.varFooterDisc = True Or total_item_disc > 0 Then
                content &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString() & vbCrLf
                content &= "|" & WELSALIXAdmin3x.varFooterDiscText & "||" & FormatNumber(Val(total_item_disc.ToString("0.00"))) & "|" & vbCrLf
                content &= "~~font size~~default" & vbCrLf
            End If

            ' A zero item total is set to 1 so the extra discount percentage below does not divide
            ' by zero.
            If totalItem = 0 Then
                totalItem = 1
            End If
            If WELSALIXAdmin3x.varFooterExtraDisc = True Or disc_amt > 0 Then
                content &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString() & vbCrLf
                ' The extra discount is shown as a percentage of the item total: 5 off 50 gives
                ' 10.00%, rounded away from zero to the configured decimals.
                content &= "|Extra Disc (" & Math.Round(Convert.ToDouble(disc_amt) / totalItem * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(disc_amt.ToString("0.00"))) & "|" & vbCrLf
                content &= "~~font size~~default" & vbCrLf
            End If
            If voucher_total > 0 Then
                content &= "|Coupon||" & FormatNumber(Val(voucher_total.ToString("0.00"))) & "|" & vbCrLf
            End If

            If voucher3party_total > 0 Then
                content &= "|3rd Party Voucher||" & FormatNumber(Val(voucher3party_total.ToString("0.00"))) & "|" & vbCrLf
            End If
            Dim srvcDesc As String = ""
            If WELSALIXAdmin3x.varFooterSrvc = True Then
                srvcDesc = ""
                If WELSALIXAdmin3x.varFooterSrvcDesc = True Then
                    srvcDesc = "(" & strSrvc & ")"
                End If
                ' The service charge line shows the "(description)" only when the description
                ' setting is on.
                content &= "|" & WELSALIXAdmin3x.varSrvcChargeLabel & If(srvcDesc <> "", srvcDesc, "") & " ||" & FormatNumber(Val(srvctaxdollar)) & "|" & vbCrLf
            End If
            ' The delivery charge line prints the remembered delivery item's discounted unit price
            ' with any inclusive tax removed.
            If WELSALIXAdmin3x.varFooterDeliveryCharge = True Then
                If delChargeItemUUID <> "" Then
                    For Each item As clsTax.itemdetail In taxitemarr
                        If item.itemuuid = delChargeItemUUID Then
                            Dim UnitPrice_excl As Double = 0
                            If item.tax IsNot Nothing Then
                                If item.tax.Contains("incl") Then
                                    ' The inclusive rate is read with Val after removing "%": "6%
                                    ' incl" gives 6, so 10.60 / 1.06 = 10.00. Non-inclusive or
                                    ' missing tax keeps the unit price.
                                    UnitPrice_excl = item.unitPrice / (1 + Val(item.tax.Replace("%", "")) / 100)
                                Else
                                    UnitPrice_excl = item.unitPrice
                                End If
                            Else
                                UnitPrice_excl = item.unitPrice
                            End If
                            content &= "|" & delCharge & "||" & FormatNumber(Val(UnitPrice_excl.ToString("0.00"))) & "|" & vbCrLf
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Same calculation as the delivery line, applied to the remembered service charge
            ' item.
            If WELSALIXAdmin3x.varFooterServiceCharge = True Then
                If srvcChargeItemUUID <> "" Then
                    For Each item As clsTax.itemdetail In taxitemarr
                        If item.itemuuid = srvcChargeItemUUID Then
                            Dim UnitPrice_excl As Double = 0
                            If item.tax IsNot Nothing Then
                                If item.tax.Contains("incl") Then
                                    UnitPrice_excl = item.unitPrice / (1 + Val(item.tax.Replace("%", "")) / 100)
                                Else
                                    UnitPrice_excl = item.unitPrice
                                End If
                            Else
                                UnitPrice_excl = item.unitPrice
                            End If
                            content &= "|" & srvcCharge & "||" & FormatNumber(Val(UnitPrice_excl.ToString("0.00"))) & "|" & vbCrLf
                            Exit For
                        End If
                    Next
                End If
            End If

            If WELSALIXAdmin3x.varFooterTax = True Then
                Dim footerTaxRate As String = ""
                If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                    ' The rate in brackets is the global tax setting, not a per-item rate.
                    footerTaxRate = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
                End If
                content &= "|" & WELSALIXAdmin3x.varTaxLabel & footerTaxRate & "||" & FormatNumber(Val(total_tax.ToString("0.00"))) & "|" & vbCrLf
            End If
            If tourism_tax_enabled <> 0 Then
                Dim tourismTaxDesc As String = ""
                If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                    ' "%n" in the tourism tax description is replaced with the tourism tax amount
                    ' with two decimals.
                    tourismTaxDesc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
                End If
                content &= "|" & WELSALIXAdmin3x.varTourismTaxLabel & tourismTaxDesc & "||" & FormatNumber(Val(tourism_tax_value.ToString("0.00"))) & "|" & vbCrLf
            End If

            ' The payable amount is the total with tax passed to roundup with a 0.05 step, and it
            ' is the base for all later charge and change lines.
            payableAmt = roundup(totalValue + total_tax, 0.05)
            ' The pre-rounding total is kept at two decimals so the rounding adjustment is the
            ' exact difference from the payable amount.
            totalAfterDiscount = Val((totalValue + total_tax).ToString("0.00"))

            If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
                If payableAmt > 0 Then
                    content &= "|" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(totalAfterDiscount) & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varFooterRoundUp = True Then
                content &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString() & vbCrLf
                If payableAmt > 0 Then
                    ' Rounding adjustment is payable minus the pre-rounding total: a payable of
                    ' 12.30 against 12.32 prints -0.02. A payable of zero or less prints 0.00.
                    roundAdjust = payableAmt - totalAfterDiscount
                    content &= "|Rounding Adj.||" & roundAdjust.ToString("0.00") & "|" & vbCrLf
                Else
                    content &= "|Rounding Adj.||0.00|" & vbCrLf
                End If
                content &= "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varFooterNett = True Then
                content &= "~~dottedline~~" & vbCrLf
                content &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString() & vbCrLf
                content &= "|" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(payableAmt.ToString("0.00"))) & "|" & vbCrLf
                content &= "~~font size~~default" & vbCrLf
            End If

            ' Card bank charges are loaded per transaction; when their sum is positive they are
            ' printed, added to payableAmt, and a new running total line follows.
            bnkChrgsDT = New DataTable
            modGlobals.pos_cls.loadCCBankCharges(bnkChrgsDT, posuuid)
            totalBnkChrgs = 0
            bnkChrgPercent = 0

            If bnkChrgsDT.Rows.Count > 0 Then
                For Each dxr As DataRow In bnkChrgsDT.Rows
                    totalBnkChrgs += dxr("ccbankchargesvalue")
                    ' The percentage shown is the one from the last charge row read.
                    bnkChrgPercent = dxr("ccbankchargespercent")
                Next
                If totalBnkChrgs > 0 Then
                    content &= "|Bank Charges(" & bnkChrgPercent & "%)||" & FormatNumber(Val(totalBnkChrgs.ToString("0.00"))) & "|" & vbCrLf
                    payableAmt += totalBnkChrgs
                    content &= "|||" & FormatNumber(Val(payableAmt.ToString("0.00"))) & "|" & vbCrLf
                End If
            End If

            Dim othercharges_amt As Double = 0
            ' Other payment extra charges are added to payableAmt the same way, so Balance and
            ' Change include them.
            othercharges_amt = modGlobals.pos_cls.loadOtherPaymentExtraCharges(posuuid)
            If othercharges_amt > 0 Then
                content &= "|Other Charges||" & FormatNumber(Val(othercharges_amt.ToString("0.00"))) & "|" & vbCrLf
                payableAmt += othercharges_amt
                content &= "|||" & FormatNumber(Val(payableAmt.ToString("0.00"))) & "|" & vbCrLf
            End If


            ' For voucher payments, the tendered amount is split into the voucher part and the
            ' rest as cash: paid 50 with voucher 30 shows Voucher 30.00 and Cash 20.00.
            If paytype = "Voucher" Then
                content &= "|Voucher||" & FormatNumber(Val(offlinePaidBy.ToString("0.00"))) & "|" & vbCrLf
                content &= "|Cash||" & FormatNumber(Val((paid - offlinePaidBy).ToString("0.00"))) & "|" & vbCrLf
            End If

            ' The payment history section switches to its own five-column layout and restores the
            ' footer layout when it ends.
            If WELSALIXAdmin3x.varPrintPaymentHist = True Then
                content &= "~~column size~~90|310|150|150|150" & vbCrLf
                content &= "~~alignDef~~L|L|R|R|R" & vbCrLf
                Dim cmd3 As SqlCommand = getCmd()
                cmd3.Connection.Open()
                cmd3.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type, pph.check_no, pt.payment_type, pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid"
                cmd3.Parameters.AddWithValue("@posuuid", posuuid)
                cmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim dr3 As SqlDataReader = cmd3.ExecuteReader
                Dim totalPaid As Double = 0
                content &= "~~dashline~~" & vbCrLf
                content &= "|Paid History:|||" & vbCrLf
                While dr3.Read
                    Dim paidamount As String = dr3("paidamount").ToString().Replace("'", "")
                    Dim amount As String = dr3("amount").ToString().Replace("'", "")
                    Dim cardType As String = dr3("card_type").ToString().Replace("'", "")
                    Dim paytype_dtl As String = dr3("payment_type").ToString().Replace("'", "")
                    ' The insert date is printed on a line of its own under each payment.
                    Dim datetm As Date = dr3("insertdate")
                    ' Prepaid credit and redeem payments print as "Cash", and "Other" uses the
                    ' payment type name stored on the history row.
                    If paytype_dtl = "Prepaid Credit" Or paytype_dtl = "Redeem" Then
                        paytype_dtl = "Cash"
                    ElseIf paytype_dtl = "Other" Then
                        paytype_dtl = dr3("payment_type_name").ToString()
                    End If
                    ' Zero payments are skipped; the SQL cast to two decimals makes a zero read as
                    ' "0.00".
                    If paidamount <> "0.00" Then
                        content &= "|" & paytype_dtl & If(cardType <> "", "(" + cardType + ")", "") & "||" & FormatNumber(Val(paidamount)) & "|" & vbCrLf
                        content &= "|" & "(" & datetm.ToString("yyyy-MM-dd HH:mm") & ")|||" & vbCrLf
                        totalPaid += Val(paidamount)
                    End If
                End While
                If WELSALIXAdmin3x.varHistSumPaid = True Then
                    content &= "|Total Paid: ||" & FormatNumber(Val(totalPaid.ToString("0.00"))) & "|" & vbCrLf
                End If
                ' Balance is the payable amount, after bank and other charges, minus the sum of
                ' the listed payments.
                content &= "|Balance: ||" & FormatNumber(Val((payableAmt - totalPaid).ToString("0.00"))) & "|" & vbCrLf
                content &= "~~dashline~~" & vbCrLf
                dr3.Close()
                cmd3.Connection.Close()
                content &= "~~column size~~90|410|50|150|150" & vbCrLf
                content &= "~~alignDef~~L|" & paymentInfoAlign() & "|R|R|R" & vbCrLf
            End If

            ' The tendered line needs both the setting and a non-zero amount paid.
            If WELSALIXAdmin3x.varFooterTendered = True And paid <> 0 Then
                content &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString() & vbCrLf
                content &= "|Tendered||" & FormatNumber(Val(paid.ToString("0.00"))) & "|" & vbCrLf
                content &= "~~font size~~default" & vbCrLf
            Else
                If paytype = "Cash" Then
                    ' When tendered is not shown for a cash sale, the earlier "Payment Type: Cash"
                    ' line is removed from the built text by exact match.
                    content = content.Replace("|Payment Type: " & paytype & "|" & vbCrLf, "")
                End If
            End If
            ' The change line appears only when its setting is on and the amount paid differs from
            ' the payable amount.
            If WELSALIXAdmin3x.varFooterChange = True And (paid - payableAmt) <> 0 Then
                content &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString() & vbCrLf
                ' Since And binds tighter than Or, 0.00 is printed when the type is non-cash (not
                ' "Multi" and not empty), when payable is zero or less, or when paid does not
                ' exceed payable; otherwise paid minus payable is printed.
                If paytype.Contains("Cash") = False And paytype <> "Multi" And paytype <> "" Or payableAmt <= 0 Or Val(paid - payableAmt) <= 0 Then
                    content &= "|Change||0.00|" & vbCrLf
                Else
                    content &= "|Change||" & (paid - payableAmt).ToString("0.00") & "|" & vbCrLf
                End If
                content &= "~~font size~~default" & vbCrLf
            End If
            content &= "~~dottedline~~" & vbCrLf
            content &= "~~dottedline~~" & vbCrLf

            Dim paymentType As String = ""
            ' With no payment row, reading payment_type throws and the type defaults to "Cash",
            ' which picks the order footer branch when paid is below payable.
            Try
                paymentType = dr("payment_type").ToString()
            Catch ex As Exception
                paymentType = "Cash"
            End Try

            ' Footer layout in three columns with the footer alignment, used before each footer
            ' text block.
            Dim strAlignFooter As String = "~~column size~~3|844|3" & vbCrLf
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                strAlignFooter &= "~~alignDef~~L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                strAlignFooter &= "~~alignDef~~R|R|R" & vbCrLf
            Else
                strAlignFooter &= "~~alignDef~~C|C|C" & vbCrLf
            End If
            ' A table number placed at the bottom prints here, only when it is above zero; the pax
            ' part is not included.
            If WELSALIXAdmin3x.varHeaderTableNo = True And WELSALIXAdmin3x.varTblNoPositionBtm = True And Val(tableNo) > 0 Then
                content &= " " & vbCrLf
                content &= strAlignFooter
                content &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString() & vbCrLf
                content &= "|" & If(WELSALIXAdmin3x.varHeaderTableNo = True, pax, "") & "|" & vbCrLf
                content &= "~~font size~~default" & vbCrLf
            End If
            Dim cmd4 As SqlCommand = getCmd()
            cmd4.Connection.Open()
            ' Grouping gives one row per distinct payment method, card and reference, with the
            ' highest approval code and expiry in each group.
            cmd4.CommandText = "SELECT pph.cc_no,pph.card_type,pph.privilege_card_no,pph.check_no,pt.payment_type , pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=@companyid GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
            cmd4.Parameters.AddWithValue("@posuuid", posuuid)
            cmd4.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim dr4 As SqlDataReader = cmd4.ExecuteReader
            While dr4.Read = True

                Dim card_type As String = dr4("card_type").ToString()
                Dim payment_type1 As String = dr4("payment_type").ToString()
                Dim cc_no As String = dr4("cc_no").ToString()
                Dim check_no As String = dr4("check_no").ToString()
                Dim privilege_card_no As String = dr4("privilege_card_no").ToString()
                Dim cc_trace_no As String = dr4("cc_trace_no").ToString()
                Dim cc_approval_code As String = dr4("cc_approval_code").ToString()
                ' The expiry field is parsed as a date and used as the cheque date.
                Dim cc_expiration As String = Date.Parse(dr4("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)

                Try
                    ' Cash rows add nothing; the other types add a blank line and then details for
                    ' card, cheque and privilege card.
                    If payment_type1 <> "Cash" Then
                        content &= " " & vbCrLf
                        If payment_type1 = "Credit Card" Or payment_type1 = "Debit Card" Then
                            Dim temp_str4 As String = ""
                            Dim temp_str3 As String = ""
                            Dim temp_str5 As String = ""
                            content &= strAlignFooter
                            ' Only the last four digits are printed: "1234567890" gives "7890",
                            ' and numbers of four digits or fewer print in full.
                            If cc_no.Length > 4 Then
                                content &= "|last 4 digits : " & cc_no.Substring(cc_no.Length - 4) & "|" & vbCrLf
                            ElseIf cc_no.Length > 0 Then
                                content &= "|last 4 digits : " & cc_no & "|" & vbCrLf
                            End If
                            If cc_trace_no <> "" Then
                                temp_str3 = "|Trace #: " & cc_trace_no & "|" & vbCrLf
                            End If
                            If cc_approval_code <> "" Then
                                temp_str5 = "|App Code: " & cc_approval_code & "|" & vbCrLf
                            End If
                            content &= temp_str4 & temp_str3 & temp_str5
                        ElseIf payment_type1 = "Cheque" Then
                            content &= strAlignFooter
                            content &= "|Cheque No : " & check_no & " Date : " & cc_expiration & "|" & vbCrLf
                        ElseIf payment_type1 = "Privilege Card" Then
                            content &= strAlignFooter
                            content &= "|Privilege Card No. : " & privilege_card_no & "|" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    ' An error while building a payment detail row adds a blank line instead of
                    ' stopping the receipt.
                    content &= " " & vbCrLf
                End Try

            End While
            dr4.Close()
            cmd4.Connection.Close()

            ' Coupon numbers come from the first column of the offline voucher table and print
            ' only when the coupon total is positive.
            If dt_item_voucher.Rows.Count > 0 Then
                For j As Integer = 0 To dt_item_voucher.Rows.Count - 1
                    If voucher_total > 0 Then
                        content &= strAlignFooter
                        content = content + "|Coupon No. : " + dt_item_voucher.Rows(j)(0) + "|" + vbCrLf
                    End If
                Next
            End If
            If dtItem3partyVoucher.Rows.Count > 0 Then
                For j As Integer = 0 To dtItem3partyVoucher.Rows.Count - 1
                    If voucher3party_total > 0 Then
                        content &= strAlignFooter
                        ' Third-party voucher numbers add the value of the fifth column in
                        ' brackets when it is not empty.
                        content = content + "|3rd Party Voucher No. : " + dtItem3partyVoucher.Rows(j)(0) + "|" + If(dtItem3partyVoucher(j)(4) <> "", "(" + dtItem3partyVoucher(j)(4) + ")", "") + vbCrLf
                    End If
                Next
            End If

            ' The instruction from the last item row is printed once as a footer line.
            If partInstruction <> "" Then
                content &= " " & vbCrLf
                content &= strAlignFooter
                content &= "|" & partInstruction & "|" & vbCrLf
            End If

            content &= " " & vbCrLf
            If WELSALIXAdmin3x.varFooterCustDltandSign = True Then
                ' Adds the customer detail and signature fields when that footer setting is on.
                content &= prepareFeildForCustDtlandSignString80()
            End If
            ' A cash sale paid below the payable amount gets the order receipt footer; every other
            ' case gets the normal receipt footer, each with its own logo setting.
            If paid < (payableAmt) And paymentType = "Cash" Then
                If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                    If type.Logo = True And WELSALIXAdmin3x.varUseLogoOrderFooter = True Then
                        content &= logo
                    End If
                    content &= strAlignFooter
                    ' Line feeds in the footer text become "~~newline~~" so it stays in one cell.
                    content &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            Else
                If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                    If type.Logo = True And WELSALIXAdmin3x.varUseLogoCashFooter = True Then
                        content &= logo
                    End If
                    content &= strAlignFooter
                    content &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If
            ' The QR code section is appended after the footer text and is still part of the
            ' payment section.
            content += QRCodePrint80()
        End If

        ' Closing the payment reader and then the connection opened at the start ends all use of
        ' cmd.
        dr.Close()
        cmd.Connection.Close()

        'limit receipt reprint
        If reprint = True And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
            ' With the reprint text set to the footer, it prints after the payment section, using
            ' the same copy count plus one as the header form.
            Dim totalReceiptPrinted As Integer
            totalReceiptPrinted = reportprinter_dll.getReceiptPrintedCopy(posuuid)
            content &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString() & vbCrLf
            content &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (totalReceiptPrinted + 1).ToString()) & "|" & vbCrLf
            content &= "~~font size~~default" & vbCrLf
        End If


        'barcode printing
        If WELSALIXAdmin3x.varReceiptWithBarcodeFooter = True Then
            ' The footer barcode repeats the receipt number and is independent of the top barcode
            ' setting, so both can appear.
            content &= "~~barcode_start~~" & receiptno & "~~barcode_end~~" + vbCrLf
        End If

        ' The string is returned without printing; the directive lines and "|" cells are left for
        ' the caller to lay out.
        Return content
    End Function
End Class
