' Builds the A4 receipt for one POS transaction as a text template: lines of ~~tag~~ layout
' markers and rows of pipe-separated cells, returned as a single string. The function reads the
' transaction header row, then the line items, payment rows and payment history from the database,
' and keeps or drops each part according to the WELSALIXAdmin3x switches. Sections are appended in
' a fixed order: header and company block, customer and transaction details, optional job,
' appointment and vehicle blocks, the item table, attachments and locker, the totals footer,
' payment details, footer text and the tax summary. An array of item details is filled during the
' item loop and later feeds the tax_cls totals and the tax summary, so the item loop has to run
' before the footer. When dummy is true, the pos, pos_payment and posdetail queries read tables
' with the "_dummy" suffix.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting.BarCode
Imports Zen.Barcode
Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient
Imports JalveRio.tax_cls
Imports ixlavel
Imports CommonTools

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns the complete receipt template for posuuid, or an empty string when posuuid is empty.
    ''' The single command sqlCmd and its reader rowcno are shared across the header, category, item
    ''' and payment queries. Smaller blocks open their own commands and connections and close them
    ''' right away.
    ''' </summary>
    Function prepareReceiptA4layout9(ByVal rpt_type As clsReportPrinter3x.rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim cache As String = ""
        ' The suffix is appended directly to the pos, pos_payment and posdetail table names in
        ' later queries, so dummy = True reads e.g. "pos_dummy" and "posdetail_dummy" instead of
        ' the live tables. The pos_cls caches are keyed only by posuuid and do not take the
        ' suffix.
        If dummy = True Then
            cache = "_dummy"
        End If
        ' Returning before any database work means an empty posuuid produces an empty template,
        ' not a query that finds no row.
        If posuuid = "" Then
            Return ""
        End If
        ' Used wherever the posuuid is spliced into SQL text rather than bound as @posuuid.
        ' Doubling each single quote keeps a quote inside the value from closing the string
        ' literal.
        Dim sqlPosuuid As String = posuuid.Replace("'", "''")
        ' Both cached tables are looked up per item during the item loop. The option table is
        ' searched by posdetailuuid, and the barcode table is handed to
        ' prepareReceiptString_itemDtl with every row.
        Dim doc_option_dt As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim barcode_dt As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim gdexchangeDet As New DataTable
        ' When goods-exchange detail is switched off, gdexchangeDet is Nothing, and each item's
        ' getGoodsExchangeInPOSDtlFromDT call receives Nothing in place of a table.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            gdexchangeDet = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            gdexchangeDet = Nothing
        End If

        ' This connection stays open for the whole function and is closed only at the end. The
        ' @posuuid parameter added below is reused by every later CommandText on sqlCmd that
        ' refers to @posuuid, such as the category and payment queries.
        Dim sqlCmd As SqlCommand = getCmd()
        sqlCmd.Connection.Open()
        Dim template As String = ""
        sqlCmd.Parameters.AddWithValue("@posuuid", posuuid)
        ' The header query left-joins customer, payment, payment type, table layout, custom POS
        ' header and customer terms onto the pos row. Because pos_payment is joined, more than one
        ' row can come back, but only the first row is read below.
        sqlCmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.remark,c.gstno,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & cache & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & cache & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid
        Dim rowcno As SqlDataReader = sqlCmd.ExecuteReader
        ' The result of Read is not checked. If no pos row matches posuuid and the company, the
        ' Item calls that follow raise an exception instead of returning an empty template.
        rowcno.Read()
        Dim personid As String = rowcno.Item("personid").ToString
        Dim transno As String = rowcno.Item("transno").ToString

        ' Formats the transaction date with the configured header date format followed by a
        ' 12-hour clock with AM/PM. For example, a format of "dd/MM/yyyy" gives day/month/year,
        ' then hours:minutes:seconds and AM or PM.
        Dim transdate As String = Date.Parse(rowcno.Item("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' The payment type shown on the receipt comes from runningReceipt3x rather than from the
        ' joined t.payment_type column. Later branches compare it with literal names such as
        ' "Cash", "Credit Card", "Room Service" and "Voucher".
        Dim paymenttype As String = runningReceipt3x.getPaymenttype(posuuid)
        Dim comname As String = rowcno.Item("comname").ToString
        Dim contactPerson As String = rowcno.Item("contact_person").ToString
        Dim companyfax As String = rowcno.Item("office_no").ToString
        Dim companyemail As String = rowcno.Item("email").ToString
        Dim companygst As String = rowcno.Item("gstno").ToString
        Dim terms As String = rowcno.Item("verbal").ToString
        Dim status As String = rowcno.Item("status").ToString
        Dim customeruuid As String = rowcno.Item("customeruuid").ToString

        Dim remark As String = rowcno.Item("remark").ToString

        Dim pickupdate As String = ""
        Dim pickuplabel As String = ""

        Dim pickupdonedate As String = ""
        Dim pickupdonelabel As String = ""

        ' A pickup date is printed only when the column is non-empty and its year is later than
        ' 2010. If parsing fails, TryParse leaves Date.MinValue, whose year is 1, so the row is
        ' skipped. The done date is checked only inside a valid pickup date, and any exception
        ' leaves all four strings blank.
        If WELSALIXAdmin3x.varHeaderPickupDate = True Then
            Try
                Dim dPickDate As Date
                Date.TryParse(rowcno.Item("duedate").ToString, dPickDate)
                If (rowcno.Item("duedate").ToString <> "" And dPickDate.Year > Val("2010")) Then
                    pickupdate = dPickDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    pickuplabel = "Pickup Date: "

                    Dim dPickDoneDate As Date
                    Date.TryParse(rowcno.Item("pickup_donedate").ToString, dPickDoneDate)
                    If (rowcno.Item("pickup_donedate").ToString <> "" And dPickDoneDate.Year > Val("2010")) Then
                        pickupdonedate = dPickDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        pickupdonelabel = "Pickup Done Date: "
                    End If

                End If
            Catch ex As Exception

            End Try
        End If

        Dim warrantydate As String = ""
        Dim warrantylabel As String = ""

        Dim warrantydonedate As String = ""
        Dim warrantydonelabel As String = ""

        ' Follows the same rules as the pickup block: the date must be non-empty with a year after
        ' 2010, and the done date is checked only when the warranty date itself passed that test.
        If WELSALIXAdmin3x.varHeaderWarrantyDate = True Then
            Try
                Dim dWarrantyDate As Date
                Date.TryParse(rowcno.Item("warrantydate").ToString, dWarrantyDate)
                If (rowcno.Item("warrantydate").ToString <> "" And dWarrantyDate.Year > Val("2010")) Then
                    warrantydate = dWarrantyDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    warrantylabel = "Warranty Date: "

                    Dim dWarrantyDoneDate As Date
                    Date.TryParse(rowcno.Item("warranty_donedate").ToString, dWarrantyDoneDate)
                    If (rowcno.Item("warranty_donedate").ToString <> "" And dWarrantyDoneDate.Year > Val("2010")) Then
                        warrantydonedate = dWarrantyDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        ' The done-date label for warranty reads "Warranty End" rather than
                        ' following the "... Done Date" wording of the pickup and service blocks.
                        warrantydonelabel = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Dim servicedate As String = ""
        Dim servicelabel As String = ""

        Dim servicedonedate As String = ""
        Dim servicedonelabel As String = ""

        ' Follows the same year-after-2010 rule for the service date and its done date. Any
        ' exception here also leaves the label and value strings empty, so nothing is printed for
        ' them.
        If WELSALIXAdmin3x.varHeaderServiceDate = True Then
            Try
                Dim dServiceDate As Date
                Date.TryParse(rowcno.Item("servicedate").ToString, dServiceDate)
                If (rowcno.Item("servicedate").ToString <> "" And dServiceDate.Year > Val("2010")) Then
                    servicedate = dServiceDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    servicelabel = "Service Date: "

                    Dim dServiceDateDate As Date
                    Date.TryParse(rowcno.Item("service_donedate").ToString, dServiceDateDate)
                    If (rowcno.Item("service_donedate").ToString <> "" And dServiceDateDate.Year > Val("2010")) Then
                        servicedonedate = dServiceDateDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        servicedonelabel = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If


        '1 ----------------Receipt Header----------------
        template = template & " " & vbCrLf
        ' Everything from this marker up to the "~~header end~~" written before the item rows
        ' forms the header part of the template. It starts with the A4 left and right margins
        ' taken from settings.
        template = template & "~~header start~~" & vbCrLf
        template = template & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        template = template & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        ' The corporate logo marker is written when either the custom receipt image or the
        ' both-images option is on. The second, header image is placed separately further down
        ' when varUseBothImage is set.
        If WELSALIXAdmin3x.varReceiptImageCustom = True Or WELSALIXAdmin3x.varUseBothImage = True Then
            template = template & "~~corporate logo~~" & vbCrLf
        End If

        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            ' The receipt number is wrapped in barcode start and end markers, so the barcode
            ' encodes transno exactly as it is stored.
            template = template & "~~barcode_start~~" & transno & "~~barcode_end~~" & vbCrLf
        End If

        'default title
        Dim titleFormat As String = ""
        ' The title block is only built here. Each company-header branch below appends it after
        ' its own header lines. It uses three columns with the title in the centre cell at the
        ' configured bold font size, and then resets the font size to default.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            titleFormat = titleFormat & "~~column size~~|||" & vbCrLf
            titleFormat = titleFormat & "~~alignDef~~L|C|R" & vbCrLf
            titleFormat = titleFormat & "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            titleFormat = titleFormat & "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            titleFormat = titleFormat & "~~font size~~default" & vbCrLf
        End If

        Dim OpenedBy As String = ""
        Dim OpenByLabel As String = ""
        ' The opener is shown only when personid is numerically greater than zero. Val returns 0
        ' for empty or non-numeric text, so in that case both the label and the name stay empty.
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            If Val(rowcno.Item("personid").ToString) > 0 Then
                OpenByLabel = "Opened By: "
                OpenedBy = WELSALIX3x.getAdminUserCodeFromAdminID(rowcno.Item("personid")).ToString
            End If
        End If

        Dim insertBy As String = ""
        Dim insertBylabel As String = ""

        If WELSALIXAdmin3x.varHeaderInsertBy = True Then
            ' The user code for insertby is looked up twice, once to test it and once to store it.
            ' Both the label and the value are set only when the lookup returns a non-empty code.
            If WELSALIX3x.getAdminUserCodeFromAdminID(rowcno.Item("insertby")) <> "" Then
                insertBy = WELSALIX3x.getAdminUserCodeFromAdminID(rowcno.Item("insertby"))
                insertBylabel = "Insert By: "
            End If
        End If

        Dim eStaffName As String = ""
        Dim rRoomNo As String = ""

        ' For the two allowance payment types, a separate connection groups the payment history by
        ' posuuid, which gives one row carrying the MAX employee name. The Read result is not
        ' checked, so a transaction with no history row raises an exception at the Item call.
        If paymenttype = "Allowance (OC)" Or paymenttype = "Allowance (Entertainment)" Then
            Dim sqlCmd2 As SqlCommand = getCmd()
            sqlCmd2.Connection.Open()
            sqlCmd2.Parameters.AddWithValue("@posuuid", posuuid)
            sqlCmd2.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            Dim row2 As SqlDataReader = sqlCmd2.ExecuteReader
            row2.Read()


            eStaffName = row2.Item("comname").ToString


            row2.Close()
            sqlCmd2.Connection.Close()
        End If

        ' For room service, the room number is taken as the MAX room_no over the transaction's
        ' payment history rows. It opens its own connection, just like the allowance query above.
        If paymenttype = "Room Service" Then
            Dim sqlCmd2 As SqlCommand = getCmd()
            sqlCmd2.Connection.Open()
            sqlCmd2.Parameters.AddWithValue("@posuuid", posuuid)
            sqlCmd2.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            Dim row2 As SqlDataReader = sqlCmd2.ExecuteReader
            row2.Read()


            rRoomNo = row2.Item("roomNo").ToString


            row2.Close()
            sqlCmd2.Connection.Close()
        End If

        Dim ccType As String = ""
        ' Grouping by card_type returns each distinct card type once. The non-empty types are
        ' joined with commas, so rows with types X and Y give "X,Y", which is later shown in
        ' parentheses after the payment type.
        If paymenttype = "Credit Card" Then
            Dim sqlCmd2 As SqlCommand = getCmd()
            sqlCmd2.Connection.Open()
            sqlCmd2.Parameters.AddWithValue("@posuuid", posuuid)
            sqlCmd2.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"
            Dim row2 As SqlDataReader = sqlCmd2.ExecuteReader
            While row2.Read


                Dim ctt As String = row2.Item("card_type").ToString
                If ctt <> "" Then
                    If ccType = "" Then
                        ccType = ctt
                    Else
                        ccType = ccType & "," & ctt
                    End If
                End If

            End While


            row2.Close()
            sqlCmd2.Connection.Close()
        End If

        Dim transdetail As String = ""
        ' Builds two cells separated by a single pipe: labels on the left, values on the right,
        ' each ending in ~~newline~~ so that the rows line up. Every optional label uses the same
        ' condition as its value. If, for example, OpenedBy is empty, both "Opened By:" and its
        ' value are left out, and the two columns keep the same number of lines.
        transdetail = (If(WELSALIXAdmin3x.varReceiptNoLabel = "", "Receipt No. : ~~newline~~", WELSALIXAdmin3x.varReceiptNoLabel & ": ~~newline~~") &
                        "Date: ~~newline~~" &
                        If(OpenByLabel & OpenedBy <> "", OpenByLabel & "~~newline~~", "") &
                        If(insertBylabel & insertBy <> "", insertBylabel & "~~newline~~", "") &
                        If(WELSALIXAdmin3x.varHeaderLocation = True And WELSALIXAdmin3x.varDefLoc <> "", "Location: ~~newline~~", "") &
                        If(WELSALIXAdmin3x.varHeaderStorage = True And WELSALIXAdmin3x.varHeaderStorageText <> "", "Storage: ~~newline~~", "") &
                        "Payment Type: ~~newline~~" &
                        If(eStaffName <> "", "Employee's Name: ~~newline~~", "") &
                        If(rRoomNo <> "", "Room No.: ~~newline~~", "") &
                        "|" &
                        transno & "~~newline~~" & transdate & "~~newline~~" &
                        If((OpenByLabel & OpenedBy) <> "", OpenedBy & "~~newline~~", "") &
                        If(insertBylabel & insertBy <> "", insertBy & "~~newline~~", "") &
                        If(WELSALIXAdmin3x.varHeaderLocation = True And WELSALIXAdmin3x.varDefLoc <> "", WELSALIXAdmin3x.varDefLoc & "~~newline~~", "") &
                        If(WELSALIXAdmin3x.varHeaderStorage = True And WELSALIXAdmin3x.varHeaderStorageText <> "", WELSALIXAdmin3x.varHeaderStorageText & "~~newline~~", "") &
                        paymenttype & If(ccType <> "", "(" & ccType & ")", "") & "~~newline~~" &
                        If(eStaffName <> "", eStaffName & "~~newline~~", "") &
                        If(rRoomNo <> "", rRoomNo & "~~newline~~", ""))

        ' With both images enabled, the extra header image is either the custom header file named
        ' in the transaction's pos_header or the fixed receiptLogoNew.jpg under the settings
        ' folder. It is used only if the file exists on disk.
        If WELSALIXAdmin3x.varUseBothImage = True Then
            Dim photoPath_R As String = ""
            If WELSALIXAdmin3x.varUseHeaderCustom = True And rowcno.Item("imagepath").ToString <> "" Then
                If (File.Exists(generalImgPath & "\custom_header\" & rowcno.Item("imagepath").ToString)) Then
                    photoPath_R = generalImgPath & "\custom_header\" & rowcno.Item("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False Then
                If (File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg")) Then
                    photoPath_R = My.Settings.fileLoc & "\receiptLogoNew.jpg"
                End If
            End If

            If photoPath_R <> "" Then
                ' The third column takes the width left after the logo from a fixed 624. For
                ' example, a logo size of 200 leaves 424. The image marker goes in the first cell,
                ' and the next line resets the column widths to the default five-column form.
                Dim width As Integer = 624 - WELSALIXAdmin3x.varA4LogoSize
                template = template & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & width & "|1|1" & vbCrLf
                template = template & "~~imgpathstart~~" & photoPath_R & "~~imgpathend~~||||" & vbCrLf
                template = template & "~~column size~~||||" & vbCrLf
            End If
        End If

        Dim gst As String = ""
        Dim gstcode As String = ""

        ' The company tax number is printed only when the header tax-number switch is on. The
        ' concatenated test accepts the pair when either the long tax label or the number is
        ' non-empty.
        If WELSALIXAdmin3x.varHeaderGSTNo Then
            If WELSALIXAdmin3x.varTaxLabelLong & WELSALIXAdmin3x.varGSTNo <> "" Then
                gstcode = WELSALIXAdmin3x.varTaxLabelLong
                gst = WELSALIXAdmin3x.varGSTNo
            End If
        End If


        Dim label As String = ""
        ' Three columns with L|C|R alignment. Each company-header branch below writes its content
        ' into the centre cell by wrapping it in a leading and trailing pipe.
        template = template & "~~column size~~||" & vbCrLf
        template = template & "~~alignDef~~L|C|R" & vbCrLf
        '2 ----------------Receipt Company detail----------------
        '<---1st company details--->
        If WELSALIXAdmin3x.varUseHeaderCustom = True And rowcno.Item("pos_headeruuid").ToString <> "" Then
            Dim headerContent As String = ""
            ' Each of the six custom header lines is added only when non-empty, so blank lines in
            ' the pos_header record do not leave gaps in the centre cell.
            If rowcno.Item("pos_line1").ToString <> "" Then
                headerContent = headerContent & rowcno.Item("pos_line1").ToString & "~~newline~~"
            End If
            If rowcno.Item("pos_line2").ToString <> "" Then
                headerContent = headerContent & rowcno.Item("pos_line2").ToString & "~~newline~~"
            End If
            If rowcno.Item("pos_line3").ToString <> "" Then
                headerContent = headerContent & rowcno.Item("pos_line3").ToString & "~~newline~~"
            End If
            If rowcno.Item("pos_line4").ToString <> "" Then
                headerContent = headerContent & rowcno.Item("pos_line4").ToString & "~~newline~~"
            End If
            If rowcno.Item("pos_line5").ToString <> "" Then
                headerContent = headerContent & rowcno.Item("pos_line5").ToString & "~~newline~~"
            End If
            If rowcno.Item("pos_line6").ToString <> "" Then
                headerContent = headerContent & rowcno.Item("pos_line6").ToString & "~~newline~~"
            End If
            If rowcno.Item("pos_receipt_label").ToString <> "" Then
                label = rowcno.Item("pos_receipt_label").ToString
            End If

            template = template & "|" & headerContent & "|" & vbCrLf

            If gstcode & gst <> "" Then
                template = template & "|" & gstcode & ": " & gst & "|" & vbCrLf
            End If
            template = template & titleFormat & vbCrLf
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True And (WELSALIXAdmin3x.varGlobalReceiptHeader = True Or WELSALIXAdmin3x.varA4UseHeader = False) Then
            Dim Header_R As String = ""
            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                Header_R = Header_R & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                ' Only the first two header lines replace the %receiptno placeholder with the
                ' transaction number, and each of them gets its own font size. Lines three to six
                ' are copied unchanged at the default size.
                Header_R = Header_R & "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", transno) & "|" & vbCrLf
                Header_R = Header_R & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                Header_R = Header_R & "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                Header_R = Header_R & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transno) & "|" & vbCrLf
                Header_R = Header_R & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                Header_R = Header_R & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                Header_R = Header_R & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                Header_R = Header_R & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                Header_R = Header_R & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
            End If

            template = template & "|" & Header_R & "|" & vbCrLf

            If gstcode & gst <> "" Then
                template = template & "|" & gstcode & ": " & gst & "|" & vbCrLf
            End If
            template = template & titleFormat & vbCrLf
        Else
            ' With the A4 header switched on, the same six-line structure is built from the A4
            ' settings. The first two lines again take their own font sizes and the %receiptno
            ' replacement.
            If WELSALIXAdmin3x.varA4UseHeader Then
                Dim Header_R As String = ""
                If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                    Header_R = Header_R & "~~font size~~" & WELSALIXAdmin3x.varA4HeaderFirstRowFontSize & vbCrLf
                    Header_R = Header_R & "|" & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", transno) & "|" & vbCrLf
                    Header_R = Header_R & "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                    Header_R = Header_R & "~~font size~~" & WELSALIXAdmin3x.varA4HeaderSecondRowFontSize & vbCrLf
                    Header_R = Header_R & "|" & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", transno) & "|" & vbCrLf
                    Header_R = Header_R & "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                    Header_R = Header_R & "|" & WELSALIXAdmin3x.varA4ReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                    Header_R = Header_R & "|" & WELSALIXAdmin3x.varA4ReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                    Header_R = Header_R & "|" & WELSALIXAdmin3x.varA4ReceiptHeader5 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                    Header_R = Header_R & "|" & WELSALIXAdmin3x.varA4ReceiptHeader6 & "|" & vbCrLf
                End If

                template = template & "|" & Header_R & "|" & vbCrLf

                If gstcode & gst <> "" Then
                    template = template & "|" & gstcode & ": " & gst & "|" & vbCrLf
                End If
                template = template & titleFormat & vbCrLf
            Else
                ' The fallback company address keeps its line breaks by converting each newline
                ' into ~~newline~~ inside the single centre cell.
                template = template & "|" & WELSALIX3x.headeraddr.Replace(vbNewLine, "~~newline~~") & "|" & vbCrLf
                If gstcode & gst <> "" Then
                    template = template & "|" & gstcode & ": " & gst & "|" & vbCrLf
                End If
                template = template & titleFormat & vbCrLf
            End If
        End If

        ' A blank spacer row sits between the company block and the customer and transaction
        ' details.
        template = template & " " & vbCrLf

        Dim companyprefix As String = ""
        Dim companyprefixlabel As String = ""
        ' The contact label defaults to "Contact" when no custom label is configured. The
        ' customer's company name becomes the first line of the customer cell.
        If WELSALIXAdmin3x.varReceiptContactName = True Then
            If comname <> "" Then
                companyprefixlabel = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                companyprefix = rowcno.Item("comname").ToString
            End If
        End If
        ' When both the contact name and the person in charge are printed, ~~newline~~ is appended
        ' to the label and to the value together. This keeps "Name:" on the same row as the
        ' person's name.
        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If contactPerson <> "" Then
                If companyprefix <> "" Then
                    companyprefixlabel = companyprefixlabel & "~~newline~~"
                    companyprefix = companyprefix & "~~newline~~"
                End If

                companyprefixlabel = companyprefixlabel & "Name: "
                companyprefix = companyprefix & rowcno.Item("contact_person").ToString
            End If
        End If


        Dim redeempoints As String = ""
        Dim redeembalance As String = ""
        If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
            ' The redeem-point balance is looked up by customer and shown only when it is
            ' numerically positive. A zero or non-numeric balance leaves both strings empty.
            Dim memberRedeemPoints As String = contact_dll.getMemberRedeemBalance(customeruuid)
            If Val(memberRedeemPoints) > 0 Then
                redeempoints = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                redeembalance = memberRedeemPoints
            End If
        End If

        Dim prepaidcredit As String = ""
        Dim prepaidcreditbalance As String = ""
        If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
            ' Unlike the redeem points, the prepaid credit balance is looked up by the
            ' transaction's posuuid. It is printed only when the result is positive.
            Dim memberPrepaidCredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
            If Val(memberPrepaidCredit) > 0 Then
                prepaidcredit = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                prepaidcreditbalance = memberPrepaidCredit
            End If
        End If

        Dim Address As String = ""
        Dim AddressLabel As String = ""
        Dim addrCount As Integer
        ' addrCount records how many lines the raw address has before its line breaks become
        ' ~~newline~~. Only "Address:" is written in the label column, so that count is used later
        ' to pad the label column and keep the following labels level with their values.
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            Address = contact_dll.getAddress(customeruuid)
            addrCount = Address.Split(vbNewLine).Length
            Address = Address.Replace(vbNewLine, "~~newline~~")
            Dim tempAddress As String = Address
            If Trim(Address) <> "" Then

                AddressLabel = "Address: "
            End If
        End If
        Dim vNRIC As String = ""
        Dim vNRICLabel As String = ""
        Dim nric As String
        ' The NRIC label text comes entirely from settings, with no colon added, unlike the fixed
        ' "Phone: " or "Email: " labels.
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            nric = rowcno.Item("ic").ToString
            If nric <> "" Then
                vNRIC = nric
                vNRICLabel = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        Dim vTerms As String = ""
        Dim vTermsLabel As String = ""
        If WELSALIXAdmin3x.varHeaderTerm = True Then
            If terms <> "" Then
                vTerms = terms
                vTermsLabel = "Term: "
            End If
        End If

        Dim contactPhoneNo As String = ""
        Dim contactPhoneNoLabel As String = ""
        ' The phone value is taken from the customer's office_no column.
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If companyfax <> "" Then
                contactPhoneNo = companyfax
                contactPhoneNoLabel = "Phone: "
            End If
        End If

        Dim contactEmail As String = ""
        Dim contactEmailLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If companyemail <> "" Then
                contactEmail = companyemail
                contactEmailLabel = "Email: "
            End If
        End If

        Dim contactGST As String = ""
        Dim contactGSTLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If companygst <> "" Then
                contactGST = companygst
                contactGSTLabel = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        Dim contactRemark As String = ""
        Dim contactRemarkLabel As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark = True Then
            If remark <> "" Then
                contactRemark = remark
                contactRemarkLabel = "Remark: "
            End If
        End If
        Dim memNo As String = ""
        Dim memNoLbl As String = ""
        Dim customempNo As String = rowcno.Item("custom_member_no").ToString
        ' The member number is printed only when the custom member number column is non-empty and
        ' the switch is on.
        If customempNo <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
            memNoLbl = "Member No: "
            memNo = customempNo
        End If

        Dim tableNoTitle As String = ""
        Dim tableNo As String = ""

        If WELSALIXAdmin3x.varHeaderTableNo = True Then
            ' The table number is shown only when tableno is numerically positive. The printed
            ' value is the joined layout name rather than the numeric id.
            If Val(rowcno.Item("tableno").ToString) > 0 Then
                tableNoTitle = WELSALIXAdmin3x.varHeaderTableNoText & ": "
                tableNo = rowcno.Item("pos_layout_name").ToString
            End If
        End If

        Dim pax As String = ""
        Dim paxlabel As String = ""
        If WELSALIXAdmin3x.varHeaderPax = True Then
            ' The pax value is read from the pos row's customerid column and shown only when it is
            ' greater than zero.
            If Val(rowcno.Item("customerid").ToString) > 0 Then
                paxlabel = "Pax: "
                pax = rowcno.Item("customerid").ToString
            End If
        End If


        Dim transactionRemarkTitle As String = ""
        Dim transactionRemark As String = ""

        ' All non-empty remarks from the transaction's payment history are joined with single
        ' spaces, and any line breaks inside them become ~~newline~~. The title is set only when
        ' at least one remark exists.
        If WELSALIXAdmin3x.varDtlTransRemark Then
            Dim trsql As SqlCommand
            trsql = getCmd()
            trsql.Connection.Open()
            trsql.Parameters.AddWithValue("@posuuid", posuuid)
            trsql.CommandText = "Select remark from pos_payment_hist Where posuuid = @posuuid and companyid=" & WELSALIX3x.companyid
            Dim trrow As SqlDataReader
            trrow = trsql.ExecuteReader
            Dim remarks As String = ""
            While trrow.Read
                Dim mRemark As String = trrow.Item("remark").ToString
                If mRemark <> "" Then
                    If remarks = "" Then
                        remarks = mRemark
                    Else
                        remarks = remarks & " " & mRemark
                    End If

                End If

            End While
            trrow.Close()
            trsql.Connection.Close()

            If remarks <> "" Then
                transactionRemarkTitle = "Trans.Remark"
                transactionRemark = remarks.Replace(vbNewLine, "~~newline~~")
            End If
        End If

        Dim emptySpace As String = ""
        Dim spacecount As Integer
        ' Adds addrCount - 1 blank lines to the label column. For example, a three-line address
        ' adds two ~~newline~~ after "Address:". When the address switch is off, addrCount is 0
        ' and the loop runs zero times.
        For spacecount = 1 To addrCount - 1
            emptySpace = emptySpace & "~~newline~~"
        Next


        Dim customerDetail As String
        ' Same two-cell layout as the transaction details: every label before the pipe has a
        ' matching value after it under the identical condition and in the identical order.
        ' Reordering one half without the other shifts every value onto the wrong label.
        customerDetail = (If(companyprefixlabel & companyprefix <> "", companyprefixlabel & "~~newline~~", "") &
        If(AddressLabel & Address <> "", AddressLabel & "~~newline~~", "") &
        emptySpace &
        If(redeempoints & redeembalance <> "", redeempoints & "~~newline~~", "") &
        If(prepaidcredit & prepaidcreditbalance <> "", prepaidcredit & "~~newline~~", "") &
        If(vNRICLabel & vNRIC <> "", vNRICLabel & "~~newline~~", "") &
        If(vTerms & vTermsLabel <> "", vTermsLabel & "~~newline~~", "") &
        If(contactPhoneNo & contactPhoneNoLabel <> "", contactPhoneNoLabel & "~~newline~~", "") &
        If(contactEmail & contactEmailLabel <> "", contactEmailLabel & "~~newline~~", "") &
        If(contactGST & contactGSTLabel <> "", contactGSTLabel & "~~newline~~", "") &
        If(contactRemark & contactRemarkLabel <> "", contactRemarkLabel & "~~newline~~", "") &
        If(memNoLbl & memNo <> "", memNoLbl & "~~newline~~", "") &
        If(transactionRemarkTitle & transactionRemark <> "", transactionRemarkTitle & "~~newline~~", "") &
        If(tableNoTitle & tableNo <> "", tableNoTitle & "~~newline~~", "") &
        If(paxlabel & pax <> "", paxlabel & "~~newline~~", "") &
        If(pickuplabel & pickupdate <> "", pickuplabel & "~~newline~~", "") &
        If(pickupdonelabel & pickupdonedate <> "", pickupdonelabel & "~~newline~~", "") &
        If(warrantylabel & warrantydate <> "", warrantylabel & "~~newline~~", "") &
        If(warrantydonelabel & warrantydonedate <> "", warrantydonelabel & "~~newline~~", "") &
        If(servicelabel & servicedate <> "", servicelabel & "~~newline~~", "") &
        If(servicedonelabel & servicedonedate <> "", servicedonelabel & "~~newline~~", "") &
        "|" &
        If(companyprefixlabel & companyprefix <> "", companyprefix & "~~newline~~", "") &
        If(AddressLabel & Address <> "", Address & "~~newline~~", "") &
        If(redeempoints & redeembalance <> "", redeembalance & "~~newline~~", "") &
        If(prepaidcredit & prepaidcreditbalance <> "", prepaidcreditbalance & "~~newline~~", "") &
        If(vNRICLabel & vNRIC <> "", vNRIC & "~~newline~~", "") &
        If(vTerms & vTermsLabel <> "", vTerms & "~~newline~~", "") &
        If(contactPhoneNo & contactPhoneNoLabel <> "", contactPhoneNo & "~~newline~~", "") &
        If(contactEmail & contactEmailLabel <> "", contactEmail & "~~newline~~", "") &
        If(contactGST & contactGSTLabel <> "", contactGST & "~~newline~~", "") &
        If(contactRemark & contactRemarkLabel <> "", contactRemark & "~~newline~~", "") &
        If(memNoLbl & memNo <> "", memNo & "~~newline~~", "") &
        If(transactionRemarkTitle & transactionRemark <> "", transactionRemark & "~~newline~~", "") &
        If(tableNoTitle & tableNo <> "", tableNo & "~~newline~~", "") &
        If(paxlabel & pax <> "", pax & "~~newline~~", "") &
        If(pickuplabel & pickupdate <> "", pickupdate & "~~newline~~", "") &
        If(pickupdonelabel & pickupdonedate <> "", pickupdonedate & "~~newline~~", "") &
        If(warrantylabel & warrantydate <> "", warrantydate & "~~newline~~", "") &
        If(warrantydonelabel & warrantydonedate <> "", warrantydonedate & "~~newline~~", "") &
        If(servicelabel & servicedate <> "", servicedate & "~~newline~~", "") &
        If(servicedonelabel & servicedonedate <> "", servicedonedate & "~~newline~~", ""))

        ' The header reader is closed here because sqlCmd and its connection are reused next. A
        ' connection cannot run a second command while a data reader on it is still open, unless
        ' multiple active result sets are enabled.
        rowcno.Close()

        ' Five columns: customerDetail supplies labels and values, the "||" adds an empty spacer
        ' cell, and transdetail supplies its own labels and values. So "A|B" & "||" & "C|D" yields
        ' the five cells A, B, empty, C, D.
        template = template & "~~column size~~150|200|150|150|100" & vbCrLf
        template = template & "~~alignDef~~L|L||L|L" & vbCrLf
        template = template & customerDetail & "||" & transdetail & vbCrLf

        template = template & " " & vbCrLf


        template = template & "~~line~~" & vbCrLf

        '3 ----------------Label of the item----------------
        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
            ' Takes the newest job sheet linked to this transaction, skipping rows whose offline
            ' flag is '3'. The SQL is passed through tsql_mysql.t_my_select before the adapter
            ' runs it.
            Dim sqloJob As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = '" & sqlPosuuid & "' and (offline != '3' or offline is null) order by jobdate desc"
            sqloJob = tsql_mysql.t_my_select(sqloJob)
            Dim dtoJob As New DataTable()
            Dim adpoJob As SqlDataAdapter = getAdp(sqloJob)
            adpoJob.Fill(dtoJob)
            If dtoJob.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    'job summary
                    template = template & "Job No.:|" & dtoJob.Rows(0).Item("jobno") & "|Job Date:|" & dtoJob.Rows(0).Item("jobdate") & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varPrintJobDtl = True Then
                    'job details
                    template = template & "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(dtoJob.Rows(0).Item("optician_admin_uuid")) & "|Frame:|" & dtoJob.Rows(0).Item("frame") & "|" & vbCrLf
                    template = template & "Lenses:|" & dtoJob.Rows(0).Item("lenses") & "|Remark:|" & dtoJob.Rows(0).Item("remark") & "|" & vbCrLf
                    ' The prescription grid switches to nine columns: a 150-wide label column,
                    ' seven 50-wide value columns and a wide last column. The R- and L- rows that
                    ' follow fill the same seven value positions as the header row.
                    template = template & "~~column size~~150|50|50|50|50|50|50|50|270" & vbCrLf
                    template = template & "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbCrLf
                    template = template & "Records:|[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    template = template & "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbCrLf
                    template = template + " R-|" + dtoJob.Rows(0).Item("R_SPH") + "|" + dtoJob.Rows(0).Item("R_CYL") + "|" + dtoJob.Rows(0).Item("R_AX") + "|" + dtoJob.Rows(0).Item("R_ADD") + "|" + dtoJob.Rows(0).Item("R_VA") + "|" + dtoJob.Rows(0).Item("SEG_HT") + "|" + dtoJob.Rows(0).Item("OC_HT") + "|" + vbCrLf
                    template = template + " L-|" + dtoJob.Rows(0).Item("L_SPH") + "|" + dtoJob.Rows(0).Item("L_CYL") + "|" + dtoJob.Rows(0).Item("L_AX") + "|" + dtoJob.Rows(0).Item("L_ADD") + "|" + dtoJob.Rows(0).Item("L_VA") + "|" + dtoJob.Rows(0).Item("L_SEG_HT") + "|" + dtoJob.Rows(0).Item("L_OC_HT") + "|" + vbCrLf
                    ' The PD row shows the combined PD, then the right and left PD joined with a
                    ' slash.
                    template = template & WELSALIXAdmin3x.varJobSheetNPDText & ":|" + dtoJob.Rows(0).Item("PD") + "|" + dtoJob.Rows(0).Item("R_PD") + "/" + dtoJob.Rows(0).Item("L_PD") + "||||||" + vbCrLf

                    ' Restores the five-column layout used by the job summary rows before the
                    ' appointment and vehicle blocks.
                    template = template & "~~column size~~150|260|130|200|30" & vbCrLf
                    template = template & "~~alignDef~~L|L|R|L|L" & vbCrLf

                End If
                template = template & " " & vbCrLf
            End If

        End If

        If WELSALIXAdmin3x.varPrintAppSumm = True Then
            ' Takes the newest linked appointment by event time, excluding events flagged offline
            ' '3'. The description row is added only when appointment details are switched on as
            ' well.
            Dim sqlApp As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = '" & sqlPosuuid & "' and (e.offline != '3' or e.offline is null) order by events_time desc"
            sqlApp = tsql_mysql.t_my_select(sqlApp)
            Dim dtApp As New DataTable()
            Dim adpApp As SqlDataAdapter = getAdp(sqlApp)
            adpApp.Fill(dtApp)
            If dtApp.Rows.Count > 0 Then
                template = template & "Appointment:|" & dtApp.Rows(0).Item("subject") & "|App Date:|" & dtApp.Rows(0).Item("events_time") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl = True Then

                    template = template & "Desc:|" & dtApp.Rows(0).Item("events_body") & "|||" & vbCrLf
                End If
                template = template & " " & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            ' Only the first linked vehicle row is printed. The registration number and mileage
            ' form the summary line, and model, color, maker and remark are added only with
            ' vehicle details on.
            Dim sqlCar As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = '" & sqlPosuuid & "' and (vd.offline != '3' or vd.offline is null);"
            Dim dtC As New DataTable()
            Dim adpC As SqlDataAdapter = getAdp(sqlCar)
            adpC.Fill(dtC)
            If dtC.Rows.Count > 0 Then
                template = template & "Reg. No.:|" & dtC.Rows(0).Item("regno") & "|Mileage:|" & dtC.Rows(0).Item("mileage") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    template = template & "Model:|" & dtC.Rows(0).Item("model") & "|Color:|" & dtC.Rows(0).Item("color") & "|" & vbCrLf
                    template = template & "Maker:|" & dtC.Rows(0).Item("maker") & "|Remark:|" & dtC.Rows(0).Item("remark") & "|" & vbCrLf
                End If
                template = template & " " & vbCrLf
            End If
        End If


        template = template & "~~column size~~" & vbCrLf

        Dim totalAmount As Decimal = 0
        Dim extraDiscount As Decimal = 0
        Dim barcodeBMP As String = ""

        Dim totalItemQty As Decimal = 0

        ' VB array bounds are inclusive, so arr_iList holds count + 1 entries. Only non-set rows
        ' fill slots, and the slots left unfilled keep Nothing strings, which the tax summary loop
        ' skips.
        Dim count As Integer = tax_cls.getItemCountInPOSDetail(posuuid, cache)
        Dim arr_iList(count) As ixlavel.clsTax.itemdetail
        Dim z As Integer = 0

        Dim tmpItemList As New List(Of String)

        Dim tmpCategoryList As New Dictionary(Of String, String)

        'print item list by category
        If WELSALIXAdmin3x.varCategorizeItem = True Then

            sqlCmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & cache & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
            rowcno = sqlCmd.ExecuteReader
            While rowcno.Read()
                Dim key = rowcno.Item("categoryuuid").ToString
                Dim value = rowcno.Item("category").ToString
                tmpCategoryList.Add(key, value)
            End While
            rowcno.Close()

            For Each cat In tmpCategoryList
                template = template & "~~font style~~bold" & vbCrLf
                template = template & "~~column size~~||" & vbCrLf & vbCrLf
                template = template & "Category : " & cat.Value & vbCrLf
                ' Ten item columns: number, item, quantity, unit, price, total, discount, tax,
                ' nett and tax code. The UNIT and TAX CODE headings are left blank when their
                ' switches are off, but the columns stay so the positions line up.
                template = template & "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbCrLf
                template = template & "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf
                template = template & "~~line~~" & vbCrLf
                template = template & "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf
                template = template & "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit = True, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode = True, "TAX CODE", "") & vbCrLf

                template = template & "~~line~~" & vbCrLf
                template = template & "~~font style~~default" & vbCrLf

                ' The header-end marker is written inside the category loop, so every category
                ' repeats its own title and column heading block.
                template = template & "~~header end~~" & vbCrLf

                template = template & "~~font size~~" & (WELSALIXAdmin3x.varItemFontSizeA4).ToString & vbCrLf

                Dim filter As String = ""
                If cat.Key <> "" Then
                    filter = " and c.categoryuuid='" & cat.Key.Replace("'", "''") & "' "
                Else
                    filter = " and c.categoryuuid is null "
                End If


                ' The percent column is the line discount as a share of the line total, rounded to
                ' four places. For example, price 10, quantity 2 and discount 4 give 4 / 10 / 2 ×
                ' 100 = 20. It is 0 whenever the discount or the price is 0.
                sqlCmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, ext.tax_type, ext.tax_amount, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & cache & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid ='" & sqlPosuuid & "' " & filter & " order by posdetail.itemid_drink"
                sqlCmd.CommandText = tsql_mysql.t_my_select(sqlCmd.CommandText)
                rowcno = sqlCmd.ExecuteReader

                Dim i As Integer = 0
                While rowcno.Read()

                    Dim itemuuid As String = rowcno.Item("itemuuid").ToString.Replace("'", "")
                    ' The line total before discount is price × quantity, so price 10 and quantity
                    ' 2 give "20". It is kept as a string because prepareReceiptString_itemDtl
                    ' takes strings.
                    Dim str_itemprice As String = (Val(rowcno.Item("price").ToString.Replace("'", "")) * Val(rowcno.Item("itemqty").ToString.Replace("'", ""))).ToString

                    Dim unitPrice As String = rowcno.Item("price").ToString.Replace("'", "")
                    Dim itemQty As String = rowcno.Item("itemqty").ToString.Replace("'", "")

                    Dim itemcode As String = rowcno.Item("itemcode").ToString
                    Dim dtlitemcode As String = rowcno.Item("dtlitemcode").ToString
                    ' A code stored on the detail row itself takes precedence over the inventory
                    ' item code.
                    If dtlitemcode <> "" Then
                        itemcode = dtlitemcode
                    End If

                    Dim itemdesc As String = rowcno.Item("itemdesc").ToString

                    Dim str_itemremark As String = rowcno.Item("remark").ToString
                    Dim str_itemserial As String = rowcno.Item("serialno").ToString.Replace("'", "")
                    Dim str_itemdisc As String = rowcno.Item("discount").ToString.Replace("'", "")
                    Dim str_itemPercent As String = rowcno.Item("percent").ToString.Replace("'", "")

                    Dim itemuom As String = rowcno.Item("unitname").ToString.Replace("'", "")
                    Dim itemoption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_option_dt, rowcno.Item("posdetailuuid").ToString.Replace("'", ""))
                    ' barcodeBMP is overwritten on every row, so after the loop it holds the
                    ' category instruction of the last item read. That value is printed in the
                    ' footer when it is non-empty.
                    barcodeBMP = rowcno.Item("instruction").ToString.Replace("'", "")

                    Dim vouchr As String = rowcno.Item("voucher").ToString.Replace("'", "")
                    Dim posdtluuid As String = rowcno.Item("posdetailuuid").ToString.Replace("'", "")
                    Dim adminuuid As String = rowcno.Item("adminuuid").ToString.Replace("'", "")
                    Dim setid As String = rowcno.Item("setid").ToString.Replace("'", "")

                    'tax
                    Dim tax_chgType As String = rowcno.Item("tax_type").ToString.Replace("'", "")
                    Dim tax_chgAmt As Double = Val(rowcno.Item("tax_amount").ToString.Replace("'", ""))
                    Dim taxcode As String = rowcno.Item("taxcode").ToString.Replace("'", "")
                    Dim nickname As String = rowcno.Item("nickname").ToString.Replace("'", "")
                    Dim serialcount As Integer = Val(rowcno.Item("serial_ctrl_online").ToString.Replace("'", ""))

                    Dim gdexchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(gdexchangeDet, rowcno.Item("posdetailuuid").ToString.Replace("'", ""))

                    ' With the nickname switch on, a non-empty nickname replaces whichever code
                    ' was chosen above.
                    If WELSALIXAdmin3x.varDtlNameWithNick = True And nickname <> "" Then
                        itemcode = nickname
                    End If

                    tmpItemList.Add(itemuuid & "~~" & str_itemprice & "~~" & itemQty & "~~" & str_itemdisc)
                    Dim itemfoc As String = ""
                    Dim ttlperitem As String = ""
                    ' Rows with setid "1" are treated as set components. They get no running
                    ' number and no arr_iList slot, so the tax_cls totals leave them out. With set
                    ' details hidden, Continue While also skips their printing and their addition
                    ' to the running sums.
                    If setid = "1" Then
                        itemfoc = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If

                    Else
                        i = i + 1
                        itemfoc = i.ToString

                        Dim unitValue As Double = CDbl(unitPrice)
                        arr_iList(z).itemuuid = itemuuid
                        ' The stored unit price is reduced by the line's discount percentage.
                        ' Continuing the example, 10 − (10 × 20 / 100) = 8, so later tax_cls
                        ' totals work from prices that already include the line discount.
                        arr_iList(z).unitPrice = unitValue - ((unitValue * CDbl(str_itemPercent)) / 100) 'assign unit price to array of item detail
                        arr_iList(z).qty = itemQty
                        arr_iList(z).discount_percentage = CDbl(str_itemPercent)

                        ' A positive tax amount is turned into a display string by tax_cls and
                        ' stored with its type. A zero-amount inclusive tax is recorded as "0%
                        ' incl" so that it still forms a tax summary group.
                        If tax_chgAmt > 0 Then
                            ttlperitem = tax_cls.getTaxChargeString(tax_chgType, tax_chgAmt)

                            arr_iList(z).tax = ttlperitem
                            arr_iList(z).tax_type = tax_chgType
                        Else
                            If tax_chgType = "Inclusive Percentage" Then
                                arr_iList(z).tax = "0% incl"
                            End If
                        End If

                        z = z + 1
                    End If

                    ' Row rendering is handed to prepareReceiptString_itemDtl. The item number is
                    ' passed as itemfoc, which is empty for set components.
                    template = template & prepareReceiptString_itemDtl(itemfoc, posuuid, itemuuid, str_itemprice, unitPrice, itemQty, itemcode, itemdesc, str_itemremark, str_itemserial, str_itemdisc, itemuom, itemoption, barcodeBMP, vouchr, posdtluuid, adminuuid, setid, ttlperitem, taxcode, barcode_dt, serialcount, nickname, gdexchange)

                    ' These running sums cover every printed row, set components included.
                    ' extraDiscount is the sum of line discounts, and totalItemQty is what the
                    ' footer shows as the item count.
                    extraDiscount = extraDiscount + CDec(Val(str_itemdisc))
                    totalAmount = totalAmount + Val(str_itemprice)
                    totalItemQty = totalItemQty + Val(itemQty)
                End While
                ' Closes the vertical column lines opened by this category's heading. The reader
                ' is then closed so that the next category query can run on the same connection.
                template = template & "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
                template = template & "~~dashline~~" & vbCrLf

                rowcno.Close()
            Next
        Else
            ' Uncategorized mode runs the same item query without a category filter and writes the
            ' column heading block once. Each item row is followed by a dashed line instead of
            ' per-category separators.
            sqlCmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.tax_type, ext.tax_amount, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & cache & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid   Where posdetail.posuuid ='" & sqlPosuuid & "' order by posdetail.itemid_drink"
            sqlCmd.CommandText = tsql_mysql.t_my_select(sqlCmd.CommandText)
            rowcno = sqlCmd.ExecuteReader


            template = template & "~~font style~~bold" & vbCrLf
            template = template & "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbCrLf
            template = template & "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf
            template = template & "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf
            template = template & "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit = True, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & If(WELSALIXAdmin3x.varPrintTaxCode = True, "TAX CODE", "") & vbCrLf

            template = template & "~~font style~~default" & vbCrLf

            template = template & "~~line~~" & vbCrLf

            template = template & "~~header end~~" & vbCrLf

            template = template & "~~font size~~" & (WELSALIXAdmin3x.varItemFontSizeA4).ToString & vbCrLf


            Dim i As Integer = 0
            While rowcno.Read()

                Dim itemuuid As String = rowcno.Item("itemuuid").ToString.Replace("'", "")
                Dim str_itemprice As String = (Val(rowcno.Item("price").ToString.Replace("'", "")) * Val(rowcno.Item("itemqty").ToString.Replace("'", ""))).ToString

                Dim unitPrice As String = rowcno.Item("price").ToString.Replace("'", "")
                Dim itemQty As String = rowcno.Item("itemqty").ToString.Replace("'", "")

                Dim itemcode As String = rowcno.Item("itemcode").ToString
                Dim dtlitemcode As String = rowcno.Item("dtlitemcode").ToString
                If dtlitemcode <> "" Then
                    itemcode = dtlitemcode
                End If

                Dim itemdesc As String = rowcno.Item("itemdesc").ToString

                Dim str_itemremark As String = rowcno.Item("remark").ToString
                Dim str_itemserial As String = rowcno.Item("serialno").ToString.Replace("'", "")
                Dim str_itemdisc As String = rowcno.Item("discount").ToString.Replace("'", "")
                Dim str_itemPercent As String = rowcno.Item("percent").ToString.Replace("'", "")

                Dim itemuom As String = rowcno.Item("unitname").ToString.Replace("'", "")
                Dim itemoption As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_option_dt, rowcno.Item("posdetailuuid").ToString.Replace("'", ""))
                barcodeBMP = rowcno.Item("instruction").ToString.Replace("'", "")

                Dim vouchr As String = rowcno.Item("voucher").ToString.Replace("'", "")
                Dim posdtluuid As String = rowcno.Item("posdetailuuid").ToString.Replace("'", "")
                Dim adminuuid As String = rowcno.Item("adminuuid").ToString.Replace("'", "")
                Dim setid As String = rowcno.Item("setid").ToString.Replace("'", "")

                'tax
                Dim tax_chgType As String = rowcno.Item("tax_type").ToString.Replace("'", "")
                Dim tax_chgAmt As Double = Val(rowcno.Item("tax_amount").ToString.Replace("'", ""))
                Dim taxcode As String = rowcno.Item("taxcode").ToString.Replace("'", "")
                Dim nickname As String = rowcno.Item("nickname").ToString.Replace("'", "")
                Dim serialcount As Integer = Val(rowcno.Item("serial_ctrl_online").ToString.Replace("'", ""))

                Dim gdexchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(gdexchangeDet, rowcno.Item("posdetailuuid").ToString.Replace("'", ""))

                If WELSALIXAdmin3x.varDtlNameWithNick = True And nickname <> "" Then
                    itemcode = nickname
                End If

                tmpItemList.Add(itemuuid & "~~" & str_itemprice & "~~" & itemQty & "~~" & str_itemdisc)
                Dim itemfoc As String = ""
                Dim ttlperitem As String = ""
                If setid = "1" Then
                    itemfoc = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If

                Else
                    i = i + 1
                    itemfoc = i.ToString
                    Dim unitValue As Double = CDbl(unitPrice)
                    arr_iList(z).itemuuid = itemuuid
                    arr_iList(z).unitPrice = unitValue - ((unitValue * CDbl(str_itemPercent)) / 100) 'assign unit price to array of item detail
                    arr_iList(z).qty = itemQty
                    arr_iList(z).discount_percentage = CDbl(str_itemPercent)

                    If tax_chgAmt > 0 Then
                        ttlperitem = tax_cls.getTaxChargeString(tax_chgType, tax_chgAmt)

                        arr_iList(z).tax = ttlperitem
                        arr_iList(z).tax_type = tax_chgType
                    Else
                        If tax_chgType = "Inclusive Percentage" Then
                            arr_iList(z).tax = "0% incl"
                        End If
                    End If

                    z = z + 1
                End If

                template = template & prepareReceiptString_itemDtl(itemfoc, posuuid, itemuuid, str_itemprice, unitPrice, itemQty, itemcode, itemdesc, str_itemremark, str_itemserial, str_itemdisc, itemuom, itemoption, barcodeBMP, vouchr, posdtluuid, adminuuid, setid, ttlperitem, taxcode, barcode_dt, serialcount, nickname, gdexchange)

                template = template & "~~dashline~~" & vbCrLf

                extraDiscount = extraDiscount + CDec(Val(str_itemdisc))
                totalAmount = totalAmount + Val(str_itemprice)
                totalItemQty = totalItemQty + Val(itemQty)
            End While
            rowcno.Close()
        End If

        template = template & "~~font size~~default" & vbCrLf

        ' Attachments are listed one per row in the second column. A fill error is shown in a
        ' message box, and the template continues without the list.
        If WELSALIXAdmin3x.varPosAttach = True Then
            Dim attachTable As New DataTable
            Dim sql_attach As String = "select * from pos_attach where posuuid = '" & sqlPosuuid & "' and (offline is null or offline != '3');"
            Dim adp As SqlDataAdapter = getAdp(sql_attach)
            Try
                adp.Fill(attachTable)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If attachTable.Rows.Count > 0 Then
                template = template & "|Attached Items List||||||||" & vbCrLf
                For Each attachrow As DataRow In attachTable.Rows
                    ' The attachment type is appended after a dash unless it is "OTHER", in which
                    ' case only the detail text is shown.
                    template = template & "|" & attachrow("attach_dtl").ToString & If(attachrow("attach_type").ToString = "OTHER", "", " - " & attachrow("attach_type").ToString) & "||||||||" & vbCrLf
                Next
                template = template & "~~dashline~~" & vbCrLf
            End If
        End If

        '-------------------handle customer locker----------------------
        If WELSALIXAdmin3x.varCustomerLocker = True And customeruuid <> "" Then
            Dim lockerTable As New DataTable
            Dim sql_customerlocker As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = '" & customeruuid.Replace("'", "''") & "' and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            sql_customerlocker = tsql_mysql.t_my_select(sql_customerlocker)
            Dim adp As SqlDataAdapter = getAdp(sql_customerlocker)
            Try
                adp.Fill(lockerTable)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            If lockerTable.Rows.Count > 0 Then
                template = template & "|List Of Items In Locker||||||||" & vbCrLf
                For Each lockerrow As DataRow In lockerTable.Rows
                    template = template & "|- " & lockerrow("qty").ToString & "x " & lockerrow("itemcode").ToString & "||||||||" & vbCrLf
                Next
                template = template & "~~dashline~~" & vbCrLf
            End If

        End If


        '5 ----------------Footer----------------
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            template = template & "~~pagefooter_start~~" & vbCrLf
        End If

        'tendered & change
        sqlCmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & cache & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid = @posuuid"


        ' This payment reader stays open until the very end, because the footer text choice
        ' further down still reads payment_type from this row.
        rowcno = sqlCmd.ExecuteReader

        rowcno.Read()
        ' Tendered amount, transaction-level extra discount and voucher amount come from the first
        ' pos_payment row. Val treats empty values as 0.
        Dim tenderedPaid As Double = CDec(Val(rowcno.Item("paidamount").ToString.Replace("'", "")))
        Dim totaldiscount As Double = CDec(Val(rowcno.Item("discount").ToString.Replace("'", "")))

        Dim voucherAmt As Double = Val(rowcno.Item("voucher").ToString.Replace("'", ""))

        '------------------------------------

        Dim grandTotalBeforeDisc As Double = tax_cls.getGrandTotalBeforeExtraDiscount(arr_iList)
        Dim totalItem As Double = tax_cls.getTotalItem(arr_iList)

        '------------------------------------------
        '-------------handle voucher free item---------------
        Dim voucherTable As New DataTable
        ' Each loader fills its table with the voucher rows for this transaction and returns the
        ' amount they cover. The tables are printed again as coupon and voucher numbers after the
        ' payment details.
        Dim ttlAmtCovered As Double = pos_cls.loadOfflineVoucher(voucherTable, posuuid, totalItem)

        '-------------handle 3rd party voucher free item---------------
        Dim v3rdTable As New DataTable
        Dim total3rdPAmtCovered As Double = pos_cls.load3rdPartyVoucher(v3rdTable, posuuid, totalItem)

        Dim nettAfterDiscount As Double = tax_cls.getGrandTotalBeforeExtraDiscount(arr_iList) - totaldiscount - ttlAmtCovered - total3rdPAmtCovered

        Dim footersc_isp As String = ""
        Dim SQty As Double = 0

        ' The settings values act as defaults for service charge amount, type and tax. Each is
        ' replaced by the payment row's column, and if reading a column throws, the default stays.
        Dim voiceSCValue As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            voiceSCValue = rowcno.Item("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim voiceSCType As String = WELSALIXAdmin3x.varSrvcType
        Try
            voiceSCType = rowcno.Item("s_charge_type").ToString
        Catch ex As Exception

        End Try

        Dim voiceTax As String = WELSALIXAdmin3x.varTaxAmount
        Try
            voiceTax = rowcno.Item("otax_amount").ToString
        Catch ex As Exception

        End Try

        Dim str_s_charge As String = tax_cls.getServiceChargeString(voiceSCType, voiceSCValue)
        Dim taxexc As Double = 0
        Dim totalTax As Double = 0

        Dim tourismTaxValue As Double = rowcno.Item("tourism_tax_value").ToString
        Dim tourismTaxEnabled As Integer = rowcno.Item("tourism_tax_enabled").ToString
        Dim tourismTaxType As String = rowcno.Item("tourism_tax_type").ToString
        Dim tourismTaxAmount As Double = rowcno.Item("tourism_tax_amount").ToString
        Dim fullextradisc As Double = ttlAmtCovered + total3rdPAmtCovered
        ' Caps the voucher deduction so that discount plus vouchers never exceeds the item total.
        ' For example, a total of 50, a discount of 10 and vouchers of 45 give fullextradisc = 40,
        ' so the deductions total exactly 50.
        If totaldiscount + fullextradisc > totalItem And fullextradisc > 0 Then
            fullextradisc = totalItem - totaldiscount
        End If
        ' totalTax is the inclusive total from tax_cls plus the tourism tax value, and taxexc is
        ' the taxed amount. SQty is passed into both calls and then formatted right after as the
        ' service charge figure shown in the footer.
        totalTax = tax_cls.getTotalValueInclusiveTaxAndSrvc(arr_iList, totalItem, totaldiscount + fullextradisc, SQty, str_s_charge, voiceSCType) + tourismTaxValue
        taxexc = tax_cls.getTotalValueTaxed(arr_iList, totalItem, totaldiscount + fullextradisc, SQty, voiceTax)
        footersc_isp = SQty.ToString("0.00")

        template = template & "~~line~~" & vbCrLf
        If WELSALIXAdmin3x.varCategorizeItem = True Then
            template = template & "~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If

        ' The totals row fills the quantity, total, discount and nett columns. Since arr_iList
        ' prices already have the line discounts taken off, adding extraDiscount back gives the
        ' pre-discount figure under TOTAL, while the nett column shows totalItem.
        template = template & "||" & If(WELSALIXAdmin3x.varFooterItemCount = True, totalItemQty.ToString, Nothing) & "|||" & FormatNumber(Val((grandTotalBeforeDisc + extraDiscount).ToString(WELSALIXAdmin3x.setDecimal)), -1, , , TriState.UseDefault).ToString & "|" & FormatNumber(Val(extraDiscount.ToString("0.00")), -1, , , TriState.UseDefault).ToString & "||" & FormatNumber(Val(totalItem.ToString(WELSALIXAdmin3x.setDecimal)), -1, , , TriState.UseDefault).ToString & "|" & vbCrLf

        template = template & "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        template = template & "~~line~~" & vbCrLf
        ' From here on, footer rows put their label in the seventh column (200 wide) and the
        ' amount in the ninth (100 wide), which is why each row starts with six pipes.
        template = template & "~~column size~~||||||200|10|100|40" & vbCrLf

        ' A zero total is replaced by 1 only after the totals row has been printed. This keeps the
        ' discount percentage and the tax summary calls below from dividing by zero.
        If totalItem = 0 Then
            totalItem = 1
        End If

        If WELSALIXAdmin3x.varFooterExtraDisc = True Or totaldiscount > 0 Then
            template = template & "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
            ' The extra discount percentage is measured against totalItem. For example, a discount
            ' of 10 on a total of 50 prints "20.00%", rounded away from zero to the configured
            ' number of decimals.
            template = template & "||||||Extra Disc (" & Math.Round((totaldiscount / totalItem * 100), WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(totaldiscount.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
            template = template & "~~font size~~default" & vbCrLf
        End If

        If ttlAmtCovered > 0 Then
            template = template & "||||||Coupon||" & FormatNumber(Val(ttlAmtCovered.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
        End If

        If total3rdPAmtCovered > 0 Then
            template = template & "||||||3rd Party Voucher||" & FormatNumber(Val(total3rdPAmtCovered.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterSrvc = True Then
            template = template & "||||||" & WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc = True, "(" & str_s_charge & ")", "") & "||" & FormatNumber(Val(footersc_isp), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTax = True Then
            Dim taxDesc As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc = True Then
                ' The tax description shows the configured tax rate from settings, not the
                ' otax_amount read from the payment row.
                taxDesc = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If
            template = template & "||||||" & WELSALIXAdmin3x.varTaxLabel & taxDesc & "||" & FormatNumber(Val(taxexc.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
        End If

        If tourismTaxEnabled <> 0 Then
            Dim tourismDesc As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                ' The %n placeholder in the tourism tax description is replaced with the tourism
                ' tax amount to two decimals.
                tourismDesc = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourismTaxAmount.ToString("0.00")) & ")"
            End If
            template = template & "||||||" & WELSALIXAdmin3x.varTourismTaxLabel & tourismDesc & "||" & FormatNumber(Val(tourismTaxValue.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
        End If

        ' The nett is the inclusive total plus the taxed amount, rounded by roundup to a step of
        ' 0.05. The adjustment line prints the rounded figure minus the same sum rounded to two
        ' decimals.
        Dim roundByItem As Decimal = roundup(totalTax + taxexc, 0.05)

        Dim roundBeforeRound As Double = Val((totalTax + taxexc).ToString("0.00"))

        If WELSALIXAdmin3x.varFooterBeforeRounding = True Then
            If roundByItem > 0 Then
                template = template & "||||||" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(roundBeforeRound, -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varFooterRoundUp = True Then
            template = template & "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
            ' A zero or negative rounded total prints a fixed "0.00" adjustment rather than a
            ' computed difference.
            If roundByItem <= 0.00 Then
                template = template & "||||||Rounding Adj.||0.00|" & vbCrLf
            Else
                template = template & "||||||Rounding Adj.||" & (roundByItem - roundBeforeRound).ToString("0.00") & "|" & vbCrLf
            End If

            template = template & "~~font size~~default" & vbCrLf
        End If

        Dim bankCharge_tbl As New DataTable
        pos_cls.loadCCBankCharges(bankCharge_tbl, posuuid)

        Dim ccBankCharge As Double = 0
        Dim ccBankChargePCT As Double = 0

        ' All bank-charge values are added up, but the percentage shown is the one from the last
        ' row read.
        If bankCharge_tbl.Rows.Count > 0 Then
            For Each ccrow As DataRow In bankCharge_tbl.Rows
                ccBankCharge += ccrow("ccbankchargesvalue")
                ccBankChargePCT = CDbl(ccrow("ccbankchargespercent"))
            Next
        End If

        Dim otherPaymentExtraCharge As Double = 0


        otherPaymentExtraCharge = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        If WELSALIXAdmin3x.varFooterNett = True Then
            ' The amount in words covers the rounded nett plus bank and other payment charges. The
            ' English Converter output gets " only" appended when it is non-empty.
            Dim tNett As Double = Val((roundByItem + ccBankCharge + otherPaymentExtraCharge).ToString("0.00"))

            Dim oW As New Converter(tNett, Converter.ConvertStyle.English)
            Dim rwords As String = oW.Convert()

            If rwords <> "" Then
                rwords = rwords & " only"
            End If

            template = template & "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
            ' The Nett line shows the rounded total without charges. When bank or other charges
            ' exist, they are listed under it, followed by a second Nett line that includes them.
            template = template & "||||||" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(roundByItem.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf

            If ccBankCharge > 0 Or otherPaymentExtraCharge > 0 Then


                If ccBankCharge > 0 Then template = template & "||||||Bank Charges(" & ccBankChargePCT & "%)||" & FormatNumber(Val(ccBankCharge.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
                If otherPaymentExtraCharge > 0 Then template = template & "||||||Other Charges||" & FormatNumber(Val(otherPaymentExtraCharge.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
                template = template & "||||||Nett||" & FormatNumber(Val((roundByItem + ccBankCharge + otherPaymentExtraCharge).ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf

            End If

            template = template & "~~line~~" & vbCrLf

            template = template & "~~font size~~default" & vbCrLf

            ' A nearly full-width second column (740) lets the amount in words sit on one row,
            ' after which the footer column layout is restored.
            template = template & "~~column size~~10|740|10|10|10|10|10|10||" & vbCrLf
            template = template & "|" & rwords & "||||||||" & vbCrLf
            template = template & "~~column size~~||||||200|10|100|40" & vbCrLf
            template = template & "~~line~~" & vbCrLf
        End If

        ' The payment history uses its own connection. The amounts are cast to DEC(12, 2), so a
        ' zero payment comes back as the text "0.00" and is matched by the string test below.
        If WELSALIXAdmin3x.varPrintPaymentHist = True Then
            Dim sqlCmd2 As SqlCommand = getCmd()
            sqlCmd2.Connection.Open()
            sqlCmd2.Parameters.AddWithValue("@posuuid", posuuid)
            sqlCmd2.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid
            Dim rowpt As SqlDataReader = sqlCmd2.ExecuteReader
            Dim totalPaid As Double = 0
            template = template & "~~dashline~~" & vbCrLf
            template = template & "||||||" & "Paid History:|||" & vbCrLf

            While rowpt.Read


                Dim pd_paid As String = rowpt.Item("paidamount").ToString.Replace("'", "")
                Dim pd_amt As String = rowpt.Item("amount").ToString.Replace("'", "")
                Dim pd_ccType As String = rowpt.Item("card_type").ToString.Replace("'", "")
                Dim prw_paymentType As String = rowpt.Item("payment_type").ToString.Replace("'", "")

                Dim pd_insertdate As Date = rowpt.Item("insertdate")

                ' Prepaid credit and redeem payments are printed as Cash, and "Other" payments
                ' show their stored custom name.
                If prw_paymentType = "Prepaid Credit" Or prw_paymentType = "Redeem" Then
                    prw_paymentType = "Cash"
                ElseIf prw_paymentType = "Other" Then
                    prw_paymentType = rowpt.Item("payment_type_name").ToString
                End If

                If pd_paid <> "0.00" Then
                    template = template & "||||||" & prw_paymentType & If(pd_ccType <> "", "(" & pd_ccType & ")", "") & "(" & pd_insertdate.ToString("yyyy-MM-dd HH:mm") & ")||" & FormatNumber(Val(pd_paid), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
                    totalPaid = totalPaid + Val(pd_paid)
                End If
            End While
            If WELSALIXAdmin3x.varHistSumPaid = True Then
                template = template & "||||||Total Paid: ||" & FormatNumber(Val(totalPaid.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
            End If

            ' The balance is the nett with charges minus everything listed as paid. For example,
            ' 100 + 2 charges − 60 paid prints 42.00.
            template = template & "||||||Balance: ||" & FormatNumber(Val(((roundByItem + ccBankCharge + otherPaymentExtraCharge) - totalPaid).ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
            template = template & "~~dashline~~" & vbCrLf

            rowpt.Close()
            sqlCmd2.Connection.Close()
        End If

        ' A voucher payment is split into the voucher amount and the rest of the tendered amount,
        ' which is shown as cash.
        If paymenttype = "Voucher" Then
            template = template & "||||||Voucher||" & FormatNumber(Val(voucherAmt.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
            template = template & "||||||Cash||" & FormatNumber(Val((tenderedPaid - voucherAmt).ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterTendered = True And tenderedPaid <> 0 Then
            template = template & "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
            template = template & "||||||Tendered||" & FormatNumber(Val(tenderedPaid.ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
            template = template & "~~font size~~default" & vbCrLf
        ElseIf paymenttype = "Cash" And tenderedPaid = 0 Then
            template = template.Replace("~~newline~~Cash", "~~newline~~None")

        End If
        If WELSALIXAdmin3x.varFooterChange = True Then
            template = template & "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
            ' VB And binds tighter than Or, so change is 0.00 when any of these holds: the payment
            ' is neither cash, "Multi" nor empty; the total is zero or less; or the tendered
            ' amount does not exceed the nett with charges. For example, 50 tendered on 42.35
            ' prints 7.65.
            If paymenttype.Contains("Cash") = False And paymenttype <> "Multi" And paymenttype <> "" Or roundByItem <= 0.0 Or Val(tenderedPaid - ((roundByItem + ccBankCharge + otherPaymentExtraCharge))) <= 0.0 Then
                template = template & "||||||Change||0.00|" & vbCrLf
            Else
                template = template & "||||||Change||" & (tenderedPaid - ((roundByItem + ccBankCharge + otherPaymentExtraCharge))).ToString("0.00") & "|" & vbCrLf
            End If

            template = template & "~~Double line~~" & vbCrLf
            template = template & "~~font size~~default" & vbCrLf
        End If


        '------------extract cc number from table and bank name-------------------------------------------
        Dim tmpSqlCmd As SqlCommand = getCmd()
        tmpSqlCmd.Connection.Open()
        tmpSqlCmd.Parameters.AddWithValue("@posuuid", posuuid)
        ' The distinct combinations of payment type, card, cheque, privilege card and trace number
        ' from the history drive the per-payment detail lines. The approval code and expiry are
        ' collapsed with MAX.
        tmpSqlCmd.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pt.payment_type,pph.privilege_card_no ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"

        Dim row3 As SqlDataReader = tmpSqlCmd.ExecuteReader
        Dim cc_cardType As String
        Dim cc_no As String
        Dim check_no As String
        Dim privilegeCard As String
        Dim ccTrace As String
        Dim ccApproval As String
        Dim ccExpiration As String
        Dim ccDispCode As String

        While row3.Read
            cc_cardType = row3.Item("card_type").ToString
            ccDispCode = row3.Item("payment_type").ToString
            cc_no = row3.Item("cc_no").ToString
            check_no = row3.Item("check_no").ToString
            privilegeCard = row3.Item("privilege_card_no").ToString
            ccTrace = row3.Item("cc_trace_no").ToString
            ccApproval = row3.Item("cc_approval_code").ToString
            ccExpiration = Date.Parse(row3.Item("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try
                ' Cash rows print nothing. Card, cheque and privilege-card rows each get a spacer
                ' line and one detail line, and an exception inside this block writes only a blank
                ' line.
                If ccDispCode <> "Cash" Then
                    template = template & " " & vbCrLf
                    If ccDispCode = "Credit Card" Or ccDispCode = "Debit Card" Then
                        Dim cc_card4No As String = ""
                        Dim cc_traceNo As String = ""
                        Dim cc_approvalCode As String = ""
                        ' Only the last four characters of a longer card number are shown, so
                        ' "1234567890" prints "7890". Numbers of four characters or fewer are
                        ' printed whole.
                        If cc_no.Length > 4 Then
                            cc_card4No = "Card last 4 digits : " & cc_no.Substring(cc_no.Length - 4)
                        ElseIf cc_no.Length > 0 Then
                            cc_card4No = "Card last 4 digits : " & cc_no
                        End If
                        If ccTrace <> "" Then
                            cc_traceNo = " Trace #: " & ccTrace
                        End If
                        If ccApproval <> "" Then
                            cc_approvalCode = " App Code: " & ccApproval
                        End If

                        template = template & cc_card4No & cc_traceNo & cc_approvalCode & vbCrLf
                    ElseIf ccDispCode = "Cheque" Then
                        template = template & "Cheque No : " & check_no & " Date : " & ccExpiration & vbCrLf
                    ElseIf ccDispCode = "Privilege Card" Then
                        template = template & "Privilege Card No. : " & privilegeCard & vbCrLf
                    End If
                End If

            Catch ex As Exception
                template = template & " " & vbCrLf
            End Try
        End While

        row3.Close()
        tmpSqlCmd.Connection.Close()

        ' Coupon numbers come from the first column of the voucher table, and they print only when
        ' the vouchers actually covered an amount.
        If voucherTable.Rows.Count > 0 Then

            For voucherIdx As Integer = 0 To voucherTable.Rows.Count - 1
                If ttlAmtCovered > 0 Then
                    template = template + "Coupon No. : " + voucherTable.Rows(voucherIdx).Item(0) + vbCrLf
                End If
            Next

        End If

        If v3rdTable.Rows.Count > 0 Then

            For v3rdIdx As Integer = 0 To v3rdTable.Rows.Count - 1
                If total3rdPAmtCovered > 0 Then
                    ' For third-party vouchers, the fifth column is added in parentheses after the
                    ' number when it is non-empty.
                    template = template + "3rd Party Voucher No. : " + v3rdTable.Rows(v3rdIdx).Item(0) + If(v3rdTable(v3rdIdx)(4) <> "", "(" + v3rdTable(v3rdIdx)(4) + ")", "") + vbCrLf
                End If
            Next

        End If

        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            template = template & "~~pagefooter_start~~" & vbCrLf
            template = template & "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If

        Dim footerFormat As String = ""
        ' Each footer alignment uses three columns, with the one left without a width taking the
        ' remaining space. Left alignment leaves the first column open, right alignment the last,
        ' and the centred default the middle one.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            footerFormat = footerFormat & "~~column size~~|1|1" & vbCrLf
            footerFormat = footerFormat & "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            footerFormat = footerFormat & "~~column size~~1|1|" & vbCrLf
            footerFormat = footerFormat & "~~alignDef~~R|R|R" & vbCrLf
        Else
            footerFormat = footerFormat & "~~column size~~1||1" & vbCrLf
            footerFormat = footerFormat & "~~alignDef~~C|C|C" & vbCrLf
        End If

        ' The footer barcode block holds the instruction text of the last item's category, printed
        ' with the chosen footer alignment.
        If barcodeBMP <> "" Then
            template = template & " " & vbCrLf
            template = template & footerFormat
            template = template & barcodeBMP & vbCrLf
        End If

        template = template & " " & vbCrLf
        If WELSALIXAdmin3x.varFooterCustDltandSign = True Then
            template = template & prepareFeildForCustDtlandSignStringA4()
        End If

        'footer
        If tenderedPaid < roundByItem And rowcno.Item("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt = True Then
                template = template & footerFormat
                template = template & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbNewLine) & vbCrLf
            End If

        Else
            If WELSALIXAdmin3x.varFooterAtReceipt = True Then
                template = template & footerFormat
                template = template & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbNewLine) & vbCrLf
            End If

        End If

        template = template & vbCrLf

        ' The tax summary is written as five columns: the tax code with its rate, the amount, and
        ' the tax for each group.
        template = template & WELSALIXAdmin3x.varTaxLabel & " Summary" & vbCrLf
        template = template & "~~column size~~150|200|150|150|150" & vbCrLf
        template = template & "~~alignDef~~|L|C|C|" & vbCrLf
        template = template & "|" & WELSALIXAdmin3x.varTaxLabel & " summary |Amount|Tax|" & vbCrLf
        template = template & "~~dashline~~" & vbCrLf

        ' This array holds one item per pass: only index 0 is filled, so each tax_cls call below
        ' computes that single item's share.
        Dim iList(1) As ixlavel.clsTax.itemdetail
        Dim taxGrouping As New Dictionary(Of String, Double)
        Dim taxCodeList As New Dictionary(Of String, String)
        Dim tmpTaxAmount As New Dictionary(Of String, Double)
        For Each itm In arr_iList
            ' Slots of arr_iList that were never filled have Nothing in all three strings and are
            ' skipped.
            If itm.itemuuid Is Nothing And itm.tax Is Nothing And itm.tax_type Is Nothing Then
                Continue For
            End If

            iList(0).unitPrice = itm.unitPrice
            iList(0).qty = itm.qty
            iList(0).discount_percentage = itm.discount_percentage
            iList(0).tax = If(itm.tax Is Nothing, "", itm.tax)
            iList(0).tax_type = If(itm.tax_type Is Nothing, "", itm.tax_type)
            iList(0).itemuuid = itm.itemuuid
            Dim incTax, excTax As Double
            Dim str_s_charge_sg As Double = 0
            ' The per-item amounts use the full discount plus both voucher amounts, not the capped
            ' fullextradisc used for the footer totals.
            incTax = tax_cls.getTotalValueInclusiveTaxAndSrvc(iList, totalItem, totaldiscount + ttlAmtCovered + total3rdPAmtCovered, str_s_charge_sg, str_s_charge, voiceSCType)
            excTax = tax_cls.getTotalValueTaxed(iList, totalItem, totaldiscount + ttlAmtCovered + total3rdPAmtCovered, SQty, voiceTax)
            Dim code As String = inventory3x_cls.getTaxCode(itm.itemuuid)
            ' Groups are keyed by item tax code plus the tax text without "incl". For example,
            ' code X with tax "0% incl" gives the key "X - 0%".
            Dim key As String = code & " - " & iList(0).tax.Replace("incl", "").Trim()
            Dim itmTaxAmount As Double = 0
            ' Both branches divide the inclusive value by quantity, and the multiplication by qty
            ' when grouping turns it back into the item's full inclusive amount.
            If iList(0).tax_type.Contains("Inclusive") Then
                itmTaxAmount = (incTax / itm.qty)
            Else
                itmTaxAmount = (incTax / itm.qty)
            End If
            ' TryGetValue is used only as an existence test. A new key starts its three
            ' dictionaries, and an existing key has the item's taxed and inclusive amounts added
            ' to it.
            If taxGrouping.TryGetValue(key, Nothing) = False Then
                taxGrouping.Add(key, excTax)
                taxCodeList.Add(key, code)
                tmpTaxAmount.Add(key, (itmTaxAmount) * itm.qty)
            Else
                taxGrouping.Item(key) = taxGrouping.Item(key) + excTax
                tmpTaxAmount.Item(key) = tmpTaxAmount.Item(key) + ((itmTaxAmount) * itm.qty)
            End If
        Next
        For Each taxitm In taxGrouping
            Dim taxper As String = ""
            ' The displayed rate is the group's tax over its amount, rounded to whole percent. For
            ' example, tax 6 on an amount of 100 prints "6.00". When totalTax is zero, the tax is
            ' divided by 1 instead.
            If totalTax = 0 Then
                taxper = Math.Round(taxGrouping.Item(taxitm.Key) / 1 * 100, 0).ToString("0.00")
            Else
                taxper = (taxGrouping.Item(taxitm.Key) / tmpTaxAmount.Item(taxitm.Key)) * 100
                taxper = Math.Round(taxGrouping.Item(taxitm.Key) / tmpTaxAmount.Item(taxitm.Key) * 100, 0).ToString("0.00")
            End If
            ' Groups whose summed amount is not positive are left out of the printed summary.
            If tmpTaxAmount.Item(taxitm.Key) > 0 Then
                template = template & "|" & taxCodeList.Item(taxitm.Key) & "(" & taxper & "%)|" & FormatNumber(Val(tmpTaxAmount.Item(taxitm.Key).ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & FormatNumber(Val(taxGrouping.Item(taxitm.Key).ToString("0.00")), -1, , , TriState.UseDefault).ToString() & "|" & vbCrLf
            End If

        Next
        template = template & "~~dashline~~" & vbCrLf
        ' The summary total is the overall taxed amount from the footer, not a sum of the printed
        ' group rows.
        template = template & "|Total :||" & (taxexc).ToString("0.00") & "|" & vbCrLf

        template = template + QRCodePrint()

        template = template & "~~pagefooter_end~~" & vbCrLf


        ' The payment reader that stayed open for the footer choice is closed here, followed by
        ' the shared connection, before the template is returned.
        rowcno.Close()

        sqlCmd.Connection.Close()


        Return template


    End Function

End Class
