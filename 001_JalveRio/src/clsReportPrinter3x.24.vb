' Builds the A4 receipt for one point-of-sale transaction as a single text string. The string is
' made of pipe-separated rows mixed with layout markers such as ~~column size~~, ~~alignDef~~,
' ~~line~~ and ~~newline~~. prepareReceiptA4layout13 runs top to bottom: header and company lines,
' a customer/receipt info block, optional job, appointment and vehicle sections, the item table
' (per category or flat), totals and tax, payment details, a tax summary and the footer. One
' command keeps the @posuuid parameter and an open connection for the whole run, while side
' queries open their own commands. Settings on WELSALIXAdmin3x switch most sections, and the dummy
' flag redirects the pos, pos_payment and posdetail reads to tables with a "_dummy" suffix.
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraReports.UI
Imports PdfSharp
Imports DevExpress.Printing.Preview
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting.Export.Pdf
Imports System.Drawing.Imaging
Imports System.Text
Imports Microsoft.Win32.TaskScheduler
Imports System.Text.RegularExpressions

Partial Public Class clsReportPrinter3x


    ''' <summary>
    ''' Returns the complete receipt markup for posuuid, or "" when posuuid is empty. rpt_type is
    ''' not read in the body. When dummy is True, every query against pos, pos_payment and posdetail
    ''' uses the same table name with "_dummy" appended. pos_payment_hist, customer and the lookup
    ''' tables are always read under their usual names.
    ''' </summary>
    Public Function prepareReceiptA4layout13(rpt_type As rptType_selection, posuuid As String, dummy As Boolean) As String

        ' dummyText is spliced straight into table names below; for example "pos" & "_dummy" gives
        ' "pos_dummy", and with dummy False it stays empty so the plain tables are read.
        Dim dummyText As String = ""
        If dummy Then
            dummyText = "_dummy"
        End If

        ' Returns before any database work, so an empty id never opens a connection and callers
        ' get "".
        If posuuid = "" Then
            Return ""
        End If

        Dim temp_string1, temp_string2, resultString, temp_imgPath As String
        ' dtDoc is handed to getItemOptionsInPOSDtlFromDT once per item row, where that row's
        ' posdetailuuid picks out its options; dtInvBarcode is passed unchanged into every
        ' item-detail call.
        Dim dtDoc As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim dtInvBarcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dtGoodExchange As New DataTable
        ' Goods-exchange rows are loaded only when the goods-exchange detail setting is on;
        ' otherwise Nothing is passed to getGoodsExchangeInPOSDtlFromDT for every item.
        If WELSALIXAdmin3x.varDtlGoodsExchange Then
            dtGoodExchange = pos_cls.cache_doc_goods_exchange(posuuid)
        Else
            dtGoodExchange = Nothing
        End If
        ' cmd stays open until the end and is reused for the header, category, item and payment
        ' queries, which all rely on the @posuuid parameter added here once. A reader on it must
        ' be closed before the next ExecuteReader on the same command, which is why dbread is
        ' closed before each switch.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Connection.Open()

        resultString = ""
        ' Joins the transaction to its customer, payment, payment type, table layout, custom
        ' header and customer terms. companyid is concatenated from WELSALIX3x, while posuuid goes
        ' in as a parameter. The left join to pos_payment can return more than one row; only the
        ' first is read.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname,c.ic, c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.add1, c.add2, c.add3, c.add4, c.city, c.state, c.postcode, c.country, c.fax_no, c.member_refno, c.email,c.remark,c.gstno,ct.verbal,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, ph.pos_receipt_label, p.pickup_donedate, p.warranty_donedate, p.service_donedate, c.contact_person " &
                          "From pos" & dummyText & " p " &
                          "Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & dummyText & " r on p.posuuid=r.posuuid Left Join pos_payment_type t on r.payment_type=t.payment_type_id left join pos_layout pl on pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid left join customerterms ct on ct.custtermuuid = c.term Where p.posuuid = @posuuid and p.companyid=" & WELSALIX3x.companyid
        Dim dbread As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' The method depends on the transaction existing for the current company, since it reads
        ' this row directly. The reader stays open because fields such as imagepath, pos_line1 to
        ' pos_line6, ic, custom_member_no, tableno and customerid are read from it further down,
        ' until it is closed before the item queries.
        dbread.Read()
        Dim temp_personid As String = dbread("personid").ToString
        Dim temp_transno As String = dbread("transno").ToString
        ' transdate is formatted with the configured header date pattern followed by a 12-hour
        ' time with seconds and an AM/PM marker.
        Dim temp_transdate As String = Date.Parse(dbread("transdate")).ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
        ' The payment type comes from runningReceipt3x.getPaymenttype, not from the joined
        ' payment_type column. Its exact text drives later branches: "Allowance (OC)", "Room
        ' Service", "Credit Card", "Voucher", "Cash" and "Multi".
        Dim temp_paymentType As String = runningReceipt3x.getPaymenttype(posuuid)
        Dim temp_customername As String = dbread("comname").ToString
        Dim temp_contactpic As String = dbread("contact_person").ToString
        Dim temp_customertel As String = dbread("office_no").ToString
        Dim temp_customeremail As String = dbread("email").ToString
        Dim temp_customergstno As String = dbread("gstno").ToString
        Dim temp_verbal As String = dbread("verbal").ToString
        Dim temp_status As String = dbread("status").ToString

        Dim temp_customeruuid As String = dbread("customeruuid").ToString
        Dim temp_remark As String = dbread("remark").ToString

        Dim temp_duedate As String = ""
        Dim temp_duedate_label As String = ""
        Dim temp_pickup_donedate As String = ""
        Dim temp_pickup_donedate_label As String = ""
        ' When TryParse fails or the column is empty, tempdate keeps its default year 1, and the
        ' year check then rejects it. The done date is only looked at when a valid due date
        ' exists. The Try swallows any error, which just leaves both fields empty.
        If WELSALIXAdmin3x.varHeaderPickupDate Then
            Try
                Dim tempdate As Date = Nothing
                Date.TryParse(dbread("duedate").ToString, tempdate)
                ' The comparison is strictly greater than 2010, so dates in 2010 or earlier are
                ' also suppressed. And evaluates both sides, which is harmless here.
                If Not dbread("duedate").ToString = "" And tempdate.Year > Val("2010") Then
                    temp_duedate = tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    temp_duedate_label = "Pickup Date: "

                    Dim tempdate2 As Date = Nothing
                    Date.TryParse(dbread("pickup_donedate").ToString, tempdate2)
                    If Not dbread("pickup_donedate").ToString = "" And tempdate2.Year > Val("2010") Then
                        temp_pickup_donedate = tempdate2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        temp_pickup_donedate_label = "Pickup Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Dim temp_warrantydate As String = ""
        Dim temp_warrantydate_label As String = ""
        Dim temp_warranty_donedate As String = ""
        Dim temp_warranty_donedate_label As String = ""
        ' Same rules as the pickup block: the warranty date and its end date each appear only when
        ' they parse with a year after 2010. The "Warranty End: " label goes with
        ' warranty_donedate.
        If WELSALIXAdmin3x.varHeaderWarrantyDate Then
            Try
                Dim tempdate As Date = Nothing
                Date.TryParse(dbread("warrantydate").ToString, tempdate)
                If Not dbread("warrantydate").ToString = "" And tempdate.Year > Val("2010") Then
                    temp_warrantydate = tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    temp_warrantydate_label = "Warranty Date: "

                    Dim tempdate2 As Date = Nothing
                    Date.TryParse(dbread("warranty_donedate").ToString, tempdate2)
                    If Not dbread("warranty_donedate").ToString = "" And tempdate2.Year > Val("2010") Then
                        temp_warranty_donedate = tempdate2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        temp_warranty_donedate_label = "Warranty End: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Dim temp_servicedate As String = ""
        Dim temp_servicedate_label As String = ""
        Dim temp_service_donedate As String = ""
        Dim temp_service_donedate_label As String = ""
        ' Service date and service done date follow the same parse-and-year rules, controlled by
        ' varHeaderServiceDate.
        If WELSALIXAdmin3x.varHeaderServiceDate Then
            Try
                Dim tempdate As Date = Nothing
                Date.TryParse(dbread("servicedate").ToString, tempdate)
                If Not dbread("servicedate").ToString = "" And tempdate.Year > Val("2010") Then
                    temp_servicedate = tempdate.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                    temp_servicedate_label = "Service Date: "

                    Dim tempdate2 As Date = Nothing
                    Date.TryParse(dbread("service_donedate").ToString, tempdate2)
                    If Not dbread("service_donedate").ToString = "" And tempdate2.Year > Val("2010") Then
                        temp_service_donedate = tempdate2.ToString(WELSALIXAdmin3x.varHeaderDateFormat & " hh:mm:ss tt")
                        temp_service_donedate_label = "Service Done Date: "
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        resultString = resultString & " " & vbCrLf
        ' The A4 left and right margins from settings each get their own marker line inside the
        ' header region.
        resultString = resultString & "~~header start~~" & vbCrLf
        resultString = resultString & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        resultString = resultString & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        ' The logo marker is written when either the custom receipt image or the both-images
        ' option is on. The both-images case also adds a separate image row further down.
        If WELSALIXAdmin3x.varReceiptImageCustom Or WELSALIXAdmin3x.varUseBothImage Then
            resultString = resultString & "~~corporate logo~~" & vbCrLf
        End If
        ' The transaction number is wrapped between barcode start and end markers instead of being
        ' written as a plain row.
        If WELSALIXAdmin3x.varEnableReceiptBarcode Then
            resultString = resultString & "~~barcode_start~~" & temp_transno & "~~barcode_end~~" & vbCrLf
        End If


        ' resultString3 holds the optional bold title row. It is appended after whichever
        ' company-header branch runs below, so the title always sits under the company lines. The
        ' row "|title|" puts the title in the middle cell, which the L|C|R alignment centres.
        Dim resultString3 As String = ""
        If WELSALIXAdmin3x.varTitleForA4 <> "" Then

            resultString3 = resultString3 & "~~column size~~|||" & vbCrLf
            resultString3 = resultString3 & "~~alignDef~~L|C|R" & vbCrLf
            resultString3 = resultString3 & "~~font size~~" & WELSALIXAdmin3x.varTitleForA4Font.ToString & "~~font style~~bold" & vbCrLf
            resultString3 = resultString3 & "|" & WELSALIXAdmin3x.varTitleForA4 & "|" & vbCrLf
            resultString3 = resultString3 & "~~font size~~default" & vbCrLf
        End If


        Dim temp_topLeft_value As String = ""
        Dim temp_topLeft_label As String = ""

        ' Opened By is shown only when personid is a positive number; that admin id is then mapped
        ' to a user code.
        If WELSALIXAdmin3x.varHeaderOpenedBy Then
            If Val(dbread("personid").ToString) > 0 Then
                temp_topLeft_label = "Opened By: "
                temp_topLeft_value = WELSALIX3x.getAdminUserCodeFromAdminID(dbread("personid")).ToString
            End If
        End If

        Dim temp_topRight_value2 As String = ""
        Dim temp_topRight_label2 As String = ""
        ' Insert By is shown only when the insertby admin id resolves to a non-empty user code.
        ' The lookup runs twice, once to test the value and once to store it.
        If WELSALIXAdmin3x.varHeaderInsertBy Then
            If WELSALIX3x.getAdminUserCodeFromAdminID(dbread("insertby")) <> "" Then
                temp_topRight_value2 = WELSALIX3x.getAdminUserCodeFromAdminID(dbread("insertby"))
                temp_topRight_label2 = "Insert By: "
            End If
        End If

        ''get employee name(Allowance Payment)
        Dim Employee_Name As String = ""
        ' For the two allowance payment types, the employee name comes from pos_payment_hist
        ' joined to customer. MAX with GROUP BY posuuid collapses several history rows into one.
        ' The name is taken from the first row read.
        If temp_paymentType = "Allowance (OC)" Or temp_paymentType = "Allowance (Entertainment)" Then
            Dim cmd2 As SqlClient.SqlCommand = getCmd()
            cmd2.Connection.Open()
            cmd2.CommandText = "SELECT Max(pph.allowance_employee_uuid), max(c.comname)as comname FROM pos_payment_hist pph LEFT JOIN customer c ON pph.allowance_employee_uuid = c.customeruuid where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            Dim dtaPayModeReader As SqlClient.SqlDataReader = cmd2.ExecuteReader

            dtaPayModeReader.Read()
            Employee_Name = dtaPayModeReader("comname").ToString
            dtaPayModeReader.Close()
            cmd2.Connection.Close()
        End If

        ''get room_no(Room Service)
        Dim RoomNo As String = ""
        ' Room Service receipts get the room number the same way: the largest room_no among this
        ' transaction's history rows.
        If temp_paymentType = "Room Service" Then
            Dim cmd2 As SqlClient.SqlCommand = getCmd()
            cmd2.Connection.Open()
            cmd2.CommandText = "SELECT max(pph.room_no)as roomNo FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.posuuid; "
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            Dim dtaPayModeReader As SqlClient.SqlDataReader = cmd2.ExecuteReader

            dtaPayModeReader.Read()
            RoomNo = dtaPayModeReader("roomNo").ToString
            dtaPayModeReader.Close()
            cmd2.Connection.Close()
        End If

        '#############################get card type(Credit Card)########################################################################
        Dim temp_cardType As String = ""
        ' Distinct card types from the payment history are joined with commas, skipping blanks.
        ' For example, rows "Visa" and "Master" give "Visa,Master", which later prints as "Credit
        ' Card(Visa,Master)".
        If temp_paymentType = "Credit Card" Then
            Dim cmd3 As SqlClient.SqlCommand = getCmd()
            cmd3.Connection.Open()
            cmd3.CommandText = "SELECT pph.card_type FROM pos_payment_hist pph where pph.posuuid = @posuuid and pph.companyid=" & WELSALIX3x.companyid & " group by pph.card_type;"
            cmd3.Parameters.AddWithValue("@posuuid", posuuid)
            Dim dbread2 As SqlClient.SqlDataReader = cmd3.ExecuteReader
            While dbread2.Read
                temp_string1 = dbread2("card_type").ToString
                If Not temp_string1 = "" Then
                    If temp_cardType = "" Then
                        temp_cardType = temp_string1
                    Else
                        temp_cardType = temp_cardType & "," & temp_string1
                    End If
                End If
            End While
            dbread2.Close()
            cmd3.Connection.Close()
        End If

        ' Each entry is "label|:|value", pushed in display order onto a Stack, which hands entries
        ' back last-pushed first. The header cell actually written to the receipt is built
        ' separately in temp_contactString.
        Dim dtHeaderInfoTable As New Stack(Of String)

        ' When varReceiptNoLabel is empty, the label falls back to "Receipt No.".
        dtHeaderInfoTable.Push(IIf(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel, "Receipt No.") & "|:|" & temp_transno)
        dtHeaderInfoTable.Push("Date|:|" & temp_transdate)

        If (temp_topLeft_label & temp_topLeft_value <> "") Then
            dtHeaderInfoTable.Push(temp_topLeft_label & "|:|" & temp_topLeft_value)
        End If
        If (temp_topRight_label2 & temp_topRight_value2 <> "") Then
            dtHeaderInfoTable.Push(temp_topRight_label2 & "|:|" & temp_topRight_value2)
        End If
        If WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "" Then
            dtHeaderInfoTable.Push("Location|:|" & WELSALIXAdmin3x.varDefLoc)
        End If
        If WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "" Then
            dtHeaderInfoTable.Push("Storage|:|" & WELSALIXAdmin3x.varHeaderStorageText)
        End If
        ' When card types exist, they are appended in parentheses directly after the payment type.
        dtHeaderInfoTable.Push("Payment Type|:|" & temp_paymentType & IIf(temp_cardType <> "", "(" & temp_cardType & ")", ""))
        If (Employee_Name <> "") Then
            dtHeaderInfoTable.Push("Employee's Name|:|" & Employee_Name)
        End If
        If (RoomNo <> "") Then
            dtHeaderInfoTable.Push("Room No.|:|" & RoomNo)
        End If

        Dim temp_contactString As String = ""


        ' Builds one two-cell string: all labels joined by ~~newline~~, then "|", then the values
        ' in the same order, so each label lines up with its value. Every optional label and its
        ' value use the same condition. Changing one half without the other shifts every following
        ' line. With only the fixed rows and transno T001, the value half reads
        ' "T001~~newline~~<transdate>~~newline~~Cash~~newline~~".
        temp_contactString = (IIf(WELSALIXAdmin3x.varReceiptNoLabel <> "", WELSALIXAdmin3x.varReceiptNoLabel & ": ~~newline~~", "Receipt No. : ~~newline~~") & "Date: ~~newline~~" & IIf((temp_topLeft_label & temp_topLeft_value <> ""), temp_topLeft_label & "~~newline~~", "") & IIf((temp_topRight_label2 & temp_topRight_value2 <> ""), temp_topRight_label2 & "~~newline~~", "") & IIf(WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "", "Location: ~~newline~~", "") & IIf(WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "", "Storage: ~~newline~~", "") & "Payment Type: ~~newline~~" & IIf((Employee_Name <> ""), "Employee's Name: ~~newline~~", "") & IIf((RoomNo <> ""), "Room No.: ~~newline~~", "") &
      "|" & temp_transno & "~~newline~~" & temp_transdate & "~~newline~~" & IIf((temp_topLeft_label & temp_topLeft_value <> ""), temp_topLeft_value & "~~newline~~", "") & IIf((temp_topRight_label2 & temp_topRight_value2 <> ""), temp_topRight_value2 & "~~newline~~", "") & IIf(WELSALIXAdmin3x.varHeaderLocation And WELSALIXAdmin3x.varDefLoc <> "", WELSALIXAdmin3x.varDefLoc & "~~newline~~", "") & IIf(WELSALIXAdmin3x.varHeaderStorage And WELSALIXAdmin3x.varHeaderStorageText <> "", WELSALIXAdmin3x.varHeaderStorageText & "~~newline~~", "") & temp_paymentType & IIf(temp_cardType <> "", "(" & temp_cardType & ")", "") & "~~newline~~" & IIf((Employee_Name <> ""), Employee_Name & "~~newline~~", "") & IIf((RoomNo <> ""), RoomNo & "~~newline~~", ""))

        ' In both-images mode a header image row is added. With custom headers on, the image is
        ' the transaction's pos_header imagepath under generalImgPath\custom_header, if that file
        ' exists. With custom headers off, it is receiptLogoNew.jpg in the settings folder. If the
        ' file is missing, no image row is written.
        If WELSALIXAdmin3x.varUseBothImage Then
            temp_imgPath = ""

            If WELSALIXAdmin3x.varUseHeaderCustom And dbread("imagepath").ToString <> "" Then
                If IO.File.Exists(generalImgPath & "\custom_header\" & dbread("imagepath").ToString) Then
                    temp_imgPath = generalImgPath & "\custom_header\" & dbread("imagepath").ToString
                End If
            ElseIf Not WELSALIXAdmin3x.varUseHeaderCustom And IO.File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") Then
                temp_imgPath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            End If

            If Not temp_imgPath = "" Then
                ' Sets five column widths: the logo size, a fixed 201, what remains of 624, then
                ' two columns of width 1. For example, varA4LogoSize 200 gives a third column of
                ' 424. The following "~~column size~~||||" clears those widths again.
                Dim temp_int1 As Integer = 624 - WELSALIXAdmin3x.varA4LogoSize 'page width - logo size
                resultString = resultString & "~~column size~~" & WELSALIXAdmin3x.varA4LogoSize & "|" & "201" & "|" & temp_int1 & "|1|1" & vbCrLf
                resultString = resultString & "~~imgpathstart~~" & temp_imgPath & "~~imgpathend~~||||" & vbCrLf
                resultString = resultString & "~~column size~~||||" & vbCrLf
            End If

        End If

        Dim temp_taxgstpercent As String = ""
        Dim temp_taxgstnumber As String = ""
        ' The company tax registration line is prepared only when enabled and when the long tax
        ' label and tax number are not both empty. It prints as "label: number" under the company
        ' lines.
        If WELSALIXAdmin3x.varHeaderGSTNo Then
            If WELSALIXAdmin3x.varTaxLabelLong & WELSALIXAdmin3x.varGSTNo <> "" Then
                temp_taxgstpercent = WELSALIXAdmin3x.varTaxLabelLong
                temp_taxgstnumber = WELSALIXAdmin3x.varGSTNo
            End If
        End If

        Dim temp_corporatename As String = ""
        resultString = resultString & "~~column size~~||" & vbCrLf
        resultString = resultString & "~~alignDef~~L|C|R" & vbCrLf

        ' Exactly one of four company-header sources is used, in this order: the transaction's own
        ' pos_header lines; the receipt header settings (custom receipt headers on, and either the
        ' global header set or the A4 header off); the A4-specific header settings; and finally
        ' WELSALIX3x.headeraddr. Each branch then adds the tax line and the title row.
        If WELSALIXAdmin3x.varUseHeaderCustom And Not dbread("pos_headeruuid").ToString = "" Then
            Dim temp_cust_header As String = ""
            ' Only non-empty custom lines are kept, each followed by ~~newline~~, so blank lines
            ' in the header record leave no gaps. pos_receipt_label is copied into
            ' temp_corporatename.
            If dbread("pos_line1").ToString <> "" Then temp_cust_header = temp_cust_header & dbread("pos_line1").ToString & "~~newline~~"
            If dbread("pos_line2").ToString <> "" Then temp_cust_header = temp_cust_header & dbread("pos_line2").ToString & "~~newline~~"
            If dbread("pos_line3").ToString <> "" Then temp_cust_header = temp_cust_header & dbread("pos_line3").ToString & "~~newline~~"
            If dbread("pos_line4").ToString <> "" Then temp_cust_header = temp_cust_header & dbread("pos_line4").ToString & "~~newline~~"
            If dbread("pos_line5").ToString <> "" Then temp_cust_header = temp_cust_header & dbread("pos_line5").ToString & "~~newline~~"
            If dbread("pos_line6").ToString <> "" Then temp_cust_header = temp_cust_header & dbread("pos_line6").ToString & "~~newline~~"
            If Not dbread("pos_receipt_label").ToString = "" Then
                temp_corporatename = dbread("pos_receipt_label").ToString
            End If

            resultString = resultString & "|" & temp_cust_header & "|" & vbCrLf
            If (temp_taxgstpercent & temp_taxgstnumber) <> "" Then
                resultString = resultString & "|" & temp_taxgstpercent & ": " & temp_taxgstnumber & "|" & vbCrLf
            End If
            resultString = resultString & resultString3 & vbCrLf
        ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom And (WELSALIXAdmin3x.varGlobalReceiptHeader Or Not WELSALIXAdmin3x.varA4UseHeader) Then
            Dim temp_company_line As String = ""
            If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                ' Each of the first two header lines gets its own font-size marker, followed by a
                ' reset to default. Only these two lines have "%receiptno" replaced by the
                ' transaction number; lines three to six are written as they are.
                temp_company_line = temp_company_line & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", temp_transno) & "|" & vbCrLf
                temp_company_line = temp_company_line & "~~font size~~default" & vbCrLf

            End If
            If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                temp_company_line = temp_company_line & "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", temp_transno) & "|" & vbCrLf
                temp_company_line = temp_company_line & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
            End If

            ' The collected lines, including their embedded font markers and line breaks, are
            ' wrapped in a single "|...|" row so they sit in the centre cell.
            resultString = resultString & "|" & temp_company_line & "|" & vbCrLf
            If (temp_taxgstpercent & temp_taxgstnumber) <> "" Then
                resultString = resultString & "|" & temp_taxgstpercent & ": " & temp_taxgstnumber & "|" & vbCrLf
            End If
            resultString = resultString & resultString3 & vbCrLf
        ElseIf WELSALIXAdmin3x.varA4UseHeader Then
            Dim temp_company_line As String = ""
            If WELSALIXAdmin3x.varA4ReceiptHeader1 <> "" Then
                ' Same structure as the receipt-header branch, but it reads the A4 header lines
                ' and the A4 font sizes.
                temp_company_line = temp_company_line & "~~font size~~" & WELSALIXAdmin3x.varA4HeaderFirstRowFontSize & vbCrLf
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varA4ReceiptHeader1.Replace("%receiptno", temp_transno) & "|" & vbCrLf
                temp_company_line = temp_company_line & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader2 <> "" Then
                temp_company_line = temp_company_line & "~~font size~~" & WELSALIXAdmin3x.varA4HeaderSecondRowFontSize & vbCrLf
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varA4ReceiptHeader2.Replace("%receiptno", temp_transno) & "|" & vbCrLf
                temp_company_line = temp_company_line & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader3 <> "" Then
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varA4ReceiptHeader3 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader4 <> "" Then
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varA4ReceiptHeader4 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader5 <> "" Then
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varA4ReceiptHeader5 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varA4ReceiptHeader6 <> "" Then
                temp_company_line = temp_company_line & "|" & WELSALIXAdmin3x.varA4ReceiptHeader6 & "|" & vbCrLf
            End If

            resultString = resultString & "|" & temp_company_line & "|" & vbCrLf
            If (temp_taxgstpercent & temp_taxgstnumber) <> "" Then
                resultString = resultString & "|" & temp_taxgstpercent & ": " & temp_taxgstnumber & "|" & vbCrLf
            End If
            resultString = resultString & resultString3 & vbCrLf
        Else
            ' headeraddr can contain CRLF pairs; they are rewritten as ~~newline~~ so the whole
            ' address stays inside one cell.
            resultString = resultString & "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
            If (temp_taxgstpercent & temp_taxgstnumber) <> "" Then
                resultString = resultString & "|" & temp_taxgstpercent & ": " & temp_taxgstnumber & "|" & vbCrLf
            End If
            resultString = resultString & resultString3 & vbCrLf
        End If

        '###########################invoice part######################################
        resultString = resultString & " " & vbCrLf

        Dim temp_customerName_label As String = ""
        Dim temp_customerName_value As String = ""
        ' The customer cell takes comname with the configured contact label, defaulting to
        ' "Contact". When the contact-person option also applies, "Name: " and the contact person
        ' are added on a new line of the same cell, so one row can hold two stacked label/value
        ' pairs.
        If WELSALIXAdmin3x.varReceiptContactName Then
            If temp_customername <> "" Then
                temp_customerName_label = IIf(WELSALIXAdmin3x.varContactLabel = "", "Contact", WELSALIXAdmin3x.varContactLabel) & ": "
                temp_customerName_value = dbread("comname").ToString
            End If
        End If
        If WELSALIXAdmin3x.varReceiptContactPIC Then
            If temp_contactpic <> "" Then
                If temp_customerName_value <> "" Then
                    temp_customerName_label = temp_customerName_label & "~~newline~~"
                    temp_customerName_value = temp_customerName_value & "~~newline~~"
                End If

                temp_customerName_label = temp_customerName_label & "Name: "
                temp_customerName_value = temp_customerName_value & dbread("contact_person").ToString
            End If
        End If

        Dim temp_redeempoint_label As String = ""
        Dim temp_redeempoint_value As String = ""
        If WELSALIXAdmin3x.varHeaderRedeemPoint Then
            ' The redeem-point balance is looked up by customer. It is shown only when Val of the
            ' returned text is above zero, so zero, negative or non-numeric balances are left out.
            Dim temp_redeempoint As String = contact_dll.getMemberRedeemBalance(temp_customeruuid)

            If Val(temp_redeempoint) > 0 Then
                temp_redeempoint_label = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                temp_redeempoint_value = temp_redeempoint
            End If
        End If

        Dim temp_prepaid_credit_label As String = ""
        Dim temp_prepaid_credit_value As String = ""
        If WELSALIXAdmin3x.varHeaderPrepaidCredit Then
            ' Prepaid credit is looked up by the transaction id rather than the customer, and
            ' follows the same above-zero rule.
            Dim temp_prepaidCredit As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
            If Val(temp_prepaidCredit) > 0 Then
                temp_prepaid_credit_label = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                temp_prepaid_credit_value = temp_prepaidCredit
            End If
        End If

        Dim temp_customeraddress_value As String = ""
        Dim temp_customeraddress_label As String = ""
        Dim countNewline As Integer = 0
        If WELSALIXAdmin3x.varReceiptContactAddress Then
            ' countNewline counts the pieces the address splits into at its line breaks, taken
            ' before those breaks become ~~newline~~. It is used later to pad the label column. An
            ' address that is blank after Trim gets no label.
            temp_customeraddress_value = contact_dll.getAddress(temp_customeruuid)
            countNewline = temp_customeraddress_value.Split(vbCrLf).Length
            temp_customeraddress_value = temp_customeraddress_value.Replace(vbCrLf, "~~newline~~")
            temp_string1 = temp_customeraddress_value
            If Trim(temp_customeraddress_value) <> "" Then
                temp_customeraddress_label = "Address: "
            End If
        End If

        Dim temp_NRIC_value As String = ""
        Dim temp_NRIC_label As String = ""

        ' The NRIC label text comes entirely from settings, so unlike the other rows no ": " is
        ' appended here.
        If WELSALIXAdmin3x.varReceiptContactNRIC Then
            temp_NRIC_value = dbread("ic").ToString
            If Not temp_NRIC_value = "" Then
                temp_NRIC_label = WELSALIXAdmin3x.varReceiptContactNRICText
            End If
        End If

        Dim temp_transterm_value As String = ""
        Dim temp_transterm_label As String = ""

        If WELSALIXAdmin3x.varHeaderTerm Then
            If Not temp_verbal = "" Then
                temp_transterm_value = temp_verbal
                temp_transterm_label = "Term: "
            End If
        End If

        Dim temp_phoneNo_value As String = ""
        Dim temp_phoneNo_label As String = ""
        If WELSALIXAdmin3x.varReceiptContactPhoneNo Then
            If Not temp_customertel = "" Then
                temp_phoneNo_value = temp_customertel
                temp_phoneNo_label = "Phone: "
            End If
        End If

        Dim temp_email_value As String = ""
        Dim temp_email_label As String = ""

        If WELSALIXAdmin3x.varReceiptContactEmail Then
            If Not temp_customeremail = "" Then
                temp_email_value = temp_customeremail
                temp_email_label = "Email: "
            End If
        End If

        Dim temp_GST_value As String = ""
        Dim temp_GST_label As String = ""
        If WELSALIXAdmin3x.varReceiptContactGST Then
            If Not temp_customergstno = "" Then
                temp_GST_value = temp_customergstno
                temp_GST_label = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        Dim temp_remark_value As String = ""
        Dim temp_remark_label As String = ""

        If WELSALIXAdmin3x.varReceiptContactRemark Then
            If Not temp_remark = "" Then
                temp_remark_value = temp_remark
                temp_remark_label = "Remark: "
            End If
        End If

        Dim temp_custMemNo_value As String = ""
        Dim temp_custMemNo_label As String = ""
        temp_string1 = dbread("custom_member_no").ToString

        ' The member number is read in every case but shown only when it is non-empty and the
        ' setting is on.
        If Not temp_string1 = "" And WELSALIXAdmin3x.varReceiptContactCustomMemNo Then
            temp_custMemNo_label = "Member No: "
            temp_custMemNo_value = temp_string1
        End If

        Dim temp_tableNo_value As String = ""
        Dim temp_tableNo_label As String = ""
        ' The table row needs a positive tableno and shows the joined pos_layout_name rather than
        ' the number itself.
        If WELSALIXAdmin3x.varHeaderTableNo Then
            If Val(dbread("tableno").ToString) > 0 Then
                temp_tableNo_label = WELSALIXAdmin3x.varHeaderTableNoText & ": "
                temp_tableNo_value = dbread("pos_layout_name").ToString
            End If
        End If

        Dim temp_pax_value As String = ""
        Dim temp_pax_label As String = ""

        ' Pax comes from the transaction's customerid column and is shown only when that is a
        ' positive number.
        If WELSALIXAdmin3x.varHeaderPax Then
            If Val(dbread("customerid").ToString) > 0 Then
                temp_pax_label = "Pax: "
                temp_pax_value = dbread("customerid").ToString
            End If
        End If

        Dim temp_remark2_value As String = ""
        Dim temp_remark2_label As String = ""
        ' Transaction remarks are gathered from every payment-history row of this transaction.
        ' Non-empty remarks are joined with single spaces, and any CRLF inside becomes
        ' ~~newline~~. Unlike most labels, this one has no colon.
        If WELSALIXAdmin3x.varDtlTransRemark Then
            Dim cmd2 As SqlClient.SqlCommand = getCmd()
            cmd2.Connection.Open()
            cmd2.CommandText = "Select remark from pos_payment_hist Where posuuid = @posuuid and companyid=" & WELSALIX3x.companyid
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)
            Dim dbread2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
            Dim temp_string102 As String = ""
            While dbread2.Read
                Dim temp_string105 As String = dbread2("remark").ToString
                If Not temp_string105 = "" Then
                    If temp_string102 = "" Then
                        temp_string102 = temp_string105
                    Else
                        temp_string102 = temp_string102 & " " & temp_string105
                    End If
                End If
            End While
            dbread2.Close()
            cmd2.Connection.Close()
            If Not temp_string102 = "" Then
                temp_remark2_label = "Trans.Remark"
                temp_remark2_value = temp_string102.Replace(vbCrLf, "~~newline~~")
            End If
        End If

        Dim tempnewline As String = ""
        ' Adds one extra ~~newline~~ to the label column for each additional address line. For
        ' example, a three-line address gives countNewline 3 and two extra breaks, so the labels
        ' after the address stay level with their values. With no address, the loop body never
        ' runs.
        For i = 1 To (countNewline - 1)
            tempnewline = tempnewline & "~~newline~~"
        Next
        ' Entries "label|:|value|" are pushed in display order. The customer block actually
        ' written to the receipt comes from temp_contactString2.
        Dim dtableInvTable As New Stack(Of String)

        If (temp_customerName_label & temp_customerName_value) <> "" Then
            dtableInvTable.Push(temp_customerName_label & "|:|" & temp_customerName_value & "|")
        End If

        If (temp_customeraddress_label & temp_customeraddress_value) <> "" Then
            dtableInvTable.Push(temp_customeraddress_label & "|:|" & temp_customeraddress_value & "|")
        End If

        If (temp_redeempoint_label & temp_redeempoint_value) <> "" Then
            dtableInvTable.Push(temp_redeempoint_label & "|:|" & temp_redeempoint_value & "|")
        End If

        If (temp_prepaid_credit_label & temp_prepaid_credit_value) <> "" Then
            dtableInvTable.Push(temp_prepaid_credit_label & "|:|" & temp_prepaid_credit_value & "|")
        End If

        If (temp_NRIC_label & temp_NRIC_value) <> "" Then
            dtableInvTable.Push(temp_NRIC_label & "|:|" & temp_NRIC_value & "|")
        End If

        If (temp_transterm_label & temp_transterm_value) <> "" Then
            dtableInvTable.Push(temp_transterm_label & "|:|" & temp_transterm_value & "|")
        End If

        If (temp_phoneNo_label & temp_phoneNo_value) <> "" Then
            dtableInvTable.Push(temp_phoneNo_label & "|:|" & temp_phoneNo_value & "|")
        End If

        If (temp_email_label & temp_email_value) <> "" Then
            dtableInvTable.Push(temp_email_label & "|:|" & temp_email_value & "|")
        End If

        If (temp_GST_label & temp_GST_value) <> "" Then
            dtableInvTable.Push(temp_GST_label & "|:|" & temp_GST_value & "|")
        End If

        If (temp_remark_label & temp_remark_value) <> "" Then
            dtableInvTable.Push(temp_remark_label & "|:|" & temp_remark_value & "|")
        End If

        If (temp_custMemNo_label & temp_custMemNo_value) <> "" Then
            dtableInvTable.Push(temp_custMemNo_label & "|:|" & temp_custMemNo_value & "|")
        End If

        If (temp_remark2_label & temp_remark2_value) <> "" Then
            dtableInvTable.Push(temp_remark2_label & "|:|" & temp_remark2_value & "|")
        End If

        If (temp_tableNo_label & temp_tableNo_value) <> "" Then
            dtableInvTable.Push(temp_tableNo_label & "|:|" & temp_tableNo_value & "|")
        End If

        If (temp_pax_label & temp_pax_value) <> "" Then
            dtableInvTable.Push(temp_pax_label & "|:|" & temp_pax_value & "|")
        End If

        If (temp_duedate_label & temp_duedate) <> "" Then
            dtableInvTable.Push(temp_duedate_label & "|:|" & temp_duedate & "|")
        End If

        If (temp_pickup_donedate_label & temp_pickup_donedate) <> "" Then
            dtableInvTable.Push(temp_pickup_donedate_label & "|:|" & temp_pickup_donedate & "|")
        End If

        If (temp_warrantydate_label & temp_warrantydate) <> "" Then
            dtableInvTable.Push(temp_warrantydate_label & "|:|" & temp_warrantydate & "|")
        End If

        If (temp_warranty_donedate_label & temp_warranty_donedate) <> "" Then
            dtableInvTable.Push(temp_warranty_donedate_label & "|:|" & temp_warranty_donedate & "|")
        End If

        If (temp_servicedate_label & temp_servicedate) <> "" Then
            dtableInvTable.Push(temp_servicedate_label & "|:|" & temp_servicedate & "|")
        End If
        If (temp_service_donedate_label & temp_service_donedate) <> "" Then
            dtableInvTable.Push(temp_service_donedate_label & "|:|" & temp_service_donedate & "|")
        End If

        ' Same label/value pairing as temp_contactString, but for the customer side. tempnewline
        ' sits right after the address label so the label column skips the extra address lines.
        ' Some conditions test value & label instead of label & value, which gives the same result
        ' because the joined text is only compared with "".
        Dim temp_contactString2 As String = (IIf((temp_customerName_label & temp_customerName_value) <> "", temp_customerName_label & "~~newline~~", "") & IIf((temp_customeraddress_label & temp_customeraddress_value) <> "", temp_customeraddress_label & "~~newline~~", "") & tempnewline & IIf((temp_redeempoint_label & temp_redeempoint_value) <> "", temp_redeempoint_label & "~~newline~~", "") & IIf((temp_prepaid_credit_label & temp_prepaid_credit_value) <> "", temp_prepaid_credit_label & "~~newline~~", "") & IIf((temp_NRIC_label & temp_NRIC_value) <> "", temp_NRIC_label & "~~newline~~", "") & IIf((temp_transterm_value & temp_transterm_label) <> "", temp_transterm_label & "~~newline~~", "") & IIf((temp_phoneNo_value & temp_phoneNo_label) <> "", temp_phoneNo_label & "~~newline~~", "") & IIf((temp_email_value & temp_email_label) <> "", temp_email_label & "~~newline~~", "") & IIf((temp_GST_value & temp_GST_label) <> "", temp_GST_label & "~~newline~~", "") & IIf((temp_remark_value & temp_remark_label) <> "", temp_remark_label & "~~newline~~", "") & IIf((temp_custMemNo_label & temp_custMemNo_value) <> "", temp_custMemNo_label & "~~newline~~", "") & IIf((temp_remark2_label & temp_remark2_value) <> "", temp_remark2_label & "~~newline~~", "") & IIf((temp_tableNo_label & temp_tableNo_value) <> "", temp_tableNo_label & "~~newline~~", "") & IIf((temp_pax_label & temp_pax_value) <> "", temp_pax_label & "~~newline~~", "") & IIf((temp_duedate_label & temp_duedate) <> "", temp_duedate_label & "~~newline~~", "") & IIf((temp_pickup_donedate_label & temp_pickup_donedate) <> "", temp_pickup_donedate_label & "~~newline~~", "") & IIf((temp_warrantydate_label & temp_warrantydate) <> "", temp_warrantydate_label & "~~newline~~", "") & IIf((temp_warranty_donedate_label & temp_warranty_donedate) <> "", temp_warranty_donedate_label & "~~newline~~", "") & IIf((temp_servicedate_label & temp_servicedate) <> "", temp_servicedate_label & "~~newline~~", "") & IIf((temp_service_donedate_label & temp_service_donedate) <> "", temp_service_donedate_label & "~~newline~~", "") &
      "|" & IIf((temp_customerName_label & temp_customerName_value) <> "", temp_customerName_value & "~~newline~~", "") & IIf((temp_customeraddress_label & temp_customeraddress_value) <> "", temp_customeraddress_value & "~~newline~~", "") & IIf((temp_redeempoint_label & temp_redeempoint_value) <> "", temp_redeempoint_value & "~~newline~~", "") & IIf((temp_prepaid_credit_label & temp_prepaid_credit_value) <> "", temp_prepaid_credit_value & "~~newline~~", "") & IIf((temp_NRIC_label & temp_NRIC_value) <> "", temp_NRIC_value & "~~newline~~", "") & IIf((temp_transterm_value & temp_transterm_label) <> "", temp_transterm_value & "~~newline~~", "") & IIf((temp_phoneNo_value & temp_phoneNo_label) <> "", temp_phoneNo_value & "~~newline~~", "") & IIf((temp_email_value & temp_email_label) <> "", temp_email_value & "~~newline~~", "") & IIf((temp_GST_value & temp_GST_label) <> "", temp_GST_value & "~~newline~~", "") & IIf((temp_remark_value & temp_remark_label) <> "", temp_remark_value & "~~newline~~", "") & IIf((temp_custMemNo_label & temp_custMemNo_value) <> "", temp_custMemNo_value & "~~newline~~", "") & IIf((temp_remark2_label & temp_remark2_value) <> "", temp_remark2_value & "~~newline~~", "") & IIf((temp_tableNo_label & temp_tableNo_value) <> "", temp_tableNo_value & "~~newline~~", "") & IIf((temp_pax_label & temp_pax_value) <> "", temp_pax_value & "~~newline~~", "") & IIf((temp_duedate_label & temp_duedate) <> "", temp_duedate & "~~newline~~", "") & IIf((temp_pickup_donedate_label & temp_pickup_donedate) <> "", temp_pickup_donedate & "~~newline~~", "") & IIf((temp_warrantydate_label & temp_warrantydate) <> "", temp_warrantydate & "~~newline~~", "") & IIf((temp_warranty_donedate_label & temp_warranty_donedate) <> "", temp_warranty_donedate & "~~newline~~", "") & IIf((temp_servicedate_label & temp_servicedate) <> "", temp_servicedate & "~~newline~~", "") & IIf((temp_service_donedate_label & temp_service_donedate) <> "", temp_service_donedate & "~~newline~~", ""))

        ' Closed here because cmd is reused for the next ExecuteReader. No field of the header row
        ' can be read after this point.
        dbread.Close()

        ' Five columns: customer labels, customer values, an empty spacer, receipt labels and
        ' receipt values. The next row fills them in that order.
        resultString = resultString & "~~column size~~150|270|80|120|130" & vbCrLf


        resultString = resultString & "~~alignDef~~L|L||L|L" & vbCrLf
        resultString = resultString & temp_contactString2 & "||" & temp_contactString & vbCrLf
        resultString = resultString & " " & vbCrLf
        resultString = resultString & "~~line~~" & vbCrLf
        ' Uses only the newest job sheet linked to this transaction, ignoring rows whose offline
        ' flag is '3'. The query text goes through t_my_select before use. The summary row and the
        ' detailed optical record have separate settings, and the detailed part switches to a
        ' nine-column grid and back to five columns.
        If WELSALIXAdmin3x.varPrintJobSumm Or WELSALIXAdmin3x.varPrintJobDtl Then
            Dim sqlCmd0 As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) order by jobdate desc"
            sqlCmd0 = ixlavel.tsql_mysql.t_my_select(sqlCmd0)
            Dim dtJobSheet0 As New DataTable
            Dim adp0 As SqlClient.SqlDataAdapter = getAdp(sqlCmd0)
            adp0.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp0.Fill(dtJobSheet0)
            If dtJobSheet0.Rows.Count > 0 Then
                If WELSALIXAdmin3x.varPrintJobSumm Then
                    resultString = resultString & "Job No.:|" & dtJobSheet0.Rows(0)("jobno") & "|Job Date:|" & dtJobSheet0.Rows(0)("jobdate") & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varPrintJobDtl Then
                    resultString = resultString & "Staff:|" & WELSALIXAdmin3x_local.getUserCode_Table(dtJobSheet0.Rows(0)("optician_admin_uuid")) & "|Frame:|" & dtJobSheet0.Rows(0)("frame") & "|" & vbCrLf
                    resultString = resultString & "Lenses:|" & dtJobSheet0.Rows(0)("lenses") & "|Remark:|" & dtJobSheet0.Rows(0)("remark") & "|" & vbCrLf
                    resultString = resultString & "~~column size~~150|50|50|50|50|50|50|50|270" & vbCrLf
                    resultString = resultString & "~~alignDef~~L|C|C|C|C|C|C|C|C" & vbCrLf
                    resultString = resultString & "Records:|[SPH]|[CYL]|[AX]|[ADD]|[VA]|[Seg HT]|[OC HT]|" & vbCrLf
                    resultString = resultString & "~~alignDef~~R|C|C|C|C|C|C|C|C" & vbCrLf
                    ' The right-eye and left-eye rows put each measurement in its own centred cell
                    ' under the bracketed headings. The PD row prints the combined PD followed by
                    ' R_PD and L_PD as "R/L", for example "62|31/31".
                    resultString = resultString + " R-|" + dtJobSheet0.Rows(0)("R_SPH") + "|" + dtJobSheet0.Rows(0)("R_CYL") + "|" + dtJobSheet0.Rows(0)("R_AX") + "|" + dtJobSheet0.Rows(0)("R_ADD") + "|" + dtJobSheet0.Rows(0)("R_VA") + "|" + dtJobSheet0.Rows(0)("SEG_HT") + "|" + dtJobSheet0.Rows(0)("OC_HT") + "|" + vbCrLf
                    resultString = resultString + " L-|" + dtJobSheet0.Rows(0)("L_SPH") + "|" + dtJobSheet0.Rows(0)("L_CYL") + "|" + dtJobSheet0.Rows(0)("L_AX") + "|" + dtJobSheet0.Rows(0)("L_ADD") + "|" + dtJobSheet0.Rows(0)("L_VA") + "|" + dtJobSheet0.Rows(0)("L_SEG_HT") + "|" + dtJobSheet0.Rows(0)("L_OC_HT") + "|" + vbCrLf
                    resultString = resultString & WELSALIXAdmin3x.varJobSheetNPDText & ":|" + dtJobSheet0.Rows(0)("PD") + "|" + dtJobSheet0.Rows(0)("R_PD") + "/" + dtJobSheet0.Rows(0)("L_PD") + "||||||" + vbCrLf
                    resultString = resultString & "~~column size~~150|260|130|200|30" & vbCrLf
                    resultString = resultString & "~~alignDef~~L|L|R|L|L" & vbCrLf
                End If
                resultString = resultString & " " & vbCrLf
            End If
        End If
        ' Shows the latest linked appointment by events_time, again skipping offline '3'. The
        ' description row needs both the summary and the detail settings.
        If WELSALIXAdmin3x.varPrintAppSumm Then
            Dim sqlCmd As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) order by events_time desc"
            sqlCmd = ixlavel.tsql_mysql.t_my_select(sqlCmd)
            Dim dtImgList As New DataTable
            Dim adp As SqlClient.SqlDataAdapter = getAdp(sqlCmd)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp.Fill(dtImgList)
            If dtImgList.Rows.Count > 0 Then

                resultString = resultString & "Appointment:|" & dtImgList.Rows(0)("subject") & "|App Date:|" & dtImgList.Rows(0)("events_time") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl Then
                    resultString = resultString & "Desc:|" & dtImgList.Rows(0)("events_body") & "|||" & vbCrLf
                End If
                resultString = resultString & " " & vbCrLf
            End If
        End If
        ' Prints the first linked vehicle row. Unlike the job and appointment queries, this one
        ' does not go through t_my_select.
        If WELSALIXAdmin3x.varPrintCarSumm Then
            Dim sqlCmd2 As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
            Dim dtImgList2 As New DataTable
            Dim adp2 As SqlClient.SqlDataAdapter = getAdp(sqlCmd2)
            adp2.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adp2.Fill(dtImgList2)
            If dtImgList2.Rows.Count > 0 Then
                resultString = resultString & "Reg. No.:|" & dtImgList2.Rows(0)("regno") & "|Mileage:|" & dtImgList2.Rows(0)("mileage") & "|" & vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl Then
                    resultString = resultString & "Model:|" & dtImgList2.Rows(0)("model") & "|Color:|" & dtImgList2.Rows(0)("color") & "|" & vbCrLf
                    resultString = resultString & "Maker:|" & dtImgList2.Rows(0)("maker") & "|Remark:|" & dtImgList2.Rows(0)("remark") & "|" & vbCrLf
                End If
                resultString = resultString & " " & vbCrLf
            End If
        End If
        ' An empty column-size marker ends the previous grid before the item table sets its own.
        resultString = resultString & "~~column size~~" & vbCrLf
        Dim inv_total_qty As Decimal
        Dim inv_total_discount As Decimal
        Dim dtItemInstruction As String = ""
        Dim total_qty As Decimal = 0

        ' The array's upper bound equals the item count, so it has one more slot than items. Only
        ' non-bundle rows are stored, at itemlist_InPosDtl_cnt. Unfilled slots keep Nothing fields
        ' and are filtered out in the tax summary loop.
        Dim itemlist_cnt As Integer = tax_cls.getItemCountInPOSDetail(posuuid, dummyText)
        Dim itemlist_InPosDtl(itemlist_cnt) As ixlavel.clsTax.itemdetail
        Dim itemlist_InPosDtl_cnt As Integer = 0
        Dim priceInconsistentCodeList As New List(Of String)

        Dim dtGetItemInfo As New Dictionary(Of String, String)

        ' Category mode prints one heading and item table per distinct category; the other mode
        ' prints a single table. Both share the same per-row processing, so a change in one loop
        ' usually needs the same change in the other.
        If WELSALIXAdmin3x.varCategorizeItem Then
            ' GROUP BY yields each category once. Items without a category give a null uuid, which
            ' becomes the "" key and is matched with "is null" below.
            cmd.CommandText = "Select c.category, c.categoryuuid From posdetail" & dummyText & " as posdetail Left Join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid Left Join itemcategory c On inventoryitem.categoryuuid = c.categoryuuid Where posdetail.posuuid = @posuuid group by c.categoryuuid, c.category"
            dbread = cmd.ExecuteReader
            While dbread.Read
                dtGetItemInfo.Add(dbread("categoryuuid").ToString, dbread("category").ToString)

            End While
            dbread.Close()

            ' The category parameter is added once and its value changed per category. In the
            ' null-category pass the parameter stays on the command, but the filter text does not
            ' refer to it.
            Dim catParam As SqlClient.SqlParameter = cmd.Parameters.AddWithValue("@categoryuuid", "")
            For Each catkey As KeyValuePair(Of String, String) In dtGetItemInfo
                resultString = resultString & "~~font style~~bold" & vbCrLf
                resultString = resultString & "~~column size~~||" & vbCrLf
                resultString = resultString & vbCrLf
                resultString = resultString & "Category : " & catkey.Value & vbCrLf
                ' Ten columns: number, item, qty, unit, price, total, discount, tax, nett and tax
                ' code. The UNIT and TAX CODE headings are blank when their settings are off, but
                ' those columns stay in the grid.
                resultString = resultString & "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbCrLf
                resultString = resultString & "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf
                resultString = resultString & "~~line~~" & vbCrLf
                ' straightline_start carries one flag per column, here every column except the
                ' last. The matching end marker after the rows flags all ten.
                resultString = resultString & "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf
                resultString = resultString & "NO|ITEM|QTY|" & IIf(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & IIf(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
                resultString = resultString & "~~line~~" & vbCrLf
                resultString = resultString & "~~font style~~default" & vbCrLf
                resultString = resultString & "~~header end~~" & vbCrLf
                resultString = resultString & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf

                Dim cat_filter As String = ""
                If Not catkey.Key = "" Then
                    cat_filter = " and c.categoryuuid=@categoryuuid "
                    catParam.Value = catkey.Key
                Else
                    cat_filter = " and c.categoryuuid is null "
                End If

                ' The percent column is the discount as a percentage of the line value, discount /
                ' price / qty * 100, rounded to four places. It is 0 when either discount or price
                ' is 0. For example, price 20, qty 2 and discount 4 give 10.
                cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, ext.tax_type, ext.tax_amount, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, case when (posdetail.discount = 0 OR posdetail.price = 0)  then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent], taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & dummyText & " as posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid LEFT JOIN taxcode ON ext.tax_code = taxcode.taxcodeuuid Where posdetail.posuuid = @posuuid " & cat_filter & " order by posdetail.itemid_drink"
                cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
                dbread = cmd.ExecuteReader
                Dim countProcessedDetailItemCount As Integer = 0
                While dbread.Read
                    Dim dtItemID As String = dbread("itemuuid").ToString.Replace("'", "")
                    ' The line total before discount is price * qty through Val; 20 * 2 gives
                    ' "40". Single quotes are stripped from most values read here.
                    Dim dtItemTotal As String = (Val(dbread("price").ToString.Replace("'", "")) * Val(dbread("itemqty").ToString.Replace("'", ""))).ToString
                    Dim dtItemPrice As String = dbread("price").ToString.Replace("'", "")
                    Dim dtItemQty As String = dbread("itemqty").ToString.Replace("'", "")
                    Dim dtItemcode As String = dbread("itemcode").ToString
                    Dim dtItemcodeDtl As String = dbread("dtlitemcode").ToString
                    ' The code stored on the detail row overrides the item master's code. The
                    ' nickname can override both when varDtlNameWithNick is on.
                    If Not dtItemcodeDtl = "" Then
                        dtItemcode = dtItemcodeDtl
                    End If
                    Dim dtItemDesc As String = dbread("itemdesc").ToString
                    Dim dtItemRemark As String = dbread("remark").ToString
                    Dim dtItemSerial As String = dbread("serialno").ToString.Replace("'", "")
                    Dim dtItemDiscount As String = dbread("discount").ToString.Replace("'", "")
                    Dim dtItemDiscountPercent As String = dbread("percent").ToString.Replace("'", "")
                    Dim dtItemUnit As String = dbread("unitname").ToString.Replace("'", "")
                    Dim dtItemOptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtDoc, dbread("posdetailuuid").ToString.Replace("'", ""))
                    dtItemInstruction = dbread("instruction").ToString.Replace("'", "")
                    Dim dtPosDtlVoucher As String = dbread("voucher").ToString.Replace("'", "")
                    Dim dtPosDtlID As String = dbread("posdetailuuid").ToString.Replace("'", "")
                    Dim dtOptionAdminUUID As String = dbread("adminuuid").ToString.Replace("'", "")
                    Dim dtBundleSetID As String = dbread("setid").ToString.Replace("'", "")
                    Dim dtItemTaxType As String = dbread("tax_type").ToString.Replace("'", "")
                    Dim dtItemTax As Double = Val(dbread("tax_amount").ToString.Replace("'", ""))
                    Dim dtItemTaxCode As String = dbread("taxcode").ToString.Replace("'", "")
                    Dim dtItemNickName As String = dbread("nickname").ToString.Replace("'", "")
                    Dim dtItemSerialCtrlOnline As Integer = Val(dbread("serial_ctrl_online").ToString.Replace("'", ""))
                    Dim dtItemGoodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtGoodExchange, dbread("posdetailuuid").ToString.Replace("'", ""))
                    If WELSALIXAdmin3x.varDtlNameWithNick And Not dtItemNickName = "" Then
                        dtItemcode = dtItemNickName
                    End If

                    ' Records item id, line total, qty and discount joined by "~~", for example
                    ' "<itemuuid>~~40~~2~~4".
                    priceInconsistentCodeList.Add(dtItemID & "~~" & dtItemTotal & "~~" & dtItemQty & "~~" & dtItemDiscount)

                    Dim tempPrintItemNo As String = ""
                    Dim tempTaxLabel As String = ""
                    ' Rows with setid "1" are printed without a number and kept out of the tax
                    ' item list. With varDtlHideSetDetails on they are skipped entirely, including
                    ' the quantity and total sums below. Every other row gets the next running
                    ' number and is added to itemlist_InPosDtl.
                    If dtBundleSetID = "1" Then
                        tempPrintItemNo = ""
                        If WELSALIXAdmin3x.varDtlHideSetDetails Then
                            Continue While
                        End If
                    Else
                        countProcessedDetailItemCount = countProcessedDetailItemCount + 1
                        tempPrintItemNo = countProcessedDetailItemCount.ToString
                        Dim temp_itemPrice As Double = CDbl(dtItemPrice)
                        itemlist_InPosDtl(itemlist_InPosDtl_cnt).itemuuid = dtItemID
                        ' The stored unit price is net of the line discount; continuing the
                        ' example, 20 - 20 * 10 / 100 = 18.
                        itemlist_InPosDtl(itemlist_InPosDtl_cnt).unitPrice = temp_itemPrice - (temp_itemPrice * CDbl(dtItemDiscountPercent) / 100)
                        itemlist_InPosDtl(itemlist_InPosDtl_cnt).qty = dtItemQty

                        itemlist_InPosDtl(itemlist_InPosDtl_cnt).discount_percentage = CDbl(dtItemDiscountPercent)
                        ' A positive tax amount stores the label from getTaxChargeString together
                        ' with the tax type. A zero-tax "Inclusive Percentage" row is marked "0%
                        ' incl". Any other zero-tax row leaves tax and tax_type as Nothing.
                        If dtItemTax > 0 Then
                            tempTaxLabel = tax_cls.getTaxChargeString(dtItemTaxType, dtItemTax)
                            itemlist_InPosDtl(itemlist_InPosDtl_cnt).tax = tempTaxLabel
                            itemlist_InPosDtl(itemlist_InPosDtl_cnt).tax_type = dtItemTaxType
                        ElseIf dtItemTaxType = "Inclusive Percentage" Then
                            itemlist_InPosDtl(itemlist_InPosDtl_cnt).tax = "0% incl"
                        End If
                        itemlist_InPosDtl_cnt = itemlist_InPosDtl_cnt + 1
                    End If

                    ' The formatted item row comes from prepareReceiptString_itemDtl_netSales. It
                    ' receives the running number (empty for bundle parts) and the tax label built
                    ' above.
                    resultString = resultString & prepareReceiptString_itemDtl_netSales(tempPrintItemNo, posuuid, dtItemID, dtItemTotal, dtItemPrice, dtItemQty, dtItemcode, dtItemDesc, dtItemRemark, dtItemSerial, dtItemDiscount, dtItemUnit, dtItemOptions, dtItemInstruction, dtPosDtlVoucher, dtPosDtlID, dtOptionAdminUUID, dtBundleSetID, tempTaxLabel, dtItemTaxCode, dtInvBarcode, dtItemSerialCtrlOnline, dtItemNickName, dtItemGoodsExchange)

                    ' inv_total_discount adds up line discounts, inv_total_qty adds up line totals
                    ' (price * qty) and total_qty adds up quantities.
                    inv_total_discount = inv_total_discount + CDec(Val(dtItemDiscount))
                    inv_total_qty = inv_total_qty + Val(dtItemTotal)
                    total_qty = total_qty + Val(dtItemQty)


                End While
                ' Each category table ends with the straight-line end marker and a dashed
                ' separator.
                resultString = resultString & "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
                resultString = resultString & "~~dashline~~" & vbCrLf
                dbread.Close()
            Next
        Else
            cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, u.unitname, " &
                " c.instruction, c.voucher, posdetail.posdetailuuid, ext.tax_type, ext.tax_amount, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode," &
                " case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent]," &
                " taxcode.taxcode, i.nickname, coalesce(i.serial_ctrl_online, 0) as serial_ctrl_online From posdetail" & dummyText & " as posdetail" &
                " Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid" &
                " Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid" &
                " Left Join taxcode On ext.tax_code= taxcode.taxcodeuuid  " &
                " Where posdetail.posuuid = @posuuid order by posdetail.itemid_drink"
            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
            dbread = cmd.ExecuteReader
            ' The flat table writes its headings before the rows, with the rule line placed after
            ' the headings.
            resultString = resultString & "~~font style~~bold" & vbCrLf
            resultString = resultString & "~~column size~~40|180|60|60|80|80|80|80|80|80" & vbCrLf
            resultString = resultString & "~~alignDef~~L|L|R|R|R|R|R|R|R|R" & vbCrLf
            resultString = resultString & "~~straightline_start~~1|1|1|1|1|1|1|1|1|0" & vbCrLf
            resultString = resultString & "NO|ITEM|QTY|" & IIf(WELSALIXAdmin3x.varDtlUnit, "UNIT", "") & "|PRICE(" & WELSALIXAdmin3x.varCurrency & ")|TOTAL(" & WELSALIXAdmin3x.varCurrency & ")|DISC|TAX|" & WELSALIXAdmin3x.varDtlNettTitle & "(" & WELSALIXAdmin3x.varCurrency & ")|" & IIf(WELSALIXAdmin3x.varPrintTaxCode, "TAX CODE", "") & vbCrLf
            resultString = resultString & "~~font style~~default" & vbCrLf
            resultString = resultString & "~~line~~" & vbCrLf
            resultString = resultString & "~~header end~~" & vbCrLf
            resultString = resultString & "~~font size~~" & WELSALIXAdmin3x.varItemFontSizeA4.ToString & vbCrLf
            Dim countProcessedDetailItemCount As Integer = 0
            While dbread.Read
                Dim dtItemID As String = dbread("itemuuid").ToString.Replace("'", "")
                Dim dtItemTotal As String = (Val(dbread("price").ToString.Replace("'", "")) * Val(dbread("itemqty").ToString.Replace("'", ""))).ToString
                Dim dtItemPrice As String = dbread("price").ToString.Replace("'", "")
                Dim dtItemQty As String = dbread("itemqty").ToString.Replace("'", "")
                Dim dtItemcode As String = dbread("itemcode").ToString
                Dim dtItemcodeDtl As String = dbread("dtlitemcode").ToString
                If Not dtItemcodeDtl = "" Then
                    dtItemcode = dtItemcodeDtl
                End If
                Dim dtItemDesc As String = dbread("itemdesc").ToString
                Dim dtItemRemark As String = dbread("remark").ToString
                Dim dtItemSerial As String = dbread("serialno").ToString.Replace("'", "")
                Dim dtItemDiscount As String = dbread("discount").ToString.Replace("'", "")
                Dim dtItemDiscountPercent As String = dbread("percent").ToString.Replace("'", "")
                Dim dtItemUnit As String = dbread("unitname").ToString.Replace("'", "")
                Dim dtItemOptions As String = inventory3x_cls.getItemOptionsInPOSDtlFromDT(dtDoc, dbread("posdetailuuid").ToString.Replace("'", ""))
                dtItemInstruction = dbread("instruction").ToString.Replace("'", "")
                Dim dtPosDtlVoucher As String = dbread("voucher").ToString.Replace("'", "")
                Dim dtPosDtlID As String = dbread("posdetailuuid").ToString.Replace("'", "")
                Dim dtOptionAdminUUID As String = dbread("adminuuid").ToString.Replace("'", "")
                Dim dtBundleSetID As String = dbread("setid").ToString.Replace("'", "")
                Dim dtItemTaxType As String = dbread("tax_type").ToString.Replace("'", "")
                Dim dtItemTax As Double = Val(dbread("tax_amount").ToString.Replace("'", ""))
                Dim dtItemTaxCode As String = dbread("taxcode").ToString.Replace("'", "")
                Dim dtItemNickName As String = dbread("nickname").ToString.Replace("'", "")
                Dim dtItemSerialCtrlOnline As Integer = Val(dbread("serial_ctrl_online").ToString.Replace("'", ""))
                Dim dtItemGoodsExchange As String = inventory3x_cls.getGoodsExchangeInPOSDtlFromDT(dtGoodExchange, dbread("posdetailuuid").ToString.Replace("'", ""))
                If WELSALIXAdmin3x.varDtlNameWithNick And Not dtItemNickName = "" Then
                    dtItemcode = dtItemNickName
                End If
                priceInconsistentCodeList.Add(dtItemID & "~~" & dtItemTotal & "~~" & dtItemQty & "~~" & dtItemDiscount)

                Dim tempPrintItemNo As String = ""
                Dim tempTaxLabel As String = ""
                If dtBundleSetID = "1" Then
                    tempPrintItemNo = ""
                    If WELSALIXAdmin3x.varDtlHideSetDetails Then
                        Continue While
                    End If
                Else
                    countProcessedDetailItemCount = countProcessedDetailItemCount + 1
                    tempPrintItemNo = countProcessedDetailItemCount.ToString
                    Dim temp_itemPrice As Double = CDbl(dtItemPrice)
                    itemlist_InPosDtl(itemlist_InPosDtl_cnt).itemuuid = dtItemID
                    itemlist_InPosDtl(itemlist_InPosDtl_cnt).unitPrice = temp_itemPrice - (temp_itemPrice * CDbl(dtItemDiscountPercent) / 100)
                    itemlist_InPosDtl(itemlist_InPosDtl_cnt).qty = dtItemQty

                    itemlist_InPosDtl(itemlist_InPosDtl_cnt).discount_percentage = CDbl(dtItemDiscountPercent)
                    If dtItemTax > 0 Then
                        tempTaxLabel = tax_cls.getTaxChargeString(dtItemTaxType, dtItemTax)
                        itemlist_InPosDtl(itemlist_InPosDtl_cnt).tax = tempTaxLabel
                        itemlist_InPosDtl(itemlist_InPosDtl_cnt).tax_type = dtItemTaxType
                    ElseIf dtItemTaxType = "Inclusive Percentage" Then
                        itemlist_InPosDtl(itemlist_InPosDtl_cnt).tax = "0% incl"
                    End If
                    itemlist_InPosDtl_cnt = itemlist_InPosDtl_cnt + 1
                End If

                resultString = resultString & prepareReceiptString_itemDtl_netSales(tempPrintItemNo, posuuid, dtItemID, dtItemTotal, dtItemPrice, dtItemQty, dtItemcode, dtItemDesc, dtItemRemark, dtItemSerial, dtItemDiscount, dtItemUnit, dtItemOptions, dtItemInstruction, dtPosDtlVoucher, dtPosDtlID, dtOptionAdminUUID, dtBundleSetID, tempTaxLabel, dtItemTaxCode, dtInvBarcode, dtItemSerialCtrlOnline, dtItemNickName, dtItemGoodsExchange)

                ' In the flat table, every item row is followed by a dashed separator.
                resultString = resultString & "~~dashline~~" & vbCrLf

                inv_total_discount = inv_total_discount + CDec(Val(dtItemDiscount))
                inv_total_qty = inv_total_qty + Val(dtItemTotal)
                total_qty = total_qty + Val(dtItemQty)

            End While
            dbread.Close()
        End If

        ' Resets the item font size that was set before the rows.
        resultString = resultString & "~~font size~~default" & vbCrLf

        ' Lists attachments for this transaction, excluding offline '3'. Each prints as attach_dtl
        ' followed by " - type", unless the type is "OTHER". If the fill fails, a message box
        ' shows the error and the empty table means the section is skipped.
        If WELSALIXAdmin3x.varPosAttach Then
            Dim dtPosAttach As New DataTable
            Dim sqlcmd_posAttach As String = "select * from pos_attach where posuuid = @posuuid and (offline is null or offline != '3');"
            Dim adp As SqlClient.SqlDataAdapter = getAdp(sqlcmd_posAttach)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Try
                adp.Fill(dtPosAttach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If dtPosAttach.Rows.Count > 0 Then
                resultString = resultString & "|Attached Items List||||||||" & vbCrLf
                For Each dr_posAtt As DataRow In dtPosAttach.Rows
                    resultString = resultString & "|" & dr_posAtt("attach_dtl").ToString & IIf(dr_posAtt("attach_type").ToString = "OTHER", "", " - " & dr_posAtt("attach_type").ToString) & "||||||||" & vbCrLf
                Next
                resultString = resultString & "~~dashline~~" & vbCrLf
            End If
        End If

        ' Locker items are listed for the transaction's customer when one is linked. The where
        ' clause keeps entries whose end date is null, empty, before 1999, or has a year below
        ' 2010. The current time is inlined as the COALESCE fallback.
        If WELSALIXAdmin3x.varCustomerLocker And Not temp_customeruuid = "" Then
            Dim dtPosAttach As New DataTable
            Dim sqlcmd_posAttach As String = "select i.itemcode, cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or  datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
            sqlcmd_posAttach = ixlavel.tsql_mysql.t_my_select(sqlcmd_posAttach)
            Dim adp As SqlClient.SqlDataAdapter = getAdp(sqlcmd_posAttach)
            adp.SelectCommand.Parameters.AddWithValue("@customeruuid", temp_customeruuid)
            Try
                adp.Fill(dtPosAttach)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If dtPosAttach.Rows.Count > 0 Then
                resultString = resultString & "|List Of Items In Locker||||||||" & vbCrLf
                For Each dr_posAtt As DataRow In dtPosAttach.Rows
                    resultString = resultString & "|- " & dr_posAtt("qty").ToString & "x " & dr_posAtt("itemcode").ToString & "||||||||" & vbCrLf
                Next
                resultString = resultString & "~~dashline~~" & vbCrLf
            End If
        End If

        ' With "Display In All Pages", the page footer starts here, so the totals below are inside
        ' it. With "Display In Last Page Only", it starts after the payment details instead.
        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In All Pages" Then
            resultString = resultString & "~~pagefooter_start~~" & vbCrLf
        End If

        '############################## add payment method and card type inside bottom. ########################################

        cmd.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher  ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount, coalesce(p.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.tourism_tax_type, '') as tourism_tax_type, coalesce(p.tourism_tax_amount, 0) as tourism_tax_amount, coalesce(p.tourism_tax_value, 0) as tourism_tax_value From pos_payment" & dummyText & " p Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id  Where p.posuuid = @posuuid"
        ' Runs the payment query on the same cmd, still using @posuuid. This reader stays open to
        ' the end, because the cash check before the footer text reads payment_type from it.
        dbread = cmd.ExecuteReader
        ' Only the first payment row is read.
        dbread.Read()

        ' Values go through Val, so empty or null columns become 0.
        Dim paidamount As Double = CDec(Val(dbread("paidamount").ToString.Replace("'", "")))
        Dim totaldiscount As Double = CDec(Val(dbread("discount").ToString.Replace("'", "")))
        Dim payVoucher As Double = Val(dbread("voucher").ToString.Replace("'", ""))

        Dim grand_total_before_discount As Double = tax_cls.getGrandTotalBeforeExtraDiscount(itemlist_InPosDtl)
        ' total_value is computed from the collected item list. The coupon and third-party loaders
        ' fill their tables with voucher rows. Their return values are printed as the coupon and
        ' third-party amounts and deducted together with the extra discount.
        Dim total_value As Double = tax_cls.getTotalItem(itemlist_InPosDtl)
        Dim dt_couponUUID As New DataTable
        Dim total_value_minus_couponDiscount As Double = pos_cls.loadOfflineVoucher(dt_couponUUID, posuuid, total_value)
        Dim dtThirdPartyVoucherUUID As New DataTable
        Dim total_value_minus_thirdpartyVoucherDiscount As Double = pos_cls.load3rdPartyVoucher(dtThirdPartyVoucherUUID, posuuid, total_value)
        Dim inv_buy_item_value_after_discount As Double = tax_cls.getGrandTotalBeforeExtraDiscount(itemlist_InPosDtl) - totaldiscount - total_value_minus_couponDiscount - total_value_minus_thirdpartyVoucherDiscount
        temp_string2 = ""
        Dim totaltax As Double = 0.0


        ' Service charge amount, service charge type and tax rate start from settings and are
        ' replaced by the payment row's columns. The Try only covers a missing column; a null
        ' column replaces the default with "".
        Dim service_charge_value2 As String = WELSALIXAdmin3x.varSrvcAmount
        Try
            service_charge_value2 = dbread("s_charge_amount").ToString
        Catch ex As Exception

        End Try

        Dim service_charge_type As String = WELSALIXAdmin3x.varSrvcType
        Try
            service_charge_type = dbread("s_charge_type").ToString
        Catch ex As Exception

        End Try
        Dim tax_amount As String = WELSALIXAdmin3x.varTaxAmount
        Try
            tax_amount = dbread("otax_amount").ToString
        Catch ex As Exception

        End Try
        ' getServiceChargeString combines type and amount into the text printed beside the service
        ' charge label.
        Dim service_charge_string As String = tax_cls.getServiceChargeString(service_charge_type, service_charge_value2)

        Dim grandtotal_after_discount_tax_srvc_taxed As Double = 0
        Dim grandtotal_after_discount_tax_srvc As Double = 0

        ' The tourism columns come through COALESCE, so they are never null. Their text is
        ' converted implicitly to Double and Integer.
        Dim TourismCharge As Double = dbread("tourism_tax_value").ToString
        Dim TourismAble As Integer = dbread("tourism_tax_enabled").ToString
        Dim TourismType As String = dbread("tourism_tax_type").ToString
        Dim TourismAmount As Double = dbread("tourism_tax_amount").ToString
        ' Caps coupons and vouchers so that, together with the extra discount, they never exceed
        ' the item total. For example, total 100, discount 30 and vouchers 80 give
        ' otherPaymentAmount 70.
        Dim otherPaymentAmount As Double = total_value_minus_couponDiscount + total_value_minus_thirdpartyVoucherDiscount
        If totaldiscount + otherPaymentAmount > total_value And otherPaymentAmount > 0 Then
            otherPaymentAmount = total_value - totaldiscount
        End If
        ' The grand total is the value from getTotalValueInclusiveTaxAndSrvc for the items, total
        ' and deductions, plus the tourism charge. totaltax is passed to both calls and then
        ' formatted into temp_string2, which is what the service charge row prints. The second
        ' call gives the amount printed on the tax row.
        grandtotal_after_discount_tax_srvc = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemlist_InPosDtl, total_value, totaldiscount + otherPaymentAmount, totaltax, service_charge_string, service_charge_type) + TourismCharge
        grandtotal_after_discount_tax_srvc_taxed = tax_cls.getTotalValueTaxed(itemlist_InPosDtl, total_value, totaldiscount + otherPaymentAmount, totaltax, tax_amount)

        'GET SERVICE CHARGE, CHANGE AND CASH PAYING VALUE
        temp_string2 = totaltax.ToString("0.00")
        resultString = resultString & "~~line~~" & vbCrLf
        ' In category mode the totals row gets its own straight-line grid with every column
        ' flagged.
        If WELSALIXAdmin3x.varCategorizeItem Then
            resultString = resultString & "~~straightline_start~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If
        ' Puts the quantity in the third cell when varFooterItemCount is on, the summed line
        ' discounts in the seventh and the item total in the ninth, matching the item grid.
        resultString = resultString & "||" & IIf(WELSALIXAdmin3x.varFooterItemCount, total_qty.ToString, Nothing) & "||||" & FormatNumber(Val(inv_total_discount.ToString("0.00"))).ToString & "||" & FormatNumber(Val(total_value.ToString(WELSALIXAdmin3x.setDecimal))).ToString & "|" & vbCrLf
        resultString = resultString & "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        resultString = resultString & "~~line~~" & vbCrLf
        '###################################################################################################################
        resultString = resultString & "~~column size~~||||||200|10|100|40" & vbCrLf
        ' Prevents division by zero in the percentage below. With a zero total, the extra-discount
        ' percent becomes the discount times 100.
        If total_value = 0 Then total_value = 1

        ' The extra discount row appears when the setting is on or any discount exists. The
        ' percent is discount / total * 100, rounded away from zero to the configured decimals; 5
        ' / 50 gives "10.00%".
        If WELSALIXAdmin3x.varFooterExtraDisc Or totaldiscount > 0 Then
            resultString = resultString & "~~font size~~" & WELSALIXAdmin3x.varDiscountFontSize.ToString & vbCrLf
            'show extra disc
            resultString = resultString & "||||||" & "Extra Disc (" & Math.Round((totaldiscount / total_value * 100), WELSALIXAdmin3x.varExtraDiscPercentDecimal, MidpointRounding.AwayFromZero).ToString("0.00") & "%)" & "||" & FormatNumber(Val(totaldiscount.ToString("0.00"))).ToString & "|" & vbCrLf
            resultString = resultString & "~~font size~~default" & vbCrLf
        End If

        'show coupon amt
        If total_value_minus_couponDiscount > 0 Then
            resultString = resultString & "||||||" & "Coupon" & "||" & FormatNumber(Val(total_value_minus_couponDiscount.ToString("0.00"))).ToString & "|" & vbCrLf
        End If

        'show 3pty coupon amt
        If total_value_minus_thirdpartyVoucherDiscount > 0 Then
            resultString = resultString & "||||||" & "3rd Party Voucher" & "||" & FormatNumber(Val(total_value_minus_thirdpartyVoucherDiscount.ToString("0.00"))).ToString & "|" & vbCrLf
        End If

        ' Service charge row; its description appears in parentheses only when varFooterSrvcDesc
        ' is on.
        If WELSALIXAdmin3x.varFooterSrvc Then
            resultString = resultString & "||||||" & WELSALIXAdmin3x.varSrvcChargeLabel & IIf(WELSALIXAdmin3x.varFooterSrvcDesc, "(" & service_charge_string & ")", "") & "||" & FormatNumber(Val(temp_string2)).ToString & "|" & vbCrLf
        End If

        ' The tax row's description uses the configured tax rate, while its value is the computed
        ' tax amount.
        If WELSALIXAdmin3x.varFooterTax Then
            Dim temp_st1 As String = ""
            If WELSALIXAdmin3x.varFooterTaxDesc Then
                temp_st1 = "(" & WELSALIXAdmin3x.varTaxAmount.ToString("0.00") & "%)"
            End If
            resultString = resultString & "||||||" & WELSALIXAdmin3x.varTaxLabel & temp_st1 & "||" & FormatNumber(Val(grandtotal_after_discount_tax_srvc_taxed.ToString("0.00"))).ToString & "|" & vbCrLf
        End If


        ' Tourism tax shows when the payment row enables it. "%n" in the description is replaced
        ' by tourism_tax_amount with two decimals.
        If Not TourismAble = 0 Then
            Dim temp_st1 As String = ""
            If WELSALIXAdmin3x.varTourismTaxDesc <> "" Then
                temp_st1 = "(" & WELSALIXAdmin3x.varTourismTaxDesc.Replace("%n", TourismAmount.ToString("0.00")) & ")"
            End If
            resultString = resultString & "||||||" & WELSALIXAdmin3x.varTourismTaxLabel & temp_st1 & "||" & FormatNumber(Val(TourismCharge.ToString("0.00"))).ToString & "|" & vbCrLf
        End If

        ' tempRoundValue is grand total plus tax passed through roundup with step 0.05.
        ' temp_roundtotal is the same sum at two decimals. The rounding adjustment is their
        ' difference: if roundup gives 12.35 for 12.33, 0.02 is printed. Every nett, change and
        ' balance figure below starts from tempRoundValue.
        Dim tempRoundValue As Decimal = roundup((grandtotal_after_discount_tax_srvc + grandtotal_after_discount_tax_srvc_taxed), 0.05)
        Dim temp_roundtotal As Double = Val((grandtotal_after_discount_tax_srvc + grandtotal_after_discount_tax_srvc_taxed).ToString("0.00"))
        ' The pre-rounding total is printed only when the rounded value is positive.
        If WELSALIXAdmin3x.varFooterBeforeRounding Then
            If tempRoundValue > 0 Then
                resultString = resultString & "||||||" & WELSALIXAdmin3x.varTextBeforeRounding & "||" & FormatNumber(temp_roundtotal).ToString & "|" & vbCrLf
            End If
        End If

        If WELSALIXAdmin3x.varFooterRoundUp Then
            resultString = resultString & "~~font size~~" & WELSALIXAdmin3x.varRoundFontSize.ToString & vbCrLf
            ' A zero or negative rounded total prints an adjustment of 0.00.
            If tempRoundValue <= 0 Then
                resultString = resultString & "||||||" & "Rounding Adj." & "||0.00|" & vbCrLf
            Else
                resultString = resultString & "||||||" & "Rounding Adj." & "||" & (Convert.ToDouble(tempRoundValue) - temp_roundtotal).ToString("0.00") & "|" & vbCrLf
            End If
            resultString = resultString & "~~font size~~default" & vbCrLf
        End If

        'GET BANK SERVICE CHARGES AND OTHER PAYMENT EXTRA CHARGES
        Dim dt_CCBankCharges_processedWithFlatRate As New DataTable
        ' Bank charge values from all loaded rows are summed, while the percent shown comes from
        ' the last row. For example, rows of 1.50 and 0.50 print one Bank Charges line of 2.00.
        pos_cls.loadCCBankCharges(dt_CCBankCharges_processedWithFlatRate, posuuid)
        Dim flatbankcharge_value As Double = 0
        Dim flatbankcharge_percent As Double = 0
        If dt_CCBankCharges_processedWithFlatRate.Rows.Count > 0 Then
            For Each dr_bank As DataRow In dt_CCBankCharges_processedWithFlatRate.Rows
                flatbankcharge_value = flatbankcharge_value + dr_bank("ccbankchargesvalue")
                flatbankcharge_percent = dr_bank("ccbankchargespercent")
            Next
        End If

        Dim totalOtherPaymentExtraCharges As Double = 0
        ' Extra charges from other payment methods for this transaction; they are added to the
        ' nett below.
        totalOtherPaymentExtraCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)

        If WELSALIXAdmin3x.varFooterNett Then
            'get amount in word
            Dim convertDollar As Double = Val((Convert.ToDouble(tempRoundValue) + flatbankcharge_value + totalOtherPaymentExtraCharges).ToString("0.00"))
            ' Converts the rounded nett plus bank and other charges to English words with
            ' Converter. " only" is appended when the result is not empty.
            Dim convertEnglish As New Converter(convertDollar, Converter.ConvertStyle.English)
            Dim ringgitEnglish As String = convertEnglish.Convert

            If Not ringgitEnglish = "" Then
                ringgitEnglish = ringgitEnglish & " only"
            End If

            resultString = resultString & "~~font size~~" & WELSALIXAdmin3x.varNettFontSize.ToString & vbCrLf
            ' The first nett row shows the rounded total. When bank or other charges exist, they
            ' are listed and followed by a second "Nett" row that includes them; 100.00 plus 2.00
            ' bank charges prints 102.00.
            resultString = resultString & "||||||" & WELSALIXAdmin3x.varTextNett & "||" & FormatNumber(Val(tempRoundValue.ToString("0.00"))).ToString & "|" & vbCrLf
            If flatbankcharge_value > 0 Or totalOtherPaymentExtraCharges > 0 Then
                If flatbankcharge_value > 0 Then
                    resultString = resultString & "||||||" & "Bank Charges(" & flatbankcharge_percent & "%)||" & FormatNumber(Val(flatbankcharge_value.ToString("0.00"))).ToString & "|" & vbCrLf
                End If
                If totalOtherPaymentExtraCharges > 0 Then
                    resultString = resultString & "||||||" & "Other Charges||" & FormatNumber(Val(totalOtherPaymentExtraCharges.ToString("0.00"))).ToString & "|" & vbCrLf
                End If
                resultString = resultString & "||||||" & "Nett||" & FormatNumber(Val((Convert.ToDouble(tempRoundValue) + flatbankcharge_value + totalOtherPaymentExtraCharges).ToString("0.00"))).ToString & "|" & vbCrLf
            End If
            resultString = resultString & "~~line~~" & vbCrLf
            resultString = resultString & "~~font size~~default" & vbCrLf
            ' The amount in words gets a wide second column of its own, then the footer widths are
            ' restored.
            resultString = resultString & "~~column size~~10|740|10|10|10|10|10|10||" & vbCrLf
            resultString = resultString & "|" & ringgitEnglish & "||||||||" & vbCrLf
            resultString = resultString & "~~column size~~||||||200|10|100|40" & vbCrLf
            resultString = resultString & "~~line~~" & vbCrLf
        End If

        ' Lists each payment with its type, card type and time. "Prepaid Credit" and "Redeem"
        ' print as "Cash", and "Other" uses the stored payment_type_name. Balance is nett plus
        ' bank and other charges minus total paid; 102.00 - 60.00 gives 42.00.
        If WELSALIXAdmin3x.varPrintPaymentHist Then
            Dim cmd3 As SqlClient.SqlCommand = getCmd()
            cmd3.Connection.Open()
            cmd3.CommandText = "Select cast(pph.amount AS DEC(12, 2)) AS amount, cast(pph.paidamount AS DEC(12, 2)) AS paidamount, pph.cc_no, pph.card_type,pph.check_no,pt.payment_type , pph.payment_type_name, pph.insertdate from pos_payment_hist pph Left Join pos_payment_type pt On pph.payment_type = pt.payment_type_id where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid
            cmd3.Parameters.AddWithValue("@posuuid", posuuid)
            Dim dbread3 As SqlClient.SqlDataReader = cmd3.ExecuteReader
            Dim paidHistTotalAmount As Double = 0
            resultString = resultString & "~~dashline~~" & vbCrLf
            resultString = resultString & "||||||Paid History:|||" & vbCrLf
            While dbread3.Read
                Dim temp_string7 As String = dbread3("paidamount").ToString.Replace("'", "")
                Dim temp_string6 As String = dbread3("amount").ToString.Replace("'", "")
                Dim temp_string5 As String = dbread3("card_type").ToString.Replace("'", "")

                Dim temp_string4 As String = dbread3("payment_type").ToString.Replace("'", "")
                Dim temp_date As Date = dbread3("insertdate")
                If temp_string4 = "Prepaid Credit" Or temp_string4 = "Redeem" Then
                    temp_string4 = "Cash"
                ElseIf temp_string4 = "Other" Then
                    temp_string4 = dbread3("payment_type_name").ToString
                End If

                ' paidamount is cast to DEC(12,2) in the query, so a zero comes back as "0.00".
                ' This text check skips such rows and leaves them out of the total.
                If Not temp_string7 = "0.00" Then
                    resultString = resultString & "||||||" & temp_string4 & If(temp_string5 <> "", "(" & temp_string5 & ")", "") & "(" & temp_date.ToString("yyyy-MM-dd HH:mm") & ")||" & FormatNumber(Val(temp_string7)).ToString & "|" & vbCrLf
                    paidHistTotalAmount = paidHistTotalAmount + Val(temp_string7)
                End If
            End While
            If WELSALIXAdmin3x.varHistSumPaid Then
                resultString = resultString & "||||||Total Paid: " & "||" & FormatNumber(Val(paidHistTotalAmount.ToString("0.00"))).ToString & "|" & vbCrLf
            End If
            resultString = resultString & "||||||Balance: " & "||" & FormatNumber(Val((Convert.ToDouble(tempRoundValue) + flatbankcharge_value + totalOtherPaymentExtraCharges - paidHistTotalAmount).ToString("0.00"))).ToString & "|" & vbCrLf
            resultString = resultString & "~~dashline~~" & vbCrLf
            dbread3.Close()
            cmd3.Connection.Close()
        End If

        ' For a voucher payment, the voucher amount and the remaining cash are listed; paid 50
        ' with voucher 20 prints Voucher 20.00 and Cash 30.00.
        If temp_paymentType = "Voucher" Then
            resultString = resultString & "||||||" & "Voucher" & "||" & FormatNumber(Val(payVoucher.ToString("0.00"))).ToString & "|" & vbCrLf
            resultString = resultString & "||||||" & "Cash" & "||" & FormatNumber(Val((paidamount - payVoucher).ToString("0.00"))).ToString & "|" & vbCrLf
        End If

        ' Tendered appears only for a non-zero paid amount. A cash receipt with nothing paid
        ' instead rewrites the header's payment value from "Cash" to "None"; this works because
        ' that value follows a ~~newline~~ in the header cell.
        If WELSALIXAdmin3x.varFooterTendered And paidamount <> 0 Then
            resultString = resultString & "~~font size~~" & WELSALIXAdmin3x.varTenderedFontSize.ToString & vbCrLf
            resultString = resultString & "||||||" & "Tendered" & "||" & FormatNumber(Val(paidamount.ToString("0.00"))).ToString & "|" & vbCrLf
            resultString = resultString & "~~font size~~default" & vbCrLf
        ElseIf temp_paymentType = "Cash" And paidamount = 0 Then
            resultString = resultString.Replace("~~newline~~Cash", "~~newline~~None")
        End If

        If WELSALIXAdmin3x.varFooterChange Then
            resultString = resultString & "~~font size~~" & WELSALIXAdmin3x.varChangeFontSize.ToString & vbCrLf

            ' And binds tighter than Or. Change is 0.00 when the type is not cash-like, not
            ' "Multi" and not empty; or when the rounded total is not positive; or when paid minus
            ' nett and charges is not positive. Otherwise the difference is printed; paid 100
            ' against 87.35 gives 12.65.
            If temp_paymentType.Contains("Cash") = False And Not temp_paymentType = "Multi" And Not temp_paymentType = "" Or tempRoundValue <= 0 Or Val(paidamount - (Convert.ToDouble(tempRoundValue) + flatbankcharge_value + totalOtherPaymentExtraCharges)) <= 0 Then
                resultString = resultString & "||||||Change||0.00|" & vbCrLf
            Else
                resultString = resultString & "||||||Change||" & (paidamount - (Convert.ToDouble(tempRoundValue) + flatbankcharge_value + totalOtherPaymentExtraCharges)).ToString("0.00") & "|" & vbCrLf
            End If
            resultString = resultString & "~~Double line~~" & vbCrLf
            resultString = resultString & "~~font size~~default" & vbCrLf
        End If

        '################# Get Cc no is inside pos_payment_hist if payment method is multi ########################################
        Dim cmd4 As SqlClient.SqlCommand = getCmd()
        cmd4.Connection.Open()
        ' Reads distinct payment-method rows from the history. Each non-cash row adds a blank line
        ' and, for card, cheque and privilege card, one detail line. Approval code and expiration
        ' are taken with MAX within each group.
        cmd4.CommandText = "SELECT pph.cc_no,pph.card_type,pph.check_no,pt.payment_type,pph.privilege_card_no ,pph.cc_trace_no, max(pph.cc_approval_code) as cc_approval_code, max(pph.cc_expiration) as cc_expiration " &
            "FROM pos_payment_hist pph " &
            "LEFT JOIN pos_payment_type pt ON pph.payment_type = pt.payment_type_id " &
            "where pph.posuuid=@posuuid and pph.companyid=" & WELSALIX3x.companyid & " " &
            "GROUP BY pt.payment_type,pph.cc_no,pph.card_type,pph.check_no,pph.privilege_card_no,pph.cc_trace_no;"
        cmd4.Parameters.AddWithValue("@posuuid", posuuid)
        Dim dbread4 As SqlClient.SqlDataReader = cmd4.ExecuteReader
        Dim temp_string_ccapp As String = ""
        Dim temp_string_ccexp As String = ""
        While dbread4.Read
            Dim temp_string11 As String = dbread4("card_type").ToString
            Dim temp_string10 As String = dbread4("payment_type").ToString
            Dim temp_string9 As String = dbread4("cc_no").ToString
            Dim temp_string8 As String = dbread4("check_no").ToString
            Dim temp_string7 As String = dbread4("privilege_card_no").ToString
            Dim temp_string12 As String = dbread4("cc_trace_no").ToString
            temp_string_ccapp = dbread4("cc_approval_code").ToString
            ' cc_expiration is formatted with the header date pattern and printed as the cheque
            ' date below.
            temp_string_ccexp = Date.Parse(dbread4("cc_expiration")).ToString(WELSALIXAdmin3x.varHeaderDateFormat)
            Try
                If temp_string10 = "Cash" Then

                Else
                    resultString = resultString & " " & vbCrLf
                    If (temp_string10 = "Credit Card" Or temp_string10 = "Debit Card") Then
                        Dim temp_cardlast4 As String = ""
                        Dim temp_tracenoString As String = ""
                        Dim temp_approvalcodeString As String = ""
                        ' A number longer than four characters shows only its last four. Numbers
                        ' of one to four characters print in full, and an empty number prints no
                        ' card text.
                        If temp_string9.Length > 4 Then
                            temp_cardlast4 = "Card last 4 digits : " & temp_string9.Substring(temp_string9.Length - 4)
                        ElseIf temp_string9.Length > 0 Then
                            temp_cardlast4 = "Card last 4 digits : " & temp_string9
                        End If
                        If temp_string12 <> "" Then
                            temp_tracenoString = " Trace #: " & temp_string12
                        End If
                        If temp_string_ccapp <> "" Then
                            temp_approvalcodeString = " App Code: " & temp_string_ccapp
                        End If

                        resultString = resultString & temp_cardlast4 & temp_tracenoString & temp_approvalcodeString & vbCrLf

                    ElseIf temp_string10 = "Cheque" Then
                        resultString = resultString & "Cheque No : " & temp_string8 & " Date : " & temp_string_ccexp & vbCrLf
                    ElseIf temp_string10 = "Privilege Card" Then
                        resultString = resultString & "Privilege Card No. : " & temp_string7 & vbCrLf
                    End If

                End If

            Catch ex As Exception
                ' If formatting one payment row fails, a blank line is added and the loop carries
                ' on.
                resultString = resultString & " " & vbCrLf
            End Try
        End While

        dbread4.Close()
        cmd4.Connection.Close()
        ' ################### END ####################################

        ''##############################print all coupon into resut string#####################################################
        If dt_couponUUID.Rows.Count > 0 Then
            ' Coupon numbers come from the first column of the coupon table and are printed only
            ' when the coupon amount is positive.
            For temp_int1 As Integer = 0 To dt_couponUUID.Rows.Count - 1
                If total_value_minus_couponDiscount > 0 Then
                    resultString = resultString + "Coupon No. : " + dt_couponUUID.Rows.Item(temp_int1).Item(0) + vbCrLf
                End If
            Next
        End If
        ''###########################################################################################################################

        ''#############################print 3rdPty Vouc into resulstring########################################################
        If dtThirdPartyVoucherUUID.Rows.Count > 0 Then
            ' Each third-party voucher prints column 0, with column 4 in parentheses when that is
            ' not empty.
            For temp_int As Integer = 0 To dtThirdPartyVoucherUUID.Rows.Count - 1
                If total_value_minus_thirdpartyVoucherDiscount > 0 Then
                    resultString = resultString + "3rd Party Voucher No. : " + dtThirdPartyVoucherUUID.Rows.Item(temp_int).Item(0) + If(dtThirdPartyVoucherUUID.Rows.Item(temp_int).Item(4) <> "", "(" + dtThirdPartyVoucherUUID.Rows.Item(temp_int).Item(4) + ")", "") + vbCrLf
                End If
            Next
        End If
        ''###########################################################################################################################

        If WELSALIXAdmin3x.varA4FooterPriceSumm = "Display In Last Page Only" Then
            ' In last-page-only mode the page footer starts here and the straight-line grid is
            ' closed.
            resultString = resultString & "~~pagefooter_start~~" & vbCrLf
            resultString = resultString & "~~straightline_end~~1|1|1|1|1|1|1|1|1|1" & vbCrLf
        End If

        resultString = resultString & "" & vbCrLf
        'tax taking
        resultString = resultString & WELSALIXAdmin3x.varTaxLabel & " Summary" & vbCrLf
        ' The tax summary uses a five-column grid: code with rate, taxable amount and tax amount
        ' fill the middle three.
        resultString = resultString & "~~column size~~150|200|150|150|150" & vbCrLf
        resultString = resultString & "~~alignDef~~|L|C|C|" & vbCrLf
        resultString = resultString & "|" & WELSALIXAdmin3x.varTaxLabel & " summary |Amount|Tax|" & vbCrLf
        resultString = resultString & "~~dashline~~" & vbCrLf
        ' A two-slot array whose first slot is refilled for each item, so each tax call sees just
        ' that one item against the same whole-bill total and deductions.
        Dim tempitem2(1) As ixlavel.clsTax.itemdetail
        Dim tempTaxCodeAmount As New Dictionary(Of String, Double)
        Dim taxCodeToName As New Dictionary(Of String, String)

        Dim taxcodeTaxableAmount As New Dictionary(Of String, Double)

        For Each temptaxitem As ixlavel.clsTax.itemdetail In itemlist_InPosDtl
            ' Skips the unfilled slots of itemlist_InPosDtl, whose uuid, tax and tax_type are all
            ' Nothing. A missing tax or tax type becomes "", so the Replace and Contains calls
            ' below can run.
            If Not temptaxitem.itemuuid Is Nothing Or Not temptaxitem.tax Is Nothing Or Not temptaxitem.tax_type Is Nothing Then
                tempitem2(0).unitPrice = temptaxitem.unitPrice
                tempitem2(0).qty = temptaxitem.qty
                tempitem2(0).discount_percentage = temptaxitem.discount_percentage
                tempitem2(0).tax = If(temptaxitem.tax Is Nothing, "", temptaxitem.tax)
                tempitem2(0).tax_type = If(temptaxitem.tax_type Is Nothing, "", temptaxitem.tax_type)
                tempitem2(0).itemuuid = temptaxitem.itemuuid
                Dim totaltax2 As Double = 0.0
                Dim temp_totalvalueTaxable As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(tempitem2, total_value, totaldiscount + total_value_minus_couponDiscount + total_value_minus_thirdpartyVoucherDiscount, totaltax2, service_charge_string, service_charge_type)
                Dim temp_totalvaluetaxed As Double = tax_cls.getTotalValueTaxed(tempitem2, total_value, totaldiscount + total_value_minus_couponDiscount + total_value_minus_thirdpartyVoucherDiscount, totaltax, tax_amount)

                ' The grouping key is the item's tax code plus its tax label with "incl" removed;
                ' a row marked "0% incl" groups under code & " - 0%". Items that share a key add
                ' up their tax and taxable amounts.
                Dim tempcode As String = inventory3x_cls.getTaxCode(temptaxitem.itemuuid)
                Dim tempcodeWithTaxLabel As String = tempcode & " - " & tempitem2(0).tax.Replace("incl", "").Trim
                ' Both branches divide the taxable value by qty, and it is multiplied back by qty
                ' when stored. The amount added is therefore the item's value from the inclusive
                ' call.
                Dim temp_taxableAmoutPerUnit As Double = 0.0
                If tempitem2(0).tax_type.Contains("Inclusive") Then
                    temp_taxableAmoutPerUnit = CDbl(temp_totalvalueTaxable / temptaxitem.qty)

                Else
                    temp_taxableAmoutPerUnit = CDbl(temp_totalvalueTaxable / temptaxitem.qty)

                End If

                Dim temp_temp_totalvaluetaxed As Double
                If Not tempTaxCodeAmount.TryGetValue(tempcodeWithTaxLabel, temp_temp_totalvaluetaxed) Then
                    tempTaxCodeAmount.Add(tempcodeWithTaxLabel, temp_totalvaluetaxed)
                    taxCodeToName.Add(tempcodeWithTaxLabel, tempcode)
                    taxcodeTaxableAmount.Add(tempcodeWithTaxLabel, temp_taxableAmoutPerUnit * temptaxitem.qty)
                Else
                    tempTaxCodeAmount(tempcodeWithTaxLabel) = tempTaxCodeAmount(tempcodeWithTaxLabel) + temp_totalvaluetaxed
                    taxcodeTaxableAmount(tempcodeWithTaxLabel) = taxcodeTaxableAmount(tempcodeWithTaxLabel) + temp_taxableAmoutPerUnit * temptaxitem.qty
                End If
            End If
        Next

        ' The rate is tax / taxable * 100, rounded to a whole percent; 6.00 tax on 100.00 taxable
        ' prints "(6.00%)". When the grand total is zero, the tax is divided by 1 instead. Keys
        ' without a positive taxable amount are not printed.
        For Each taxitem As KeyValuePair(Of String, Double) In tempTaxCodeAmount
            Dim TempRatePercentString As String = ""
            If grandtotal_after_discount_tax_srvc = 0 Then
                TempRatePercentString = Math.Round((tempTaxCodeAmount(taxitem.Key) / (1)) * 100, 0).ToString("0.00")
            Else
                TempRatePercentString = tempTaxCodeAmount(taxitem.Key) / taxcodeTaxableAmount(taxitem.Key) * 100
                TempRatePercentString = Math.Round((tempTaxCodeAmount(taxitem.Key) / taxcodeTaxableAmount(taxitem.Key) * 100), 0).ToString("0.00")
            End If
            If taxcodeTaxableAmount(taxitem.Key) > 0 Then
                resultString = resultString & "|" & taxCodeToName(taxitem.Key) & "(" & TempRatePercentString & "%)" & "|" & FormatNumber(Val(taxcodeTaxableAmount(taxitem.Key).ToString("0.00"))).ToString & "|" & FormatNumber(Val(tempTaxCodeAmount(taxitem.Key).ToString("0.00"))).ToString & "|" & vbCrLf
            End If
        Next
        resultString = resultString & "~~dashline~~" & vbCrLf
        ' The total is the bill-level tax amount computed earlier, not a sum of the rows above.
        resultString = resultString & "|Total :||" & grandtotal_after_discount_tax_srvc_taxed.ToString("0.00") & "|" & vbCrLf

        Dim temp_string As String = ""
        ' Footer alignment uses three columns and puts the unsized column first, last or in the
        ' middle, with matching L, R or C alignment. Any value other than "Left" or "Right"
        ' centres.
        If WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            temp_string = temp_string & "~~column size~~|1|1" & vbCrLf
            temp_string = temp_string & "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            temp_string = temp_string & "~~column size~~1|1|" & vbCrLf
            temp_string = temp_string & "~~alignDef~~R|R|R" & vbCrLf
        Else
            temp_string = temp_string & "~~column size~~1||1" & vbCrLf
            temp_string = temp_string & "~~alignDef~~C|C|C" & vbCrLf
        End If


        ' dtItemInstruction was overwritten for every item read, so it holds the category
        ' instruction of the last item row processed. It is printed once, with the footer
        ' alignment.
        If Not dtItemInstruction = "" Then
            resultString = resultString & " " & vbCrLf
            resultString = resultString & temp_string
            resultString = resultString & dtItemInstruction & vbCrLf
        End If
        resultString = resultString & " " & vbCrLf
        ' The customer-detail and signature block comes from
        ' prepareFeildForCustDtlandSignStringA4.
        If WELSALIXAdmin3x.varFooterCustDltandSign Then
            resultString = resultString & prepareFeildForCustDtlandSignStringA4()
        End If

        ' A cash payment below the rounded nett uses the order-receipt footer setting; every other
        ' case uses the normal receipt footer setting. Both print the same footer text, with LF
        ' converted to CRLF.
        If paidamount < Convert.ToDouble(tempRoundValue) And dbread("payment_type").ToString = "Cash" Then
            If WELSALIXAdmin3x.varFooterAtOrderReceipt Then
                resultString = resultString & temp_string
                resultString = resultString & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        Else
            If WELSALIXAdmin3x.varFooterAtReceipt Then
                resultString = resultString & temp_string
                resultString = resultString & WELSALIXAdmin3x.varReceiptFooter.Replace(vbLf, vbCrLf) & vbCrLf
            End If
        End If
        ' The QR code markup is appended before the page footer end marker, so it sits inside the
        ' footer region.
        resultString = resultString + QRCodePrint()
        resultString = resultString & "~~pagefooter_end~~" & vbCrLf
        ' Closes the payment reader and the shared connection opened at the start.
        dbread.Close()
        cmd.Connection.Close()
        ' Assigning to the function name sets the value the function returns.
        prepareReceiptA4layout13 = resultString
    End Function

End Class
