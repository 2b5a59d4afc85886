' Builds the text script for an 80 mm bulk receipt that covers one or several POS receipts, whose
' ids arrive comma separated in posuuid. The script is a series of lines: ~~...~~ directives set
' margins, column widths, alignment, fonts and rules, and every other line is a row of cells
' separated by |. One SqlCommand keeps the @receiptnoN and @companyid parameters across the
' header, transaction-number, item and bulk-payment queries, and each reader is closed before the
' next query runs. Item rows fill a taxitem array, which the tax_cls and pos_cls helpers turn into
' the totals, extra discount, service charge and tax figures. The sections enabled by the
' receiptContent flags are appended in a fixed order: logo, header, transaction info, items,
' payment totals and tax summary.
Imports DevExpress.XtraPrinting.Native
Imports System.IO
Imports HTML_Editor
Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the whole script as one string. rpt_type is not read in this body. type decides
    ''' which sections appear. When dummy is True, the header query reads the "_dummy" variants of
    ''' the pos and pos_payment tables, and the same suffix is passed to the item count.
    ''' </summary>
    Public Function prepareReceipt80BulkPrint(ByVal rpt_type As rptType_selection, posuuid As String, type As receiptContent, Optional ByVal dummy As Boolean = False) As String

        Dim str As String = ""
        ' An empty id list returns an empty script before any cache is loaded or any connection is
        ' opened.
        If posuuid = "" Then
            Return str
        End If

        Dim dummy_ As String = ""
        If dummy Then
            dummy_ = "_dummy"
        End If

        ' The option and barcode caches are loaded once for all the receipts, so the per-item
        ' formatting in the loop can look rows up in memory instead of querying once per line.
        Dim dt_pos_option = pos_cls.cache_doc_option(posuuid, False)
        Dim dt_inv_barcode = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim dt_goods_exchange As New DataTable
        ' The goods-exchange cache is loaded only when that detail is enabled. Otherwise Nothing
        ' is handed to getGoodsExchangeInPOSDtlFromDT for every item.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dt_goods_exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dt_goods_exchange = Nothing
        End If

        ' This command and its connection serve the header, transno, item and bulk-payment queries
        ' in turn. The parameters added below stay attached while CommandText changes, so every
        ' later query can still refer to @receiptnoN and @companyid.
        Dim conn As SqlClient.SqlCommand
        conn = getCmd()
        conn.Connection.Open()

        Dim receiptNoStr As String = ""
        ' Each id gets its own parameter name, so an input of "A,B" yields the IN list
        ' "@receiptno0,@receiptno1" with A and B bound separately, and no id text is pasted into
        ' the SQL.
        Dim receiptNoList As String() = posuuid.Split(","c)
        For idx As Integer = 0 To receiptNoList.Length - 1
            If idx > 0 Then receiptNoStr &= ","
            receiptNoStr &= "@receiptno" & idx
            conn.Parameters.AddWithValue("@receiptno" & idx, receiptNoList(idx))
        Next
        conn.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        Dim tPaymentType As String = ""

        Dim tDueDate As String = ""
        Dim tWarrantyDate As String = ""
        Dim tServiceDate As String = ""


        ' The payment-type and layout joins can return several rows per receipt, and with several
        ' receipts there are several more rows.
        conn.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label From pos" & dummy_ & " p Left Join pos_payment" & dummy_ & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid Where p.posuuid in (" & receiptNoStr & " ) and p.companyid=@companyid"
        Dim rd As SqlClient.SqlDataReader = conn.ExecuteReader()
        ' Only the first returned row is read, so date, person, insert-by, header and image fields
        ' all come from whichever receipt the database returns first.
        rd.Read()

        Dim admin_uuid As String = rd("personid").ToString
        Dim tParam As String = rd("transdate").ToString

        ' The payment type is resolved from the whole comma-separated id string, not from the
        ' reader row.
        tPaymentType = runningReceipt3x.getPaymenttype(posuuid)

        tDueDate = ""
        tWarrantyDate = ""
        tServiceDate = ""

        Try
            Dim datePickup As Date
            ' If parsing fails, TryParse leaves Date.MinValue (year 1). The year check below then
            ' hides the line, as it also does for any stored date in 2010 or earlier.
            DateTime.TryParse(rd("duedate").ToString, datePickup)
            If Not rd("duedate").ToString = "" And datePickup.Year > Val("2010") Then
                tDueDate = "Pickup Date: " & datePickup.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception

        End Try

        Try
            Dim dateWarranty As Date
            DateTime.TryParse(rd("warrantydate").ToString, dateWarranty)
            If Not rd("warrantydate").ToString = "" And dateWarranty.Year > Val("2010") Then
                tWarrantyDate = "Warranty Date: " & dateWarranty.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception

        End Try

        Try
            Dim dateService As Date
            DateTime.TryParse(rd("servicedate").ToString, dateService)
            If Not rd("servicedate").ToString = "" And dateService.Year > Val("2010") Then
                tServiceDate = "Service Date: " & dateService.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception

        End Try

        Dim tParam2 As String = ""
        ' Margins come first, then a three-column layout 3|821|3. Rows written as "|text|" place
        ' their text in the wide middle column, with the alignment chosen from varHeaderAlignment.
        str &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        str &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf

        str &= " " & vbCrLf
        str &= "~~column size~~3|821|3" & vbCrLf
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            str &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            str &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            str &= "~~alignDef~~C|C|C" & vbCrLf
        End If


        'Logo
        If type.Logo Then
            Dim logoPrint As String = ""
            ' With custom headers, the logo is the header's own image under custom_header and is
            ' used only if the file exists. Without them, receiptLogoNew.jpg in the settings
            ' folder is used if present. If no file is found, no logo rows are written.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And Not rd("imagepath").ToString = "" Then
                If System.IO.File.Exists(generalImgPath + "\custom_header\" + rd("imagepath").ToString) Then
                    logoPrint = generalImgPath + "\custom_header\" + rd("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False Then
                If System.IO.File.Exists(My.Settings.fileLoc + "\receiptLogoNew.jpg") Then
                    logoPrint = My.Settings.fileLoc + "\receiptLogoNew.jpg"
                End If
            End If

            If logoPrint <> "" Then
                ' Widths are scaled by 2.6 from the configured logo size. For a size of 200, the
                ' logo column is 520 and each side column is Floor((315-200)/2*2.6) = Floor(149.5)
                ' = 149.
                Dim intLogoWidth As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                Dim spaceConstant As Integer = Math.Floor(((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2) * 2.6)
                ' The empty side columns push the image left, right or to the centre. The script
                ' then returns to the 3|821|3 layout so that the header text lines keep their
                ' usual columns.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    str &= "~~column size~~" & intLogoWidth & "|" & spaceConstant & "|" & spaceConstant & vbCrLf
                    str &= "~~imgpathstart~~" & logoPrint & "~~imgpathend~~" & "||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    str &= "~~column size~~" & spaceConstant & "|" & spaceConstant & "|" & intLogoWidth & vbCrLf
                    str &= "||" & "~~imgpathstart~~" & logoPrint & "~~imgpathend~~" & vbCrLf
                Else
                    str &= "~~column size~~" & spaceConstant & "|" & intLogoWidth & "|" & spaceConstant & vbCrLf
                    str &= "|" & "~~imgpathstart~~" & logoPrint & "~~imgpathend~~" & "|" & vbCrLf
                End If

                str &= "~~column size~~3|821|3" & vbCrLf
            End If
        End If

        Dim receiptTitle As String = ""

        If type.Header Then
            ' Per-record header lines from pos_header are used only when custom headers are on and
            ' the receipt row links to a header. Otherwise the configured header lines are used,
            ' and if those are off, the company address is printed.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And Not rd("pos_headeruuid").ToString = "" Then
                'Line1
                If rd("pos_line1").ToString <> "" Then
                    ' Only the first header line gets the larger font, and the size is reset to
                    ' default right after it so that later lines are not enlarged.
                    str &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    str &= "|" & rd("pos_line1").ToString & "|" & vbCrLf
                    str &= "~~font size~~default" & vbCrLf
                End If
                'Line2
                If rd("pos_line2").ToString <> "" Then
                    str &= "|" & rd("pos_line2").ToString & "|" & vbCrLf
                End If
                'Line3
                If rd("pos_line3").ToString <> "" Then
                    str &= "|" & rd("pos_line3").ToString & "|" & vbCrLf
                End If
                'Line4
                If rd("pos_line4").ToString <> "" Then
                    str &= "|" & rd("pos_line4").ToString & "|" & vbCrLf
                End If
                'Line5
                If rd("pos_line5").ToString <> "" Then
                    str &= "|" & rd("pos_line5").ToString & "|" & vbCrLf
                End If
                'Line6
                If rd("pos_line6").ToString <> "" Then
                    str &= "|" & rd("pos_line6").ToString & "|" & vbCrLf
                End If

                'title
                If rd("pos_receipt_label").ToString <> "" Then
                    receiptTitle = rd("pos_receipt_label").ToString
                End If
            Else
                If WELSALIXAdmin3x.varReceiptHeaderCustom Then
                    'Line1
                    If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                        str &= "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                        str &= "|" & WELSALIXAdmin3x.varReceiptHeader1 & "|" & vbCrLf
                        str &= "~~font size~~default" & vbCrLf
                    End If

                    'Line2
                    If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                        str &= "|" & WELSALIXAdmin3x.varReceiptHeader2 & "|" & vbCrLf
                    End If

                    'Line3
                    If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                        str &= "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                    End If

                    'Line4
                    If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                        str &= "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                    End If

                    'Line5
                    If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                        str &= "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                    End If

                    'Line6
                    If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                        str &= "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                    End If
                Else

                    If WELSALIX3x.headeraddr <> "" Then
                        ' Line breaks inside the address become ~~newline~~ markers, because every
                        ' script row must fit on one physical line.
                        str &= "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                    End If

                End If
            End If
            'GST No
            If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then
                str &= "|" & WELSALIXAdmin3x.varTaxLabelLong & " :" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
            End If
        End If


        str &= " " & vbCrLf

        If type.TransInfo Then

            ' Each of these dates is non-empty only if it parsed and fell after 2010, as checked
            ' above.
            If tDueDate <> "" Then
                str &= "|" & tDueDate & "|" & vbCrLf
            End If

            If tWarrantyDate <> "" Then
                str &= "|" & tWarrantyDate & "|" & vbCrLf
            End If

            If tServiceDate <> "" Then
                str &= "|" & tServiceDate & "|" & vbCrLf
            End If

            'Transaction Remark
            If WELSALIXAdmin3x.varDtlTransRemark Then
                ' A separate command and connection are needed here, because rd is still open on
                ' the main connection and a SqlConnection cannot run a second reader while one is
                ' open.
                Dim connR As SqlClient.SqlCommand
                connR = getCmd()
                connR.Connection.Open()
                connR.CommandText = "Select remark from pos_payment_hist Where posuuid = @posuuid and companyid=@companyid"
                connR.Parameters.AddWithValue("@posuuid", posuuid)
                connR.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim rdR As SqlClient.SqlDataReader = connR.ExecuteReader()
                Dim remark_text As String = ""
                ' Non-empty remarks from all payment-history rows are joined with spaces. For
                ' example, "no ice" and "takeaway" become "no ice takeaway".
                While rdR.Read
                    Dim tmp_remark As String = rdR("remark").ToString
                    If tmp_remark <> "" Then
                        If remark_text = "" Then
                            remark_text = tmp_remark
                        Else
                            remark_text &= " " & tmp_remark
                        End If
                    End If
                End While
                rdR.Close()
                connR.Connection.Close()

                If remark_text <> "" Then
                    str &= "|Trans.Remark: " & remark_text.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If

            str &= "|Date: " & tParam & "|" & vbCrLf
            ' These reads still use the first header row, which is why rd may only be closed after
            ' the transaction-info block.
            str &= "|Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(rd("personid")).ToString & "|" & vbCrLf
            If WELSALIXAdmin3x.varHeaderInsertBy Then
                str &= "|Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(rd("insertby")).ToString & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderLocation Then
                str &= "|Location: " & WELSALIXAdmin3x.varDefLoc & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varHeaderStorage Then
                str &= "|Storage: " & WELSALIXAdmin3x.varHeaderStorageText & "|" & vbCrLf
            End If

            ' Distinct card types are listed in brackets after the payment type. For example, rows
            ' Visa and Master give "Payment Type: Credit Card(Visa,Master)". If no rows have a
            ' card type, nothing is added.
            If tPaymentType = "Credit Card" Then
                '20200618 - credit card type
                Dim conn5 As SqlClient.SqlCommand
                conn5 = getCmd()
                conn5.Connection.Open()
                conn5.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.card_type;"
                conn5.Parameters.AddWithValue("@posuuid", posuuid)
                conn5.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim rd5 As SqlClient.SqlDataReader = conn5.ExecuteReader()
                Dim card_type As String = ""
                While rd5.Read
                    Dim tmp_type As String = rd5("card_type").ToString
                    If tmp_type <> "" Then
                        If card_type = "" Then
                            card_type = tmp_type
                        Else
                            card_type &= "," & tmp_type
                        End If
                    End If
                End While
                rd5.Close()
                conn5.Connection.Close()

                str &= "|Payment Type: " & tPaymentType & If(card_type <> "", "(" & card_type & ")", "") & "|" & vbCrLf

            Else
                str &= "|Payment Type: " & tPaymentType & "|" & vbCrLf
            End If

            ' For the two allowance payment types, the employee's name is looked up from the
            ' customer table through the allowance employee id stored in payment history.
            If tPaymentType = "Allowance (OC)" Or tPaymentType = "Allowance (Entertainment)" Then
                Dim conn6 As SqlClient.SqlCommand
                conn6 = getCmd()
                conn6.Connection.Open()
                conn6.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid " &
                                    "where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                conn6.Parameters.AddWithValue("@posuuid", posuuid)
                conn6.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                Dim rd6 As SqlClient.SqlDataReader = conn6.ExecuteReader()
                ' The query groups by receipt, so at most one row comes back per receipt, and only
                ' the first row is read.
                rd6.Read()
                Dim tParam6 As String = rd6("comname").ToString

                str &= "|Employee's Name: " & tParam6 & "|" & vbCrLf
                rd6.Close()
                conn6.Connection.Close()
            End If

            ' For room service, the room number is the largest room_no recorded in that receipt's
            ' payment history.
            If tPaymentType = "Room Service" Then
                Dim conn5 As SqlClient.SqlCommand
                conn5 = getCmd()
                conn5.Connection.Open()
                conn5.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=@companyid group by pph.posuuid; "
                conn5.Parameters.AddWithValue("@posuuid", posuuid)
                conn5.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                Dim rd5 As SqlClient.SqlDataReader = conn5.ExecuteReader()
                rd5.Read()
                Dim tParam5 As String = rd5("roomNo").ToString

                str &= "|Room No.: " & tParam5 & "|" & vbCrLf
                rd5.Close()
                conn5.Connection.Close()
            End If
            str &= " " & vbCrLf

        End If

        ' The header reader must be closed here, before the shared command runs its next query.
        rd.Close()

        Dim receiptNoStr_partial As String = ""
        ' Collects every receipt's transno for the receipt-number line. For example, two receipts
        ' give "(Receipt No.: T001,T002)".
        conn.CommandText = "select transno from pos where posuuid in (" & receiptNoStr & ") "
        rd = conn.ExecuteReader()
        Do While rd.Read()
            If receiptNoStr_partial = "" Then
                receiptNoStr_partial = rd("transno").ToString
            Else
                receiptNoStr_partial &= "," & rd("transno").ToString
            End If
        Loop
        rd.Close()

        If WELSALIXAdmin3x.varTitleFor80Enabled Then
            str &= "~~font size~~" & WELSALIXAdmin3x.varTitleFor80Font & vbCrLf
            ' The title is chosen in this order: the header record's receipt label, then the
            ' configured 80 mm title, then "Tax Invoice".
            str &= "|" & If(receiptTitle <> "", receiptTitle, If(WELSALIXAdmin3x.varTitleFor80 <> "", WELSALIXAdmin3x.varTitleFor80, "Tax Invoice")) & "|" & vbCrLf
        End If
        str &= "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbCrLf
        str &= "|(" & If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.") & ": " & receiptNoStr_partial & ")|" & vbCrLf

        '************* Below are the part to select info from Posdetail *************
        '*****************************************************************************
        Dim Array1 As New List(Of String)

        'itemdetail
        Dim item_uuid As String = posuuid.ToString.Replace("'", "").Replace(",", "','")
        ' Quotes are removed from the ids and the commas become "','", producing a quoted list for
        ' the item count. That count sizes the taxitem array.
        Dim item_count As Integer = tax_cls.getItemCountInPOSDetail(item_uuid, dummy_)
        ' A VB array bound gives item_count + 1 slots. Slots never filled keep their default
        ' fields and are skipped in the tax summary.
        Dim taxitem(item_count) As ixlavel.clsTax.itemdetail
        Dim vali = 0

        Dim total_item_qty As Decimal = 0
        Dim total_item_discount As Decimal = 0
        Dim item_instruction As String = ""
        Dim total_item_qty_order As Decimal = 0
        Dim service_charge_amount As Double = 0
        Dim service_charge_type As String = ""
        Dim o_tax_amount As Double = 0

        'Discount
        Dim sqlstr3 As String = "select * , " &
                       "case when pd.discount = 0 then 0 else ROUND(pd.discount / pd.price / pd.itemqty * 100, 2) end AS [percent],taxcode.taxcode, pd.sequence as hide_from_receipt " &
                       "from pos p left join posdetail pd on pd.posuuid = p.posuuid " &
                       "left join pos_detail_ext ext on ext.posdtluuid = pd.posdetailuuid " &
                       "left join pos_payment pp on pp.posuuid = p.posuuid " &
                       "Left join inventoryitem i On pd.itemuuid = i.itemuuid " &
               "Left Join unit u On pd.unituuid = u.unituuid " &
               "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                       "LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid " &
                       "where p.companyid = @companyid and p.posuuid in (" & receiptNoStr & ");"

        conn.CommandText = sqlstr3
        conn.CommandText = ixlavel.tsql_mysql.t_my_select(conn.CommandText)
        rd = conn.ExecuteReader()

        str &= "~~column size~~||" & vbCrLf
        str &= " " & vbCrLf

        ' arrCol(0) is a two-column item layout and arrCol(1) a five-column one. Both are handed
        ' to the item-detail formatter, and the five-column layout is written here for the column
        ' headings.
        Dim arrCol As String() = New String(1) {}
        arrCol(0) &= "~~column size~~720|130" & vbCrLf
        arrCol(0) &= "~~alignDef~~L|R" & vbCrLf
        arrCol(1) &= "~~column size~~290|90|170|170|130" & vbCrLf
        arrCol(1) &= "~~alignDef~~L|L|R|R|R" & vbCrLf
        str &= arrCol(1)
        ' The fifth heading is left blank unless tax codes are printed.
        str &= "ITEM|QTY|UNIT PRICE|TOTAL|" & If(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
        str &= "~~dottedline~~" & vbCrLf
        str &= "~~font style~~default" & vbCrLf

        Dim itemcount As Integer = 0

        Dim pos_offline_voucher_redeem As New Dictionary(Of String, Double)
        Dim pos_offline_rounding_adjustment As New Dictionary(Of String, Double)
        ' Each row is one item line of one receipt, and the receipt-level columns (service charge,
        ' amount, rounding) repeat on every line of that receipt.
        While rd.Read()
            Dim trans_No As String = rd("transno").ToString
            Dim item_id As String = rd("itemuuid").ToString
            ' The line total is price times quantity before discount. For example, 2 at 10.50
            ' gives 21.
            Dim item_price As Double = Val(rd("price").ToString) * Val(rd("itemqty").ToString) 'total unit price
            Dim item_money As String = item_price.ToString
            Dim unit_price As String = rd("price").ToString
            Dim item_qty As String = rd("itemqty").ToString
            Dim item_code As String = rd("itemcode").ToString
            Dim display_text As String = item_code
            Dim item_desc As String = rd("itemdesc").ToString
            Dim item_remark As String = rd("remark").ToString
            Dim item_serial As String = rd("serialno").ToString
            Dim item_Disc As String = rd("discount").ToString
            Dim item_percent As String = rd("percent").ToString
            Dim item_unit As String = rd("unitname").ToString
            Dim item_option As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dt_pos_option, rd("posdetailuuid").ToString)
            item_instruction = rd("instruction").ToString
            Dim item_voucher As String = rd("voucher").ToString
            Dim pos_detail As String = rd("posdetailuuid").ToString
            Dim item_admin_uuid As String = rd("adminuuid").ToString
            Dim set_uuid As String = rd("setid").ToString

            Dim tax_type As String = rd("tax_type").ToString
            Dim tax_amount As Double = Val(rd("tax_amount").ToString)
            Dim hide_from_receipt As Integer = Val(rd("hide_from_receipt").ToString)
            Dim tax_code As String = rd("taxcode").ToString.Replace("'", "")
            Dim nick_name As String = rd("nickname").ToString.Replace("'", "")
            Dim serial_ctrl_online As Integer = Val(rd("serial_ctrl_online").ToString.Replace("'", ""))
            Dim item_exchange_remark As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dt_goods_exchange, rd("posdetailuuid").ToString.Replace("'", ""))

            ' With nick-name display enabled, a non-empty nick name replaces the item code.
            ' display_text has already kept the original code.
            If WELSALIXAdmin3x.varDtlNameWithNick Then
                If Not nick_name = "" Then
                    item_code = nick_name
                End If
            End If

            service_charge_amount = Val(rd("s_charge_amount").ToString)
            service_charge_type = rd("s_charge_type").ToString
            o_tax_amount = rd("otax_amount").ToString

            Array1.Add(item_id & "~~" & item_money & "~~" & item_qty & "~~" & item_Disc)
            Dim detail_text As String = ""
            ' Set component rows, marked by setid "1", get a "--" prefix and are left out of
            ' taxitem. Depending on the setting, they are either skipped entirely or printed
            ' without affecting the totals.
            If set_uuid = "1" Then
                detail_text = "--"
                If WELSALIXAdmin3x.varDtlHideSetDetails Then
                    Continue While
                End If
            Else
                itemcount += 1
                detail_text = ""

                Dim UnitPriceBeforeDisc As Double = unit_price
                taxitem(vali).itemuuid = item_id
                ' The taxed unit price is the unit price after the line's percent discount. For
                ' example, 10 at 20% gives 8.
                taxitem(vali).unitPrice = UnitPriceBeforeDisc - UnitPriceBeforeDisc * Val(item_percent) / 100
                taxitem(vali).qty = item_qty
                taxitem(vali).discount_percentage = item_percent
                ' A positive tax amount is turned into a tax string by tax_cls. An inclusive type
                ' with no amount is recorded as "0% incl", so it still forms a group in the tax
                ' summary.
                If tax_amount > 0 Then
                    Dim tax_string As String = tax_cls.getTaxChargeString(tax_type, tax_amount)
                    taxitem(vali).tax = tax_string
                    taxitem(vali).tax_type = tax_type

                ElseIf tax_type = "Inclusive Percentage" Then
                    taxitem(vali).tax = "0% incl"
                End If

                vali += 1
            End If

            str &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSize.ToString & vbCrLf

            str &= prepareReceiptString80_itemDtl_2(detail_text, posuuid, item_id, item_money, unit_price, item_qty, item_code, item_desc, item_remark, item_serial, item_Disc, item_unit, item_option, item_instruction, item_voucher, pos_detail, type, item_admin_uuid, set_uuid, tax_type, tax_amount, hide_from_receipt, tax_code, dt_inv_barcode, serial_ctrl_online, nick_name, item_exchange_remark, display_text, arrCol, False)

            str &= "~~font size~~default" & vbCrLf

            ' An extra row under each item shows which receipt the item came from, because the
            ' lines of several receipts are printed together.
            str &= "(" & trans_No & ")||||" & vbCrLf

            total_item_discount += Val(item_Disc)
            ' total_item_qty sums the gross line amounts (price times quantity), not quantities.
            total_item_qty += Val(item_money)

            ' The item count uses only lines whose sequence value (hide_from_receipt) is 0.
            If hide_from_receipt = 0 Then
                total_item_qty_order = total_item_qty_order + Val(item_qty)
            End If

            ' Only the first row of each receipt is kept for its paid amount and rounding
            ' adjustment. Otherwise the repeated receipt-level values would be counted once per
            ' item line.
            If Not pos_offline_voucher_redeem.ContainsKey(rd("posuuid").ToString) Then
                pos_offline_voucher_redeem.Add(rd("posuuid").ToString, rd("amount").ToString)
            End If

            If Not pos_offline_rounding_adjustment.ContainsKey(rd("posuuid").ToString) Then
                pos_offline_rounding_adjustment.Add(rd("posuuid").ToString, rd("rounding_adjustment").ToString)
            End If

        End While

        rd.Close()

        str &= "~~dashline~~" & vbCrLf

        ' Tendered is summed from the bulk-payment history of the listed receipts, leaving out
        ' voided receipts.
        conn.CommandText = "SELECT p.posuuid,p.transno,create_date,pph.tendered FROM bulk_payment bp LEFT JOIN pos p ON p.posuuid = bp.posuuid LEFT JOIN pos_payment_hist pph ON pph.pos_payment_hist_uuid = bp.pos_paymentuuid WHERE bp.companyid = @companyid and p.posuuid in (" & receiptNoStr & ") AND (p.void = 0 OR p.void IS NULL); "
        rd = conn.ExecuteReader()
        Dim tendered As Double = 0

        While rd.Read
            Try
                tendered += rd("tendered")
            Catch ex As Exception
                tendered = 0
            End Try


        End While


        Dim T1 As Double = 0
        Dim payable_grand_total As Double = 0
        Dim T2 As Double = 0
        Dim discountedGrandTotal As Decimal
        Dim discVariableName As String = ""
        Dim autoDiscVal As String = ""
        Dim autoDisc As String() = New String(5) {"0", "", "", "", "0", ""}

        ' T1 is the grand total of the taxitem lines before any extra discount.
        T1 = tax_cls.getGrandTotalBeforeExtraDiscount(taxitem)

        ' If no auto-discount rule is found for the empty variable name and member auto-discount
        ' is enabled, the lookup is repeated with all arguments empty.
        autoDiscVal = pos_cls.getAutoDiscountData(discVariableName, "", "")
        If WELSALIXAdmin3x.varAutoDiscountMember = True And autoDiscVal = "" Then
            autoDiscVal = pos_cls.getAutoDiscountData("", "", "")
        End If

        If autoDiscVal <> "" Then
            ' Rules are separated by "|" and their fields by "~". Field 1 is the discount value,
            ' field 2 the type and field 3 the minimum sale. A rule with a zero minimum or a zero
            ' value is ignored.
            Dim autoDiscArr As String() = autoDiscVal.Split("|")
            For Each rte As String In autoDiscArr
                autoDisc = rte.Split("~")
                '20220420 - auto disc
                discountedGrandTotal = pos_cls.calcSales(discVariableName, autoDisc, Val(frmBulkPayment.txtGrandTotal.Text), "", 0)
                Dim minSaleAmt As String = autoDisc(3)
                Dim discAmt As String = autoDisc(1)
                Dim discType As String = autoDisc(2)
                If Val(minSaleAmt) > 0 And Val(discAmt) > 0 Then
                    ' The first rule whose minimum is met sets T2 and ends the search. For
                    ' example, Percent 10 on a T1 of 200 gives T2 = 20.00, and Amount 15 gives
                    ' 15.00.
                    If discountedGrandTotal >= Val(minSaleAmt) Then
                        If discType = "Percent" Then
                            T2 = (Val(T1) * Val(discAmt) / 100).ToString("0.00")
                        ElseIf discType = "Amount" Then
                            T2 = (Val(discAmt)).ToString("0.00")
                        End If
                        Exit For
                    Else
                        T2 = T2.ToString("0.00")
                    End If
                End If
            Next
        End If

        'Voucher
        Dim DT As New DataTable
        ' Loads the offline voucher rows into DT and returns the voucher balance that is applied
        ' alongside the extra discount.
        Dim VoucherBal As Double = pos_cls.loadOfflineVoucher(DT, posuuid, T1)
        'Sales Statistics
        Dim service_charge_AllClass As String = ""

        Dim string_serviceCharge As String = tax_cls.getServiceChargeString(service_charge_type, service_charge_amount)
        '20240207 - T3 change
        Dim T3 As Double = 0
        Dim T6 As Double = 0
        Dim T4 As Double = 0

        Dim vouchertmp As Double = VoucherBal
        ' The voucher is capped so that extra discount plus voucher never exceeds T1. For example,
        ' T1 100, T2 30 and voucher 90 reduce the voucher to 70.
        If T2 + vouchertmp > T1 And vouchertmp > 0 Then
            vouchertmp = T1 - T2
        End If

        ' T4 is the value including inclusive tax and service charge, and T6 is the taxed amount.
        ' Both are computed after the extra discount and the capped voucher. T3 is passed to both
        ' calls and is printed afterwards as the service charge.
        T4 = tax_cls.getTotalValueInclusiveTaxAndSrvc(taxitem, T1, T2 + vouchertmp, T3, service_charge_amount, service_charge_type)
        T6 = tax_cls.getTotalValueTaxed(taxitem, T1, T2 + vouchertmp, T3, o_tax_amount)

        service_charge_AllClass = T3.ToString("0.00")

        If type.PaymentInfo Then
            str &= "~~dottedline~~" & vbCrLf

            If WELSALIXAdmin3x.varFooterItemCount Then
                str &= "Item Count|||" & total_item_qty_order.ToString & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterTotal Then
                ' Total adds the line discounts back to T1, showing the amount before line
                ' discounts.
                str &= "Total |||" & FormatNumber(Val((T1 + total_item_discount).ToString("0.00")), , , , ) & "|" & vbCrLf
            End If

            ' The discount row is printed whenever any line discount exists, even if the setting
            ' is off.
            If WELSALIXAdmin3x.varFooterDisc Or total_item_discount > 0 Then
                str &= WELSALIXAdmin3x.varFooterDiscText & "|||" & FormatNumber(Val(total_item_discount.ToString("0.00")), , , , ) & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterGrand Then
                str &= "Grand|||" & FormatNumber(Val(T1.ToString("0.00")), , , , ) & "|" & vbCrLf
            End If

            ' T1 is set to 1 only to avoid dividing by zero in the percentage below. The Grand row
            ' has already been written with the real value.
            If T1 = 0 Then T1 = 1

            If WELSALIXAdmin3x.varFooterExtraDisc Or T2 > 0 Then
                ' The percentage is T2 / T1 * 100, rounded half away from zero to the configured
                ' decimals. For example, 10 off 200 gives 5.00%.
                str &= "Extra Disc (" & (Math.Round((T2 / T1 * 100), WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero)).ToString("0.00") & "%)|||" & FormatNumber(Val(T2.ToString("0.00")), , , , ) & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterSrvc Then
                str &= WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & string_serviceCharge & ")", "") & "|||" & FormatNumber(Val(service_charge_AllClass), , , , ) & "|" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterTax Then
                Dim tax_amount_header As String = ""
                If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                    tax_amount_header = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
                End If
                str &= WELSALIXAdmin3x.varTaxLabel & tax_amount_header & "|||" & FormatNumber(Val(T6.ToString("0.00")), , , , ) & "|" & vbCrLf

            End If

            Dim grand_total_not_rounded As Decimal = roundup(T4 + T6, 0.05)
            grand_total_not_rounded = 0
            ' The nett figure printed and used for change is the sum of the paid amount recorded
            ' once per receipt.
            For Each pair As KeyValuePair(Of String, Double) In pos_offline_voucher_redeem
                grand_total_not_rounded += pair.Value
            Next

            'grand total 
            If WELSALIXAdmin3x.varFooterRoundUp Then
                str &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf

                '20230106 - Rounding value
                If grand_total_not_rounded <= 0 Then
                    str &= "Rounding|||0.00|" & vbCrLf
                Else
                    Dim total_round_up_amount As Double = 0
                    For Each pair As KeyValuePair(Of String, Double) In pos_offline_rounding_adjustment
                        total_round_up_amount += pair.Value
                    Next
                    str &= "Rounding|||" & total_round_up_amount.ToString("0.00") & "|" & vbCrLf

                End If
                str &= "~~font size~~default" & vbCrLf

            End If

            If WELSALIXAdmin3x.varFooterNett Then
                str &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
                str &= "~~dottedline~~" & vbCrLf
                str &= WELSALIXAdmin3x.varTextNett & "|||" & FormatNumber(Val(grand_total_not_rounded.ToString("0.00")), , , , ) & "|" & vbCrLf
                str &= "~~font size~~default" & vbCrLf
            End If

            If WELSALIXAdmin3x.varFooterTendered And tendered <> 0 Then
                str &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
                str &= "Tendered|||" & FormatNumber(Val(tendered.ToString("0.00")), , , , ) & "|" & vbCrLf
                str &= "~~font size~~default" & vbCrLf
            End If

            ' Change is tendered minus nett. For example, 100 - 87.35 gives 12.65. The row is left
            ' out when they are equal.
            If WELSALIXAdmin3x.varFooterChange And tendered - grand_total_not_rounded <> 0 Then
                str &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
                str &= "Change|||" & (tendered - grand_total_not_rounded).ToString("0.00") & "|" & vbCrLf
                str &= "~~font size~~default" & vbCrLf
            End If

            str &= "~~dottedline~~" & vbCrLf
            str &= "~~dottedline~~" & vbCrLf
            ' Footer text uses its own three-column layout, aligned from varFooterAlignment rather
            ' than the header alignment.
            Dim arrColInner As String = "~~column size~~3|821|3" & vbCrLf
            If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
                arrColInner &= "~~alignDef~~L|L|L" & vbCrLf
            ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
                arrColInner &= "~~alignDef~~R|R|R" & vbCrLf
            Else
                arrColInner &= "~~alignDef~~C|C|C" & vbCrLf
            End If
            ' item_instruction holds the instruction of the last item row read, because the loop
            ' overwrites it on every row.
            If item_instruction <> "" Then
                str &= " " & vbCrLf
                str &= arrColInner
                str &= "|" & item_instruction & "|" & vbCrLf
            End If
            str &= " " & vbCrLf

            Dim tPaymentType2 As String = ""
            Try
                tPaymentType2 = tPaymentType
            Catch ex As Exception
                tPaymentType2 = "Cash"
            End Try

            ' An underpaid cash sale counts as an order receipt and follows the order-receipt
            ' footer setting. Every other case follows the normal receipt footer setting.
            If tendered < grand_total_not_rounded And tPaymentType2 = "Cash" Then
                If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                    str &= arrColInner
                    ' Each line feed in the configured footer becomes a ~~newline~~ marker, so the
                    ' footer stays a single script row.
                    str &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            Else
                If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                    str &= arrColInner
                    str &= "|" & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If
            str &= "~~column size~~||" & vbCrLf
            str &= " " & vbCrLf

            ' The tax summary table has a narrow empty first column, then the tax group, the
            ' amount before tax and the tax.
            str &= "~~column size~~30|300||" & vbCrLf
            str &= "~~alignDef~~|L|R|R" & vbCrLf

            str &= "|" & WELSALIXAdmin3x.varTaxLabel & " summary |Amount|Tax" & vbCrLf
            str &= "~~dashline~~" & vbCrLf

            Dim clear_arr(1) As ixlavel.clsTax.itemdetail
            Dim tax_type_en As New Dictionary(Of String, Double)
            Dim string_en As New Dictionary(Of String, String)
            Dim amount_en As New Dictionary(Of String, Double)
            For Each v As ixlavel.clsTax.itemdetail In taxitem
                ' Slots of the oversized taxitem array that were never filled have all three
                ' fields Nothing and are skipped.
                If Not v.itemuuid Is Nothing Or Not v.tax Is Nothing Or Not v.tax_type Is Nothing Then
                    ' Each item is copied into slot 0 of a scratch array with Nothing replaced by
                    ' empty strings, so that the tax helpers compute values for this item alone.
                    clear_arr(0).unitPrice = v.unitPrice
                    clear_arr(0).qty = v.qty
                    clear_arr(0).discount_percentage = v.discount_percentage
                    clear_arr(0).tax = If(v.tax Is Nothing, "", v.tax)
                    clear_arr(0).tax_type = If(v.tax_type Is Nothing, "", v.tax_type)
                    clear_arr(0).itemuuid = v.itemuuid
                    Dim total_includst_tax As Double = 0
                    Dim T4t = tax_cls.getTotalValueInclusiveTaxAndSrvc(clear_arr, T1, T2 + VoucherBal, total_includst_tax, string_serviceCharge, service_charge_type)
                    Dim T6t = tax_cls.getTotalValueTaxed(clear_arr, T1, T2 + VoucherBal, T3, o_tax_amount)

                    Dim tax_code As String = inventory3x_cls.getTaxCode(v.itemuuid)
                    ' The group key combines the item's tax code with its rate, with "incl"
                    ' removed. For example, "6% incl" and "6%" under code SR both fall into "SR -
                    ' 6%".
                    Dim tax_type_name As String = tax_code & " - " & clear_arr(0).tax.Replace("incl", "").Trim

                    Dim value_before_tax As Double = 0
                    ' For inclusive tax, the pre-tax unit value comes from getValueBeforeTax.
                    ' Otherwise, the item's T4t is divided by its quantity. Both cases are
                    ' multiplied back by quantity when added to the group amount.
                    If clear_arr(0).tax_type.Contains("Inclusive") Then
                        value_before_tax = tax_cls.getValueBeforeTax(v.unitPrice, clear_arr(0).tax_type, v.tax)
                    Else
                        value_before_tax = T4t / v.qty
                    End If

                    Dim DicVal As Double = 0
                    ' The first item of a group creates its entries, and later items add their tax
                    ' and pre-tax amount to the same key.
                    If tax_type_en.TryGetValue(tax_type_name, DicVal) = False Then
                        tax_type_en.Add(tax_type_name, T6t)
                        string_en.Add(tax_type_name, tax_code)
                        amount_en.Add(tax_type_name, value_before_tax * v.qty)
                    Else
                        tax_type_en(tax_type_name) = tax_type_en(tax_type_name) + T6t
                        amount_en(tax_type_name) = amount_en(tax_type_name) + (value_before_tax * v.qty)
                    End If
                End If
            Next

            For Each v As KeyValuePair(Of String, Double) In tax_type_en
                Dim tax_percent As String = ""

                If T4 = 0 Then
                    ' The rate shown is the group's tax divided by its pre-tax amount, rounded to
                    ' a whole percent. For example, 6 on 100 prints 6.00%. When T4 is zero, the
                    ' tax itself is multiplied by 100.
                    tax_percent = Math.Round((tax_type_en.Item(v.Key) / 1) * 100, 0).ToString("0.00")
                Else
                    tax_percent = tax_type_en.Item(v.Key) / amount_en.Item(v.Key) * 100
                    tax_percent = Math.Round((tax_type_en.Item(v.Key) / amount_en.Item(v.Key) * 100), 0).ToString("0.00")
                End If

                ' Groups whose pre-tax amount is zero or negative are not listed.
                If amount_en.Item(v.Key) > 0 Then
                    str &= "|" & string_en.Item(v.Key) & "(" & tax_percent & "%)|" & FormatNumber(Val(amount_en.Item(v.Key).ToString("0.00")), , , , ) & "|" & FormatNumber(Val(tax_type_en.Item(v.Key).ToString("0.00")), , , , ) & vbCrLf
                End If
            Next

            str &= "~~dashline~~" & vbCrLf
            ' The summary total prints the overall T6, not the sum of the group rows.
            str &= "|Total :||" & T6.ToString("0.00") & vbCrLf
            str &= "~~column size~~||" & vbCrLf
            str &= " " & vbCrLf

            str &= "~~column size~~300|" & vbCrLf
            str &= "~~alignDef~~L|L" & vbCrLf
            str &= "~~dottedline~~" & vbCrLf
            If WELSALIXAdmin3x.varHeaderInsertBy Then
                If WELSALIXAdmin3x.varHeaderInsertBy Then
                    str &= "Print |: " & Date.Today & vbCrLf
                End If

            End If
        End If

        ' This closes the bulk-payment reader, which stays open through the totals, before the
        ' shared connection is closed.
        rd.Close()

        conn.Connection.Close()

        Return str
    End Function


End Class
