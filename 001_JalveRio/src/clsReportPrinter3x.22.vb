' Builds the A4 receipt for one point-of-sale transaction as a single text string. Each line holds
' pipe-separated cells, and "~~...~~" directives switch column widths, alignment, fonts, rules,
' images and page-footer regions. The work runs in a fixed order: header row and customer details,
' optional job-sheet, appointment and vehicle sections, item lines, totals from the payment row,
' payment history, card and voucher details, and closing footer text. One command object and its
' open connection, with its @posuuid parameter, carry the header, category, detail and footer
' queries. Other lookups open their own commands so they can run while a reader on the main
' connection is still open.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Text
Imports ixlavel
Imports System.IO
Imports System.Collections
Imports DevExpress.XtraEditors.Repository
Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns "" for an empty posuuid, otherwise the complete marked-up receipt. When dummy is
    ''' True, "_dummy" is added to the pos, pos_payment and posdetail table names, so the same
    ''' layout is built from those parallel tables. The payment-history, job-sheet, attachment and
    ''' locker queries use their plain tables either way. A pos row matching posuuid and the current
    ''' company must exist, because the first header Read is not checked before its columns are
    ''' used.
    ''' </summary>
    Public Function prepareReceiptA4layout11(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal dummy As Boolean) As String
        Dim dummy_str As String = ""
        If dummy = True Then
            dummy_str = "_dummy"
        End If
        ' The empty-id check comes before any cache load or database connection, so an empty id
        ' costs nothing.
        If posuuid = "" Then : Return "" : End If
        Dim str_receipt As String
        Dim str_info As String
        Dim str_contact As String

        ' Both cached tables are loaded once per receipt and then searched per detail row by
        ' posdetailuuid (options) or handed whole to each item (barcodes), instead of querying
        ' once per line.
        Dim tbl_doc_option As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim tbl_upc As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)

        Dim tbl_goods_exchange As New DataTable
        ' When the goods-exchange option is off, the table is Nothing, and the per-row lookups at
        ' 742 and 861 receive Nothing.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            tbl_goods_exchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            tbl_goods_exchange = Nothing
        End If

        '-------------- Open DB Connection ------------------
        Dim cmd As SqlCommand = getCmd()
        ' This connection stays open until the end of the method. Several blocks below open their
        ' own connections instead, because an open SqlDataReader holds its connection, and without
        ' multiple active result sets no second command can run on it.
        cmd.Connection.Open()

        '-------------- load the header -------------------------
        Dim payment_type As String

        str_receipt = ""

        ' The left joins keep a pos row that has no customer, layout, header or terms; those
        ' columns then read as empty strings. The pos_payment join can yield more than one row,
        ' but only the first row returned is read. The company id is concatenated into the text,
        ' and the transaction id travels as @posuuid, a parameter that later CommandText values on
        ' this same cmd reuse.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.gstno,c.remark,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person From pos" & dummy_str & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & dummy_str & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        Dim responsed_by As String
        Dim receiptno As String
        Dim transdate As String
        Dim comname As String
        Dim contact_person As String
        Dim off_no As String
        Dim email As String
        Dim gstno As String
        Dim verbal As String
        Dim status As String
        Dim custuuid As String
        Dim remark As String
        Dim reader As SqlDataReader = cmd.ExecuteReader
        ' The header reader stays open until 566 because later blocks read further columns from
        ' this same row: imagepath, pos_line1-6, ic, custom_member_no, tableno, customerid and
        ' contact_person.
        reader.Read()
        responsed_by = reader("personid").ToString()

        receiptno = reader("transno").ToString
        ' transdate is converted to text and parsed back before being formatted with the
        ' configured header date format.
        transdate = Date.Parse(CStr(reader("transdate"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
        ' The payment type shown in the header comes from runningReceipt3x.getPaymenttype, not
        ' from the joined t.payment_type column. This value also decides the allowance, room and
        ' card lookups below and the Voucher, Cash and Change handling in the footer.
        payment_type = runningReceipt3x.getPaymenttype(posuuid)

        comname = reader("comname").ToString
        contact_person = reader("contact_person").ToString
        off_no = reader("office_no").ToString
        email = reader("email").ToString
        gstno = reader("gstno").ToString
        verbal = reader("verbal").ToString

        status = reader("status").ToString()
        custuuid = reader("customeruuid").ToString
        remark = reader("remark").ToString

        Dim str_price_befo_disc As Double = 0
        Dim dtlAmount As Double = 0

        Dim pickup_date As String = ""
        Dim pickup_label As String = ""
        Dim pickup_done_date As String = ""
        Dim pickup_done_label As String = ""

        ' When DateTime.TryParse fails, it leaves DateTime.MinValue, year 1, so the "Year > 2010"
        ' test treats both unparsable and early values as "no date". The done date is only looked
        ' at after the due date passed that test. Any exception is swallowed, which leaves all
        ' four strings empty so their rows drop out of the contact block.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim checkDuedate As DateTime
                DateTime.TryParse(reader("duedate").ToString(), checkDuedate)
                If reader("duedate").ToString <> "" And checkDuedate.Year > Val("2010") Then
                    ' The time is added to the configured date format as 12-hour "hh:mm:ss tt", so
                    ' the AM/PM text follows the current culture.
                    pickup_date = checkDuedate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    pickup_label = "Pickup Date: "

                    Dim checkDueDoneDate As DateTime
                    DateTime.TryParse(reader("pickup_donedate").ToString(), checkDueDoneDate)
                    If reader("pickup_donedate").ToString <> "" And checkDueDoneDate.Year > Val("2010") Then
                        pickup_done_date = checkDueDoneDate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        pickup_done_label = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        '-----------
        Dim warranty_date As String = ""
        Dim warranty_label As String = ""
        Dim warranty_done_date As String = ""
        Dim warranty_done_label As String = ""

        ' The warranty date pair follows the same rules as the pickup pair. Its done date prints
        ' under the label "Warranty End".
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim checkWarrant As DateTime
                DateTime.TryParse(reader("warrantydate").ToString(), checkWarrant)
                If reader("warrantydate").ToString <> "" And checkWarrant.Year > Val("2010") Then
                    warranty_date = checkWarrant.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    warranty_label = "Warranty Date: "

                    Dim checkWarrantDone As DateTime
                    DateTime.TryParse(reader("warranty_donedate").ToString(), checkWarrantDone)
                    If reader("warranty_donedate").ToString <> "" And checkWarrantDone.Year > Val("2010") Then
                        warranty_done_date = checkWarrantDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        warranty_done_label = "Warranty End: "
                    End If
                End If

            Catch ex As Exception

            End Try
        End If

        Dim service_date As String = ""
        Dim service_label As String = ""
        Dim service_done_date As String = ""
        Dim service_done_label As String = ""
        ' The service date pair follows the same year test and nesting: the done date is only
        ' shown when a service date was accepted.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim checkService As DateTime
                DateTime.TryParse(reader("servicedate").ToString(), checkService)
                If reader("servicedate").ToString <> "" And checkService.Year > Val("2010") Then
                    service_date = checkService.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    service_label = "Service Date: "

                    Dim checkServiceDone As DateTime
                    DateTime.TryParse(reader("service_donedate").ToString(), checkServiceDone)
                    If reader("service_donedate").ToString <> "" And checkServiceDone.Year > Val("2010") Then
                        service_done_date = checkServiceDone.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        service_done_label = "Service Done Date: "
                    End If
                End If

            Catch ex As Exception

            End Try
        End If

        ' A leading blank line, then the repeated page-header region opens. Everything up to a
        ' "~~header end~~" directive belongs to it.
        str_receipt &= " " & vbCrLf
        '=======A4 common header==========
        str_receipt &= "~~header start~~" & vbCrLf
        str_receipt &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        str_receipt &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        ' The logo marker is emitted when either the custom receipt image or the both-images
        ' option is set. The both-images option also adds an explicit image row at 282.
        If WELSALIXAdmin3x.varReceiptImageCustom Or WELSALIXAdmin3x.varUseBothImage Then str_receipt &= "~~corporate logo~~" & vbCrLf
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            ' The receipt number itself is wrapped in barcode start/end markers.
            str_receipt &= "~~barcode_start~~" & receiptno & "~~barcode_end~~" & vbCrLf
        End If

        Dim str_title As String = ""
        ' The title is built here but emitted only after whichever header branch runs below.
        ' "|title|" in a three-column row leaves the outer cells empty and centres the title. When
        ' no A4 title is configured, str_title stays empty and only a blank line is added.
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then
            str_title &= "~~column size~~||" & vbCrLf
            str_title &= "~~alignDef~~L|C|R" & vbCrLf
            str_title &= "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            str_title &= "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            str_title &= "~~font size~~default" & vbCrLf
        End If

        '===============================
        Dim opened_by As String = ""
        Dim opened_by_label As String = ""
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            ' Val gives 0 for an empty or non-numeric personid, so such values leave both Opened
            ' By strings empty and its rows out of str_info.
            If Val(reader("personid").ToString) > 0 Then
                opened_by_label = "Opened By: "

                opened_by = WELSALIX3x.getAdminUserCodeFromAdminID(reader("personid")).ToString
            End If
        End If
        '============================================

        Dim insert_by As String = ""
        Dim insert_by_label As String = ""
        If WELSALIXAdmin3x.varHeaderInsertBy = True Then
            ' The user-code lookup is called twice for the same insertby value: once to test for
            ' an empty result, once to store it.
            If (WELSALIX3x.getAdminUserCodeFromAdminID(reader("insertby"))) <> "" Then
                insert_by = CStr(WELSALIX3x.getAdminUserCodeFromAdminID(reader("insertby")))
                insert_by_label = "Insert By: "
            End If
        End If

        Dim Employee_name As String = ""
        Dim room_no As String = ""

        ' Only the two allowance payment types look up the employee. The query groups history rows
        ' by transaction and takes MAX of the employee id and name, so several history rows
        ' collapse to a single name.
        If payment_type = "Allowance (OC)" Or payment_type = "Allowance (Entertainment)" Then
            Dim cmd3 As SqlCommand = getCmd()
            cmd3.Connection.Open()
            cmd3.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmd3.Parameters.AddWithValue("@posuuid", posuuid)
            Dim reader3 As SqlDataReader = cmd3.ExecuteReader
            reader3.Read()
            Employee_name = reader3("comname").ToString()
            reader3.Close()
            cmd3.Connection.Close()
        End If

        ' Room service reads the room number the same way: MAX over the transaction's
        ' payment-history rows, on a separate connection.
        If payment_type = "Room Service" Then
            Dim cmd4 As SqlCommand = getCmd()
            cmd4.Connection.Open()
            cmd4.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmd4.Parameters.AddWithValue("@posuuid", posuuid)
            Dim reader4 As SqlDataReader = cmd4.ExecuteReader
            reader4.Read()
            room_no = reader4("roomNo").ToString()
            reader4.Close()
            cmd4.Connection.Close()
        End If

        '---Get CardType------------------------
        Dim card_type As String = ""
        ' For credit-card payments, every distinct non-empty card_type in the history is joined
        ' with commas. For example, rows "VISA", "" and "AMEX" give "VISA,AMEX", which prints in
        ' brackets after the payment type.
        If payment_type = "Credit Card" Then
            Dim cmd1 As SqlCommand = getCmd()
            cmd1.Connection.Open()

            cmd1.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"
            cmd1.Parameters.AddWithValue("@posuuid", posuuid)
            Dim card As String
            Dim reader_1 As SqlDataReader
            reader_1 = cmd1.ExecuteReader()
            While reader_1.Read()
                card = reader_1("card_type").ToString()
                If card <> "" Then
                    If card_type = "" Then
                        card_type = card
                    Else
                        card_type &= "," & card
                    End If
                End If
            End While
            reader_1.Close()
            cmd1.Connection.Close()
        End If
        '----------------------------------------------------

        Dim str_term As String = ""
        Dim str_term_label As String = ""

        If WELSALIXAdmin3x.varHeaderTerm = True Then
            ' The term comes from the customer's terms record, joined through c.term. An empty
            ' value leaves both strings empty, so the Term row disappears.
            If verbal <> "" Then
                str_term = verbal
                str_term_label = "Term: "
            End If
        End If

        ' str_info is one two-cell row. The text before the lone "|" stacks the labels, separated
        ' by ~~newline~~, and the text after it stacks the values in the same order under the same
        ' conditions, so line n of each cell belongs together. Any row added or made conditional
        ' here must be changed in both halves, or every value below it shifts against its label.
        ' With no optional rows, the labels are Receipt No., Date and Payment Type, and the values
        ' are receiptno, transdate and payment_type plus any "(card types)".
        str_info = If(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel & ": ~~newline~~", "Receipt No. : ~~newline~~") & _
                      "Date: ~~newline~~" & _
                      If(opened_by_label & opened_by <> "", opened_by_label & "~~newline~~", "") & _
                      If(insert_by_label & insert_by <> "", insert_by_label & "~~newline~~", "") & _
                      If((WELSALIXAdmin3x.varHeaderLocation = True) And (WELSALIXAdmin3x.varDefLoc <> ""), "Location: ~~newline~~", "") & _
                      If((WELSALIXAdmin3x.varHeaderStorage = True) And (WELSALIXAdmin3x.varHeaderStorageText <> ""), "Storage: ~~newline~~", "") & _
                      "Payment Type: ~~newline~~" & _
                      If(Employee_name <> "", "Employee's Name: ~~newline~~", "") & _
                      If(room_no <> "", "Room No.: ~~newline~~", "") & _
                      If(str_term & str_term_label <> "", str_term_label & "~~newline~~", "") & _
                      "|" & receiptno & "~~newline~~" & _
                      transdate & "~~newline~~" & _
                      If(opened_by_label & opened_by <> "", opened_by & "~~newline~~", "") & _
                      If(insert_by_label & insert_by <> "", insert_by & "~~newline~~", "") & _
                      If((WELSALIXAdmin3x.varHeaderLocation = True) And (WELSALIXAdmin3x.varDefLoc <> ""), WELSALIXAdmin3x.varDefLoc & "~~newline~~", "") & _
                      If((WELSALIXAdmin3x.varHeaderStorage = True) And (WELSALIXAdmin3x.varHeaderStorageText <> ""), WELSALIXAdmin3x.varHeaderStorageText & "~~newline~~", "") & _
                      payment_type & _
                      If(card_type <> "", "(" & card_type & ")", "") & _
                      "~~newline~~" & _
                      If(Employee_name <> "", Employee_name & "~~newline~~", "") & _
                      If(room_no <> "", room_no & "~~newline~~", "") & _
                      If(str_term & str_term_label <> "", str_term & "~~newline~~", "")


        ' With both images in use, the image is taken from the transaction's custom header under
        ' generalImgPath\custom_header when that file exists. Without custom headers it is
        ' receiptLogoNew.jpg in the settings folder. If neither file exists, no image row is
        ' written.
        If WELSALIXAdmin3x.varUseBothImage Then
            Dim imagepath As String = ""
            If WELSALIXAdmin3x.varUseHeaderCustom = True And reader("imagepath").ToString <> "" Then
                If System.IO.File.Exists(generalImgPath & "\custom_header\" & reader("imagepath").ToString) Then
                    imagepath = generalImgPath & "\custom_header\" & reader("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And System.IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                imagepath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If
            If imagepath <> "" Then
                ' The widths put the logo first, a fixed 201 gap, then the remainder of 624. For
                ' example, a logo size of 200 gives "200|201|424|1|1". After the image row, the
                ' five widths are reset to blank.
                Dim align As Integer = 624 - WELSALIXAdmin3x.varA4LogoSize
                str_receipt = str_receipt & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|201|" & align & "|1|1" & vbCrLf
                str_receipt = str_receipt & "~~imgpathstart~~" & imagepath & "~~imgpathend~~||||" & vbCrLf
                str_receipt = str_receipt & "~~column size~~||||" & vbCrLf
            End If
        End If

        Dim gst_no As String = ""
        Dim gst_label As String = ""
        ' The tax-number row appears when the option is on and the label or the number is
        ' non-empty. The same label-plus-number test guards the row in every header branch.
        If WELSALIXAdmin3x.varHeaderGSTNo = True AndAlso WELSALIXAdmin3x.varTaxLabelLong & WELSALIXAdmin3x.varGSTNo <> "" Then
            gst_label = WELSALIXAdmin3x.varTaxLabelLong
            gst_no = WELSALIXAdmin3x.varGSTNo
        End If


        Dim jumpLine As String = ""
        ' In the three-column layout 100||100, the blank middle width takes the remaining space,
        ' and each header branch writes its text into that middle cell.
        str_receipt &= "~~column size~~100||100" & vbCrLf
        str_receipt &= "~~alignDef~~L|C|R" & vbCrLf
        ' Header source order: the transaction's custom pos_header record, then the global receipt
        ' header text, then the A4 header text, then WELSALIX3x.headeraddr. Each branch prints the tax
        ' number and title after its header.
        If WELSALIXAdmin3x.varUseHeaderCustom = True And reader("pos_headeruuid").ToString <> "" Then
            Dim str_header1 As String
            str_header1 = ""
            ' Empty header lines are skipped, so no blank gaps appear between the pos_header lines
            ' that are present.
            If reader("pos_line1").ToString <> "" Then
                str_header1 &= reader("pos_line1").ToString & "~~newline~~"
            End If
            If reader("pos_line2").ToString <> "" Then
                str_header1 &= reader("pos_line2").ToString & "~~newline~~"
            End If
            If reader("pos_line3").ToString <> "" Then
                str_header1 &= reader("pos_line3").ToString & "~~newline~~"
            End If
            If reader("pos_line4").ToString <> "" Then
                str_header1 &= reader("pos_line4").ToString & "~~newline~~"
            End If
            If reader("pos_line5").ToString <> "" Then
                str_header1 &= reader("pos_line5").ToString & "~~newline~~"
            End If
            If reader("pos_line6").ToString <> "" Then
                str_header1 &= reader("pos_line6").ToString & "~~newline~~"
            End If
            If reader("pos_receipt_label").ToString <> "" Then
                jumpLine = reader("pos_receipt_label").ToString
            End If

            str_receipt &= "|" & str_header1 & "|" & vbCrLf
            If gst_label & gst_no <> "" Then
                str_receipt &= "|" & gst_label & ": " & gst_no & "|" & vbCrLf
            End If
            str_receipt &= str_title & vbCrLf
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.varA4UseHeader) Then
            Dim str_header1 As String
            str_header1 = ""
            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                str_header1 = str_header1 & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", receiptno) & "|" & vbCrLf
                str_header1 = str_header1 & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                str_header1 = str_header1 & "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", receiptno) & "|" & vbCrLf
                str_header1 = str_header1 & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf

            str_receipt &= "|" & str_header1 & "|" & vbCrLf
            If gst_label & gst_no <> "" Then
                str_receipt &= "|" & gst_label & ": " & gst_no & "|" & vbCrLf
            End If
            str_receipt &= str_title & vbCrLf
        ElseIf WELSALIXAdmin3x.varA4UseHeader = True Then
            Dim str_header1 As String
            str_header1 = ""
            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                str_header1 = str_header1 & "~~font size~~" & WELSALIXAdmin3x.varA4HeaderFirstRowFontSize & vbCrLf
                str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", receiptno) & "|" & vbCrLf
                str_header1 = str_header1 & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                str_header1 = str_header1 & "~~font size~~" & WELSALIXAdmin3x.varA4HeaderSecondRowFontSize & vbCrLf
                str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", receiptno) & "|" & vbCrLf
                str_header1 = str_header1 & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varA4ReceiptHeader3 & "|" & vbCrLf
            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varA4ReceiptHeader4 & "|" & vbCrLf
            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varA4ReceiptHeader5 & "|" & vbCrLf
            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then str_header1 = str_header1 & "|" & WELSALIXAdmin3x.varA4ReceiptHeader6 & "|" & vbCrLf

            str_receipt &= "|" & str_header1 & "|" & vbCrLf
            If gst_label & gst_no <> "" Then
                str_receipt &= "|" & gst_label & ": " & gst_no & "|" & vbCrLf
            End If
            str_receipt &= str_title & vbCrLf
        Else
            ' Line breaks in the stored company address become ~~newline~~ so the whole address
            ' stays inside the single middle cell.
            str_receipt &= "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
            If gst_label & gst_no <> "" Then
                str_receipt &= "|" & gst_label & ": " & gst_no & "|" & vbCrLf
            End If
            str_receipt &= str_title & vbCrLf
        End If

        Dim str_contact_person As String = ""
        Dim str_contact_label As String = ""
        ' The contact line uses the customer's comname, under the label "Contact" unless another
        ' label is configured.
        If WELSALIXAdmin3x.varReceiptContactName = True Then
            If comname <> "" Then
                str_contact_label = If(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                str_contact_person = reader("comname").ToString
            End If
        End If

        ' When both the contact name and the person in charge are shown, each column gets a
        ' ~~newline~~ first, so the two stay on separate, aligned rows.
        If WELSALIXAdmin3x.varReceiptContactPIC = True Then
            If contact_person <> "" Then
                If str_contact_person <> "" Then
                    str_contact_label &= "~~newline~~"
                    str_contact_person &= "~~newline~~"
                End If
                str_contact_label &= "Name: "
                str_contact_person &= reader("contact_person").ToString
            End If
        End If

        Dim redeem_value As String = ""
        Dim redeem_label As String = ""
        ' The redeem balance is looked up by customer and shown only when Val of the returned text
        ' is above zero, so an empty or zero balance prints nothing.
        If WELSALIXAdmin3x.varHeaderRedeemPoint Then
            Dim redeem_point As String = contact_dll.getMemberRedeemBalance(custuuid)
            If Val(redeem_point) > 0 Then
                redeem_label = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                redeem_value = redeem_point
            End If
        End If
        Dim credit_label As String = ""
        Dim credit_value As String = ""
        ' The prepaid-credit balance is looked up by transaction id, unlike the redeem balance,
        ' and is shown only when Val of the result is above zero.
        If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
            Dim credit_point As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
            If Val(credit_point) > 0 Then
                credit_label = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                credit_value = credit_point
            End If
        End If

        Dim str_cust_addr As String = ""
        Dim str_cust_addr_label As String = ""
        Dim numberOfRow As Integer

        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            str_cust_addr = contact_dll.getAddress(custuuid)
            ' The line count is taken by splitting on CR before CRLF becomes ~~newline~~. For
            ' example, "A" CRLF "B" CRLF "C" gives 3. When the address option is off, numberOfRow
            ' stays 0.
            numberOfRow = str_cust_addr.Split(CChar(vbCr)).Length
            str_cust_addr = str_cust_addr.Replace(vbCrLf, "~~newline~~")

            Dim address As String = str_cust_addr
            If Trim(str_cust_addr) <> "" Then
                str_cust_addr_label = "Address: "
            End If
        End If
        Dim nric As String = ""
        Dim nric_label As String = ""
        If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
            Dim checkNRIC As String = reader("ic").ToString
            If checkNRIC <> "" Then
                nric = checkNRIC
                ' The NRIC label is used exactly as configured, with no ": " added, unlike the
                ' other labels.
                nric_label = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If


        Dim str_office_no As String = ""
        Dim str_office_label As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If off_no <> "" Then
                str_office_no = off_no
                str_office_label = "Phone: "
            End If
        End If

        Dim Email_addr As String = ""
        Dim Email_label As String = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If email <> "" Then
                Email_addr = email
                Email_label = "Email: "
            End If
        End If

        Dim str_gstno As String = ""
        Dim str_gstno_label As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If gstno <> "" Then
                str_gstno = gstno
                ' The customer's tax-number label uses the short tax label, while the company's
                ' header row uses the long one.
                str_gstno_label = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If


        Dim str_Rremark As String = ""
        Dim str_Remark_label As String = ""
        If WELSALIXAdmin3x.varReceiptContactRemark = True Then
            If remark <> "" Then
                str_Rremark = remark
                str_Remark_label = "Remark: "
            End If
        End If


        Dim str_custom_member_no As String = ""
        Dim str_custom_member_no_label As String = ""
        Dim customMemNo As String = reader("custom_member_no").ToString
        ' The member number is read from the header row even when the option is off; it is shown
        ' only when both the option is on and the value is non-empty.
        If customMemNo <> "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
            str_custom_member_no_label = "Member No: "
            str_custom_member_no = customMemNo
        End If

        Dim str_table_no As String = ""
        Dim str_table_label As String = ""
        ' tableno is the pos_layout id, and the printed value is that layout's name. A tableno of
        ' 0 or one that is not numeric hides the row.
        If WELSALIXAdmin3x.varHeaderTableNo = True AndAlso Val(reader("tableno").ToString) > 0 Then
            str_table_label = WELSALIXAdmin3x.varHeaderTableNoText & ": "
            str_table_no = reader("pos_layout_name").ToString
        End If

        Dim str_pax As String = ""
        Dim str_pax_label As String = ""
        ' The pax count is read from the pos row's customerid column and printed only when its
        ' numeric value is above zero.
        If WELSALIXAdmin3x.varHeaderPax = True AndAlso Val(reader("customerid").ToString) > 0 Then
            str_pax_label = "Pax: "
            str_pax = reader("customerid").ToString
        End If

        Dim str_space As String = ""
        ' The address adds numberOfRow - 1 extra blank lines to the label column. Together with
        ' the one blank line the address contributes at 528, a 3-line address gets 3 label-column
        ' lines, matching its 3 value lines. With numberOfRow 0 or 1 the loop does not run.
        For i As Integer = 1 To numberOfRow - 1
            str_space &= "~~newline~~"
        Next
        '----------------- load by condition--------------------
        str_contact = _
            If(str_contact_label & str_contact_person <> "", str_contact_label & "~~newline~~", "") & _
            If(str_cust_addr_label & str_cust_addr <> "", "~~newline~~", "") & _
            str_space & _
            If(redeem_label & redeem_value <> "", redeem_label & "~~newline~~", "") & _
            If(credit_label & credit_value <> "", credit_label & "~~newline~~", "") & _
            If(nric & nric_label <> "", nric_label & "~~newline~~", "") & _
            If(str_office_no & str_office_label <> "", "~~newline~~", "") & _
            If(Email_addr & Email_label <> "", Email_label & "~~newline~~", "") & _
            If(str_gstno & str_gstno_label <> "", str_gstno_label & "~~newline~~", "") & _
            If(str_Rremark & str_Remark_label <> "", str_Remark_label & "~~newline~~", "") & _
            If(str_custom_member_no_label & str_custom_member_no <> "", str_custom_member_no_label & "~~newline~~", "") & _
            If(str_table_label & str_table_no <> "", str_table_label & "~~newline~~", "") & _
            If(str_pax_label & str_pax <> "", str_pax_label & "~~newline~~", "") & _
            If(pickup_label & pickup_date <> "", pickup_label & "~~newline~~", "") & _
            If(pickup_done_label & pickup_done_date <> "", pickup_done_label & "~~newline~~", "") & _
            If(warranty_label & warranty_date <> "", warranty_label & "~~newline~~", "") & _
            If(warranty_done_label & warranty_done_date <> "", warranty_done_label & "~~newline~~", "") & _
            If(service_label & service_date <> "", service_label & "~~newline~~", "") & _
            If(service_done_label & service_done_date <> "", service_done_label & "~~newline~~", "") & _
            "|" & _
            If(str_contact_label & str_contact_person <> "", str_contact_person & "~~newline~~", "") & _
            If(str_cust_addr_label & str_cust_addr <> "", str_cust_addr & "~~newline~~", "") & _
            If(redeem_label & redeem_value <> "", redeem_value & "~~newline~~", "") & _
            If(credit_label & credit_value <> "", credit_value & "~~newline~~", "") & _
            If(nric & nric_label <> "", nric & "~~newline~~", "") & _
            If(str_office_no & str_office_label <> "", str_office_no & "~~newline~~", "") & _
            If(Email_addr & Email_label <> "", Email_addr & "~~newline~~", "") & _
            If(str_gstno & str_gstno_label <> "", str_gstno & "~~newline~~", "") & _
            If(str_Rremark & str_Remark_label <> "", str_Rremark & "~~newline~~", "") & _
            If(str_custom_member_no_label & str_custom_member_no <> "", str_custom_member_no & "~~newline~~", "") & _
            If(str_table_label & str_table_no <> "", str_table_no & "~~newline~~", "") & _
            If(str_pax_label & str_pax <> "", str_pax & "~~newline~~", "") & _
            If(pickup_label & pickup_date <> "", pickup_date & "~~newline~~", "") & _
            If(pickup_done_label & pickup_done_date <> "", pickup_done_date & "~~newline~~", "") & _
            If(warranty_label & warranty_date <> "", warranty_date & "~~newline~~", "") & _
            If(warranty_done_label & warranty_done_date <> "", warranty_done_date & "~~newline~~", "") & _
            If(service_label & service_date <> "", service_date & "~~newline~~", "") & _
            If(service_done_label & service_done_date <> "", service_done_date & "~~newline~~", "")

        ' All header values are now in local strings, so the header reader is closed and cmd can
        ' be reused for the detail queries.
        reader.Close()

        '-------------- load the detail ---------------------
        str_receipt &= "~~column size~~150|270|80|120|130" & vbCrLf
        str_receipt &= "~~alignDef~~L|L||L|L" & vbCrLf
        str_receipt = str_receipt & str_contact & "||" & str_info & vbCrLf

        '-------------- insert the detail ---------------------
        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
            Dim OpticonSelect As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD " & _
                            "from jobsheet_opto " & _
                            "where refuuid = @posuuid" & _
                            " and (offline != '3' or offline is null)" & _
                            " order by jobdate desc"
            OpticonSelect = tsql_mysql.t_my_select(OpticonSelect)
            Dim dtOC As New DataTable
            Dim OCAdp As SqlDataAdapter = getAdp(OpticonSelect)
            OCAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            OCAdp.Fill(dtOC)
            If dtOC.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then
                    str_receipt &= "Job No.:|" & dtOC.Rows(0)("jobno") & "|Job Date:|" & dtOC.Rows(0)("jobdate") & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varPrintJobDtl Then
                    ' The staff member is looked up from the optician's admin id through
                    ' WELSALIXAdmin3x_local.getUserCode_Table.
                    str_receipt &= "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(CStr(dtOC.Rows(0)("optician_admin_uuid"))) & "|Frame:|" & dtOC.Rows(0)("frame") & "|" & vbCrLf
                    str_receipt &= "Lenses:|" & dtOC.Rows(0)("lenses") & "|Remark:|" & dtOC.Rows(0)("remark") & "|" & vbCrLf
                    '==== special ====
                    str_receipt &= "~~column size~~" & "150|50|50|50|50|50|50|50|270" & vbCrLf
                    str_receipt &= "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbCrLf
                    str_receipt &= "Records:|[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    str_receipt &= "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbCrLf
                    ' The right-eye row uses SEG_HT and OC_HT for its height cells, and the
                    ' left-eye row uses L_SEG_HT and L_OC_HT. These rows join the values with +,
                    ' which assumes the columns come back as text.
                    str_receipt = str_receipt + " R-|" + dtOC.Rows(0)("R_SPH") + "|" + dtOC.Rows(0)("R_CYL") + "|" + dtOC.Rows(0)("R_AX") + "|" + dtOC.Rows(0)("R_ADD") + "|" + dtOC.Rows(0)("R_VA") + "|" + dtOC.Rows(0)("SEG_HT") + "|" + dtOC.Rows(0)("OC_HT") + "|" + vbCrLf
                    str_receipt = str_receipt + " L-|" + dtOC.Rows(0)("L_SPH") + "|" + dtOC.Rows(0)("L_CYL") + "|" + dtOC.Rows(0)("L_AX") + "|" + dtOC.Rows(0)("L_ADD") + "|" + dtOC.Rows(0)("L_VA") + "|" + dtOC.Rows(0)("L_SEG_HT") + "|" + dtOC.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    ' The distance row puts PD in the first value cell and "R_PD/L_PD" together in
                    ' the second, under the configured label.
                    str_receipt = str_receipt & WELSALIXAdmin3x.varJobSheetNPDText & ":|" + dtOC.Rows(0)("PD") + "|" + dtOC.Rows(0)("R_PD") + "/" + dtOC.Rows(0)("L_PD") + "||||||" + vbCrLf
                    '==== special ====
                    '=== back to original ===
                    str_receipt &= "~~column size~~" & "150|260|130|200|30" & vbCrLf
                    str_receipt &= "~~alignDef~~L|L|R|L|L" & vbCrLf
                End If
                '========
                str_receipt &= " " & vbCrLf
            End If
        End If

        ' The appointment is the latest linked event by events_time. Its description is added only
        ' when the appointment-detail option is also on.
        If WELSALIXAdmin3x.varPrintAppSumm = True Then
            Dim eventSelect As String = "select top(1) subject, events_time, events_body " & _
                                        "from doc_event de " & _
                                        "left join events e " & _
                                        "on e.events_uuid = de.event_uuid " & _
                                        "where de.refuuid = @posuuid" & _
                                        " and (e.offline != '3' or e.offline is null)" & _
                                        " order by events_time desc"
            eventSelect = tsql_mysql.t_my_select(eventSelect)
            Dim dtApp As New DataTable
            Dim appAdp As SqlDataAdapter = getAdp(eventSelect)
            appAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            appAdp.Fill(dtApp)
            If dtApp.Rows.Count > 0 Then

                str_receipt &= "Appointment:|" & dtApp.Rows(0)("subject") & "|App Date:|" & dtApp.Rows(0)("events_time") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl = True Then
                    str_receipt &= "Desc:|" & dtApp.Rows(0)("events_body") & "|||" & vbCrLf
                End If
                str_receipt &= " " & vbCrLf
            End If
        End If

        ' Vehicle rows are linked through refuuid and have no ORDER BY, so with several linked
        ' vehicles, which one prints depends on the database's row order.
        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            Dim carSelect As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage " &
                                        "from vehicle_doc vd " &
                                        "left join vehicle v " &
                                        "on v.vhcuuid = vd.vhcuuid " &
                                        "where vd.refuuid = @posuuid" &
                                        " and (vd.offline != '3' or vd.offline is null);"
            Dim dtCar As New DataTable
            Dim carAdp As SqlDataAdapter = getAdp(carSelect)
            carAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            carAdp.Fill(dtCar)
            If dtCar.Rows.Count > 0 Then
                str_receipt &= "Reg. No.:|" & dtCar.Rows(0)("regno") & "|Mileage:|" & dtCar.Rows(0)("mileage") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    str_receipt &= "Model:|" & dtCar.Rows(0)("model") & "|Color:|" & dtCar.Rows(0)("color") & "|" & vbCrLf
                    str_receipt &= "Maker:|" & dtCar.Rows(0)("maker") & "|Remark:|" & dtCar.Rows(0)("remark") & "|" & vbCrLf
                End If
                str_receipt &= " " & vbCrLf
            End If
        End If


        str_receipt &= " " & vbCrLf
        str_receipt &= "~~line~~" & vbCrLf
        Dim dtlSubTotal As Decimal = 0
        Dim dtlDiscount As Decimal = 0
        Dim str_instruction As String = ""
        Dim dtlQty As Decimal = 0

        ' VB arrays are declared by upper bound, so this array has itemcount_value + 1 slots. It
        ' is filled from index 0 through constantItem, and only for rows that are not set
        ' components.
        Dim itemcount_value As Integer = tax_cls.getItemCountInPOSDetail(posuuid, dummy_str)
        Dim tax_discount_item(itemcount_value) As clsTax.itemdetail
        Dim constantItem As Integer = 0

        Dim returnlist As List(Of String) = New List(Of String)


        '************* categorize item based on their category ******************************************
        Dim dict As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim listitem As New ArrayList

        ' Categorized printing first collects each distinct category of this transaction's items.
        ' It then runs the detail query once per category, with its own heading block.
        If WELSALIXAdmin3x.varCategorizeItem = True Then
            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & dummy_str & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
            reader = cmd.ExecuteReader()

            While reader.Read()
                dict.Add(reader("categoryuuid").ToString(), reader("category").ToString())
            End While

            reader.Close()
            ' The parameter is added once and only its value changes per category. Items without a
            ' category are matched with "is null" and never use the parameter.
            cmd.Parameters.AddWithValue("@categoryuuid", "")

            For Each cat As KeyValuePair(Of String, String) In dict
                str_receipt &= "~~font style~~bold" & vbCrLf
                ' Each category emits its own heading, column header and "~~header end~~", so
                ' every category carries its own repeated-header block.
                str_receipt &= "~~column size~~||" & vbCrLf & vbCrLf
                str_receipt &= "Category : " & cat.Value & vbCrLf
                ' The eight item columns are NO, ITEM, QTY, UNIT, PRICE, TOTAL, DISC and NETT. The
                ' footer summary row at 1093 uses the same cell positions.
                str_receipt &= "~~column size~~" & "40|340|60|60|80|80|70|80" & vbCrLf
                str_receipt &= "~~alignDef~~L|L|R|R|R|R|R|R" & vbCrLf
                str_receipt &= "~~line~~" & vbCrLf
                ' When the unit option is off, the UNIT heading cell is left blank but the column
                ' stays, so the other headings keep their positions.
                str_receipt &= "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")" & "|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf
                str_receipt &= "~~line~~" & vbCrLf
                str_receipt &= "~~font style~~default" & vbCrLf
                str_receipt &= "~~header end~~" & vbCrLf
                str_receipt &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

                Dim extracond As String = ""
                If cat.Key <> "" Then
                    extracond = " and c.categoryuuid=@categoryuuid "
                    cmd.Parameters("@categoryuuid").Value = cat.Key
                Else
                    extracond = " and c.categoryuuid is null "
                End If

                ' The percent column is discount / price / qty × 100, rounded to 4 places, and is
                ' 0 when discount or price is 0. For example, discount 3 on price 10 × qty 2 gives
                ' 15. The pos_payment join repeats the transaction-level discount on every row as
                ' extra_disc.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, ext.tax_type, ext.tax_amount, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname,s_charge_type ,s_charge_amount, ppay.discount as extra_disc,i.serial_ctrl_online  From posdetail" & dummy_str & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid LEFT JOIN pos_payment ppay ON ppay.posuuid = posdetail.posuuid Where posdetail.posuuid = @posuuid " & extracond & " order by posdetail.itemid_drink"
                cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
                reader = cmd.ExecuteReader

                ' Because iNum is declared inside the category loop, item numbering restarts at 1
                ' in each category.
                Dim iNum As Integer = 0
                While reader.Read

                    ' Apostrophes are stripped from every value before it is used or parsed with
                    ' Val.
                    Dim price As Double = Val(reader("price").ToString.Replace("'", ""))
                    Dim itemuuid As String = reader("itemuuid").ToString.Replace("'", "")
                    ' amount is the gross line value before any discount. For example, price 10 ×
                    ' qty 2 gives "20".
                    Dim amount As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                    Dim unit_price As String = reader("price").ToString.Replace("'", "")
                    Dim quantity As String = reader("itemqty").ToString.Replace("'", "")
                    Dim item_code As String = reader("itemcode").ToString
                    Dim str_dtlitemcode As String = reader("dtlitemcode").ToString
                    ' A line-level item code overrides the inventory code. At 745 the nickname
                    ' then overrides both when the nickname option is on and a nickname exists.
                    If str_dtlitemcode <> "" Then
                        item_code = str_dtlitemcode
                    End If
                    Dim item_name As String = reader("itemdesc").ToString
                    Dim item_remark As String = reader("remark").ToString
                    Dim pin_no As String = reader("serialno").ToString.Replace("'", "")
                    Dim discount As String = reader("discount").ToString.Replace("'", "")
                    Dim discount_percent As String = reader("percent").ToString.Replace("'", "")
                    Dim str_unitname As String = reader("unitname").ToString.Replace("'", "")
                    Dim options As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(tbl_doc_option, reader("posdetailuuid").ToString.Replace("'", ""))
                    ' str_instruction is overwritten by every row, so after the loops it holds the
                    ' last row's category instruction. That value prints once in the footer at
                    ' 1403.
                    str_instruction = reader("instruction").ToString.Replace("'", "")
                    Dim str_voucher1 As String = reader("voucher").ToString.Replace("'", "")
                    Dim posdetailuuid As String = reader("posdetailuuid").ToString.Replace("'", "")
                    Dim sales_person As String = reader("adminuuid").ToString.Replace("'", "")
                    Dim setid As String = reader("setid").ToString.Replace("'", "")
                    Dim tax_type As String = reader("tax_type").ToString.Replace("'", "")
                    Dim tax_amount As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                    Dim tax_code As String = reader("taxcode").ToString.Replace("'", "")
                    Dim str_nickname As String = reader("nickname").ToString.Replace("'", "")
                    ' These four columns are converted directly rather than through ToString, so
                    ' they need non-null values in every detail row.
                    Dim s_charge_type As String = reader("s_charge_type")
                    Dim s_charge_amount As Double = CDbl(reader("s_charge_amount"))
                    Dim extra_disc As Double = CDbl(reader("extra_disc"))
                    Dim serial_ctrl_online As Double = CDbl(reader("serial_ctrl_online"))
                    Dim goods_exchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(tbl_goods_exchange, reader("posdetailuuid").ToString.Replace("'", ""))

                    Dim hashitem As New Hashtable
                    If WELSALIXAdmin3x.varDtlNameWithNick = True And str_nickname <> "" Then
                        item_code = str_nickname
                    End If

                    returnlist.Add(itemuuid & "~~" & amount & "~~" & quantity & "~~" & discount)

                    Dim no_ As String = ""
                    Dim tax_str As String = ""

                    ' setid "1" marks a set component. Such a row gets no number and no slot in
                    ' the tax array, so it adds nothing to the tax totals. If set details are
                    ' hidden, it is skipped before it reaches listitem or the detail sums.
                    If setid = "1" Then
                        no_ = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                            Continue While
                        End If
                    Else
                        iNum += 1
                        no_ = iNum.ToString
                        ' The slot keeps the discounted unit price. For example, price 10 with 15%
                        ' discount gives 10 - 1.5 = 8.5. Quantity and percent are assigned from
                        ' strings through implicit conversion.
                        tax_discount_item(constantItem).unitPrice = price - (price * discount_percent / 100)
                        tax_discount_item(constantItem).qty = quantity
                        tax_discount_item(constantItem).discount_percentage = discount_percent


                        ' A positive tax amount becomes a tax string such as a percentage from
                        ' tax_cls. Zero tax of type "Inclusive Percentage" is stored as "0% incl",
                        ' so the item still counts as tax-inclusive. Other zero-tax rows leave the
                        ' slot's tax fields unset.
                        If tax_amount > 0 Then
                            tax_str = tax_cls.getTaxChargeString(tax_type, tax_amount)     'For backward compatibility
                            tax_discount_item(constantItem).tax = tax_str
                            tax_discount_item(constantItem).tax_type = tax_type
                        Else
                            If tax_type = "Inclusive Percentage" Then
                                tax_discount_item(constantItem).tax = "0% incl"
                            End If
                        End If
                        constantItem += 1
                    End If

                    ' Rows are stored in hashtables and printed later at 939. The extra-discount
                    ' share of each line needs total_items, which is only known once every row is
                    ' in the tax array.
                    hashitem("no_") = no_
                    hashitem("posuuid") = posuuid
                    hashitem("itemuuid") = itemuuid
                    hashitem("itemprice") = amount
                    hashitem("unitprice") = unit_price
                    hashitem("itemqty") = quantity
                    hashitem("itemname") = item_code
                    hashitem("itemdesc") = item_name
                    hashitem("remark") = item_remark
                    hashitem("PIN_NO") = pin_no
                    hashitem("discount") = discount
                    hashitem("unitname") = str_unitname
                    hashitem("options") = options
                    hashitem("str_instruction") = str_instruction
                    hashitem("voucher1") = str_voucher1
                    hashitem("posdetailuuid") = posdetailuuid
                    hashitem("adminuuid") = sales_person
                    hashitem("setid") = setid
                    hashitem("tax_str") = tax_str
                    hashitem("tax_code") = tax_code
                    hashitem("dt_inventory_barcode") = tbl_upc
                    hashitem("extra_disc") = extra_disc
                    hashitem("serv_str") = tax_cls.getServiceChargeString(s_charge_type, s_charge_amount)
                    hashitem("serial_ctrl_online") = serial_ctrl_online
                    hashitem("nickname") = str_nickname
                    hashitem("goods_exchange") = goods_exchange
                    listitem.Add(hashitem)

                    ' The discount and quantity sums are the raw database values, while the TOTAL
                    ' and NETT footer figures are summed later from adjusted prices.
                    dtlDiscount += CDec(Val(discount))
                    dtlSubTotal += Val(amount)
                    dtlQty += Val(quantity)
                End While
                reader.Close()
                '--------------------------------------------------------------
            Next
        Else
            ' The uncategorized path runs one detail query for all lines, ordered by itemid_drink,
            ' and emits a single column header before the rows.
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname,  c.instruction, c.voucher, posdetail.posdetailuuid, ext.tax_type, ext.tax_amount, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname,s_charge_type ,s_charge_amount, ppay.discount as extra_disc,i.serial_ctrl_online From posdetail" & dummy_str & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid   LEFT JOIN pos_payment ppay ON ppay.posuuid = posdetail.posuuid Where posdetail.posuuid = @posuuid order by posdetail.itemid_drink"
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            reader = cmd.ExecuteReader

            str_receipt &= "~~font style~~bold" & vbCrLf
            str_receipt &= "~~column size~~" & "40|340|60|60|80|80|70|80" & vbCrLf
            str_receipt &= "~~alignDef~~L|L|R|R|R|R|R|R" & vbCrLf
            str_receipt &= "NO|ITEM|QTY|" & If(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")" & vbCrLf
            str_receipt &= "~~font style~~default" & vbCrLf
            str_receipt &= "~~line~~" & vbCrLf
            str_receipt &= "~~header end~~" & vbCrLf
            str_receipt &= "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

            ' In this branch numbering runs continuously across all non-set lines; the per-row
            ' processing matches the categorized loop.
            Dim iNum_1 As Integer = 0
            While reader.Read

                Dim price As Double = Val(reader("price").ToString.Replace("'", ""))
                Dim itemuuid As String = reader("itemuuid").ToString.Replace("'", "")
                Dim amount As String = (Val(reader("price").ToString.Replace("'", "")) * Val(reader("itemqty").ToString.Replace("'", ""))).ToString
                Dim unit_price As String = reader("price").ToString.Replace("'", "")
                Dim quantity As String = reader("itemqty").ToString.Replace("'", "")
                Dim item_code As String = reader("itemcode").ToString
                Dim str_dtlitemcode As String = reader("dtlitemcode").ToString
                If str_dtlitemcode <> "" Then
                    item_code = str_dtlitemcode
                End If
                Dim item_name As String = reader("itemdesc").ToString
                Dim item_remark As String = reader("remark").ToString
                Dim pin_no As String = reader("serialno").ToString.Replace("'", "")
                Dim discount As String = reader("discount").ToString.Replace("'", "")
                Dim discount_percent As String = reader("percent").ToString.Replace("'", "")
                Dim str_unitname As String = reader("unitname").ToString.Replace("'", "")
                Dim options As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(tbl_doc_option, reader("posdetailuuid").ToString.Replace("'", ""))
                str_instruction = reader("instruction").ToString.Replace("'", "")
                Dim str_voucher1 As String = reader("voucher").ToString.Replace("'", "")
                Dim posdetailuuid As String = reader("posdetailuuid").ToString.Replace("'", "")
                Dim sales_person As String = reader("adminuuid").ToString.Replace("'", "")
                Dim setid As String = reader("setid").ToString.Replace("'", "")
                Dim tax_type As String = reader("tax_type").ToString.Replace("'", "")
                Dim tax_amount As Double = Val(reader("tax_amount").ToString.Replace("'", ""))
                Dim tax_code As String = reader("taxcode").ToString.Replace("'", "")
                Dim str_nickname As String = reader("nickname").ToString.Replace("'", "")
                Dim s_charge_type As String = reader("s_charge_type")
                Dim s_charge_amount As Double = CDbl(reader("s_charge_amount"))
                Dim extra_disc As Double = CDbl(reader("extra_disc"))
                Dim serial_ctrl_online As Double = CDbl(reader("serial_ctrl_online"))
                Dim goods_exchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(tbl_goods_exchange, reader("posdetailuuid").ToString.Replace("'", ""))


                Dim hashitem As New Hashtable
                If WELSALIXAdmin3x.varDtlNameWithNick = True And str_nickname <> "" Then
                    item_code = str_nickname
                End If
                returnlist.Add(itemuuid & "~~" & amount & "~~" & quantity & "~~" & discount)
                Dim no_ As String = ""
                Dim tax_str As String = ""

                If setid = "1" Then
                    no_ = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    iNum_1 += 1
                    no_ = iNum_1.ToString
                    tax_discount_item(constantItem).unitPrice = price - (price * discount_percent / 100)
                    tax_discount_item(constantItem).qty = quantity
                    tax_discount_item(constantItem).discount_percentage = discount_percent


                    If tax_amount > 0 Then
                        tax_str = tax_cls.getTaxChargeString(tax_type, tax_amount)     'For backward compatibility
                        tax_discount_item(constantItem).tax = tax_str
                        tax_discount_item(constantItem).tax_type = tax_type
                    Else
                        If tax_type = "Inclusive Percentage" Then
                            tax_discount_item(constantItem).tax = "0% incl"
                        End If
                    End If
                    constantItem += 1
                End If

                hashitem("no_") = no_
                hashitem("posuuid") = posuuid
                hashitem("itemuuid") = itemuuid
                hashitem("itemprice") = amount
                hashitem("unitprice") = unit_price
                hashitem("itemqty") = quantity
                hashitem("itemname") = item_code
                hashitem("itemdesc") = item_name
                hashitem("remark") = item_remark
                hashitem("PIN_NO") = pin_no
                hashitem("discount") = discount
                hashitem("unitname") = str_unitname
                hashitem("options") = options
                hashitem("str_instruction") = str_instruction
                hashitem("voucher1") = str_voucher1
                hashitem("posdetailuuid") = posdetailuuid
                hashitem("adminuuid") = sales_person
                hashitem("setid") = setid
                hashitem("tax_str") = tax_str
                hashitem("tax_code") = tax_code
                hashitem("dt_inventory_barcode") = tbl_upc
                hashitem("extra_disc") = extra_disc
                hashitem("serv_str") = tax_cls.getServiceChargeString(s_charge_type, s_charge_amount)
                hashitem("serial_ctrl_online") = serial_ctrl_online
                hashitem("nickname") = str_nickname
                hashitem("goods_exchange") = goods_exchange
                listitem.Add(hashitem)

                dtlDiscount += CDec(Val(discount))
                dtlSubTotal += Val(amount)
                dtlQty += Val(quantity)
                '--------------------------------------------------------------------------------
            End While
            reader.Close()


        End If

        Dim grand_total As Double = CDbl(tax_cls.getGrandTotalBeforeExtraDiscount(tax_discount_item))
        ' total_items, taken from the tax array, is the divisor for spreading the transaction
        ' discount over lines and is passed to the voucher and footer tax calculations.
        Dim total_items As Double = CDbl(tax_cls.getTotalItem(tax_discount_item))

        Dim bmo_str As New ixlavel.String_func
        For Each hashitem As Hashtable In listitem
            Dim unit_price_before As Double = CDbl(hashitem("unitprice"))
            Dim ori_unit_price As Double = CDbl(hashitem("unitprice"))
            ' Each line gets a share of the transaction discount in proportion to its net value.
            ' For example, unit 10, line discount 2, qty 2, extra_disc 5 and total_items 50 give a
            ' net of (10 - 1) × 2 = 18 and a share of 5 × 18 / 50 = 1.8. The new unit price is 10
            ' - 1 - 0.9 = 8.1. A total_items of 0 is replaced by 1 so the division cannot fail.
            Dim total_extra_disc_item As Double = CDbl(hashitem("extra_disc") * ((hashitem("unitprice") - hashitem("discount") / hashitem("itemqty")) * hashitem("itemqty")) / If(total_items = 0, 1, total_items))
            hashitem("unitprice") = hashitem("unitprice") - hashitem("discount") / hashitem("itemqty") - total_extra_disc_item / hashitem("itemqty")

            Dim tax_before_amt As Boolean = hashitem("tax_str").Contains("incl")
            Dim tax_amount_str As String = hashitem("tax_str").Replace("%", "")
            tax_amount_str = tax_amount_str.Replace("incl", "")
            Dim tax_amount_value As Double = Val(tax_amount_str)
            Dim service_charge_value As Double = Val(hashitem("serv_str").Replace("%", ""))
            ' For tax-inclusive lines, the price from bmo_str.tax_before is also divided by 1 +
            ' service%/100. For example, 110 with a 10% service charge becomes 100.
            If tax_amount_value > 0 And hashitem("tax_str").Contains("incl") = True Then
                unit_price_before = bmo_str.tax_before(CDbl(hashitem("unitprice")), CStr(hashitem("tax_str")))
                hashitem("unitprice") = Val((unit_price_before / (1 + (service_charge_value / 100))).ToString)
            End If

            ' The line total is rebuilt from the adjusted unit price. For example, 8.1 × 2 gives
            ' 16.2. The same figure is added to both footer sums, the TOTAL and NETT columns.
            hashitem("itemprice") = Val(hashitem("unitprice")) * Val(hashitem("itemqty"))
            dtlAmount += hashitem("itemprice")
            str_price_befo_disc += hashitem("itemprice")

            str_receipt &= _
            prepareReceiptString_itemDtl_noTax(hashitem("no_"), hashitem("posuuid"), hashitem("itemuuid"), hashitem("itemprice"), hashitem("unitprice"), hashitem("itemqty"), hashitem("itemname"), hashitem("itemdesc"), hashitem("remark"), hashitem("PIN_NO"), hashitem("discount"), hashitem("unitname"), hashitem("options") _
                                    , hashitem("str_instruction"), hashitem("voucher1"), hashitem("posdetailuuid"), hashitem("adminuuid"), hashitem("setid"), hashitem("tax_str"), hashitem("tax_code"), hashitem("dt_inventory_barcode"), hashitem("serial_ctrl_online"), hashitem("nickname"), hashitem("goods_exchange") _
                                    , True)

            ' Every item row, set components included, is followed by a dotted rule and a blank
            ' line.
            str_receipt &= "~~dottedline~~" & vbCrLf & vbCrLf
        Next

        str_receipt &= "~~font size~~default" & vbCrLf


        '--------------- get attachment list -------------
        If WELSALIXAdmin3x.varPosAttach = True Then
            Dim attdatatable As New DataTable
            Dim sqlSelect As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim sqlAdp As SqlDataAdapter = getAdp(sqlSelect)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                sqlAdp.Fill(attdatatable)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If attdatatable.Rows.Count > 0 Then
                str_receipt &= "|Attached Items List||||||" & vbCrLf
                For Each dtrow As DataRow In attdatatable.Rows
                    str_receipt &= "|" & dtrow("attach_dtl").ToString & If(dtrow("attach_type").ToString = "OTHER", "", " - " & dtrow("attach_type").ToString) & "||||||" & vbCrLf
                Next
                str_receipt &= "~~dottedline~~" & vbCrLf
            End If
        End If


        '--------------- get locker list -------------
        If WELSALIXAdmin3x.varCustomerLocker And custuuid <> "" Then
            Dim datatable As New DataTable
            Dim sqlSelect As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            sqlSelect = tsql_mysql.t_my_select(sqlSelect)
            Dim sqlAdp As SqlDataAdapter = getAdp(sqlSelect)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", custuuid)
            Try
                sqlAdp.Fill(datatable)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If datatable.Rows.Count > 0 Then
                str_receipt &= "|List Of Items In Locker||||||" & vbCrLf
                For Each dtrow As DataRow In datatable.Rows
                    str_receipt &= "|- " & dtrow("qty").ToString & "x " & dtrow("itemcode").ToString & "||||||" & vbCrLf
                Next
                str_receipt &= "~~dottedline~~" & vbCrLf
            End If
        End If


        '-------------- load the footer------------------------
        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & dummy_str & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid = @posuuid"

        ' This reader stays open until 1432, because the footer-text choice at 1414 still reads
        ' payment_type from it.
        reader = cmd.ExecuteReader
        reader.Read()

        Dim tendered As Double
        Dim pay_discount As Double
        Dim voucher As Double
        Dim ttl As Double
        Dim offline_voucher As Double
        Dim strAmount As String

        tendered = CDec(Val(reader("paidamount").ToString.Replace("'", "")))
        pay_discount = CDec(Val(reader("discount").ToString.Replace("'", "")))
        voucher = Val(reader("voucher").ToString.Replace("'", ""))


        Dim dt_voucher As New DataTable
        ' Each voucher loader fills its table with voucher rows and returns the total amount. The
        ' tables are read again at 1368 to list voucher numbers.
        offline_voucher = pos_cls.loadOfflineVoucher(dt_voucher, posuuid, total_items)

        Dim dt_3rd_party_voucher As New DataTable
        Dim _3rd_party_voucher As Double = pos_cls.load3rdPartyVoucher(dt_3rd_party_voucher, posuuid, total_items)


        ttl = CDbl(tax_cls.getGrandTotalBeforeExtraDiscount(tax_discount_item)) - pay_discount - offline_voucher - _3rd_party_voucher
        Dim str_servDesc As String

        strAmount = ""
        Dim servcharge = 0.0

        ' Service charge and tax start from the configured defaults and are replaced by the
        ' payment row's values. If a column read throws, the default is kept.
        Dim strServCharge As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            strServCharge = reader("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim strServCharge_type As String = WELSALIXAdmin3x.varSrvcType
        Try
            strServCharge_type = reader("s_charge_type").ToString
        Catch ex As Exception

        End Try

        Dim strtax As String = WELSALIXAdmin3x.varTaxAmount
        Try
            strtax = reader("otax_amount").ToString
        Catch ex As Exception

        End Try

        str_servDesc = tax_cls.getServiceChargeString(strServCharge_type, strServCharge)

        Dim tax_amount_footer As Double = 0.0
        Dim total_after_tax_serv As Double = 0.0

        Dim tourism_tax_value As Double = CDbl(reader("tourism_tax_value").ToString)
        Dim tourism_tax_enabled As Integer = CInt(reader("tourism_tax_enabled").ToString)
        Dim tourism_tax_type As String = reader("tourism_tax_type").ToString
        Dim tourism_tax_amount As Double = CDbl(reader("tourism_tax_amount").ToString)

        ' Vouchers are capped so discount plus vouchers never exceed the item total. For example,
        ' items 100, discount 30 and vouchers 80 give 110 > 100, so the vouchers are capped to 70.
        Dim tolal_offline_voucher As Double = offline_voucher + _3rd_party_voucher
        If pay_discount + tolal_offline_voucher > total_items And tolal_offline_voucher > 0 Then
            tolal_offline_voucher = total_items - pay_discount
        End If
        ' servcharge is passed to both tax_cls calls, and strAmount is formatted from it only
        ' afterwards. That value is used for the service row and for the Sub Total.
        total_after_tax_serv = tax_cls.getTotalValueInclusiveTaxAndSrvc(tax_discount_item, total_items, pay_discount + tolal_offline_voucher, servcharge, str_servDesc, strServCharge_type) + tourism_tax_value
        tax_amount_footer = tax_cls.getTotalValueTaxed(tax_discount_item, total_items, pay_discount + tolal_offline_voucher, servcharge, CDbl(strtax))
        strAmount = servcharge.ToString("0.00")


        str_receipt &= vbCrLf

        ' In "all pages" mode, the page-footer region opens before the totals summary, so the
        ' summary repeats on every page.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            str_receipt &= "~~pagefooter_start~~" & vbCrLf
        End If

        str_receipt &= "~~line~~" & vbCrLf
        ' The summary row keeps the eight item columns: quantity in the third cell when item count
        ' is on, then gross total, line discount and net in the last three.
        str_receipt &= "||" & If(WELSALIXAdmin3x.varFooterItemCount, dtlQty.ToString, Nothing) & "|||" & FormatNumber(Val(str_price_befo_disc.ToString(WELSALIXAdmin3x.setDecimal()))).ToString & "|" & FormatNumber(Val(dtlDiscount.ToString("0.00"))).ToString & "|" & FormatNumber(Val(dtlAmount.ToString(WELSALIXAdmin3x.setDecimal()))).ToString & vbCrLf
        str_receipt &= "~~line~~" & vbCrLf
        str_receipt &= "~~alignDef~~R||R" & vbCrLf
        str_receipt &= "~~column size~~690|40|80" & vbCrLf
        ' Setting total_items to 1 prevents division by zero in the percentage below. total_items
        ' is not divided by again after this point.
        If total_items = 0 Then
            total_items = 1
        End If

        If WELSALIXAdmin3x.varFooterExtraDisc Or pay_discount > 0 Then
            str_receipt &= "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
            ' The percentage is discount over item total. For example, 5 / 50 gives 10, rounded
            ' away from zero to the configured decimals and shown as "10.00%".
            str_receipt &= "Extra Disc (" & Math.Round(pay_discount / total_items * 100, WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)||" & FormatNumber(Val(pay_discount.ToString("0.00"))).ToString & vbCrLf
            str_receipt &= "~~font size~~default" & vbCrLf

        End If

        If offline_voucher > 0 Then
            str_receipt &= "Coupon||" & FormatNumber(Val(offline_voucher.ToString("0.00"))).ToString & vbCrLf
        End If
        If _3rd_party_voucher > 0 Then
            str_receipt &= "3rd Party Voucher||" & FormatNumber(Val(_3rd_party_voucher.ToString("0.00"))).ToString & vbCrLf
        End If

        If WELSALIXAdmin3x.varFooterSrvc Then
            str_receipt &= WELSALIXAdmin3x.varSrvcChargeLabel & If(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & str_servDesc & ")", "") & "||" & FormatNumber(Val(strAmount)).ToString & vbCrLf
        End If

        ' The tax row's percentage shows the configured rate, while its amount is the value
        ' computed at 1082.
        If WELSALIXAdmin3x.varFooterTax Then
            Dim txtExtra As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then
                txtExtra = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If
            str_receipt &= WELSALIXAdmin3x.varTaxLabel & txtExtra & "||" & FormatNumber(Val(tax_amount_footer.ToString("0.00"))).ToString & vbCrLf
        End If

        If tourism_tax_enabled <> 0 Then
            Dim txtExtra = ""
            ' "%n" in the tourism-tax description is replaced by the rate, with two decimals.
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                txtExtra = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", tourism_tax_amount.ToString("0.00")) & ")"
            End If
            str_receipt &= WELSALIXAdmin3x.varTourismTaxLabel & txtExtra & "||" & FormatNumber(Val(tourism_tax_value.ToString("0.00"))).ToString & vbCrLf
        End If

        ' roundup is called with a 0.05 step on the total including tax. The result is
        ' roundup_total, which the Nett, Balance and Change figures all use.
        Dim roundup_total As Decimal = roundup(total_after_tax_serv + tax_amount_footer, 0.05)
        ' Sub Total is the post-tax total minus the service charge minus the rounding difference.
        ' For example, if roundup_total is 106.05 for 100.02 plus 6.00 tax, with no service
        ' charge, this gives 100.02 - 0 - 0.03 = 99.99.
        str_receipt &= "Sub Total||" & FormatNumber(Val((total_after_tax_serv - CDbl(strAmount) - (CDbl(roundup_total) - total_after_tax_serv - tax_amount_footer)).ToString("0.00"))).ToString & vbCrLf

        Dim str_ttl_before_round As Double = Val((total_after_tax_serv + tax_amount_footer).ToString("0.00"))
        If WELSALIXAdmin3x.varFooterBeforeRounding Then
            If roundup_total > 0 Then
                str_receipt &= WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(str_ttl_before_round).ToString & vbCrLf
            End If
        End If
        If WELSALIXAdmin3x.varFooterRoundUp Then
            str_receipt &= "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
            If roundup_total <= 0 Then
                str_receipt &= "Rounding Adj.||0.00" & vbCrLf
            Else
                ' The rounding adjustment is roundup_total minus the two-decimal pre-rounding
                ' total, and is shown as 0.00 when roundup_total is not positive.
                str_receipt &= "Rounding Adj.||" & (CDbl(roundup_total) - str_ttl_before_round).ToString("0.00") & vbCrLf
            End If
            str_receipt &= "~~font size~~default" & vbCrLf
        End If

        Dim bankchargesdt As New DataTable
        pos_cls.loadCCBankCharges(bankchargesdt, posuuid)
        Dim bankchargesvalue As Double = 0.0
        Dim bankchargespercent As Double = 0.0
        ' Bank-charge values from all rows are summed, while the percentage shown is the last
        ' row's.
        If bankchargesdt.Rows.Count > 0 Then
            For Each row As DataRow In bankchargesdt.Rows
                bankchargesvalue += row("ccbankchargesvalue")
                bankchargespercent = row("ccbankchargespercent")
            Next
        End If

        Dim other_payment_extra_charges As Double = 0

        other_payment_extra_charges = pos_cls.loadOtherPaymentExtraCharges(posuuid)


        '------ Nett total -----------
        If WELSALIXAdmin3x.varFooterNett Then
            ' The amount in words covers roundup_total plus bank and other charges, while the
            ' first nett line shows roundup_total alone. A separate combined Nett line appears
            ' only when a charge exists.
            Dim nett_total = Val((CDbl(roundup_total) + bankchargesvalue + other_payment_extra_charges).ToString("0.00"))

            'For amount in words
            Dim conObj As New Converter(nett_total, Converter.ConvertStyle.English)
            Dim nett_string As String = conObj.Convert()
            If nett_string <> "" Then
                nett_string &= " only"
            End If

            str_receipt &= "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
            str_receipt &= WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(roundup_total.ToString("0.00"))).ToString & vbCrLf
            If bankchargesvalue > 0 Or other_payment_extra_charges > 0 Then
                If bankchargesvalue > 0 Then
                    str_receipt &= "Bank Charges(" & bankchargespercent & "%)||" & FormatNumber(Val(bankchargesvalue.ToString("0.00"))).ToString & vbCrLf
                End If
                If other_payment_extra_charges > 0 Then
                    str_receipt &= "Other Charges||" & FormatNumber(Val(other_payment_extra_charges.ToString("0.00"))).ToString & vbCrLf
                End If
                str_receipt &= "Nett||" & FormatNumber(Val((CDbl(roundup_total) + bankchargesvalue + other_payment_extra_charges).ToString("0.00"))).ToString & vbCrLf
            End If

            '-----------------------------------------------
            If WELSALIXAdmin3x.varDtlTransRemark = True Then
                ' All non-empty payment-history remarks are joined with single spaces and printed
                ' as one left-aligned, 400-wide Tr.Remark cell.
                Dim pph_com_cmd As SqlCommand = getCmd()
                pph_com_cmd.Connection.Open()
                pph_com_cmd.CommandText = "Select remark from pos_payment_hist Where posuuid = @posuuid and companyid=" & WELSALIX3x.companyid
                pph_com_cmd.Parameters.AddWithValue("@posuuid", posuuid)
                Dim pph_com_reader As SqlDataReader = pph_com_cmd.ExecuteReader
                Dim pph_comment As String = ""
                While pph_com_reader.Read
                    Dim pph_str_1 As String
                    pph_str_1 = pph_com_reader("remark").ToString
                    If pph_str_1 <> "" Then
                        If pph_comment = "" Then
                            pph_comment = pph_str_1
                        Else
                            pph_comment &= " " & pph_str_1
                        End If
                    End If
                End While
                pph_com_reader.Close()
                pph_com_cmd.Connection.Close()

                If pph_comment <> "" Then
                    str_receipt &= "~~column size~~400|" & vbCrLf
                    str_receipt &= "~~alignDef~~L" & vbCrLf
                    str_receipt &= "Tr.Remark: " & pph_comment.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If
            '--------------------------
            str_receipt &= "~~line~~" & vbCrLf
            str_receipt &= "~~font size~~default" & vbCrLf
            ' An empty column list gives one full-width cell for the amount in words. The totals
            ' layout (R||R, 690|40|80) is then restored for the rows that follow.
            str_receipt &= "~~column size~~" & vbCrLf
            str_receipt &= "~~alignDef~~L" & vbCrLf
            str_receipt &= nett_string & vbCrLf
            str_receipt &= "~~alignDef~~R||R" & vbCrLf
            str_receipt &= "~~column size~~690|40|80" & vbCrLf
            str_receipt &= "~~line~~" & vbCrLf


        End If

        '---------- Payment History ------------
        If WELSALIXAdmin3x.varPrintPaymentHist = True Then

            Dim pph_cmd As SqlCommand = getCmd()
            pph_cmd.Connection.Open()
            ' The amounts are cast to two decimals so a zero payment reads exactly "0.00", which
            ' is the text the skip test at 1260 compares against.
            pph_cmd.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid
            pph_cmd.Parameters.AddWithValue("@posuuid", posuuid)
            Dim pph_reader As SqlDataReader = pph_cmd.ExecuteReader
            Dim pph_paid_total As Double = 0.0

            str_receipt &= "~~dottedline~~" & vbCrLf
            str_receipt &= "Paid History:||" & vbCrLf
            While pph_reader.Read

                Dim pphpaidamount As String = pph_reader("paidamount").ToString.Replace("'", "")
                Dim pphamount As String = pph_reader("amount").ToString.Replace("'", "")
                Dim pphcardtype As String = pph_reader("card_type").ToString.Replace("'", "")
                Dim pphpaymenttype As String = pph_reader("payment_type").ToString.Replace("'", "")
                Dim pphinsertdate As DateTime = CDate(pph_reader("insertdate"))

                ' Prepaid credit and redeem payments are listed as Cash. "Other" shows the stored
                ' payment-type name.
                If pphpaymenttype = "Prepaid Credit" Or pphpaymenttype = "Redeem" Then
                    pphpaymenttype = "Cash"
                ElseIf pphpaymenttype = "Other" Then
                    pphpaymenttype = pph_reader("payment_type_name").ToString
                End If

                If pphpaidamount <> "0.00" Then

                    str_receipt &= pphpaymenttype & If(pphcardtype <> "", "(" & pphcardtype & ")", "") & "(" & pphinsertdate.ToString("yyyy-MM-dd HH:mm") & ")" & "||" & FormatNumber(Val(pphpaidamount)).ToString & vbCrLf
                    pph_paid_total += Val(pphpaidamount)

                End If

            End While

            If WELSALIXAdmin3x.varHistSumPaid = True Then
                str_receipt &= "Total Paid: " & "||" & FormatNumber(Val(pph_paid_total.ToString("0.00"))).ToString & vbCrLf
            End If
            ' Balance is roundup_total plus bank and other charges, minus the sum of the non-zero
            ' history payments printed above.
            str_receipt &= "Balance: " & "||" & FormatNumber(Val((CDbl(roundup_total) + bankchargesvalue + other_payment_extra_charges - pph_paid_total).ToString("0.00"))).ToString & vbCrLf
            str_receipt &= "~~dottedline~~" & vbCrLf

            pph_reader.Close()
            pph_cmd.Connection.Close()
        End If


        ' For voucher payments, the cash part is tendered minus voucher. For example, 50 tendered
        ' with a 20 voucher prints Cash 30.
        If payment_type = "Voucher" Then
            str_receipt &= "Voucher||" & FormatNumber(Val(voucher.ToString("0.00"))).ToString & vbCrLf
            str_receipt &= "Cash||" & FormatNumber(Val((tendered - voucher).ToString("0.00"))).ToString & vbCrLf
        End If


        If WELSALIXAdmin3x.varFooterTendered And tendered <> 0 Then
            str_receipt &= "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
            str_receipt &= "Tendered||" & FormatNumber(Val(tendered.ToString("0.00"))).ToString & vbCrLf
            str_receipt &= "~~font size~~default" & vbCrLf
        ElseIf payment_type = "Cash" And tendered = 0 Then
            ' A cash sale with nothing tendered shows payment type None. The replace runs over the
            ' whole receipt text, so every "~~newline~~Cash" sequence changes, not only the info
            ' cell.
            str_receipt = str_receipt.Replace("~~newline~~Cash", "~~newline~~None")
        End If

        If WELSALIXAdmin3x.varFooterChange Then
            str_receipt &= "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf
            ' Change is shown only for cash-like, multi or empty payment types with a positive
            ' rounded total and an overpayment. For example, 50 tendered against 47.50 gives 2.50;
            ' otherwise it prints 0.00.
            If ((payment_type.Contains("Cash")) Or (payment_type = "Multi") Or (payment_type = "")) And roundup_total > 0 And Val(tendered - (CDbl(roundup_total) + bankchargesvalue + other_payment_extra_charges)) > 0 Then
                str_receipt &= "Change||" & (tendered - (CDbl(roundup_total) + bankchargesvalue + other_payment_extra_charges)).ToString("0.00") & vbCrLf
            Else
                str_receipt &= "Change||0.00" & vbCrLf
            End If
            str_receipt &= "~~Double line~~" & vbCrLf
            str_receipt &= "~~font size~~default" & vbCrLf
        End If


        str_receipt &= "~~column size~~" & vbCrLf
        str_receipt &= "~~alignDef~~L" & vbCrLf

        Dim cmd_creditCard As SqlCommand = getCmd()
        cmd_creditCard.Connection.Open()
        ' Grouping by payment type and card fields gives one line per distinct card, cheque or
        ' privilege payment, with MAX picking one approval code and one expiry for each group.
        cmd_creditCard.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pt.payment_type,pph.privilege_card_no ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration FROM pos_payment_hist pph LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid & " GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        cmd_creditCard.Parameters.AddWithValue("@posuuid", posuuid)
        Dim reader_creditCard As SqlDataReader = cmd_creditCard.ExecuteReader


        While reader_creditCard.Read

            Dim cardtypepaid As String = reader_creditCard("card_type").ToString
            Dim paymenttype As String = reader_creditCard("payment_type").ToString
            Dim ccno As String = reader_creditCard("cc_no").ToString
            Dim checkno As String = reader_creditCard("check_no").ToString
            Dim privilegecardno As String = reader_creditCard("privilege_card_no").ToString
            Dim traceno As String = reader_creditCard("cc_trace_no").ToString
            Dim appcode As String = reader_creditCard("cc_approval_code").ToString
            ' The cheque line below prints the cc_expiration column as its date, using the header
            ' date format.
            Dim expirydate As String = Date.Parse(CStr(reader_creditCard("cc_expiration"))).ToString(WELSALIXAdmin3x.varHeaderDateFormat)

            Try

                If paymenttype <> "Cash" Then
                    str_receipt &= " " & vbCrLf

                    If paymenttype = "Credit Card" Or paymenttype = "Debit Card" Then
                        Dim str1 As String = ""
                        Dim str2 As String = ""
                        Dim str3 As String = ""

                        ' Card numbers longer than four characters print only their last four;
                        ' shorter ones print whole, and an empty number prints no card part. For
                        ' example, "12345678" prints "5678".
                        If ccno.Length > 4 Then
                            str1 = "Card last 4 digits : " & ccno.Substring(ccno.Length - 4)
                        ElseIf ccno.Length > 0 Then
                            str1 = "Card last 4 digits : " & ccno
                        End If

                        If traceno <> "" Then
                            str2 = " Trace #: " & traceno
                        End If
                        If appcode <> "" Then
                            str3 = " App Code: " & appcode
                        End If
                        str_receipt &= str1 & str2 & str3 & vbCrLf

                    ElseIf paymenttype = "Cheque" Then
                        str_receipt &= "Cheque No : " & checkno & _
                                        " Date : " & expirydate & vbCrLf
                    ElseIf paymenttype = "Privilege Card" Then
                        str_receipt &= "Privilege Card No. : " & privilegecardno & vbCrLf

                    End If
                End If
            Catch ex As Exception
                str_receipt &= " " & vbCrLf
            End Try

        End While
        reader_creditCard.Close()
        cmd_creditCard.Connection.Close()

        '------------- voucher -----------
        If dt_voucher.Rows.Count > 0 Then
            For k As Integer = 0 To dt_voucher.Rows.Count - 1
                ' Coupon numbers come from column 0 of the voucher table. They are listed only
                ' when the coupon total is positive.
                If offline_voucher > 0 Then
                    str_receipt = str_receipt + "Coupon No. : " + dt_voucher.Rows(k)(0) + vbCrLf
                End If
            Next
        End If
        If dt_3rd_party_voucher.Rows.Count > 0 Then
            For k As Integer = 0 To dt_3rd_party_voucher.Rows.Count - 1
                If _3rd_party_voucher > 0 Then
                    ' A third-party voucher line adds column 4 of its row in brackets when that
                    ' value is not empty.
                    str_receipt = str_receipt + "3rd Party Voucher No. : " + dt_3rd_party_voucher.Rows(k)(0) + If(dt_3rd_party_voucher(k)(4) <> "", "(" + dt_3rd_party_voucher(k)(4) + ")", "") + vbCrLf
                End If
            Next
        End If


        ' In "last page only" mode, the page-footer region opens after the totals and card
        ' details, so only the closing text repeats.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            str_receipt &= "~~pagefooter_start~~" & vbCrLf
            str_receipt &= "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If


        Dim str_footer_rm_al As String = ""
        ' Two of the three footer columns get width 1, and the blank width absorbs the rest. The
        ' footer text therefore sits left, right or, by default, centred.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            str_footer_rm_al &= "~~column size~~|1|1" & vbCrLf
            str_footer_rm_al &= "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            str_footer_rm_al &= "~~column size~~1|1|" & vbCrLf
            str_footer_rm_al &= "~~alignDef~~R|R|R" & vbCrLf
        Else
            str_footer_rm_al &= "~~column size~~1||1" & vbCrLf
            str_footer_rm_al &= "~~alignDef~~C|C|C" & vbCrLf
        End If


        ' The footer instruction is the category instruction of the last detail row read.
        If str_instruction <> "" Then
            str_receipt &= " " & vbCrLf
            str_receipt &= str_footer_rm_al
            str_receipt &= str_instruction & vbCrLf
        End If

        str_receipt &= " " & vbCrLf
        If WELSALIXAdmin3x.varFooterCustDltandSign Then
            str_receipt &= prepareFeildForCustDtlandSignStringA4()
        End If

        ' Cash payments that fall short of the rounded total count as order receipts and use the
        ' order-receipt footer flag. Every other case uses the normal receipt-footer flag, and
        ' both print the same footer text.
        If tendered < CDbl(roundup_total) And reader("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                str_receipt &= str_footer_rm_al
                ' Bare LF characters in the stored footer become CRLF, so each line of the footer
                ' text becomes its own output line.
                str_receipt &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt Then
                str_receipt &= str_footer_rm_al
                str_receipt &= WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        End If
        str_receipt &= vbCrLf
        str_receipt &= vbCrLf
        str_receipt &= vbCrLf
        str_receipt &= vbCrLf
        ' The QR code text goes after four blank lines, and the page-footer region always closes
        ' after it, whichever footer mode opened it.
        str_receipt += QRCodePrint()
        str_receipt &= "~~pagefooter_end~~" & vbCrLf

        ' Closing the footer reader and then the connection ends the shared use of cmd that began
        ' at 37.
        reader.Close()
        cmd.Connection.Close()

        Return str_receipt
    End Function

End Class
