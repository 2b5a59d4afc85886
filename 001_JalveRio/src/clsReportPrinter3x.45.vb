' Builds an 80 mm receipt for a sale as a marked-up text string. A single SQL query loads the sale
' header with its customer, payment, table layout and custom header. Optional job-sheet,
' appointment and vehicle details follow, and the customer's open locker items come last as a
' four-column table. The text mixes ~~...~~ layout tokens (margins, column sizes, alignment, font
' size and style, barcode, image path, lines) with pipe-separated cell rows, so the order of the
' appends sets the layout. Most sections depend on admin setting flags and on the Logo, Header and
' TransInfo fields of receiptContent. The string is returned only when at least one locker row was
' written; otherwise the caller gets an empty string.
Imports System.Drawing.Printing
Imports System.IO
Imports Zen.Barcode
Imports System.Drawing
Imports ixlavel
Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Tax helper used here only to count the sale's detail rows. It must be assigned before
    ''' prepareReceipt80LayoutLocker runs, because the method calls it directly.
    ''' </summary>
    Private tax_cls As ixlavel.clsTax

    ''' <summary>
    ''' Returns the receipt markup for one sale. It returns an empty string when posuuid is empty or
    ''' when no locker rows are printed. The type argument picks the header sections, and dummy=True
    ''' switches the pos and pos_payment reads to their _dummy tables.
    ''' </summary>
    Public Function prepareReceipt80LayoutLocker(ByVal rpt_type As rptType_selection, ByVal posuuid As String, ByVal type As receiptContent, Optional ByVal dummy As Boolean = False) As String
        ' An empty key returns before any connection is opened, so no query runs.
        If posuuid = "" Then
            Return ""
        End If

        Dim dd As String = ""
        ' The suffix is appended to the pos and pos_payment table names and passed to the item
        ' count, so dummy=True reads pos_dummy and pos_payment_dummy.
        If dummy = True Then
            dd = "_dummy"
        End If
        'get all table data
        Dim col As List(Of String)
        Dim col_maxLength As Dictionary(Of String, String)
        Dim comname, custuuid, contactPerson, contactPhone, contactEmail As String
        Dim strRcpt As String

        Dim cmd As SqlClient.SqlCommand
        ' The command's connection is opened here and closed just before the method returns; the
        ' header reader depends on it staying open.
        cmd = getCmd()
        cmd.Connection.Open()
        strRcpt = ""

        '--table data
        With cmd
            ' The sale is joined to its customer, payment and payment type, its table layout
            ' (matched on tableno) and its custom header, and is limited to the current company.
            ' The left joins keep the sale row even when those records are missing; their columns
            ' then read as empty strings through ToString.
            .CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type,c.comname," &
                " c.office_no, c.custom_member_no, p.tableno,p.insertby,p.duedate,p.warrantydate,p.servicedate, c.email," &
                "p.customerid, p.status, pl.pos_layout_name, ph.pos_headeruuid, ph.pos_line1, ph.pos_line2, ph.pos_line3, ph.pos_line4, ph.pos_line5, ph.pos_line6, ph.imagepath, c.contact_person From pos" & dd & " " &
                "p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & dd & " r on p.posuuid=r.posuuid" &
                " Left Join pos_payment_type t on r.payment_type=t.payment_type_id" &
                " left join pos_layout pl on pl.pos_layout_id = p.tableno" &
                " left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid" &
                " Where p.posuuid =@posuuid" &
                " and p.companyid=" & WELSALIX3x.companyid
            .Parameters.AddWithValue("@posuuid", posuuid)

            Dim rd_header As SqlClient.SqlDataReader

            rd_header = .ExecuteReader()
            ' Only the first row is read. If the payment join yields several rows, the first one
            ' supplies every field below.
            rd_header.Read()

            Dim personid As String = CStr(rd_header("personid").ToString)
            Dim transno As String = CStr(rd_header("transno").ToString)
            Dim transdate As String = CStr(rd_header("transdate").ToString)

            'GET THE paymenttypeid
            Dim paymentType As String = runningReceipt3x.getPaymenttype(posuuid)

            comname = CStr(rd_header("comname").ToString)
            contactPerson = CStr(rd_header("contact_person").ToString)
            contactPhone = CStr(rd_header("office_no").ToString)
            contactEmail = CStr(rd_header("email").ToString)
            Dim status As String = CStr(rd_header("status").ToString)
            custuuid = CStr(rd_header("customeruuid").ToString)

            Dim sPickupDate As String = ""
            Dim sWarrantyDate As String = ""
            Dim sServiceDate As String = ""

            ' Each date is parsed separately and shown only when the text is non-empty and the
            ' year is above 2010, so 2011 or later. A failed TryParse leaves DateTime.MinValue
            ' (year 1), so that date is dropped as well. For example, a due date in 2009 prints
            ' nothing, while one in 2011 prints "Pickup Date: " followed by day, month name, year
            ' and 12-hour time.
            Try
                Dim dDueDate As DateTime
                DateTime.TryParse(rd_header("duedate").ToString, dDueDate)
                If rd_header("duedate").ToString <> "" And dDueDate.Year > Val("2010") Then sPickupDate = "Pickup Date: " & dDueDate.ToString("d MMM yyyy hh:mm:ss tt")
            Catch ex As Exception

            End Try

            Try
                Dim dWarrantyDate As DateTime
                DateTime.TryParse(rd_header("warrantydate").ToString, dWarrantyDate)
                If rd_header("warrantydate").ToString <> "" And dWarrantyDate.Year > Val("2010") Then sWarrantyDate = "Warranty Date: " & dWarrantyDate.ToString("d MMM yyyy hh:mm:ss tt")
            Catch ex As Exception

            End Try

            Try
                Dim dServiceDate As DateTime
                DateTime.TryParse(rd_header("servicedate").ToString, dServiceDate)
                If rd_header("servicedate").ToString <> "" And dServiceDate.Year > Val("2010") Then sServiceDate = "Service Date: " & dServiceDate.ToString("d MMM yyyy hh:mm:ss tt")
            Catch ex As Exception

            End Try

            '-------HEADER
            If WELSALIXAdmin3x.varEnableReceiptBarcode = True Then
                ' With the barcode option on, the receipt number goes first, wrapped in start and
                ' end tokens, ahead of every margin or column setting.
                strRcpt = strRcpt & "~~barcode_start~~" & transno & "~~barcode_end~~" & vbNewLine
            End If

            Dim headeraddr As String = ""

            ' Margins come from the 80 mm printer settings. The 3|821|3 column size that follows
            ' gives a wide middle cell between thin edges, so rows written as "|text|" put their
            ' text in the middle cell.
            strRcpt = strRcpt & "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbNewLine
            strRcpt = strRcpt & "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbNewLine
            strRcpt = strRcpt & " " & vbNewLine
            strRcpt = strRcpt & "~~column size~~3|821|3" & vbNewLine
            ' The header alignment applies to all three cells; any value other than Left or Right
            ' falls back to centre.
            If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                strRcpt = strRcpt & "~~alignDef~~L|L|L" & vbNewLine
            ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                strRcpt = strRcpt & "~~alignDef~~R|R|R" & vbNewLine
            Else
                strRcpt = strRcpt & "~~alignDef~~C|C|C" & vbNewLine
            End If
            'get company logo, printer setting page 2
            If type.Logo Then
                Dim logopath As String = ""
                ' With the custom-header option on, the logo is the header record's imagepath
                ' inside the custom_header folder. With it off, the logo is receiptLogoNew.jpg in
                ' the configured file location. If the chosen file does not exist, logopath stays
                ' empty and no logo rows are written.
                If WELSALIXAdmin3x.varUseHeaderCustom = True And rd_header("imagepath").ToString <> "" Then
                    If File.Exists(generalImgPath & "\custom_header\" & rd_header("imagepath").ToString) = True Then
                        logopath = generalImgPath & "\custom_header\" & rd_header("imagepath").ToString
                    End If
                ElseIf WELSALIXAdmin3x.varUseHeaderCustom = False And File.Exists(My.Settings.fileLoc & "\receiptLogoNew.jpg") = True Then
                    logopath = My.Settings.fileLoc & "\receiptLogoNew.jpg"
                End If
                If logopath <> "" Then
                    ' The logo cell is the configured logo size times 2.6, and each side cell is
                    ' half of what is left of 315, also times 2.6. For example, logo size 100
                    ' gives a logo cell of 260 and side cells of Floor(107.5 * 2.6) = 279.
                    Dim iSizeImgRight As Integer = Math.Floor(WELSALIXAdmin3x.var80mmLogoSize * 2.6)
                    Dim iSizeImgLeft As Integer = Math.Floor(((315 - WELSALIXAdmin3x.var80mmLogoSize) / 2) * 2.6)
                    ' The logo cell goes left, right or centre to match the header alignment; the
                    ' pipes put the image token in that cell and leave the other two empty.
                    If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                        strRcpt = strRcpt & "~~column size~~" & iSizeImgRight & "|" & iSizeImgLeft & "|" & iSizeImgLeft & vbNewLine
                        strRcpt = strRcpt & "~~imgpathstart~~" & logopath & "~~imgpathend~~||" & vbNewLine
                    ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                        strRcpt = strRcpt & "~~column size~~" & iSizeImgLeft & "|" & iSizeImgLeft & "|" & iSizeImgRight & vbNewLine
                        strRcpt = strRcpt & "||~~imgpathstart~~" & logopath & "~~imgpathend~~" & vbNewLine
                    Else
                        strRcpt = strRcpt & "~~column size~~" & iSizeImgLeft & "|" & iSizeImgRight & "|" & iSizeImgLeft & vbNewLine
                        strRcpt = strRcpt & "|~~imgpathstart~~" & logopath & "~~imgpathend~~|" & vbNewLine
                    End If
                    ' The standard 3|821|3 columns are restored, so the header text rows after the
                    ' logo use the wide middle cell again.
                    strRcpt = strRcpt & "~~column size~~3|821|3" & vbNewLine
                End If
            End If

            If type.Header Then
                ' Header text comes from one of three sources, in priority order. First are the
                ' sale's own custom header lines, when that option is on and the sale has a header
                ' record. Next are the receipt header lines from settings. Last is the company
                ' address. Only non-empty lines are written.
                If WELSALIXAdmin3x.varUseHeaderCustom = True And rd_header("pos_headeruuid").ToString <> "" Then
                    If rd_header("pos_line1").ToString <> "" Then
                        ' Only the first line gets the first-row font size, and the font is reset
                        ' to default right after so later lines are unaffected.
                        strRcpt = strRcpt & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbNewLine
                        strRcpt = strRcpt & "|" & rd_header("pos_line1").ToString & "|" & vbNewLine
                        strRcpt = strRcpt & "~~font size~~default" & vbNewLine
                    End If
                    If rd_header("pos_line2").ToString <> "" Then
                        strRcpt = strRcpt & "|" & rd_header("pos_line2").ToString & "|" & vbNewLine
                    End If
                    If rd_header("pos_line3").ToString <> "" Then
                        strRcpt = strRcpt & "|" & rd_header("pos_line3").ToString & "|" & vbNewLine
                    End If
                    If rd_header("pos_line4").ToString <> "" Then
                        strRcpt = strRcpt & "|" & rd_header("pos_line4").ToString & "|" & vbNewLine
                    End If
                    If rd_header("pos_line5").ToString <> "" Then
                        strRcpt = strRcpt & "|" & rd_header("pos_line5").ToString & "|" & vbNewLine
                    End If
                    If rd_header("pos_line6").ToString <> "" Then
                        strRcpt = strRcpt & "|" & rd_header("pos_line6").ToString & "|" & vbNewLine
                    End If
                ElseIf WELSALIXAdmin3x.varReceiptHeaderCustom = True Then
                    If WELSALIXAdmin3x.varReceiptHeader1 <> "" Then
                        strRcpt = strRcpt & "~~font size~~" & WELSALIXAdmin3x.varHeaderFirstRowFontSize & vbNewLine
                        strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varReceiptHeader1 & "|" & vbNewLine
                        strRcpt = strRcpt & "~~font size~~default" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader2 <> "" Then
                        strRcpt = strRcpt & "~~font size~~" & WELSALIXAdmin3x.varHeaderSecondRowFontSize & vbNewLine
                        ' The second configured line may contain %receiptno, which is replaced
                        ' with this sale's transaction number.
                        strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varReceiptHeader2.Replace("%receiptno", transno) & "|" & vbNewLine
                        strRcpt = strRcpt & "~~font size~~default" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader3 <> "" Then
                        strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varReceiptHeader3 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader4 <> "" Then
                        strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varReceiptHeader4 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader5 <> "" Then
                        strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varReceiptHeader5 & "|" & vbNewLine
                    End If
                    If WELSALIXAdmin3x.varReceiptHeader6 <> "" Then
                        strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varReceiptHeader6 & "|" & vbNewLine
                    End If
                Else
                    If WELSALIX3x.headeraddr <> "" Then '-- Address (header)
                        ' Line breaks in the stored address become the ~~newline~~ token, so the
                        ' whole address stays inside one markup row instead of ending it early.
                        strRcpt = strRcpt & "|" & WELSALIX3x.headeraddr.Replace(vbNewLine, "~~newline~~") & "|" & vbNewLine
                    End If
                End If

                ' The tax registration number follows the header only when its option is set and a
                ' number exists; its label uses the configured tax name.
                If WELSALIXAdmin3x.varHeaderGSTNo And WELSALIXAdmin3x.varGSTNo <> "" Then
                    strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varTaxLabel & " No.:" & WELSALIXAdmin3x.varGSTNo & "|" & vbNewLine
                End If
            End If

            strRcpt = strRcpt & " " & vbNewLine

            ' TransInfo covers the dates, customer contact, receipt number, table, pax, staff,
            ' payment type and status; the whole block is skipped when the flag is off.
            If type.TransInfo Then
                If sPickupDate <> "" Then
                    strRcpt = strRcpt & "|" & sPickupDate & "|" & vbNewLine
                End If

                If sWarrantyDate <> "" Then
                    strRcpt = strRcpt & "|" & sWarrantyDate & "|" & vbNewLine
                End If

                If sServiceDate <> "" Then
                    strRcpt = strRcpt & "|" & sServiceDate & "|" & vbNewLine
                End If

                '-- Contact Person (Header)
                If WELSALIXAdmin3x.varReceiptContactName = True AndAlso comname <> "" Then
                    strRcpt = strRcpt & "~~font size~~" & WELSALIXAdmin3x.varContactFontSize & vbNewLine
                    strRcpt = strRcpt & "|" & If(WELSALIXAdmin3x.varContactLabel80 = "", "Contact", WELSALIXAdmin3x.varContactLabel80) & ": " & rd_header("comname").ToString & "|" & vbNewLine
                    strRcpt = strRcpt & "~~font size~~default" & vbNewLine
                    If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                        ' Redeem points are looked up by customer but prepaid credit by sale. Each
                        ' prints only when its value is above zero, and Val turns non-numeric text
                        ' into 0, which also hides the line.
                        Dim pointamount As String = contact_dll.getMemberRedeemBalance(custuuid)
                        If Val(pointamount) > 0 Then
                            strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varHeaderRedeemPointText & ": " & pointamount & "|" & vbNewLine
                        End If
                    End If
                    If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                        Dim prepaidamount As String = contact_dll.getMemberReceiptCreditBalance(posuuid)
                        If Val(prepaidamount) > 0 Then
                            strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": " & prepaidamount & "|" & vbNewLine
                        End If
                    End If
                End If

                If WELSALIXAdmin3x.varReceiptContactPIC = True AndAlso contactPerson <> "" Then
                    strRcpt = strRcpt & "|Contact Person: " & contactPerson & "|" & vbNewLine
                End If
                If WELSALIXAdmin3x.varReceiptContactPhoneNo = True AndAlso contactPhone <> "" Then
                    strRcpt = strRcpt & "|Phone: " & contactPhone & "|" & vbNewLine
                End If
                If WELSALIXAdmin3x.varReceiptContactEmail = True AndAlso contactEmail <> "" Then
                    strRcpt = strRcpt & "|Email: " & contactEmail & "|" & vbNewLine
                End If
                Dim memberno As String = rd_header("custom_member_no").ToString
                If memberno <> "" Then
                    strRcpt = strRcpt & "|Member No: " & rd_header("custom_member_no").ToString & "|" & vbNewLine
                End If

                'print receipt info
                strRcpt = strRcpt & " " & vbNewLine
                ' The receipt number has its own font size; the font returns to default before the
                ' date line.
                strRcpt = strRcpt & "~~font size~~" & WELSALIXAdmin3x.varReceiptNoSize & vbNewLine
                strRcpt = strRcpt & "|Receipt no: " & transno & "|" & vbNewLine
                strRcpt = strRcpt & "~~font size~~default" & vbNewLine
                strRcpt = strRcpt & "|Date: " & transdate & "|" & vbNewLine

                'If table no > 0, get the location name 
                If WELSALIXAdmin3x.varHeaderTableNo = True Then
                    ' A table number of zero or non-numeric text means no table, so the line is
                    ' skipped; the printed name comes from the layout record joined on tableno.
                    If Val(rd_header("tableno").ToString) > 0 Then
                        strRcpt = strRcpt & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
                        strRcpt = strRcpt & "|" & WELSALIXAdmin3x.varHeaderTableNoText & ": " & rd_header("pos_layout_name").ToString & "|" & vbNewLine
                        strRcpt = strRcpt & "~~font size~~default" & vbNewLine
                    End If
                End If

                If WELSALIXAdmin3x.varHeaderPax = True Then
                    ' The pax count is read from the customerid column and printed only when it is
                    ' above zero.
                    If Val(rd_header("customerid").ToString) > 0 Then
                        strRcpt = strRcpt & "~~font size~~" & WELSALIXAdmin3x.varTablePaxFontSize.ToString & vbNewLine
                        strRcpt = strRcpt & "|Pax: " & rd_header("customerid").ToString & "|" & vbNewLine
                        strRcpt = strRcpt & "~~font size~~default" & vbNewLine
                    End If
                End If

                ' personid and insertby hold admin IDs, which are turned into user codes for
                ' display.
                strRcpt = strRcpt & "|Opened By: " & WELSALIX3x.getAdminUserCodeFromAdminID(CInt(rd_header("personid"))).ToString & "|" & vbNewLine
                If WELSALIXAdmin3x.varHeaderInsertBy = True Then
                    strRcpt = strRcpt & "|Insert By: " & WELSALIX3x.getAdminUserCodeFromAdminID(CInt(rd_header("insertby"))).ToString & "|" & vbNewLine
                End If

                'insert payment type
                strRcpt = strRcpt & "|Payment Type: " & paymentType & "|" & vbNewLine

                'print receipt status if != "none" and != empty
                If status <> "" And status <> "None" Then
                    ' Status is printed unless it is empty or equal to "None", using the status
                    ' font size and then resetting to default.
                    strRcpt = strRcpt & "~~font size~~" & WELSALIXAdmin3x.varStatFontSize.ToString & vbNewLine
                    strRcpt = strRcpt & "|Status: " & status & "|" & vbNewLine
                    strRcpt = strRcpt & "~~font size~~default" & vbNewLine
                End If

                strRcpt = strRcpt & " " & vbNewLine
            End If

            ' The reader is closed before the adapters below run their own queries.
            rd_header.Close()

            If WELSALIXAdmin3x.varPrintJobSumm = True Or WELSALIXAdmin3x.varPrintJobDtl = True Then
                ' Only the most recent job sheet linked to this sale is used (top 1 by jobdate
                ' descending), skipping rows whose offline flag is '3'. The query text is passed
                ' through t_my_select before the adapter receives it.
                Dim sqlJobSheet As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " &
                    "R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD " &
                    "from jobsheet_opto where refuuid = @refuuid and (offline != '3' or offline is null) order by jobdate desc"
                sqlJobSheet = tsql_mysql.t_my_select(sqlJobSheet)
                Dim dtJobSheet As New DataTable
                Dim daJobSheet As SqlClient.SqlDataAdapter = getAdp(sqlJobSheet)
                daJobSheet.SelectCommand.Parameters.AddWithValue("@refuuid", posuuid)
                daJobSheet.Fill(dtJobSheet)
                If dtJobSheet.Rows.Count > 0 Then
                    If WELSALIXAdmin3x.varPrintJobSumm = True Then
                        ' Summary mode prints the job number and date, and detail mode adds staff,
                        ' frame, lenses and remark. The trailing blank line is written once
                        ' whenever a job row exists.
                        strRcpt = strRcpt + "|" + "Job No.: " + dtJobSheet.Rows(0).Item("jobno") + "|" + vbNewLine
                        strRcpt = strRcpt + "|" + "Job Date: " + dtJobSheet.Rows(0).Item("jobdate") + "|" + vbNewLine
                    End If
                    If WELSALIXAdmin3x.varPrintJobDtl = True Then
                        ' The optician's admin uuid is turned into a user code for the Staff line.
                        strRcpt = strRcpt & "|Staff: " & WELSALIXAdmin3x_local.getUserCode_Table(dtJobSheet.Rows(0).Item("optician_admin_uuid")) & "|" & vbNewLine
                        strRcpt = strRcpt + "|" + "Frame: " + dtJobSheet.Rows(0).Item("frame") + "|" + vbNewLine
                        strRcpt = strRcpt + "|" + "Lenses: " + dtJobSheet.Rows(0).Item("lenses") + "|" + vbNewLine
                        strRcpt = strRcpt + "|" + "Remark: " + dtJobSheet.Rows(0).Item("remark") + "|" + vbNewLine
                    End If
                    strRcpt = strRcpt & " " & vbNewLine
                End If
            End If

            If WELSALIXAdmin3x.varPrintAppSumm = True Then
                ' Takes the latest appointment event linked to the sale through doc_event,
                ' excluding events whose offline flag is '3'. The description line also needs the
                ' appointment-detail option.
                Dim sqlAppointment As String = "select top(1) subject, events_time, events_body from doc_event de " &
                    "left join events e on e.events_uuid = de.event_uuid where de.refuuid = @refuuid " &
                    "and (e.offline != '3' or e.offline is null) order by events_time desc"
                sqlAppointment = tsql_mysql.t_my_select(sqlAppointment)
                Dim dtAppointment As New DataTable
                Dim daAppointment As SqlClient.SqlDataAdapter = getAdp(sqlAppointment)
                daAppointment.SelectCommand.Parameters.AddWithValue("@refuuid", posuuid)
                daAppointment.Fill(dtAppointment)
                If dtAppointment.Rows.Count > 0 Then
                    strRcpt = strRcpt + "|" + "Appointment: " + dtAppointment.Rows(0).Item("subject") + "|" + vbNewLine
                    strRcpt = strRcpt + "|" + "App Date: " + dtAppointment.Rows(0).Item("events_time") + "|" + vbNewLine
                    If WELSALIXAdmin3x.varPrintAppDtl = True Then
                        strRcpt = strRcpt + "|" + "Desc: " + dtAppointment.Rows(0).Item("events_body") + "|" + vbNewLine
                    End If
                    strRcpt = strRcpt & " " & vbNewLine
                End If
            End If

            If WELSALIXAdmin3x.varPrintCarSumm = True Then
                ' Every vehicle record linked to the sale is fetched, but only the first row is
                ' printed. Mileage comes from the link record and the other fields from the
                ' vehicle itself.
                Dim sqlCarWash As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid" &
                    " where vd.refuuid = @refuuid and (vd.offline != '3' or vd.offline is null);"
                Dim dtCarWash As New DataTable
                Dim daCarWash As SqlClient.SqlDataAdapter = getAdp(sqlCarWash)
                daCarWash.SelectCommand.Parameters.AddWithValue("@refuuid", posuuid)
                daCarWash.Fill(dtCarWash)
                If dtCarWash.Rows.Count > 0 Then
                    ' Registration and mileage print whenever a vehicle row exists; model, maker,
                    ' color and remark also need the car-detail option.
                    strRcpt = strRcpt + "|" + "Reg. No.: " + dtCarWash.Rows(0).Item("regno") + "|" + vbNewLine
                    strRcpt = strRcpt & "|Mileage: " & dtCarWash.Rows(0).Item("mileage").ToString & "|" & vbNewLine
                    If WELSALIXAdmin3x.varPrintCarDtl = True Then
                        strRcpt = strRcpt + "|" + "Model: " + dtCarWash.Rows(0).Item("model") + "|" + vbNewLine

                        strRcpt = strRcpt + "|" + "Maker: " + dtCarWash.Rows(0).Item("maker") + "|" + vbNewLine

                        strRcpt = strRcpt + "|" + "Color: " + dtCarWash.Rows(0).Item("color") + "|" + vbNewLine

                        strRcpt = strRcpt + "|" + "Remark: " + dtCarWash.Rows(0).Item("remark") + "|" + vbNewLine
                    End If
                    strRcpt = strRcpt & " " & vbNewLine
                End If
            End If

            Dim subtotal_tax As Decimal = 0 'subtotal of inclusive tax items
            Dim subtotal_no_tax As Decimal = 0 'subtotal of exclusive tax items

            Dim strIncl As String = ""

            col = New List(Of String)
            col_maxLength = New Dictionary(Of String, String)

            Dim items_cnt As Integer = tax_cls.getItemCountInPOSDetail(posuuid, dd)
            Dim it() As ixlavel.clsTax.itemdetail
            ReDim it(items_cnt)
            Dim rw As Integer = 0
            Dim itemPrinted As Integer = 0

            ' The locker list needs the locker option and a customer on the sale. It is the only
            ' section that sets itemPrinted, so without it the method returns an empty string.
            If WELSALIXAdmin3x.varCustomerLocker = True And custuuid <> "" Then
                Dim dtLocker As New DataTable
                ' Keeps locker rows whose end date is null, empty, before 1999, or in a year
                ' before 2010, so only open entries are listed. The COALESCE fallback is the
                ' current local time in yyyy-MM-dd HH:mm:ss form.
                Dim sqlLocker As String = "select i.itemcode, cl.date_expiry,cl.date_start,cl.qty from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid" &
                    " where cl.customeruuid = @customeruuid and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:01' or " &
                    " datepart(year,CONVERT(nvarchar(50), COALESCE(cl.date_end,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)) <'2010');"
                Dim daLocker As SqlClient.SqlDataAdapter = getAdp(sqlLocker)
                daLocker.SelectCommand.Parameters.AddWithValue("@customeruuid", custuuid)
                ' If the query fails, its message is shown in a message box and the table stays
                ' empty, which leads to the empty-string return.
                Try
                    daLocker.Fill(dtLocker)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                If dtLocker.Rows.Count > 0 Then
                    ' Column sizes are reset before the title. A four-column layout of
                    ' 100|250|250|250 then holds quantity, item code, start date and expiry date.
                    ' The title and heading use bold size 8, and the style returns to default
                    ' before the data rows.
                    strRcpt = strRcpt & "~~column size~~||" & vbNewLine & vbNewLine
                    strRcpt = strRcpt & "~~font style~~bold~~font size~~8" & vbNewLine
                    strRcpt = strRcpt & "List Of Items In Locker" & vbNewLine
                    strRcpt = strRcpt & "~~column size~~100|250|250|250" & vbNewLine
                    strRcpt = strRcpt & "~~line~~" & vbNewLine
                    strRcpt = strRcpt & "QTY|ITEM|START DATE|EXPIRED DATE" & vbNewLine
                    strRcpt = strRcpt & "~~font style~~default" & vbNewLine
                    ' Records that at least one locker row will be written, which is what allows
                    ' the receipt to be returned.
                    itemPrinted = 1
                    For Each r As DataRow In dtLocker.Rows
                        ' A dotted separator comes before each row, and the dates are written in
                        ' their default string form.
                        strRcpt = strRcpt & "~~dottedline~~" & vbNewLine
                        strRcpt = strRcpt & r("qty").ToString & "|" & r("itemcode").ToString & "|" & r("date_start") & "|" & r("date_expiry") & vbNewLine
                    Next
                End If
            End If

            rd_header.Close()

            ' The connection opened at the start is closed before either return.
            cmd.Connection.Close()
            ' An empty return when no locker rows were written discards the header text as well,
            ' so callers receive nothing to print.
            If itemPrinted = 0 Then
                Return ""
            End If
            Return strRcpt
        End With
    End Function

End Class
