' Builds the text of an 80mm receipt for one POS transaction as a markup string for the 3x
' printing path, with the items split into a paid section and an unpaid section.
' prepareReceiptSplitPay first reads the transaction header with one reader. It then appends logo,
' header, transaction info, job sheet, appointment and vehicle blocks, each gated by
' receiptContent flags or WELSALIXAdmin3x settings. Last, it queries the item rows twice on the
' same command. The command's connection stays open for the whole method, so each reader must be
' closed before the next ExecuteReader. In the output, '|' separates cells within a row, and
' ~~name~~ lines set layout for the rows that follow.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing
Imports DevExpress.XtraReports.Parameters
Imports System.IO
Imports ixlavel

Partial Public Class clsReportPrinter3x
    ''''''''''''''''''''report utilities (normal 3x printing) - starts'''''''''''''''''''''''''''
    Public Function prepareReceiptSplitPay(ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False) As String
        ' An empty posuuid returns an empty string at once, before any connection is opened, so
        ' the caller gets no receipt text instead of an error.
        If posuuid = "" Then Return ""
        Dim ls_counter As String = ""
        ' With dummy set, ls_counter becomes "_dummy". It is spliced into table names in the
        ' header query (pos_dummy, pos_payment_dummy) and passed to the tax item count.
        If dummy = True Then
            ls_counter = "_dummy"
        End If
        ' Cached option rows for this document. Each item row later looks up its options in this
        ' table by posdetailuuid instead of running another query.
        Dim pos_pay_dtl1 As DataTable = pos_cls.cache_doc_option(posuuid, False)
        Dim AllPayTypeInRcpt As Dictionary(Of String, String)
        Dim var, cb As String
        Dim varItemAry As List(Of String)
        Dim varTaxItemCount As Integer
        Dim runningTotal, runningItemCount As Decimal
        Dim itemdetail_ As ixlavel.clsTax.itemdetail()
        Dim varTaxItemIndex As Integer
        Dim ItemArrEnd As Boolean
        Dim v1, e1, cc, c2, c3, c4, c6, c7, c8, r, itemcode As String
        Dim itemcat As Boolean
        Dim varItemFound As String

        ' One command and connection serve the header query and both item queries. The connection
        ' is opened here and closed only just before the return.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        var = ""


        ' The left join to pos_payment can return one row per payment when the bill is split. Only
        ' the first row is read, and every field used from it comes from pos, customer, pos_layout
        ' or pos_header.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname, c.ic,c.office_no, c.custom_member_no, p.tableno,p.insertby," _
            & "p.duedate,p.warrantydate,p.servicedate, c.email,p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.imagepath, c.contact_person " _
            & "From pos" & ls_counter & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & ls_counter & " r on p.posuuid=r.posuuid " _
            & "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " _
            & "left join pos_layout pl on pl.pos_layout_id = p.tableno " _
            & "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " _
            & "Where p.posuuid =@posuuid and p.companyid=@companyid"
        ' Both parameters stay on cmd after this query. The item queries in the loop below refer
        ' to @posuuid without adding it again.
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim mdr As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' Assumes a row exists for this posuuid and company; every field read below comes from
        ' this first row.
        mdr.Read()

        r = mdr("personid").ToString
        c3 = mdr("transno").ToString
        c4 = mdr("transdate").ToString
        ' The printed payment type comes from runningReceipt3x.getPaymenttype, not from the joined
        ' payment_type column.
        v1 = runningReceipt3x.getPaymenttype(posuuid)

        e1 = mdr("comname").ToString
        c2 = mdr("contact_person").ToString
        c6 = mdr("office_no").ToString
        c7 = mdr("email").ToString
        c8 = mdr("status").ToString
        ' itemcode holds the customer uuid here. It is used later only for the redeem-balance
        ' lookup.
        itemcode = mdr("customeruuid").ToString

        Dim varPickupDate As String = ""
        Dim varWarrantDate As String = ""
        Dim varServiceDate As String = ""

        ' When the text is not a date, TryParse leaves dt1 at Date.MinValue (year 1), so the year
        ' test rejects it. Only years after 2010 print: a due date in 2009 or in 2010 gives no
        ' pickup line. The warranty and service dates below follow the same rule.
        Dim dt1 As Date
        Try
            DateTime.TryParse(mdr("duedate").ToString, dt1)
            If mdr("duedate").ToString <> "" And dt1.Year > Val("2010") Then
                varPickupDate = "Pickup Date: " & dt1.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception
        End Try

        Dim dt3 As Date
        Try


            DateTime.TryParse(mdr("warrantydate").ToString, dt3)
            If mdr("warrantydate").ToString <> "" And dt3.Year > Val("2010") Then
                varWarrantDate = "Warranty Date: " & dt3.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception
        End Try

        Dim dt5 As Date
        Try

            DateTime.TryParse(mdr("servicedate").ToString, dt5)
            If mdr("servicedate").ToString <> "" And dt5.Year > Val("2010") Then
                varServiceDate = "Service Date: " & dt5.ToString("d MMM yyyy hh:mm:ss tt")
            End If
        Catch ex As Exception
        End Try

        ' The barcode directive wraps the receipt number (transno) and is written ahead of the
        ' margin and column settings.
        If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
            var = var & "~~barcode_start~~" & c3 & "~~barcode_end~~" & vbCrLf
        End If
        cb = ""

        '3x printing formatting start
        var = var & "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        ' Both margins come from the 80mm printer settings and apply to everything after them.
        var = var & "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        var = var & " " & vbCrLf
        ' Three columns with a wide middle one. Header rows below are written as "|text|", so the
        ' text lands in the middle cell and is aligned by the alignDef picked from
        ' varHeaderAlignment.
        var = var & "~~column size~~3|821|3" & vbCrLf
        If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
            var = var & "~~alignDef~~L|L|L" & vbCrLf
        ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
            var = var & "~~alignDef~~R|R|R" & vbCrLf
        Else
            var = var & "~~alignDef~~C|C|C" & vbCrLf
        End If
        '3x printing formatting ends

        If type.Logo = True Then
            Dim logopath As String = ""
            ' With custom headers on, the header's own image under generalImgPath\custom_header is
            ' used only if the file exists. With custom headers off, the fixed receiptLogoNew.jpg
            ' under My.Settings.fileLoc is used if present. Otherwise logopath stays empty and no
            ' logo row is written.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And mdr("imagepath").ToString <> "" Then
                If File.Exists(generalImgPath & "\custom_header\" & mdr("imagepath").ToString) Then
                    logopath = generalImgPath & "\custom_header\" & mdr("imagepath").ToString
                End If
            ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And File.Exists(My.Settings.fileLoc + "\receiptLogoNew.jpg") Then
                logopath = My.Settings.fileLoc + "\receiptLogoNew.jpg"
            End If

            If logopath <> "" Then
                Dim logowidth, paddingwidth As Integer
                ' Widths scale var80mmLogoSize by 2.6 against a total of 315. For example, a size
                ' of 100 gives logowidth 260 and paddingwidth Floor(107.5 * 2.6) = 279. The logo's
                ' cell is put left, right or centre to match the header alignment.
                logowidth = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                paddingwidth = Math.Floor((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2 * 2.6)
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    var = var & "~~column size~~" & logowidth & "|" & paddingwidth & "|" & paddingwidth & vbCrLf
                    var = var & "~~imgpathstart~~" & logopath & "~~imgpathend~~||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    var = var & "~~column size~~" & paddingwidth & "|" & paddingwidth & "|" & logowidth & vbCrLf
                    var = var & "||~~imgpathstart~~" & logopath & "~~imgpathend~~" & vbCrLf
                Else
                    var = var & "~~column size~~" & paddingwidth & "|" & logowidth & "|" & paddingwidth & vbCrLf
                    var = var & "|~~imgpathstart~~" & logopath & "~~imgpathend~~|" & vbCrLf
                End If
                ' Restores the three-column header layout after the logo row so the header lines
                ' below use it again.
                var = var & "~~column size~~3|821|3" & vbCrLf
            End If
        End If
        If type.Header = True Then
            ' Header text comes from one of three sources, in this order: the transaction's own
            ' pos_header lines, when custom headers are on and the transaction has a header; else
            ' the configured receipt header lines; else the company address.
            If WELSALIXAdmin3x.varUseHeaderCustom = True And mdr("pos_headeruuid").ToString <> "" Then
                If mdr("pos_line1").ToString <> "" Then
                    var = var & "|" & mdr("pos_line1").ToString & "|" & vbCrLf
                End If
                If mdr("pos_line2").ToString <> "" Then
                    var = var & "|" & mdr("pos_line2").ToString & "|" & vbCrLf
                End If
                If mdr("pos_line3").ToString <> "" Then
                    var = var & "|" & mdr("pos_line3").ToString & "|" & vbCrLf
                End If
                If mdr("pos_line4").ToString <> "" Then
                    var = var & "|" & mdr("pos_line4").ToString & "|" & vbCrLf
                End If
                If mdr("pos_line5").ToString <> "" Then
                    var = var & "|" & mdr("pos_line5").ToString & "|" & vbCrLf
                End If
            ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True Then
                ' Only the first two configured lines get their own font size and have %receiptno
                ' replaced with the receipt number. The font is reset to default after each of
                ' them.
                If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                    var = var & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbCrLf
                    var = var & "|" & WELSALIXAdmin3x.varReceiptHeader1.Replace("%receiptno", c3) & "|" & vbCrLf
                    var = var & "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                    var = var & "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbCrLf
                    var = var & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", c3) & "|" & vbCrLf
                    var = var & "~~font size~~default" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                    var = var & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                    var = var & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                    var = var & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbCrLf
                End If
                If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                    var = var & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbCrLf
                End If

            Else
                If WELSALIX3x.headeraddr <> "" Then
                    ' The address can span several lines. CRLF is turned into ~~newline~~ so it
                    ' stays in one row, because each row ends at vbCrLf.
                    var = var & "|" & WELSALIX3x.headeraddr.Replace(vbCrLf, "~~newline~~") & "|" & vbCrLf
                End If
            End If
            ' The tax number line follows whichever header source was used, but only when the
            ' setting is on and a number is configured.
            If WELSALIXAdmin3x.varHeaderGSTNo = True And WELSALIXAdmin3x.varGSTNo <> "" Then
                var = var & "|" & WELSALIXAdmin3x.varTaxLabel & " No.:" & WELSALIXAdmin3x.varGSTNo & "|" & vbCrLf
            End If
        End If
        var = var & " " & vbCrLf

        If type.TransInfo = True Then
            If varPickupDate <> "" Then
                var = var & "|" & varPickupDate & "|" & vbCrLf
            End If
            If varWarrantDate <> "" Then
                var = var & "|" & varWarrantDate & "|" & vbCrLf
            End If
            If varServiceDate <> "" Then
                var = var & "|" & varServiceDate & "|" & vbCrLf
            End If
            ' e1 and mdr("comname") hold the same value, printed under the configured label or
            ' "Contact" when the label is empty. The redeem and credit balances sit inside this
            ' block, so a receipt without a customer name shows neither.
            If WELSALIXAdmin3x.varReceiptContactName = True AndAlso e1 <> "" Then
                var = var & "|" & If(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & ": " & mdr("comname").ToString & "|" & vbCrLf
                Dim memredeem As String
                ' The redeem balance is looked up by customer uuid and the prepaid credit by
                ' receipt. Val gives 0 for empty or non-numeric text, so those values and zero
                ' balances are not printed.
                If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                    memredeem = contact_dll.getMemberRedeemBalance(itemcode)
                    If Val(memredeem) > 0 Then
                        var = var & "|" & WELSALIXAdmin3x.varHeaderRedeemPointText & ": " & memredeem & "|" & vbCrLf
                    End If
                End If
                If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                    Dim memcredit As String
                    memcredit = contact_dll.getMemberReceiptCreditBalance(posuuid)
                    If Val(memcredit) > 0 Then
                        var = var & "|" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " & memcredit & "|" & vbCrLf
                    End If
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso c2 <> "" Then
                var = var & "|Contact Person: " & c2 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptContactNRIC = True Then
                Dim nricNo As String = mdr("ic").ToString
                If nricNo <> "" Then
                    var = var & "|" & WELSALIXAdmin3x.varReceiptContactNRICText & nricNo & "|" & vbCrLf
                End If
            End If
            If WELSALIXAdmin3x.varReceiptContactPhoneNo = True AndAlso c6 <> "" Then
                var = var & "|Phone: " & c6 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptContactEmail = True AndAlso c7 <> "" Then
                var = var & "|Email: " & c7 & "|" & vbCrLf
            End If
            If WELSALIXAdmin3x.varReceiptContactCustomMemNo = True Then
                Dim memno As String = mdr("custom_member_no").ToString
                If memno <> "" Then
                    var = var & "|Member No: " & mdr("custom_member_no").ToString & "|" & vbCrLf
                End If
            End If
            var = var & " " & vbCrLf
            var = var & "|Receipt no: " & c3 & "|" & vbCrLf
            var = var & "|Date: " & c4 & "|" & vbCrLf
            ' Val makes empty or non-numeric columns count as 0, which skips the line. The table
            ' prints by its layout name, and pax comes from the customerid column. Both lines use
            ' the table/pax font size and then reset it.
            If WELSALIXAdmin3x.varHeaderTableNo = True AndAlso Val(mdr("tableno").ToString) > 0 Then
                var = var & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                var = var & "|" & WELSALIXAdmin3x.varHeaderTableNoText & ": " & mdr("pos_layout_name").ToString & "|" & vbCrLf
                var = var & "~~font size~~default" & vbCrLf
            End If
            If WELSALIXAdmin3x.varHeaderPax = True AndAlso Val(mdr("customerid").ToString) > 0 Then
                var = var & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbCrLf
                var = var & "|Pax: " & mdr("customerid").ToString & "|" & vbCrLf
                var = var & "~~font size~~default" & vbCrLf
            End If
            ' personid, and insertby below, are mapped to user codes through
            ' getAdminUserCodeFromAdminID.
            var = var & "|Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(mdr("personid")).ToString & "|" & vbCrLf
            If WELSALIXAdmin3x.varHeaderInsertBy = True Then
                var = var & "|Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(mdr("insertby")).ToString & "|" & vbCrLf
            End If

            var = var & "|Payment Type: " & v1 & "|" & vbCrLf

            ' The status line is printed unless the status is empty or the literal text "None".
            If c8 <> "" And c8 <> "None" Then
                var = var & "|Status: " & c8 & "|" & vbCrLf
            End If

            var = var & " " & vbCrLf
        End If
        ' The header reader must be closed here because the item loop runs ExecuteReader on the
        ' same command. The job, appointment and vehicle blocks use their own adapters.
        mdr.Close()


        '***print job start

        If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
            Dim strjob As String
            ' Rows whose offline value is '3' are excluded. top(1) with jobdate descending picks
            ' the latest job sheet linked to this receipt.
            strjob = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " _
                & "R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD " _
                & "from jobsheet_opto where refuuid = @posuuid and (offline != '3' or offline is null) " _
                & "order by jobdate desc;"
            Dim dtjob As New DataTable
            Dim adpjob As SqlClient.SqlDataAdapter = getAdp(strjob)
            adpjob.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpjob.Fill(dtjob)
            If dtjob.Rows.Count > 0 Then
                ' The summary and detail flags work independently. The query runs when either is
                ' set, and the trailing blank line is added only when a job row was found.
                If WELSALIXAdmin3x.varPrintJobSumm = True Then
                    var = var + "|" + "Job No.: " + dtjob.Rows(0)("jobno") + "|" + vbCrLf
                    var = var + "|" + "Job Date: " + dtjob.Rows(0)("jobdate") + "|" + vbCrLf
                End If
                If WELSALIXAdmin3x.varPrintJobDtl = True Then
                    var = var + "|" + "Staff: " + WELSALIXAdmin3x_local.getUserCode_Table(dtjob.Rows(0)("optician_admin_uuid")) + "|" + vbCrLf
                    var = var + "|" + "Frame: " + dtjob.Rows(0)("frame") + "|" + vbCrLf
                    var = var + "|" + "Lenses: " + dtjob.Rows(0)("lenses") + "|" + vbCrLf
                    var = var + "|" + "Remark: " + dtjob.Rows(0)("remark") + "|" + vbCrLf
                End If
                var = var & " " & vbCrLf
            End If
        End If
        '***print job ends

        '***print appointment start

        If WELSALIXAdmin3x.varPrintAppSumm = True Then
            Dim stApp As String
            ' Picks the latest linked appointment by events_time. Subject and date always print
            ' when a row is found; the body prints only with varPrintAppDtl.
            stApp = "select top(1) subject, events_time, events_body " _
                & "from doc_event de left join events e on e.events_uuid = de.event_uuid " _
                & "where de.refuuid = @posuuid and (e.offline != '3' or e.offline is null) " _
                & "order by events_time desc;"
            Dim dtApp As New DataTable
            Dim adpApp As SqlClient.SqlDataAdapter = getAdp(stApp)
            adpApp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpApp.Fill(dtApp)
            If dtApp.Rows.Count > 0 Then
                var = var + "|" + "Appointment: " + dtApp.Rows(0)("subject") + "|" + vbCrLf
                var = var + "|" + "App Date: " + dtApp.Rows(0)("events_time") + "|" + vbCrLf
                If WELSALIXAdmin3x.varPrintAppDtl = True Then
                    var = var + "|" + "Desc: " + dtApp.Rows(0)("events_body") + "|" + vbCrLf
                End If
                var = var & " " & vbCrLf
            End If
        End If

        '***print appointment ends

        '***print vehicle start

        If WELSALIXAdmin3x.varPrintCarSumm = True Then
            Dim stCar As String
            ' There is no ORDER BY, so the first linked vehicle row returned is the one printed.
            ' Mileage is passed through ToString before concatenation, unlike the other fields.
            stCar = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage " _
                & "from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid " _
                & "where vd.refuuid = @posuuid and (vd.offline != '3' or vd.offline is null);"
            Dim dtCar As New DataTable
            Dim adpCar As SqlClient.SqlDataAdapter = getAdp(stCar)
            adpCar.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            adpCar.Fill(dtCar)
            If dtCar.Rows.Count > 0 Then
                var = var + "|" + "Reg. No.: " + dtCar.Rows(0)("regno") + "|" + vbCrLf
                var = var + "|" + "Mileage: " + dtCar.Rows(0)("mileage").ToString + "|" + vbCrLf
                If WELSALIXAdmin3x.varPrintCarDtl = True Then
                    var = var + "|" + "Model: " + dtCar.Rows(0)("model") + "|" + vbCrLf
                    var = var + "|" + "Maker: " + dtCar.Rows(0)("maker") + "|" + vbCrLf
                    var = var + "|" + "Color: " + dtCar.Rows(0)("color") + "|" + vbCrLf
                    var = var + "|" + "Remark: " + dtCar.Rows(0)("remark") + "|" + vbCrLf
                End If
                var = var & " " & vbCrLf
            End If
        End If

        '***print vehicle ends

        'SC110 Start
        runningTotal = 0
        runningItemCount = 0
        cc = ""
        varItemAry = New List(Of String)
        AllPayTypeInRcpt = New Dictionary(Of String, String)
        ' The array is sized from tax_cls's item count, using the same table suffix.
        ' varTaxItemIndex counts the non-set rows as they are read.
        varTaxItemCount = tax_cls.getItemCountInPOSDetail(posuuid, ls_counter)
        ReDim itemdetail_(varTaxItemCount)
        varTaxItemIndex = 0
        itemcat = True
        ItemArrEnd = True
        varItemFound = ""
        ' The outer loop runs exactly twice: first with itemcat True for rows with chk = 1 under
        ' PAID, then with itemcat False for rows with chk = 0 under UNPAID. ItemArrEnd stays True,
        ' so the Exit While after the second pass is what ends it.
        While ItemArrEnd
            If itemcat Then
                varItemFound = " and posdetail.chk = 1 "
                var = var + "~~dottedline~~" & vbCrLf
                var = var + "~~dottedline~~" & vbCrLf
                var = var + "~~column size~~|" & vbCrLf & vbCrLf
                var = var + "~~alignDef~~L|" & vbCrLf
                var = var + "~~font style~~bold" & vbCrLf
                var = var + "PAID : |" & vbCrLf
            Else
                varItemFound = " and posdetail.chk = 0 "
                ' Each section heading is a single left-aligned bold cell. The unpaid heading is
                ' preceded by one dotted separator line.
                var = var + "~~column size~~|" & vbCrLf
                var = var + "~~dottedline~~" & vbCrLf
                var = var + "~~column size~~|" & vbCrLf & vbCrLf
                var = var + "~~alignDef~~L|" & vbCrLf
                var = var + "~~font style~~bold" & vbCrLf
                var = var + "UNPAID : |" & vbCrLf
            End If
            ' The percent column is discount / price / qty * 100, rounded to 4 places, and 0 when
            ' discount or price is 0. For example, discount 5, price 10 and qty 2 give 25.
            ' varItemFound adds the chk filter for the current pass.
            cmd.CommandText = "select posdetail.itemuuid,posdetail.itemqty,posdetail.posuuid,posdetail.parent_itemuuid " _
                & ",posdetail.discount,posdetail.price,posdetail.unituuid, posdetail.remark,'' as options,'' as options_uuid,posdetail.posdetailuuid, " _
                & " posdetail.chk, posdtlext.adminuuid,admin.usercode, posdetail.itemid_drink, posdetail.setid, u.unitname, " _
                & " CONVERT(nvarchar(50), posdetail.datecreation, 20) as datecreation, posdtlext.priceuuid, posdetail.locuuid, " _
                & " posdetail.itemcode as dtlitemcode, posdetail.itemcost, coalesce(posdtlext.tax_type, '') as tax_type, " _
                & " coalesce(posdtlext.tax_amount, 0) as tax_amount, coalesce(t.taxcode, '') as taxcode, coalesce(t.taxcodeuuid, '') as taxcodeuuid, " _
                & " coalesce(complete_date, '') as complete_date, " _
                & " inventoryitem.itemcode, inventoryitem.itemdesc," _
                & "posdetail.serialno, " _
                & " itemcategory.instruction, " _
                & " itemcategory.voucher, " _
                & " case when (posdetail.discount = 0 OR posdetail.price = 0) then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4) end AS [percent] " _
                & " From posdetail " _
                & " Left Join pos On pos.posuuid = posdetail.posuuid " _
                & " Left Join pos_detail_ext posdtlext On posdetail.posdetailuuid = posdtlext.posdtluuid " _
                & " Left Join admin On posdtlext.adminuuid = admin.adminuuid " _
                & " left join unit u on u.unituuid = posdetail.unituuid " _
                & " left join taxcode t on t.taxcodeuuid = posdtlext.tax_code " _
                & " left join inventoryitem On posdetail.itemuuid = inventoryitem.itemuuid " _
                & " left join itemcategory On inventoryitem.categoryuuid = itemcategory.categoryuuid " _
                & " where posdetail.posuuid=@posuuid " & varItemFound _
                & " order by posdetail.itemid_drink"

            ' The text is rewritten by tsql_mysql.t_my_select and the result is executed, still
            ' bound to the @posuuid added for the header query.
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)

            mdr = cmd.ExecuteReader

            ' The item table has three columns, QTY, ITEM and COMPLETE DATE, with the completion
            ' date right-aligned. A dash line separates the column titles from the rows.
            var = var + "~~column size~~100|300|400" & vbCrLf
            var = var + "~~alignDef~~L|L|R" & vbCrLf
            var = var + "~~font style~~default" & vbCrLf
            var = var + "QTY|ITEM|COMPLETE DATE" & vbCrLf
            var = var + "~~dashline~~" & vbCrLf
            ' Reset on each pass, so it counts the non-set rows within the current section only.
            Dim varCheckSet As Integer = 0
            While mdr.Read
                Dim varItemUUID, varItmPrice, varItmUnitPrice, varItmQty, varItmCode, varItmDtCd, varItmDesc, varItmRemark, varItmSerialNo, varTaxItmDiscPrct, varTaxItmDiscPercent, varItmUnitname,
                    varItmOptn, varItmCat, varItmVouch, varItmDtUUID, varItmUserUUID, varItmSetID, varTaxTypeValue, varItmNumChecker As String
                Dim varTaxAmountValue As Double
                varItemUUID = mdr("itemuuid").ToString.Replace("'", "")  'itemuuid as Item_ID
                ' The line total is Val(price) * Val(qty), after single quotes are stripped. For
                ' example, price 12.5 and qty 2 give "25"; empty text counts as 0.
                varItmPrice = (Val(mdr("price").ToString.Replace("'", "")) * Val(mdr("itemqty").ToString.Replace("'", ""))).ToString 'price as Price
                varItmUnitPrice = mdr("price").ToString.Replace("'", "")
                varItmQty = mdr("itemqty").ToString.Replace("'", "")         'itemqty as Qty
                varItmCode = mdr("itemcode").ToString        'itemcode as Item
                varItmDtCd = mdr("dtlitemcode").ToString
                ' posdetail's own item code, when not empty, replaces the inventory item code in
                ' the printed row.
                If varItmDtCd <> "" Then
                    varItmCode = varItmDtCd
                End If
                varItmDesc = mdr("itemdesc").ToString 'SC1093
                varItmRemark = mdr("remark").ToString  'remark as Remark
                varItmSerialNo = mdr("serialno").ToString.Replace("'", "")   'serialno
                varTaxItmDiscPrct = mdr("discount").ToString.Replace("'", "")
                varTaxItmDiscPercent = mdr("percent").ToString.Replace("'", "")
                varItmUnitname = mdr("unitname").ToString.Replace("'", "")
                varItmOptn = inventory3x_cls.getItemOptionsInPOSDtlFromDT(pos_pay_dtl1, mdr("posdetailuuid").ToString.Replace("'", ""))
                varItmCat = mdr("instruction").ToString.Replace("'", "")
                varItmVouch = mdr("voucher").ToString.Replace("'", "")
                varItmDtUUID = mdr("posdetailuuid").ToString.Replace("'", "")
                varItmUserUUID = mdr("adminuuid").ToString.Replace("'", "")
                varItmSetID = mdr("setid").ToString.Replace("'", "")
                varTaxTypeValue = mdr("tax_type").ToString.Replace("'", "")
                varTaxAmountValue = Val(mdr("tax_amount").ToString.Replace("'", ""))
                ' Every row is added to varItemAry as "uuid~~linetotal~~qty~~discount", including
                ' set components that are hidden just below.
                varItemAry.Add(varItemUUID & "~~" & varItmPrice & "~~" & varItmQty & "~~" & varTaxItmDiscPrct)
                varItmNumChecker = ""
                ' setid "1" marks a set component. It gets a "--" prefix, or is skipped before any
                ' output when varDtlHideSetDetails is on. Other rows advance both the set and tax
                ' index counters.
                If varItmSetID = "1" Then
                    varItmNumChecker = "--"
                    If WELSALIXAdmin3x.varDtlHideSetDetails = True Then
                        Continue While
                    End If
                Else
                    varCheckSet = varCheckSet + 1
                    varItmNumChecker = ""
                    varTaxItemIndex = varTaxItemIndex + 1
                End If

                Dim itemMfgCode As String = ""
                ' The manufacturer code is trimmed. When not empty, it is appended on a new line
                ' inside the item cell.
                If WELSALIXAdmin3x.varDtlMfgCode = True Then
                    itemMfgCode = Trim(inventory3x_cls.getMfgCode(varItemUUID))
                    If itemMfgCode <> "" Then
                        itemMfgCode = "~~newline~~" & itemMfgCode
                    End If
                End If

                Dim serviceby As String = ""
                ' Service-by staff codes for this detail row are joined with commas. For example,
                ' codes A1 and B2 give "label : A1,B2" on its own line inside the item cell, and
                ' no staff rows give nothing.
                If WELSALIXAdmin3x.varSrvcBy = True Then
                    Dim dtpic As New DataTable
                    Dim admplspic As String = ""
                    Dim strpic As String
                    strpic = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid;"
                    Dim adppic As SqlClient.SqlDataAdapter = getAdp(strpic)
                    adppic.SelectCommand.Parameters.AddWithValue("@posdtluuid", varItmDtUUID)
                    adppic.Fill(dtpic)
                    If dtpic.Rows.Count > 0 Then
                        For Each rowpic As DataRow In dtpic.Rows
                            If admplspic.ToString = "" Then
                                admplspic = rowpic("usercode").ToString
                            Else
                                admplspic = admplspic.ToString + "," + rowpic("usercode").ToString
                            End If
                        Next
                    End If
                    If admplspic <> "" Then
                        serviceby = "~~newline~~" + WELSALIXAdmin3x.varSrvcByText + " : " + admplspic
                    End If
                End If

                Dim itm_complete_date As String = ""
                ' complete_date is coalesced to '' in SQL, and OrElse stops Year from being
                ' evaluated on that empty text. Completion dates before 2010 print as "-".
                If mdr("complete_date").ToString = "" OrElse Year(mdr("complete_date")) < 2010 Then
                    itm_complete_date = "-"
                Else
                    itm_complete_date = mdr("complete_date").ToString.Replace("'", "")
                End If

                ' Each row is the quantity with an "x" suffix, then the item cell (code,
                ' service-by, manufacturer code), then the completion date. A set component
                ' carries the "--" prefix before the quantity.
                If varItmSetID = "1" Then
                    var = var + varItmNumChecker + varItmQty + "x|" + varItmCode + serviceby + itemMfgCode + "|" + itm_complete_date + vbCrLf
                Else
                    var = var + varItmNumChecker + varItmQty + "x|" + varItmCode + serviceby + itemMfgCode + "|" + itm_complete_date + vbCrLf
                End If
                Dim itemdesc_descline As String = ""
                ' The description line is added only when enabled and not empty. LF becomes
                ' ~~newline~~ so a multi-line description stays one row.
                If WELSALIXAdmin3x.varDtlItemDesc80mm = True And Not varItmDesc = "" Then
                    itemdesc_descline = varItmDesc
                End If
                If itemdesc_descline <> "" Then
                    var = var & "|" & itemdesc_descline.Replace(vbLf, "~~newline~~") & "|" & vbCrLf
                End If
            End While

            ' Closes this pass's reader before the next pass runs ExecuteReader on the same
            ' command.
            mdr.Close()
            ' After the UNPAID pass this leaves the outer loop; after the PAID pass it switches
            ' the filter to unpaid rows.
            If Not itemcat Then
                Exit While
            End If
            itemcat = False
        End While
        mdr.Close()
        ' The connection opened at the start is released here. The returned markup holds every
        ' section in the order it was appended.
        cmd.Connection.Close()
        Return var

    End Function
End Class
