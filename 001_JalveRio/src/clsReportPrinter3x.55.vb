' Builds the marked-up text of an 80 mm sales receipt for one POS transaction and returns it as a
' single string. The one method queries the transaction header, its detail lines, the payment
' record and the payment history, and appends rows to a growing string in receipt order: header,
' item table, totals, payment details, tax summary and footer. Each line of that string is either
' a directive wrapped in ~~ markers (margins, column widths, alignment, font size and style, ruled
' lines, images, barcodes) or a row of cells split by |, laid out under the most recent
' column-size directive. Each item that is not part of a set is also stored in an item array, and
' the tax helpers work from that array to produce the footer totals and the per-tax-code summary.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports DevExpress.XtraReports.UI

Partial Public Class clsReportPrinter3x

#Region "Receipt"
    ''' <summary>
    ''' Returns the receipt markup for posuuid, or an empty string when posuuid is empty. dummy
    ''' switches some table names to their _dummy variants. reprint only adds the reprint-count line
    ''' near the end. type decides which blocks are written: Logo, Header (the GST number line) and
    ''' PaymentInfo, which covers everything from the totals down to the QR code. The queries run in
    ''' a fixed order on one command whose connection stays open until the end.
    ''' </summary>
    Public Function prepareReceipt80Layout10(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False, Optional ByVal reprint As Boolean = False) As String
        If posuuid = "" Then
            Return ""
        End If

        Dim total_amount_final As Double
        Dim strHeader As String  'header
        Dim strPersonid As String
        Dim strTransno As String
        Dim strTransdate As String
        Dim strOpenedByAdminUserCode As String
        Dim strCashierUserCode As String
        Dim strPaymentType As String
        Dim strCom As String
        Dim strComContactPerson As String
        Dim strComPhone As String
        Dim strComEmail As String
        Dim strComGSTNo As String
        Dim strPaymentTerm As String
        Dim strTitle As String
        Dim dtOption As DataTable 'option
        Dim strCustid As String
        Dim strRemark As String
        Dim wording80 As String


        '>>>>>>> Set condition for fill item detail by category
        Dim wholesale As String = ""
        ' The suffix is pasted into the SQL text. With dummy set, the header, detail,
        ' detail-extension and payment queries read pos_dummy, posdetail_dummy,
        ' pos_detail_ext_dummy and pos_payment_dummy. The pos_attach, customer_locker and
        ' pos_payment_hist queries never use the suffix.
        If dummy Then
            wholesale = "_dummy"
        End If

        '>>>>>>> fill item option
        dtOption = pos_cls.cache_doc_option(posuuid, False)

        ' The barcode cache is not read in this method; it is passed unchanged to the item-row
        ' formatter for every detail row.
        Dim dtItemBarcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        '>>>>>>> Get Goods Exchange
        Dim dtGoodsExchange As New DataTable
        ' Goods-exchange data is loaded only when that detail setting is on. Otherwise each detail
        ' row passes Nothing to getGoodsExchangeInPOSDtlFromDT.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dtGoodsExchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dtGoodsExchange = Nothing
        End If


        ' amount ends up holding the item total from getTotalItem, and it is later set to 1 when
        ' it is zero. paidamount, discount and voucher come from the payment record. The service
        ' charge and tax values are kept as strings because they go straight to the tax helpers.
        Dim amount As Double
        Dim paidamount As Decimal
        Dim discount As Decimal
        Dim voucher As Decimal
        Dim srvcAmount As String
        Dim srvcType As String
        Dim taxAmount As String

        ' @posuuid is added once, and every later query on cmd uses it; the category loop adds
        ' @categoryuuid to the same collection. A SqlConnection without multiple active result
        ' sets allows only one open reader at a time, so each reader on cmd is closed before the
        ' next ExecuteReader.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Connection.Open()


        Dim reader As SqlClient.SqlDataReader

        Dim tableno As String = ""
        Dim receiptTableNo As String = ""
        Dim item_taxcode As String
        Dim strTermCode As String

        strHeader = ""

        ' The header query joins the transaction to its customer, the payment type, the table
        ' layout, the custom receipt header and the customer terms. companyid is pasted into the
        ' text, while posuuid is passed as a parameter. Because pos_payment is left-joined, a
        ' transaction with several payment rows returns several rows, and only the first one is
        ' read below.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, " &
            "p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, " &
            "c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, " &
            "c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, " &
            "ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, " &
            "p.warranty_donedate, p.service_donedate, c.contact_person " &
            "From pos" & wholesale & " p Left Join customer c On p.customeruuid = c.customeruuid " &
            "Left Join pos_payment" & wholesale & " r on p.posuuid=r.posuuid " &
            "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " &
            "left join pos_layout pl on pl.pos_layout_id = p.tableno " &
            "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " &
            "left join customerterms ct on ct.custtermuuid = c.term " &
            "Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid

        reader = cmd.ExecuteReader

        ' Every header field is copied into a variable, or used directly as imagepath is for the
        ' logo, before this reader is closed further down; the later queries need cmd free.
        reader.Read()

        strPersonid = reader("personid").ToString
        strTransno = reader("transno").ToString
        ' The stored transaction date is reformatted with the configured header date pattern,
        ' followed by a 12-hour time with seconds and an AM/PM marker.
        strTransdate = Date.Parse(CStr(reader("transdate"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' insertby and personid are admin IDs that are turned into user codes. Only the personid
        ' code is printed, on the Cashier line.
        strOpenedByAdminUserCode = WELSALIX3x.getAdminUserCodeFromAdminID(reader("insertby")).ToString()
        strCashierUserCode = WELSALIX3x.getAdminUserCodeFromAdminID(reader("personid")).ToString()
        ' The payment type comes from a separate lookup, not from the joined column. It later
        ' selects the voucher split and the cash check that chooses the footer.
        strPaymentType = runningReceipt3x.getPaymenttype(posuuid)
        strCom = reader("comname").ToString
        strComContactPerson = reader("contact_person").ToString
        strComPhone = reader("office_no").ToString
        strComEmail = reader("email").ToString
        strComGSTNo = reader("gstno").ToString
        strPaymentTerm = reader("verbal").ToString
        strTermCode = reader("status").ToString
        strCustid = reader("customeruuid").ToString
        strRemark = reader("remark").ToString

        Dim hiddenPickupDate As String = ""
        Dim hiddenPickupDateDone As String = ""
        Dim hiddenWarrantyDate As String = ""
        Dim hiddenWarrantyDateDone As String = ""
        Dim hiddenServiceDate As String = ""
        Dim hiddenServiceDateDone As String = ""
        ' All three optional date pairs follow the same pattern. TryParse leaves the year at 1
        ' when parsing fails, so the Year > 2010 test rejects both unparsable values and any date
        ' in 2010 or earlier. The matching done-date is only checked when the main date passed.
        ' The Try swallows any read failure and leaves the strings empty.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim tempDeliveryDate As Date
                Date.TryParse(reader("duedate").ToString, tempDeliveryDate)
                If reader("duedate").ToString <> "" And tempDeliveryDate.Year > Val("2010") Then
                    hiddenPickupDate = "Pickup Date: " & tempDeliveryDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim tempDeliveryDateDone As Date
                    Date.TryParse(reader("pickup_donedate").ToString, tempDeliveryDateDone)
                    If reader("pickup_donedate").ToString <> "" And tempDeliveryDateDone.Year > Val("2010") Then
                        hiddenPickupDateDone = "Pickup Done: " & tempDeliveryDateDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim tempDeliveryDate As Date
                Date.TryParse(reader("warrantydate").ToString, tempDeliveryDate)
                If reader("warrantydate").ToString <> "" And tempDeliveryDate.Year > Val("2010") Then
                    hiddenWarrantyDate = "Warranty Date: " & tempDeliveryDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim tempDeliveryDateDone As Date
                    Date.TryParse(reader("warranty_donedate").ToString, tempDeliveryDateDone)
                    If reader("warranty_donedate").ToString <> "" And tempDeliveryDateDone.Year > Val("2010") Then
                        hiddenWarrantyDateDone = "Warranty End: " & tempDeliveryDateDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim tempDeliveryDate As Date
                Date.TryParse(reader("servicedate").ToString, tempDeliveryDate)
                If reader("servicedate").ToString <> "" And tempDeliveryDate.Year > Val("2010") Then
                    hiddenServiceDate = "Service Date: " & tempDeliveryDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    Dim tempDeliveryDateDone As Date
                    Date.TryParse(reader("service_donedate").ToString, tempDeliveryDateDone)
                    If reader("service_donedate").ToString <> "" And tempDeliveryDateDone.Year > Val("2010") Then
                        hiddenServiceDateDone = "Service Done: " & tempDeliveryDateDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Puts the transaction number as a barcode at the very top; the footer can add a second
        ' one.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            strHeader &= "~~barcode_start~~" & strTransno & "~~barcode_end~~" & vbCrLf
        End If

        wording80 = ""
        ' The left and right margins from the 80 mm printer settings are sent as directives before
        ' any content row.
        strHeader &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        strHeader &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        strHeader &= " " & vbCrLf

        ' The column widths 3, 844 and 3 give almost the whole width to the middle cell, so a row
        ' written as |text| places the text there with the header alignment. Any alignment value
        ' other than Left or Right centres the text.
        strHeader &= "~~column size~~3|844|3" & vbCrLf
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            strHeader &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            strHeader &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            strHeader &= "~~alignDef~~C|C|C" & vbCrLf
        End If

        ' The logo rows are built once here. They go either at the top of the receipt or just
        ' before the footer text, depending on the footer-logo settings.
        Dim customHeaderStr As String = ""

        If type.Logo Then
            Dim logoLoc As String = ""
            ' With custom headers on, the logo is the image named on the transaction's receipt
            ' header, under generalImgPath\custom_header; if that file is missing, no logo is
            ' printed. With custom headers off, receiptLogoNew.jpg under the configured file
            ' location is used when it exists.
            If WELSALIXAdmin3x.varUseHeaderCustom And reader("imagepath").ToString <> "" Then

                If System.IO.File.Exists(generalImgPath & "\custom_header\" & reader("imagepath").ToString) Then
                    logoLoc = generalImgPath & "\custom_header\" & reader("imagepath").ToString
                End If

            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                logoLoc = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If logoLoc <> "" Then
                ' Scales the logo setting by 2.6 and centres it within 315 units. For a setting of
                ' 200, size is 520 and each side is Floor((315 - 200) / 2 * 2.6) = Floor(149.5) =
                ' 149. Left alignment puts the image in the first column, right alignment in the
                ' third, and centred in the middle, with the two side widths filling the other
                ' columns.
                Dim size As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                Dim left As Integer = Math.Floor((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6)
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    customHeaderStr &= "~~column size~~" & size & "|" & left & "|" & left & vbCrLf
                    customHeaderStr &= "~~imgpathstart~~" & logoLoc & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    customHeaderStr &= "~~column size~~" & left & "|" & left & "|" & size & vbCrLf
                    customHeaderStr &= "||~~imgpathstart~~" & logoLoc & "~~imgpathend~~" & vbCrLf
                Else
                    customHeaderStr &= "~~column size~~" & left & "|" & size & "|" & left & vbCrLf
                    customHeaderStr &= "|~~imgpathstart~~" & logoLoc & "~~imgpathend~~|" & vbCrLf
                End If
            End If
        End If

        ' The logo goes at the top only when neither footer-logo setting is on. Otherwise it is
        ' added before the footer text, in whichever footer branch has its logo setting enabled.
        ' Afterwards the three-column header layout is restored, because the logo rows changed the
        ' column widths.
        If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter = False And WELSALIXAdmin3x.varUseLogoOrderFooter = False Then
            strHeader = strHeader & customHeaderStr
            strHeader &= "~~column size~~3|844|3" & vbCrLf
        End If

        'add GST No.
        strTitle = ""

        ' The GST line needs all three conditions: the Header content is requested, the setting is
        ' on, and a GST number is configured.
        If type.Header AndAlso WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then
            strHeader &= "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
        End If

        ' All header fields are now in variables, so the reader can close and cmd can run the
        ' detail queries.
        reader.Close()

        '>>>>>>>  Display the Receipt layout 

        'title
        If WELSALIXAdmin3x.varTitleFor80Enabled Then
            strHeader &= "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf

            ' strTitle stays empty in this method, so the title is the configured 80 mm title, or
            ' "Tax Invoice" when that setting is blank.
            strHeader &= "|" & If(strTitle <> "", strTitle, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
        End If
        'Receipt No
        strHeader &= "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
        ' The receipt number is printed in parentheses at its own font size, with "Receipt No."
        ' when no label is configured. The font returns to default right after it.
        strHeader &= "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & strTransno & ")|" & vbCrLf
        strHeader &= "~~font size~~default" & vbCrLf

        If WELSALIXAdmin3x.varPrintQueueNoInReceipt Then
            strHeader &= "~~font size~~" & WELSALIXAdmin3x.varQueueNoFontSize & vbCrLf
            ' The queue number comes from the report printer library and is printed at its own
            ' font size.
            strHeader &= "|Queue No.: " & reportprinter_dll.getQueueNo(posuuid) & "|" & vbCrLf
            strHeader &= "~~font size~~default" & vbCrLf
        End If

        'table no / pax no
        strHeader &= "| | " & vbCrLf

        strHeader &= "|Date:  " & strTransdate & "|" & vbCrLf

        ' The cashier line appears only when the opened-by setting is on and a user code was
        ' found.
        If WELSALIXAdmin3x.varHeaderOpenedBy AndAlso strCashierUserCode <> "" Then
            strHeader &= "|Cashier:  " & strCashierUserCode & "|" & vbCrLf
        End If

        If WELSALIXAdmin3x.varHeaderTerminalName Then
            strHeader &= "|Terminal:" & WELSALIXAdmin3x.varTerminalName & "|" & vbCrLf
        End If

        strHeader &= "| | " & vbCrLf

        '##################

        Dim total_amount As Decimal = 0
        Dim totaldiscount As Decimal = 0
        Dim strinstruction As String = "" 'item instruction
        Dim qty As Decimal = 0
        Dim item_count As Integer = 0

        '###################

        Dim list_itemuuid As New List(Of String)

        Dim ht As New Dictionary(Of String, String)

        Dim tnum = tax_cls.getItemCountInPOSDetail(posuuid, wholesale)

        'item detail

        Dim itemDetail(tnum) As ixlavel.clsTax.itemdetail
        ' The item array has upper bound tnum, so it has tnum + 1 slots. Only rows that are not
        ' set components fill it, in read order, through this index. Slots that are never filled
        ' keep Nothing in itemuuid, tax and tax_type, and the tax summary skips them on that
        ' basis.
        Dim itemDetailIndex As Integer = 0

        ' These are filled from detail rows coded Delivery Charges or Service Charges. The
        ' nickname becomes the footer label, and the itemuuid is later matched against the item
        ' array to print that row's price before tax in the footer.
        Dim hiddenGoodsDeliveryCode As String = ""
        Dim hiddenGoodsDelivery As String = ""
        Dim hiddenServiceChargeCode As String = ""
        Dim hiddenServiceCharge As String = ""


        ' With categories on, the distinct categories of the transaction's items are read into ht
        ' first. Each category then gets a bold heading, its own column header and a detail query
        ' limited to that category. Items without an inventory category return an empty
        ' categoryuuid and are matched with IS NULL instead of the parameter.
        If WELSALIXAdmin3x.varCategorizeItem Then
            'get group list
            cmd.CommandText = "Select c.category, c.categoryuuid " &
             "From posdetail" & wholesale & " as posdetail " &
             "Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " &
             "Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid " &
             "Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
            reader = cmd.ExecuteReader()

            While reader.Read()
                ht.Add(reader("categoryuuid").ToString(), reader("category").ToString())
            End While

            reader.Close()


            For Each row As KeyValuePair(Of String, String) In ht

                strHeader &= "~~column size~~||" & vbCrLf
                strHeader &= " " & vbCrLf

                ' The category heading uses one wide left-aligned cell in bold. The following
                ' blank row under the ||-style layout separates it from the column header.
                strHeader &= "~~column size~~444|" & vbCrLf

                strHeader &= "~~font style~~bold" & vbCrLf
                strHeader &= "~~alignDef~~L|" & vbCrLf

                strHeader &= "Category : " & row.Value & "|" & vbCrLf

                strHeader &= "~~column size~~||" & vbCrLf
                strHeader &= " " & vbCrLf


                ' There are five item columns: tax code, quantity, code/description, unit price
                ' and line total, 90, 110, 310, 170 and 170 wide, with both money columns
                ' right-aligned. The first header cell reads TAX only when tax codes are printed.
                strHeader &= "~~column size~~90|110|310|170|170" & vbCrLf
                strHeader &= "~~alignDef~~L|L|L|R|R" & vbCrLf

                strHeader &= (If(WELSALIXAdmin3x.varPrintTaxCode, "TAX", "")) & "|QTY|CODE / DESC" & _
                    "|U.PRICE (" & WELSALIXAdmin3x.varCurrency & ")|" & _
                    "TOTAL (" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf

                strHeader &= "~~dottedline~~" & vbCrLf

                strHeader &= "~~font style~~default" & vbCrLf


                Dim prefix As String = ""
                If row.Key <> "" Then
                    'chk item category 
                    prefix = " and c.categoryuuid=@categoryuuid "
                    ' @categoryuuid is added for the first category that has a key, and afterwards
                    ' only its value changes, so the command never carries two parameters with
                    ' that name.
                    If cmd.Parameters.Contains("@categoryuuid") Then
                        cmd.Parameters("@categoryuuid").Value = row.Key
                    Else
                        cmd.Parameters.AddWithValue("@categoryuuid", row.Key)
                    End If
                Else
                    prefix = " and c.categoryuuid is null "
                End If

                ' percent is the line discount as a share of the line's gross value, discount /
                ' price / qty * 100, rounded to 4 places, and 0 when discount or price is 0. For
                ' price 10, qty 2 and discount 4 it is 20. posdetail.sequence is read as
                ' hide_from_receipt, and rows are ordered by itemid_drink.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, " &
                    "posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, " &
                    "posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, " &
                    "ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, " &
                    "ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                    "From posdetail" & wholesale & " as posdetail " &
                    "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                    "Left Join unit u On posdetail.unituuid = u.unituuid " &
                    "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                    "Left Join pos_detail_ext" & wholesale & " ext On posdetail.posdetailuuid = ext.posdtluuid " &
                    "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                    "Where posdetail.posuuid = @posuuid " & prefix & " order by posdetail.itemid_drink"

                cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)

                reader = cmd.ExecuteReader()
                Dim itemRow As Integer = 0
                While reader.Read()


                    Dim itemuuid As String = reader("itemuuid").ToString.Replace("'", "")
                    ' Single quotes are removed from each value before use. price is the line
                    ' total as text, unit price times quantity: 10 * 2 gives "20".
                    Dim price As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                    Dim unitprice As String = reader("price").ToString.Replace("'", "")
                    Dim qtyno As String = reader("itemqty").ToString.Replace("'", "") '<<<<<<<< Load 

                    'itemCode = itemcode except delivery 
                    Dim itemCode = reader("itemcode").ToString
                    ' itemcode_nickname keeps the inventory code before any substitution; the
                    ' quantity count and the item formatter use it. The detail's own code then
                    ' replaces itemCode when present. The Delivery and Service checks below see
                    ' the code after that replacement but before the nickname replacement.
                    Dim itemcode_nickname = itemCode
                    'barcode = assign from posdetail itemcode
                    Dim barcode = reader("dtlitemcode").ToString
                    If barcode <> "" Then
                        itemCode = barcode
                    End If

                    Dim desc = reader("itemdesc").ToString
                    Dim remark = reader("remark").ToString
                    Dim item_discount = reader("discount").ToString.Replace("'", "")
                    Dim itemSerialNo As String = reader("serialno").ToString.Replace("'", "")
                    Dim disc_percent As String = reader("percent").ToString.Replace("'", "")
                    Dim unit_name = reader("unitname").ToString.Replace("'", "")
                    Dim itemOption = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtOption, reader("posdetailuuid").ToString.Replace("'", ""))
                    strinstruction = reader("instruction").ToString.Replace("'", "")
                    Dim item_voucher = reader("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid = reader("posdetailuuid").ToString.Replace("'", "")
                    Dim adminuuid = reader("adminuuid").ToString.Replace("'", "")
                    Dim setid = reader("setid").ToString.Replace("'", "")
                    Dim tax_type = reader("tax_type").ToString.Replace("'", "")
                    Dim tax_amount As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                    Dim hide_from_receipt As Integer = Val(reader("hide_from_receipt").ToString)
                    item_taxcode = reader("taxcode").ToString.Replace("'", "")
                    Dim nickname = reader("nickname").ToString.Replace("'", "")
                    Dim serial_ctrl_online As Integer = Val(reader("serial_ctrl_online").ToString.Replace("'", ""))

                    Dim good_exchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtGoodsExchange, reader("posdetailuuid").ToString.Replace("'", ""))
                    'store hidden information for goods delivvery     
                    If itemCode = "Delivery Charges" Then
                        hiddenGoodsDeliveryCode = nickname
                        hiddenGoodsDelivery = itemuuid
                    End If

                    If itemCode = "Service Charges" Then
                        hiddenServiceChargeCode = nickname
                        hiddenServiceCharge = itemuuid
                    End If

                    If WELSALIXAdmin3x.varDtlNameWithNick And nickname <> "" Then
                        itemCode = nickname
                    End If

                    ' Each entry joins itemuuid, line total, quantity and line discount with ~~
                    ' separators.
                    list_itemuuid.Add(itemuuid & "~~" & price & "~~" & qtyno & "~~" & item_discount)

                    'set NO not to display item price if flag var_dtl_hide_set_details ____ 
                    Dim objectNo As String = ""
                    ' Rows with setid 1 are set components and get the -- marker. When set details
                    ' are hidden, they are skipped completely: not printed, totalled or counted.
                    ' Otherwise they are printed and totalled but never stored in itemDetail, so
                    ' they have no part in the tax-based totals or the tax summary.
                    If setid = "1" Then
                        objectNo = "--"
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then Continue While
                    Else

                        itemRow = itemRow + 1
                        objectNo = ""

                        '>>>>>>> store item into item array 
                        Dim itemPriceFinal As Double = unitprice

                        itemDetail(itemDetailIndex).itemuuid = itemuuid
                        ' The stored unit price already has the line discount taken off. At 10
                        ' with a 20 percent discount it becomes 8, so a quantity of 2 gives 16,
                        ' which equals the gross 20 minus the discount of 4.
                        itemDetail(itemDetailIndex).unitPrice = itemPriceFinal - (itemPriceFinal * Val(disc_percent) / 100)
                        itemDetail(itemDetailIndex).qty = qtyno
                        itemDetail(itemDetailIndex).discount_percentage = disc_percent

                        ' A positive tax amount gets its display string from getTaxChargeString.
                        ' An inclusive item with zero tax gets "0% incl" so it still forms a 0%
                        ' group in the summary. Other zero-tax rows keep a Nothing tax, which the
                        ' summary treats as an empty string.
                        If tax_amount > 0 Then
                            Dim taxString As String = tax_cls.getTaxChargeString(tax_type, tax_amount)
                            itemDetail(itemDetailIndex).tax = taxString
                            itemDetail(itemDetailIndex).tax_type = tax_type
                        ElseIf tax_type = "Inclusive Percentage" Then
                            itemDetail(itemDetailIndex).tax = "0% incl"
                        End If

                        itemDetail(itemDetailIndex).taxcode = item_taxcode
                        itemDetailIndex = itemDetailIndex + 1

                    End If
                    '>>>>>>> END 

                    strHeader &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbCrLf
                    ' The formatter produces the printed row or rows for this item at the item
                    ' font size. It receives the raw line values plus the option, goods-exchange
                    ' and barcode data collected above.
                    strHeader &= prepareReceiptString80_itemDtl_10(objectNo, posuuid, itemuuid, price, unitprice, qtyno, itemCode, _
                                                                desc, remark, itemSerialNo, item_discount, unit_name, itemOption, _
                                                                strinstruction, item_voucher, posdetailuuid, type, adminuuid, setid, tax_type, tax_amount, hide_from_receipt, item_taxcode, dtItemBarcode, serial_ctrl_online, nickname, good_exchange, itemcode_nickname, False)
                    strHeader &= "~~font size~~default" & vbCrLf
                    ' totaldiscount adds up the line discounts, which are shown separately in the
                    ' footer. total_amount adds up the line totals.
                    totaldiscount = totaldiscount + CDec(Val(item_discount))

                    total_amount = total_amount + Val(price)


                    '>>>>>>> get item quantity 
                    If hide_from_receipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge And itemcode_nickname <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge) Then
                        qty = qty + Val(qtyno)
                    End If

                    ' From the first Service Charges row onward, each row's line total is
                    ' subtracted again right after it is added, so that row and every later row
                    ' add nothing to total_amount.
                    If hiddenServiceCharge <> "" Then
                        total_amount -= Val(price)
                    End If

                    ' item_count counts every row that got this far, including set components that
                    ' were not skipped. The footer prints it as Type.
                    item_count = item_count + 1

                End While
                reader.Close()
            Next


        Else
            ' Without categories, a single query returns every detail row and one column header
            ' covers them all. Each row is handled the same way as in the category loop.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, " &
                "posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, " &
                "posdetail.discount, u.unitname,c.instruction, c.voucher, posdetail.posdetailuuid, " &
                "ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, " &
                "ext.tax_amount, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], posdetail.sequence as hide_from_receipt, taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online " &
                "From posdetail" & wholesale & " as posdetail " &
                "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                "Left Join unit u On posdetail.unituuid = u.unituuid " &
                "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                "Left Join pos_detail_ext" & wholesale & " ext On posdetail.posdetailuuid = ext.posdtluuid " &
                "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                "Where posdetail.posuuid = @posuuid order by posdetail.itemid_drink"

            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)

            reader = cmd.ExecuteReader()

            strHeader &= "~~column size~~||" & vbCrLf
            strHeader &= " " & vbCrLf

            strHeader &= "~~column size~~90|110|310|170|170" & vbCrLf
            strHeader &= "~~alignDef~~L|L|L|R|R" & vbCrLf

            strHeader &= (If(WELSALIXAdmin3x.varPrintTaxCode, "TAX", "")) & "|QTY|CODE / DESC" & _
                "|U.PRICE (" & WELSALIXAdmin3x.varCurrency & ")|" & _
                "TOTAL (" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf

            strHeader &= "~~dottedline~~" & vbCrLf

            strHeader &= "~~font style~~default" & vbCrLf


            Dim itemRow As Integer = 0

            While reader.Read()

                Dim itemuuid As String = reader("itemuuid").ToString.Replace("'", "")
                Dim price As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                Dim unitprice As String = reader("price").ToString.Replace("'", "")
                Dim qtyno As String = reader("itemqty").ToString.Replace("'", "") '<<<<<<<< Load 

                'itemCode = itemcode except delivery 
                Dim itemCode = reader("itemcode").ToString
                Dim itemcode_nickname = itemCode
                'barcode = assign from posdetail itemcode
                Dim barcode = reader("dtlitemcode").ToString
                If barcode <> "" Then
                    itemCode = barcode
                End If

                Dim desc = reader("itemdesc").ToString
                Dim remark = reader("remark").ToString
                Dim item_discount = reader("discount").ToString.Replace("'", "")
                Dim itemSerialNo As String = reader("serialno").ToString.Replace("'", "")
                Dim disc_percent As String = reader("percent").ToString.Replace("'", "")
                Dim unit_name = reader("unitname").ToString.Replace("'", "")
                Dim itemOption = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtOption, reader("posdetailuuid").ToString.Replace("'", ""))

                strinstruction = reader("instruction").ToString.Replace("'", "")
                Dim item_voucher = reader("voucher").ToString.Replace("'", "")
                Dim posdetailuuid = reader("posdetailuuid").ToString.Replace("'", "")
                Dim adminuuid = reader("adminuuid").ToString.Replace("'", "")
                Dim setid = reader("setid").ToString.Replace("'", "")
                Dim tax_type = reader("tax_type").ToString.Replace("'", "")
                Dim tax_amount As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                Dim hide_from_receipt As Integer = Val(reader("hide_from_receipt").ToString)
                item_taxcode = reader("taxcode").ToString.Replace("'", "")
                Dim nickname = reader("nickname").ToString.Replace("'", "")
                Dim serial_ctrl_online As Integer = Val(reader("serial_ctrl_online").ToString.Replace("'", ""))

                Dim good_exchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtGoodsExchange, reader("posdetailuuid").ToString.Replace("'", ""))
                'store hidden information for goods delivvery     
                If itemCode = "Delivery Charges" Then
                    hiddenGoodsDeliveryCode = nickname
                    hiddenGoodsDelivery = itemuuid
                End If

                If itemCode = "Service Charges" Then
                    hiddenServiceChargeCode = nickname
                    hiddenServiceCharge = itemuuid
                End If

                If WELSALIXAdmin3x.varDtlNameWithNick And nickname <> "" Then
                    itemCode = nickname
                End If

                list_itemuuid.Add(itemuuid & "~~" & price & "~~" & qtyno & "~~" & item_discount)

                'set NO not to display item price if flag var_dtl_hide_set_details ____ 
                Dim objectNo As String = ""

                If setid = "1" Then
                    objectNo = "--"
                    If WELSALIXAdmin3x.varDtlHideSetDetails Then Continue While
                Else

                    itemRow = itemRow + 1
                    objectNo = ""

                    Dim itemPriceFinal As Double = unitprice
                    itemDetail(itemDetailIndex).itemuuid = itemuuid
                    itemDetail(itemDetailIndex).unitPrice = itemPriceFinal - (itemPriceFinal * Val(disc_percent) / 100)
                    itemDetail(itemDetailIndex).qty = qtyno
                    itemDetail(itemDetailIndex).discount_percentage = disc_percent

                    If tax_amount > 0 Then
                        Dim taxString As String = tax_cls.getTaxChargeString(tax_type, tax_amount)
                        itemDetail(itemDetailIndex).tax = taxString
                        itemDetail(itemDetailIndex).tax_type = tax_type
                    ElseIf tax_type = "Inclusive Percentage" Then
                        itemDetail(itemDetailIndex).tax = "0% incl"
                    End If

                    itemDetail(itemDetailIndex).taxcode = item_taxcode
                    itemDetailIndex = itemDetailIndex + 1
                End If


                strHeader &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbCrLf
                strHeader &= prepareReceiptString80_itemDtl_10(objectNo, posuuid, itemuuid, price, unitprice, qtyno, itemCode, _
                                                                desc, remark, itemSerialNo, item_discount, unit_name, itemOption, _
                                                                strinstruction, item_voucher, posdetailuuid, type, adminuuid, setid, tax_type, tax_amount, hide_from_receipt, item_taxcode, dtItemBarcode, serial_ctrl_online, nickname, good_exchange, itemcode_nickname, False)
                strHeader &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString() & vbCrLf
                totaldiscount = totaldiscount + CDec(Val(item_discount))

                total_amount = total_amount + Val(price)

                '>>>>>>> get item quantity 
                If hide_from_receipt = 0 And ((WELSALIXAdmin3x.varFooterDeliveryCharge And itemcode_nickname <> "Delivery Charges") Or Not WELSALIXAdmin3x.varFooterDeliveryCharge) Then
                    qty = qty + Val(qtyno)
                End If

                ' As in the category loop, once a service-charge row has been seen, each later
                ' line total is taken back out of total_amount.
                If hiddenServiceCharge <> "" Then
                    total_amount -= Val(price)
                End If

                item_count = item_count + 1

            End While

            reader.Close()

        End If

        ' grab bank charges
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, " &
            "p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, " &
            "p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value " &
            "From pos_payment" & wholesale & " p " &
            "Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id " &
            " Where p.posuuid = @posuuid"

        reader = cmd.ExecuteReader()
        reader.Read()

        ' When there is no payment row, Read returns False and indexing the reader throws, so each
        ' Try leaves its value at 0.
        Try
            paidamount = Val(reader("paidamount").ToString.Replace("'", ""))
        Catch ex As Exception
            paidamount = 0
        End Try

        Try
            discount = Val(reader("discount").ToString.Replace("'", ""))
        Catch ex As Exception
            discount = 0
        End Try

        Try
            voucher = Val(reader("voucher").ToString.Replace("'", ""))
        Catch ex As Exception
            voucher = 0
        End Try

        '>>>>>>>  Add Offline Voucher 
        If WELSALIXAdmin3x.varPosAttach Then
            Dim dtPosAttach As New DataTable
            Dim sqlstr As String
            Dim adaCopy As SqlClient.SqlDataAdapter
            sqlstr = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"

            adaCopy = getAdp(sqlstr)
            adaCopy.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                adaCopy.Fill(dtPosAttach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dtPosAttach.Rows.Count > 0 Then
                strHeader &= "~~dottedline~~" & vbCrLf
                strHeader &= "~~column size~~500|220|130" & vbCrLf
                strHeader &= "List Of Attached Items|Type|" & vbCrLf
                For Each posAttachRow As DataRow In dtPosAttach.Rows
                    strHeader &= posAttachRow("attach_dtl").ToString & "|" & If(posAttachRow("attach_type").ToString = "OTHER", "", posAttachRow("attach_type").ToString) & "|" & vbCrLf

                Next
                strHeader &= "~~column size~~377|3|170|170|130" & vbCrLf
            End If
        End If

        ' For a known customer, this lists the locker items with no effective end: the end date is
        ' null, empty, before 1999-01-01 00:00:01, or falls in a year before 2010. The current
        ' time stands in for a null end in the year check.
        If WELSALIXAdmin3x.varCustomerLocker And strCustid <> "" Then
            Dim dtLocker As New DataTable
            Dim sqlstr As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or " _
                & " datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            sqlstr = ixlavel.tsql_mysql.t_my_select(sqlstr)
            Dim adaCopy As SqlClient.SqlDataAdapter = getAdp(sqlstr)
            adaCopy.SelectCommand.Parameters.AddWithValue("@customeruuid", strCustid)
            Try
                adaCopy.Fill(dtLocker)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If dtLocker.Rows.Count > 0 Then
                strHeader &= "~~dottedline~~" & vbCrLf
                strHeader &= "~~column size~~500|220|130" & vbCrLf
                strHeader &= "List Of Items In Locker||" & vbCrLf
                For Each posLockerRow As DataRow In dtLocker.Rows
                    strHeader &= "- " & posLockerRow("qty").ToString & "x " & posLockerRow("itemcode").ToString & "||" & vbCrLf

                Next
                strHeader &= "~~column size~~377|3|170|170|130" & vbCrLf
            End If
        End If

        ' The service-charge type and amount and the tax rate start from the global settings. They
        ' are replaced by the payment record's values whenever the reader yields them.
        srvcAmount = WELSALIXAdmin3x.varSrvcAmount
        Try
            srvcAmount = reader("s_charge_amount").ToString
        Catch ex As Exception

        End Try
        srvcType = WELSALIXAdmin3x.varSrvcType
        Try
            srvcType = reader("s_charge_type").ToString
        Catch ex As Exception

        End Try
        taxAmount = WELSALIXAdmin3x.varTaxAmount
        Try
            taxAmount = reader("otax_amount").ToString
        Catch ex As Exception

        End Try
        '>>>>>>>  Cal Offline Voucher
        amount = tax_cls.getTotalItem(itemDetail)
        Dim amountExcludeTax As Double = tax_cls.getTotalItemExcludeTax(itemDetail, srvcType, srvcAmount)

        Dim dtVoucher As New DataTable
        Dim offlineDisc = pos_cls.loadOfflineVoucher(dtVoucher, posuuid, amount)

        Dim dtLoadVariousVoucher As New DataTable
        Dim VariousVoucherDisc = pos_cls.load3rdPartyVoucher(dtLoadVariousVoucher, posuuid, amount)

        ' The payable total before tax and rounding is the item total minus the extra discount and
        ' both voucher discounts: 100 - 10 - 5 - 0 gives 85.
        total_amount_final = amount - discount - offlineDisc - VariousVoucherDisc

        Dim srvcvalue As String = ""
        Dim srvcValueByPercent As Double = 0
        Dim srvcText As String = tax_cls.getServiceChargeString(srvcType, srvcAmount)

        '>>>>>>> round up 
        Dim tourismTaxAmount As Double = 0
        Dim tourismTaxAmountWithoutRound As Double = 0
        ' The tourism tax fields are converted directly, without a Try, so they rely on the
        ' payment reader having a current row.
        Dim tourismTaxValue As Double = CDbl(reader("tourism_tax_value").ToString)
        Dim tourism_tax_enabled As Integer = CInt(reader("tourism_tax_enabled").ToString)
        Dim tourism_tax_type As String = reader("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = CDbl(reader("tourism_tax_amount").ToString)

        '>>>>>>> Adjust total no tax cal for offline disc amount 
        Dim VoucherDisc As Double = offlineDisc + VariousVoucherDisc
        ' The voucher discount is capped so that, together with the extra discount, it cannot
        ' exceed the item total. With an amount of 50, a discount of 10 and vouchers worth 45, it
        ' becomes 40.
        If discount + VoucherDisc > amount And VoucherDisc > 0 Then
            VoucherDisc = amount - discount
        End If

        ' tourismTaxAmountWithoutRound is the tax-and-service-inclusive value from the tax helper
        ' plus the tourism tax value. tourismTaxAmount is the taxed amount from
        ' getTotalValueTaxed. Both use the capped discount, and their sum is rounded into the
        ' payable total below.
        tourismTaxAmountWithoutRound = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemDetail, amount, discount + VoucherDisc, srvcValueByPercent, srvcText, srvcType) + tourismTaxValue

        tourismTaxAmount = tax_cls.getTotalValueTaxed(itemDetail, amount, discount + VoucherDisc, srvcValueByPercent, taxAmount)

        ' srvcValueByPercent is passed to both helpers above and is then shown with two decimals
        ' on the service charge line.
        srvcvalue = srvcValueByPercent.ToString("0.00")

        '=======================
        '### payment -> discount
        '=======================
        If type.PaymentInfo Then
            ' Under the 377|3|170|170|130 layout, a row written as label|||amount| puts the label
            ' in the first column and the amount in the right-aligned fourth column.
            strHeader &= "~~dottedline~~" & vbCrLf
            strHeader &= "~~column size~~377|3|170|170|130" & vbCrLf

            strHeader &= "~~alignDef~~" & paymentInfoAlign() & "|L|R|R|R" & vbCrLf

            If WELSALIXAdmin3x.varFooterTotal Then
                ' Adding totaldiscount back to amount gives the gross item total before line
                ' discounts. Item totals of 16 with discounts of 4 print 20.
                strHeader &= "Total Amount |||" & FormatNumber(Val((amount + totaldiscount).ToString(WELSALIXAdmin3x.setDecimal())), -1).ToString & "|" & vbCrLf
            End If

            ' The line-discount total is shown when the setting is on or when any line has a
            ' discount.
            If (WELSALIXAdmin3x.varFooterDisc Or totaldiscount > 0) Then
                strHeader &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                strHeader &= WELSALIXAdmin3x.varFooterDiscText & "|||" & FormatNumber(Val(totaldiscount.ToString("0.00")), -1).ToString & "|" & vbCrLf
                strHeader &= "~~font size~~default" & vbCrLf
            End If

            ' A zero total becomes 1 so the extra-discount percentage never divides by zero.
            ' amount keeps that value of 1 through the tax summary calls that follow.
            If amount = 0 Then amount = 1
            If WELSALIXAdmin3x.varFooterExtraDisc Or discount > 0 Then
                strHeader &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
                ' The percentage is the extra discount as a share of the item total, rounded away
                ' from zero to the configured decimals. A discount of 5 on 50 prints 10.00%.
                strHeader &= "Extra Disc (" & Math.Round(discount / amount * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & _
                           "%)|||" & _
                           FormatNumber(Val(discount.ToString("0.00")), -1).ToString & "|" & vbCrLf
                strHeader &= "~~font size~~default" & vbCrLf
            End If

            If offlineDisc > 0 Then
                strHeader &= "Coupon|||" & FormatNumber(Val(offlineDisc.ToString("0.00")), -1).ToString & "|" & vbCrLf
            End If

            If VariousVoucherDisc > 0 Then
                strHeader &= "3rd Party Voucher|||" & FormatNumber(Val(VariousVoucherDisc.ToString("0.00")), -1).ToString & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterSrvc Then
                strHeader &= WELSALIXAdmin3x.varSrvcChargeLabel & (If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & srvcText & ")", "")) & "|||" & FormatNumber(Val(srvcvalue), -1).ToString & "|" & vbCrLf
            End If

            ' The delivery item's price is printed without its inclusive tax. For a tax string
            ' such as "6% incl", Val reads 6 from "6 incl", so 10.60 / 1.06 prints 10.00.
            ' Exclusive and untaxed prices print as stored.
            If WELSALIXAdmin3x.varFooterDeliveryCharge AndAlso hiddenGoodsDelivery <> "" Then
                For Each row As ixlavel.clsTax.itemdetail In itemDetail
                    If row.itemuuid = hiddenGoodsDelivery Then
                        Dim itemPrice As Double = 0
                        If row.tax IsNot Nothing Then
                            If row.tax.Contains("incl") Then
                                itemPrice = row.unitPrice / (1.0 + (Val(row.tax.Replace("%", "")) / 100))
                            Else
                                itemPrice = row.unitPrice
                            End If
                        Else
                            itemPrice = row.unitPrice
                        End If
                        strHeader &= hiddenGoodsDeliveryCode & "|||" & FormatNumber(Val(itemPrice.ToString("0.00")), -1).ToString & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If
            ' The service-charge item is shown the same way, with its inclusive tax removed and
            ' the nickname as the label.
            If WELSALIXAdmin3x.varFooterServiceCharge AndAlso hiddenServiceCharge <> "" Then
                For Each row As ixlavel.clsTax.itemdetail In itemDetail
                    If row.itemuuid = hiddenServiceCharge Then
                        Dim itemPrice As Double = 0
                        If row.tax IsNot Nothing Then
                            If row.tax.Contains("incl") Then
                                itemPrice = row.unitPrice / (1.0 + (Val(row.tax.Replace("%", "")) / 100))
                            Else
                                itemPrice = row.unitPrice
                            End If
                        Else
                            itemPrice = row.unitPrice
                        End If
                        strHeader &= hiddenServiceChargeCode & "|||" & FormatNumber(Val(itemPrice.ToString("0.00")), -1).ToString & "|" & vbCrLf
                        Exit For
                    End If
                Next
            End If
            ' The tax line shows the taxed amount from getTotalValueTaxed. The optional rate in
            ' brackets comes from the global tax setting, not from the individual items.
            If WELSALIXAdmin3x.varFooterTax Then
                Dim taxDescString As String = ""
                If WELSALIXAdmin3x.varFooterTaxDesc Then
                    taxDescString = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
                End If
                strHeader &= WELSALIXAdmin3x.varTaxLabel & taxDescString & "|||" & FormatNumber(Val(tourismTaxAmount.ToString("0.00")), -1).ToString & "|" & vbCrLf
            End If
            ' The tourism flag is an integer used as a condition, so any nonzero value prints the
            ' line. %n in the description is replaced with the stored tourism tax amount, and the
            ' value shown is the tourism tax value.
            If tourism_tax_enabled Then
                Dim tourismTaxDescString As String = ""
                If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                    tourismTaxDescString = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
                End If
                strHeader &= WELSALIXAdmin3x.varTourismTaxLabel & tourismTaxDescString & "|||" & FormatNumber(Val(tourismTaxValue.ToString("0.00")), -1).ToString & "|" & vbCrLf
            End If

            ' The payable total is the inclusive value plus the taxed amount, passed to roundup
            ' with a step of 0.05. The adjustment line shows the rounded total minus the same sum
            ' at two decimals: a rounded 12.35 against 12.33 prints 0.02.
            Dim total_amount_final_no_decimal As Decimal = roundup(tourismTaxAmountWithoutRound + tourismTaxAmount, 0.05)

            Dim roundingAmountDisplay As Double = Val((tourismTaxAmountWithoutRound + tourismTaxAmount).ToString("0.00"))
            If WELSALIXAdmin3x.varFooterBeforeRounding Then
                If total_amount_final_no_decimal > 0 Then
                    strHeader &= WELSALIXAdmin3x.varTextBeforeRounding & "|||" & FormatNumber(roundingAmountDisplay, -1).ToString & "|" & vbCrLf
                End If
            End If

            If WELSALIXAdmin3x.varFooterRoundUp Then
                strHeader &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
                ' A total of zero or less shows an adjustment of 0.00, and the before-rounding
                ' line above is also left out in that case.
                If total_amount_final_no_decimal <= 0 Then
                    strHeader &= "Rounding Adj.|||0.00|" & vbCrLf
                Else
                    strHeader &= "Rounding Adj.|||" & (total_amount_final_no_decimal - roundingAmountDisplay).ToString("0.00") & "|" & vbCrLf
                End If
                strHeader &= "~~font size~~default" & vbCrLf
            End If
            ' The nett line uses the configured label and font size. It is followed by a larger
            ' TOTAL row with the same rounded value in plain two-decimal form.
            If WELSALIXAdmin3x.varFooterNett Then
                strHeader &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
                strHeader &= "~~dottedline~~" & vbCrLf
                strHeader &= WELSALIXAdmin3x.varTextNett & "|||" & FormatNumber(Val(total_amount_final_no_decimal.ToString("0.00")), -1).ToString & "|" & vbCrLf
                strHeader &= "~~dashline~~" & vbCrLf

                strHeader &= "~~font size~~12" & vbCrLf
                strHeader &= "TOTAL|||" & total_amount_final_no_decimal.ToString("0.00") & "|" & vbCrLf
                strHeader &= "~~font size~~default" & vbCrLf
            End If

            Dim dtBankcharges As New DataTable
            ' Card bank charges are summed across rows, while the percent shown is taken from the
            ' last row. Any positive charge is added to the payable total and a new subtotal row
            ' is printed; the cash comparison below uses this increased total.
            pos_cls.loadCCBankCharges(dtBankcharges, posuuid)
            Dim ccBankVal As Double = 0
            Dim ccBankPercent As Double = 0
            If dtBankcharges.Rows.Count > 0 Then
                For Each bcrow As DataRow In dtBankcharges.Rows
                    ccBankVal = ccBankVal + bcrow("ccbankchargesvalue")
                    ccBankPercent = bcrow("ccbankchargespercent")
                Next
                If ccBankVal > 0 Then
                    strHeader &= "Bank Charges" & "(" & ccBankPercent & "%)|||" & FormatNumber(Val(ccBankVal.ToString("0.00")), -1).ToString & "|" & vbCrLf
                    total_amount_final_no_decimal += ccBankVal
                    strHeader &= "|||" & FormatNumber(Val(total_amount_final_no_decimal.ToString("0.00")), -1).ToString & "|" & vbCrLf
                End If
            End If

            Dim otherChargesValue As Double = 0
            ' Other payment charges are added to the payable total in the same way and followed by
            ' their own subtotal row.
            otherChargesValue = pos_cls.loadOtherPaymentExtraCharges(posuuid)
            If otherChargesValue > 0 Then
                strHeader &= "Other Charges" & "|||" & FormatNumber(Val(otherChargesValue.ToString("0.00")), -1).ToString & "|" & vbCrLf
                total_amount_final_no_decimal += otherChargesValue
                strHeader &= "|||" & FormatNumber(Val(total_amount_final_no_decimal.ToString("0.00")), -1).ToString & "|" & vbCrLf
            End If

            '=======================
            '### payment -> change
            '=======================
            If strPaymentType = "Voucher" Then
                strHeader &= "Voucher|||" & FormatNumber(Val(voucher.ToString("0.00")), -1).ToString & "|" & vbCrLf
                Dim vcCash As Decimal = paidamount - voucher
                strHeader &= "Cash|||" & FormatNumber(Val(vcCash.ToString("0.00")), -1).ToString & "|" & vbCrLf
            End If

            strHeader &= "~~dashline~~" & vbCrLf

            '=======================
            '### payment -> cash
            '=======================
            Dim paytype As String = ""
            Try
                paytype = strPaymentType
            Catch ex As Exception
                paytype = "Cash"
            End Try

            ' This resets the layout to the single wide middle column with the footer alignment.
            ' It is written before each footer block, because the rows before it use the
            ' five-column payment layout.
            Dim addminusstr As String = "~~column size~~3|844|3" & vbCrLf
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                addminusstr &= "~~alignDef~~L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                addminusstr &= "~~alignDef~~R|R|R" & vbCrLf
            Else
                addminusstr &= "~~alignDef~~C|C|C" & vbCrLf
            End If
            Dim bankCardType As String
            Dim bankPaymentType As String
            Dim bankCardNo As String
            Dim cheque_no As String
            Dim privilege_card_no As String
            Dim cc_trace_no As String
            Dim cc_approval_code As String
            Dim cc_expiration As String
            ' A separate command and connection are used because the payment reader on cmd is
            ' still open at this point.
            Dim cmd2 As SqlClient.SqlCommand = getCmd()

            Dim bankReader As SqlClient.SqlDataReader

            cmd2.Connection.Open()
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)

            ' The payment history is grouped by payment type and card, cheque, privilege-card and
            ' trace numbers, with the largest approval code and expiry taken within each group.
            ' Each non-cash group prints its own details.
            cmd2.CommandText = "SELECT pph.cc_no, pph.card_type, " _
                & "pph.check_no, pph.privilege_card_no, pt.payment_type, pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"

            bankReader = cmd2.ExecuteReader()

            While bankReader.Read
                bankCardType = bankReader("card_type").ToString
                bankPaymentType = bankReader("payment_type").ToString
                bankCardNo = bankReader("cc_no").ToString
                cheque_no = bankReader("check_no").ToString
                privilege_card_no = bankReader("privilege_card_no").ToString
                cc_trace_no = bankReader("cc_trace_no").ToString
                cc_approval_code = bankReader("cc_approval_code").ToString
                ' The expiry value is formatted with the header date pattern, and it is also
                ' printed as the cheque date.
                cc_expiration = Date.Parse(CStr(bankReader("cc_expiration"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
                Try
                    If bankPaymentType <> "Cash" Then
                        strHeader &= " " & vbCrLf
                        If bankPaymentType = "Credit Card" Or bankPaymentType = "Debit Card" Then
                            strHeader &= addminusstr
                            Dim card_number As String = ""
                            Dim card_trace As String = ""
                            Dim card_code As String = ""
                            ' Only the last four digits of a card number are printed:
                            ' "4111222233334444" shows 4444. Numbers of one to four characters are
                            ' shown whole, and an empty number prints nothing.
                            If bankCardNo.Length > 4 Then
                                card_number &= "|last 4 digits: " & bankCardNo.Substring(bankCardNo.Length - 4) & "|" & vbCrLf
                            ElseIf bankCardNo.Length > 0 Then
                                card_number &= "|last 4 digits: " & bankCardNo & "|" & vbCrLf
                            End If

                            If cc_trace_no <> "" Then
                                card_trace = "|Trace #: " & cc_trace_no & "|" & vbCrLf
                            End If

                            If cc_approval_code <> "" Then
                                card_code = "|App Code: " & cc_approval_code & "|" & vbCrLf
                            End If

                            strHeader &= card_number & card_trace & card_code

                        ElseIf bankPaymentType = "Cheque" Then
                            strHeader &= addminusstr
                            strHeader &= "|Cheque No : " & cheque_no & " Date : " & cc_expiration & "|" & vbCrLf

                        ElseIf bankPaymentType = "Privilege Card" Then
                            strHeader &= addminusstr
                            strHeader &= "|Privilege Card No. : " & privilege_card_no & "|" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    ' If building one history row fails, a blank row is added and the loop goes on
                    ' with the next group.
                    strHeader &= " " & vbCrLf
                End Try

            End While

            bankReader.Close()
            cmd2.Connection.Close()

            If dtVoucher.Rows.Count > 0 Then
                For i = 0 To dtVoucher.Rows.Count - 1
                    ' Coupon numbers come from the first column of the voucher table and are
                    ' printed only when the coupon discount is positive.
                    If offlineDisc > 0 Then
                        strHeader &= addminusstr
                        strHeader = strHeader + "|Coupon No. : " + dtVoucher.Rows(i).Item(0) + "|" + vbCrLf
                    End If
                Next
            End If
            If dtLoadVariousVoucher.Rows.Count > 0 Then
                For i = 0 To dtLoadVariousVoucher.Rows.Count - 1
                    If VariousVoucherDisc > 0 Then
                        strHeader &= addminusstr
                        ' Each third-party voucher number is followed by the table's fifth column
                        ' in parentheses, when that column is not empty.
                        strHeader = strHeader + "|3rd Party Voucher No. : " + dtLoadVariousVoucher.Rows(i).Item(0) + If(dtLoadVariousVoucher(i)(4) <> "", "(" + dtLoadVariousVoucher(i)(4) + ")", "") + "|" + vbCrLf
                    End If
                Next
            End If

            ' strinstruction was overwritten by every detail row, so this prints the category
            ' instruction of the last row read.
            If strinstruction <> "" Then
                strHeader &= " " & vbCrLf

                strHeader &= addminusstr
                strHeader &= "|" & strinstruction & "|" & vbCrLf
            End If
            strHeader &= " " & vbCrLf

            strHeader &= addminusstr
            strHeader &= " " & vbCrLf

            ' The item count is printed after fixed space padding. The quantity cell, which ends
            ' the row, is added only when the item-count setting is on.
            strHeader &= "                                        Type:               " & item_count.ToString & "|"

            If WELSALIXAdmin3x.varFooterItemCount Then
                strHeader &= "Qty:             " & qty.ToString & "|" & vbCrLf
            End If

            strHeader &= "~~column size~~||" & vbCrLf
            strHeader &= " " & vbCrLf
            ' The tax summary has a narrow spacer column, then a label, the taxable amount and the
            ' tax, with the two values right-aligned.
            strHeader &= "~~column size~~30|300|210|210" & vbCrLf
            strHeader &= "~~alignDef~~|L|R|R" & vbCrLf
            strHeader &= "|" & WELSALIXAdmin3x.varTaxLabel & " summary |Amount|Tax" & vbCrLf
            strHeader &= "~~dashline~~" & vbCrLf

            '========================================================================================

            Dim TaxQty(1) As ixlavel.clsTax.itemdetail
            ' The three dictionaries share one key per tax code and rate. They hold the summed
            ' tax, the tax code to print and the summed taxable amount.
            Dim taxPriceList As New Dictionary(Of String, Double)
            Dim taxItemCodeList As New Dictionary(Of String, String)
            Dim taxQtyList As New Dictionary(Of String, Double)
            ' Each stored item is copied alone into TaxQty(0), so the helpers return that item's
            ' own inclusive value and tax. Slots where itemuuid, tax and tax_type are all Nothing
            ' are the unused end of the array and are skipped.
            For Each row As ixlavel.clsTax.itemdetail In itemDetail
                If row.itemuuid IsNot Nothing Or row.tax IsNot Nothing Or row.tax_type IsNot Nothing Then
                    TaxQty(0).unitPrice = row.unitPrice
                    TaxQty(0).qty = row.qty
                    TaxQty(0).discount_percentage = row.discount_percentage
                    TaxQty(0).tax = If(row.tax Is Nothing, "", row.tax)
                    TaxQty(0).tax_type = If(row.tax_type Is Nothing, "", row.tax_type)
                    TaxQty(0).itemuuid = row.itemuuid
                    Dim unitTotal As Double = 0
                    Dim amountInAIS As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(TaxQty, amount, discount + offlineDisc + VariousVoucherDisc, unitTotal, srvcText, srvcType)

                    Dim totalTaxAmount As Double = tax_cls.getTotalValueTaxed(TaxQty, amount, discount + offlineDisc + VariousVoucherDisc, srvcValueByPercent, taxAmount)
                    item_taxcode = row.taxcode
                    ' The group key joins the tax code with the tax string minus "incl": taxcode X
                    ' with "0% incl" gives "X - 0%". Inclusive and exclusive items with the same
                    ' rate therefore share a group.
                    Dim taxCodeString As String = item_taxcode & " - " & TaxQty(0).tax.Replace("incl", "").Trim
                    Dim unitPriceTax As Double = 0
                    ' Both branches divide by the quantity, and the result is multiplied by the
                    ' same quantity when stored, so each group's amount grows by the item's
                    ' inclusive value.
                    If TaxQty(0).tax_type.Contains("Inclusive") Then
                        unitPriceTax = amountInAIS / row.qty
                    Else
                        unitPriceTax = amountInAIS / row.qty
                    End If

                    Dim tempVal As Double
                    ' The first item of a key creates the group, and later items add their tax and
                    ' amount to it.
                    If Not taxPriceList.TryGetValue(taxCodeString, tempVal) Then
                        taxPriceList.Add(taxCodeString, totalTaxAmount)
                        taxItemCodeList.Add(taxCodeString, item_taxcode)
                        taxQtyList.Add(taxCodeString, unitPriceTax * row.qty)
                    Else
                        taxPriceList(taxCodeString) = taxPriceList(taxCodeString) + totalTaxAmount
                        taxQtyList(taxCodeString) = taxQtyList(taxCodeString) + (unitPriceTax * row.qty)
                    End If
                End If
            Next

            For Each row In taxPriceList
                Dim taxPercent As String = ""
                ' The printed rate is the group's tax as a whole percentage of its taxable amount:
                ' 6 of tax on 100 gives 6.00. When the inclusive total is zero, the tax is
                ' multiplied by 100 instead of being divided by an amount.
                If tourismTaxAmountWithoutRound = 0 Then
                    taxPercent = Math.Round(taxPriceList.Item(row.Key) / 1 * 100, 0).ToString("0.00")
                Else
                    taxPercent = (taxPriceList.Item(row.Key) / taxQtyList.Item(row.Key) * 100)
                    taxPercent = Math.Round(taxPriceList.Item(row.Key) / taxQtyList.Item(row.Key) * 100, 0).ToString("0.00")
                End If

                ' Only groups with a positive taxable amount are printed.
                If taxQtyList.Item(row.Key) > 0 Then
                    strHeader &= "|" & taxItemCodeList.Item(row.Key) & " (" & taxPercent & "%)|" & FormatNumber(Val(taxQtyList.Item(row.Key).ToString("0.00")), -1).ToString & "|" & FormatNumber(Val(taxPriceList.Item(row.Key).ToString("0.00")), -1).ToString & vbCrLf
                End If
            Next

            strHeader &= "~~dashline~~" & vbCrLf


            '==================
            '
            '  Hidden Table No
            '
            '==================
            Dim isPrintCustDtl As Boolean = False
            If WELSALIXAdmin3x.varHeaderTableNo And WELSALIXAdmin3x.varTblNoPositionBtm And Val(tableno) > 0 Then 'add tableno
                strHeader &= "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                strHeader &= WELSALIXAdmin3x.varHeaderTableNoText & "|" & receiptTableNo.Replace(WELSALIXAdmin3x.varHeaderTableNoText, "") & vbCrLf
                strHeader &= "~~font size~~default" & vbCrLf
                isPrintCustDtl = True
            End If
            If isPrintCustDtl = True Then strHeader &= "~~dashline~~" & vbCrLf

            ' When the setting is on, the customer-details and signature block from
            ' prepareFeildForCustDtlandSignString80 goes after the tax summary.
            If WELSALIXAdmin3x.varFooterCustDltandSign Then
                strHeader &= prepareFeildForCustDtlandSignString80()
            End If

            ' Cash that is less than the payable total, after bank and other charges, uses the
            ' order-receipt footer, if that footer is on. Everything else uses the receipt footer
            ' when it is on. Line feeds in the footer text become ~~newline~~ markers so the
            ' footer stays one row.
            If paidamount < total_amount_final_no_decimal And paytype = "Cash" Then

                If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                    If type.Logo And WELSALIXAdmin3x.varUseLogoOrderFooter Then
                        strHeader &= customHeaderStr
                    End If
                    strHeader &= addminusstr
                    strHeader &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If

            ElseIf WELSALIXAdmin3x.varFooterAtReceipt Then
                If type.Logo And WELSALIXAdmin3x.varUseLogoCashFooter Then
                    strHeader &= customHeaderStr
                End If
                strHeader &= addminusstr
                strHeader &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
            End If

            ' The QR code markup from QRCodePrint80 is part of the payment block, so it is absent
            ' when PaymentInfo is not requested.
            strHeader += QRCodePrint80()

        End If

        ' The payment reader and the shared connection are closed whether or not the payment block
        ' was written.
        reader.Close()

        cmd.Connection.Close()

        If reprint And WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = "Footer" Then
            ' The reprint text replaces %n with the number of copies already printed plus one, so
            ' after two copies it shows 3.
            Dim copy As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
            strHeader &= "~~font size~~" & WELSALIXAdmin3x.varLimitReceiptReprintFontSize.ToString & vbCrLf
            strHeader &= "|" & WELSALIXAdmin3x.varLimitReceiptReprintText.Replace("%n", (copy + 1).ToString) & "|" & vbCrLf
            strHeader &= "~~font size~~default" & vbCrLf
        End If

        If WELSALIXAdmin3x.varReceiptWithBarcodeFooter Then
            ' A footer barcode of the transaction number is added at the very end when the setting
            ' is on, independent of the top barcode.
            strHeader &= "~~barcode_start~~" & strTransno & "~~barcode_end~~" & vbCrLf
        End If

        Return strHeader
    End Function

#End Region


End Class
