' Provides database and grid helpers for the point-of-sale screen. These include lookups of a
' single value or row by key, combo box fillers, upserts for pet documents and table layout logs,
' and receipt export to PDF followed by email. Most database methods take a fresh command from
' getCmd, open its connection, bind parameters with AddWithValue (usually through If(x, "") so
' Nothing binds as an empty string), run one or two statements and close the connection. The
' upserts reuse one command: they count rows by key first, then choose an update or an insert and
' add only the parameters that statement needs. The grid helpers walk frmPOS25x.gvPOS from the
' last row upward, and receipts pass through a shared temp PDF in SettingLoc before being copied
' to an email folder.
Imports System.IO
Imports System.Data.SqlClient

Partial Public Class clsPOS

    ''' <summary>
    ''' Returns the slot bounds through the ByRef arguments; if no row matches they keep the
    ''' caller's values, and if several match the last row read wins. Each column is turned into
    ''' text and implicitly converted back to DateTime, so a null column (empty text) makes the
    ''' conversion throw.
    ''' </summary>
    Public Sub getInventoryLocTimeSlotFromTimeSlotuuid(ByVal timeslotuuid As String, ByRef timeslot_from As DateTime, ByRef timeslot_to As DateTime)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "select timeslot_from, timeslot_to from inventorylocation_timeslot where timeslotuuid = @timeslotuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@timeslotuuid", If(timeslotuuid, ""))
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            timeslot_from = dr.Item("timeslot_from").ToString
            timeslot_to = dr.Item("timeslot_to").ToString
        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub

    Public Sub populateCardTypeCbo(ByRef cbo As ComboBox)
        Dim SQLStock As String
        Dim StockDTtbl As DataTable
        ' Card types whose offline flag is '3' are left out; rows with a null or any other flag
        ' are listed.
        SQLStock = "Select pos_payment_cc_type from pos_payment_cc_type where (offline is null or offline <> '3')"

        Dim StockDTAdp As SqlDataAdapter = getAdp(SQLStock)
        StockDTtbl = New DataTable
        StockDTAdp.Fill(StockDTtbl)
        cbo.DataSource = StockDTtbl
        cbo.DisplayMember = "pos_payment_cc_type"
        cbo.ValueMember = "pos_payment_cc_type"
        ' The value column holds text, so -1 matches no entry and the combo starts with nothing
        ' chosen.
        cbo.SelectedValue = -1
    End Sub

    Public Sub populateBankCbo(ByRef cbo As ComboBox)
        Dim SQLStock As String
        Dim StockDTtbl As DataTable
        ' Banks are limited to the current company as well as filtered on the offline flag.
        SQLStock = "Select pos_payment_cc_bank from pos_payment_cc_bank where companyid = @companyid and (offline is null or offline <> '3');"

        Dim StockDTAdp As SqlDataAdapter = getAdp(SQLStock)
        StockDTAdp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        StockDTtbl = New DataTable
        StockDTAdp.Fill(StockDTtbl)
        cbo.DataSource = StockDTtbl
        cbo.DisplayMember = "pos_payment_cc_bank"
        cbo.ValueMember = "pos_payment_cc_bank"
        cbo.SelectedValue = -1
    End Sub

    Public Sub savePetDoc(ByVal posuuid As String, ByVal petuuid As String, ByVal customeruuid As String, Optional ByVal next_serv_date As DateTime = Nothing, Optional ByVal next_serv_remark As String = "")
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "select count(refuuid) from pet_doc where refuuid = @posuuid;"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim count As Integer = 0
        Try
            ' A failed count is swallowed and leaves count at 0, which sends the method down the
            ' insert path.
            count = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        Dim tmpNextServDate As DateTime = Nothing

        ' An omitted date arrives as DateTime.MinValue, which equals Nothing here. That case, and
        ' an explicit MinValue, is stored as the current time instead.
        If next_serv_date = Nothing Then
            tmpNextServDate = Date.Now
        Else
            tmpNextServDate = next_serv_date
        End If
        If count > 0 Then
            ' An updated row gets offline '2', while a new row below gets '1'. The update does not
            ' touch companyid or created_date.
            sql = "update pet_doc set petuuid = @petuuid, next_serv_date = @next_serv_date, next_serv_remark = @next_serv_remark, offline = '2' where refuuid = @posuuid;"
        Else
            Dim tmpUUID As String = Guid.NewGuid.ToString
            sql = "insert into pet_doc(pet_docuuid, petuuid, companyid, refuuid, refuuid1, created_date, next_serv_date,next_serv_remark, offline) " & _
                "values(@pet_docuuid, @petuuid, @companyid, @posuuid, '', @created_date, @next_serv_date, @next_serv_remark, '1');"
            cmd.Parameters.AddWithValue("@pet_docuuid", tmpUUID)
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            ' Dates are bound as "yyyy-MM-dd HH:mm:ss" text rather than DateTime values, for
            ' example 2024-03-05 14:07:09.
            cmd.Parameters.AddWithValue("@created_date", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        End If
        cmd.Parameters.AddWithValue("@petuuid", If(petuuid, ""))
        ' @petuuid, @next_serv_date and @next_serv_remark are added after the branch because both
        ' statements use them.
        cmd.Parameters.AddWithValue("@next_serv_date", tmpNextServDate.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@next_serv_remark", If(next_serv_remark, ""))
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Fills the pet fields from the pet_doc row referring to this sale. The left join keeps the
    ''' document row even when its pet is missing, in which case name and petuuid come back empty.
    ''' </summary>
    Public Sub loadPet(ByVal posuuid As String, ByRef txtName As TextBox, ByRef txtRemark As TextBox, ByRef dtpNextSrvcDate As DateTimePicker)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Try
            cmd.CommandText = "select v.petuuid, v.name, v.color,vd.next_serv_date,vd.next_serv_remark from pet_doc vd left join pet v on v.petuuid = vd.petuuid where refuuid = @posuuid;"
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            Dim dr As SqlDataReader = cmd.ExecuteReader
            While dr.Read
                txtName.Text = dr.Item("name").ToString()
                txtName.Tag = dr.Item("petuuid").ToString()
                txtRemark.Text = dr.Item("next_serv_remark").ToString()
                ' The date is converted from text to the picker's DateTime. If that throws, the
                ' catch below skips the rest of the loop and the reader close, and the earlier
                ' fields keep what was already set.
                dtpNextSrvcDate.Value = dr.Item("next_serv_date").ToString()
            End While
            dr.Close()
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        ' After the connection is closed, the job sheet is loaded through ixlavel.clsPets. Element
        ' 0 goes to the text box Tag and element 1 to its Text.
        Dim objPetdll As New ixlavel.clsPets(db_conn, WELSALIX3x)
        Dim tmpPetJobSheet() As String
        tmpPetJobSheet = objPetdll.loadPetJobSheetByrefuuid(posuuid)
        frmPOS25x.txtPetJobSheet.Tag = tmpPetJobSheet(0)
        frmPOS25x.txtPetJobSheet.Text = tmpPetJobSheet(1)
    End Sub

    ''' <summary>
    ''' Builds the receipt for a sale, writes it as a PDF, files a copy under the receipt number and
    ''' starts an email on a new thread. emailReceipt runs the same steps with the same arguments.
    ''' </summary>
    Public Sub posuuidToPDF(ByVal posuuid As String, Optional ByVal dummy As Boolean = False, Optional ByVal manualEmail As String = "")
        Dim data As String = ""
        Dim rptLayout As String = ""
        Dim ObjreportPrinter3x As clsReportPrinter3x
        ' varReceiptA4 chooses between the A4 layout and the 80 layout. Each uses its own printer
        ' setting and its own custom layout file path.
        If WELSALIXAdmin3x.varReceiptA4 = True Then
            ObjreportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            data = ObjreportPrinter3x.prepareReceiptA4layout(posuuid, dummy)
            rptLayout = WELSALIXAdmin3x.varReceiptCustomLayoutA4
        Else
            Dim paramReceipt As clsReportPrinter3x.receiptContent = Nothing
            With paramReceipt
                .Logo = WELSALIXAdmin3x.varUseLogo
                .Header = True
                .TransInfo = True
                .ItemDetails = True
                .PaymentInfo = True
                .Footer = True
            End With

            ObjreportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            data = ObjreportPrinter3x.prepareReceipt80Layout(posuuid, paramReceipt, dummy, False)
            rptLayout = WELSALIXAdmin3x.varReceiptCustomLayout80
        End If

        ' An empty result from the layout builder ends the method with nothing exported or sent.
        If data <> "" Then
            ' The text "Custom Layout" comes back instead of printable data when a designed report
            ' file should be used. That report is loaded from rptLayout, bound to this sale and
            ' exported straight to the temp PDF.
            If data = "Custom Layout" Then
                Dim ObjReportDB As New clsReportDB
                Dim rpt As DevExpress.XtraReports.UI.XtraReport
                rpt = DevExpress.XtraReports.UI.XtraReport.FromFile(rptLayout, True)
                ObjReportDB.setReportDataSource(rpt, " and p.posuuid = '" & posuuid & "'", "", Nothing, "")
                rpt.ExportToPdf(SettingLoc & "temp_pdf_file.pdf")
            Else
                ' For built-in layouts, the text data is handed to a small preview form set to
                ' auto-export and close. The copy step below reads the same temp PDF, so this
                ' branch has to leave the new receipt there.
                ObjreportPrinter3x.g_dataToPrint = data

                Dim rptForm As New frmReportPreview
                rptForm.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                rptForm.g_dataToPrint = ObjreportPrinter3x.g_dataToPrint
                rptForm.posuuid = posuuid

                rptForm.prtPreview.Document = ObjreportPrinter3x.printDoc
                ObjreportPrinter3x.print_preview()

                rptForm.Height = 150
                rptForm.Width = 300
                rptForm.autoExportPDFAndClose = True
                rptForm.ShowDialog()
            End If

            Dim DataWriter As StreamWriter = Nothing

            Dim email_pdf_path As String = ""
            Dim report_no As String = runningReceipt3x.getReceiptNo(posuuid)
            Dim di_email As DirectoryInfo
            di_email = New IO.DirectoryInfo(SettingLoc & "email")
            If di_email.Exists = False Then
                Directory.CreateDirectory(SettingLoc & "email")
            End If
            ' The emailed file is named after the receipt number, for example
            ' SettingLoc\email\R0001.pdf. File.Copy with overwrite True replaces any earlier copy
            ' of the same receipt.
            email_pdf_path = di_email.FullName & "\" & report_no & ".pdf"
            Try
                If email_pdf_path <> "" Then
                    System.IO.File.Copy(SettingLoc & "temp_pdf_file.pdf", email_pdf_path, True)
                    Dim email_port As String = WELSALIXAdmin3x.varSMTPPort
                    ' An empty port setting falls back to 587.
                    If WELSALIXAdmin3x.varSMTPPort = "" Then
                        email_port = "587"
                    End If
                    Dim email_ssl As Boolean = False
                    If WELSALIXAdmin3x.varSMTPSSL Then
                        email_ssl = WELSALIXAdmin3x.varSMTPSSL
                    End If
                    Dim email_host As String = WELSALIXAdmin3x.varSMTPHost
                    Dim email_username As String = WELSALIXAdmin3x.varSMTPUsername
                    Dim email_password As String = WELSALIXAdmin3x.varSMTPPassword
                    Dim email_sender As New ixlavel.Email.email_content
                    ' Recipient order: a manual address wins, then the email of the customer
                    ' linked to the sale, then the configured report address when there is no
                    ' customer or the customer has no email.
                    If manualEmail <> "" Then
                        email_sender.receiver_semicolon = manualEmail
                    Else
                        Dim custuuid As String = contact_dll.getCustuuid_viaposuuid(posuuid)
                        If custuuid = "" Then
                            email_sender.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
                        Else
                            Dim email As String = contact_dll.selectContact_returnEmail(custuuid)
                            If email = "" Then
                                email_sender.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
                            Else
                                email_sender.receiver_semicolon = email
                            End If
                        End If

                    End If
                    email_sender.cc = WELSALIXAdmin3x.varEmailCc
                    email_sender.bcc = WELSALIXAdmin3x.varEmailBcc
                    email_sender.attachment1 = email_pdf_path
                    email_sender.attachment2 = ""
                    email_sender.attachment3 = ""
                    email_sender.attachment4 = ""
                    ' Subject and body are the same text, for example "Receipt R0001 sent on
                    ' 2024-03-05".
                    Dim email_title As String = "Receipt " & report_no & " sent on " & Now.ToString("yyyy-MM-dd")
                    email_sender.subject = email_title
                    email_sender.innerHTML = "Receipt " & report_no & " sent on " & Now.ToString("yyyy-MM-dd")
                    Dim emailer As New ixlavel.Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)

                    ' The send runs on its own thread, so this method returns without waiting. An
                    ' exception inside SendEmailThread is not caught by the Try around it.
                    Dim t1 As New System.Threading.Thread(AddressOf emailer.SendEmailThread)
                    t1.Start()

                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as posuuidToPDF: build the receipt, produce the temp PDF, copy it to the email
    ''' folder under the receipt number, pick a recipient and start the send thread.
    ''' </summary>
    Public Sub emailReceipt(ByVal posuuid As String, Optional ByVal dummy As Boolean = False, Optional ByVal manualEmail As String = "")
        Dim data As String = ""
        Dim rptLayout As String = ""
        Dim ObjreportPrinter3x As clsReportPrinter3x
        If WELSALIXAdmin3x.varReceiptA4 = True Then
            ObjreportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            data = ObjreportPrinter3x.prepareReceiptA4layout(posuuid, dummy)
            rptLayout = WELSALIXAdmin3x.varReceiptCustomLayoutA4
        Else
            Dim paramReceipt As clsReportPrinter3x.receiptContent = Nothing
            With paramReceipt
                .Logo = WELSALIXAdmin3x.varUseLogo
                .Header = True
                .TransInfo = True
                .ItemDetails = True
                .PaymentInfo = True
                .Footer = True
            End With

            ObjreportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            data = ObjreportPrinter3x.prepareReceipt80Layout(posuuid, paramReceipt, dummy, False)
            rptLayout = WELSALIXAdmin3x.varReceiptCustomLayout80
        End If

        If data <> "" Then
            ' "Custom Layout" means the designed report file at rptLayout is exported directly.
            ' Any other non-empty text goes through the auto-exporting preview form.
            If data = "Custom Layout" Then
                Dim ObjReportDB As New clsReportDB
                Dim rpt As DevExpress.XtraReports.UI.XtraReport
                rpt = DevExpress.XtraReports.UI.XtraReport.FromFile(rptLayout, True)
                ObjReportDB.setReportDataSource(rpt, " and p.posuuid = '" & posuuid & "'", "", Nothing, "")
                rpt.ExportToPdf(SettingLoc & "temp_pdf_file.pdf")
            Else
                ObjreportPrinter3x.g_dataToPrint = data

                Dim rptForm As New frmReportPreview
                rptForm.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                rptForm.g_dataToPrint = ObjreportPrinter3x.g_dataToPrint
                rptForm.posuuid = posuuid

                rptForm.prtPreview.Document = ObjreportPrinter3x.printDoc
                ObjreportPrinter3x.print_preview()

                rptForm.Height = 150
                rptForm.Width = 300
                rptForm.autoExportPDFAndClose = True
                rptForm.ShowDialog()
            End If

            Dim DataWriter As StreamWriter = Nothing

            Dim email_pdf_path As String = ""
            Dim report_no As String = runningReceipt3x.getReceiptNo(posuuid)
            Dim di_email As DirectoryInfo
            di_email = New IO.DirectoryInfo(SettingLoc & "email")
            If di_email.Exists = False Then
                Directory.CreateDirectory(SettingLoc & "email")
            End If
            email_pdf_path = di_email.FullName & "\" & report_no & ".pdf"
            Try
                If email_pdf_path <> "" Then
                    ' Copies the temp PDF to the email folder, overwriting an earlier file for the
                    ' same receipt number.
                    System.IO.File.Copy(SettingLoc & "temp_pdf_file.pdf", email_pdf_path, True)
                    Dim email_port As String = WELSALIXAdmin3x.varSMTPPort
                    If WELSALIXAdmin3x.varSMTPPort = "" Then
                        email_port = "587"
                    End If
                    Dim email_ssl As Boolean = False
                    If WELSALIXAdmin3x.varSMTPSSL Then
                        email_ssl = WELSALIXAdmin3x.varSMTPSSL
                    End If
                    Dim email_host As String = WELSALIXAdmin3x.varSMTPHost
                    Dim email_username As String = WELSALIXAdmin3x.varSMTPUsername
                    Dim email_password As String = WELSALIXAdmin3x.varSMTPPassword
                    Dim email_sender As New ixlavel.Email.email_content
                    ' The manual address takes priority, then the customer's email, then
                    ' varEmailReportSendTo.
                    If manualEmail <> "" Then
                        email_sender.receiver_semicolon = manualEmail
                    Else
                        Dim custuuid As String = contact_dll.getCustuuid_viaposuuid(posuuid)
                        If custuuid = "" Then
                            email_sender.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
                        Else
                            Dim email As String = contact_dll.selectContact_returnEmail(custuuid)
                            If email = "" Then
                                email_sender.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
                            Else
                                email_sender.receiver_semicolon = email
                            End If
                        End If

                    End If
                    email_sender.cc = WELSALIXAdmin3x.varEmailCc
                    email_sender.bcc = WELSALIXAdmin3x.varEmailBcc
                    email_sender.attachment1 = email_pdf_path
                    email_sender.attachment2 = ""
                    email_sender.attachment3 = ""
                    email_sender.attachment4 = ""
                    Dim email_title As String = "Receipt " & report_no & " sent on " & Now.ToString("yyyy-MM-dd")
                    email_sender.subject = email_title
                    email_sender.innerHTML = "Receipt " & report_no & " sent on " & Now.ToString("yyyy-MM-dd")
                    Dim emailer As New ixlavel.Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)

                    ' The email is sent on a separate thread, and its errors are outside this Try.
                    Dim t1 As New System.Threading.Thread(AddressOf emailer.SendEmailThread)
                    t1.Start()

                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the admin's extra discount limit for the current company. When no row matches,
    ''' ExecuteScalar gives Nothing, which converts to 0. A null or non-numeric value throws on
    ''' conversion and is also turned into 0.
    ''' </summary>
    Public Function getAdminMaxAllowedExtraDisc(ByVal adminuuid As String) As Double
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""

        sql = "select allow_max_extra_disc from admin where adminuuid = @adminuuid and company_id = @companyid;"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim count As Double

        Try
            count = cmd.ExecuteScalar()
        Catch ex As Exception
            count = 0
        End Try

        cmd.Connection.Close()

        Return count

    End Function

    ''' <summary>
    ''' Deletes every grid row for the item, not just the first, and reports whether any was found.
    ''' </summary>
    Public Function removeItemFromPOSByitemuuid(ByVal itemuuid As String) As Boolean

        Dim removed As Boolean = False

        Dim r As DataRow
        ' Walking from the last row to the first keeps the indices not yet visited valid when a
        ' deleted row drops out of the view.
        For i As Integer = (frmPOS25x.gvPOS.RowCount - 1) To 0 Step -1
            r = frmPOS25x.gvPOS.GetDataRow(i)
            If r("itemuuid") = itemuuid Then
                r.Delete()
                If WELSALIXAdmin3x.varDualScreen Then
                    Try
                        ' The second display is trimmed at the same index, which matches only
                        ' while its table lists rows in the same order as the grid. A failed
                        ' removal is ignored.
                        frm2ndDisplay3x.dtItem.Rows.RemoveAt(i)
                    Catch ex As Exception

                    End Try
                End If
                removed = True
            End If
        Next

        Return removed
    End Function

    ''' <summary>
    ''' Scans from the bottom, so with duplicate lines the price of the lowest matching row is
    ''' returned. "0" means the item is not in the grid.
    ''' </summary>
    Public Function getItemPriceFromPOSByitemuuid(ByVal itemuuid As String) As String
        Dim r As DataRow
        For i As Integer = (frmPOS25x.gvPOS.RowCount - 1) To 0 Step -1
            r = frmPOS25x.gvPOS.GetDataRow(i)
            If r("itemuuid") = itemuuid Then
                Return r("price")
            End If
        Next

        Return "0"
    End Function

    ''' <summary>
    ''' Adds up qty over every row of the item. For example, rows with qty 2 and 3 give 5, and an
    ''' absent item gives 0.
    ''' </summary>
    Public Function getItemCountFromPOSByitemuuid(ByVal itemuuid As String) As Double
        Dim r As DataRow
        Dim count As Double = 0
        For i As Integer = (frmPOS25x.gvPOS.RowCount - 1) To 0 Step -1
            r = frmPOS25x.gvPOS.GetDataRow(i)
            If r("itemuuid") = itemuuid Then
                count += r("qty")
            End If
        Next

        Return count
    End Function

    ''' <summary>
    ''' Counts this customer's unpaid sales in the current company and branch. A sale counts when it
    ''' is not void (0, null or empty) and has a payment of type 1 or 7 whose paid amount is below
    ''' its amount.
    ''' </summary>
    Public Function getAgingCount(ByVal customeruuid As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim paramCust As String = " and pos.customeruuid=@customeruuid"

        Dim sql As String = ""

        ' Grouping by posuuid makes a sale count once even with several qualifying payment rows:
        ' two such rows on one sale add 1, not 2. The pos_payment conditions in the WHERE drop
        ' sales without a matching payment despite the left join.
        sql = "select count(posuuid) from (Select pos.posuuid From pos Left Join customer c On pos.customeruuid = c.customeruuid Left Join " & _
        " pos_payment On pos.posuuid = pos_payment.posuuid  Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " & _
        " left join queue_manager qm on qm.posuuid = pos.posuuid " & _
        " Where pos.companyid=@companyid and (pos.void=0 or pos.void is null or pos.void='') AND pos.branchuuid=@branchuuid" & _
    " and pos_payment.paidamount < pos_payment.amount and " & _
    "(pos_payment.payment_type = '1' or pos_payment.payment_type = '7') " & paramCust & " group by pos.posuuid, pos.transdate) a"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim count As Integer = 0
        Try
            ' Any query failure is swallowed and the count stays 0.
            count = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        Return count
    End Function

    ''' <summary>
    ''' Returns 0 unless varAutoDisableExtraDiscCalc is set. Otherwise it sums only positive Disc
    ''' values, read with Val, so Disc values "5", "-2" and "3.5" give 8.5.
    ''' </summary>
    Public Function getDiscountedItemAmount(ByVal postbl As DataTable, ByVal varAutoDisableExtraDiscCalc As Boolean) As Double
        Dim discAmount As Double = 0
        If varAutoDisableExtraDiscCalc Then
            Dim i As Integer
            For i = 0 To postbl.Rows.Count - 1
                If Val(postbl.Rows.Item(i).Item("Disc").ToString) > 0 Then
                    discAmount += Val(postbl.Rows.Item(i).Item("Disc").ToString)
                End If

            Next
        End If
        Return discAmount
    End Function

    ''' <summary>
    ''' Runs on mileage text changes and does nothing while populatingPOS is set, so loading a saved
    ''' sale doesn't trigger lookups.
    ''' </summary>
    Public Sub pos_txtChangeTextChangedMileage()
        If populatingPOS Then
            Exit Sub
        End If
        Dim tmp As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str As String = ""
        str = "select mileage from vehicle  where regno = @regno"
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@regno", getPOSfrm.txtVehicleNo.Text)

        tmp = cmd.ExecuteScalar()
        cmd.Connection.Close()
        ' No matching vehicle gives Nothing, which VB treats as equal to "", so the label is left
        ' unchanged. For example, current 12500 and stored 12000 show a difference of 500.
        If tmp <> "" Then
            getPOSfrm.lblMileageInfo.Text = "Current: " & getPOSfrm.txtVehicleMileage.Text & vbNewLine & "Previous: " & tmp & vbNewLine & "Difference: " & Val(Val(getPOSfrm.txtVehicleMileage.Text) - Val(tmp)).ToString

        End If
    End Sub

    ''' <summary>
    ''' Returns the stored mileage for a registration number. It gives Nothing when no vehicle
    ''' matches (equal to "" in VB string comparisons) and "" when the query fails.
    ''' </summary>
    Public Function getVehicleMileage(ByVal regno As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str As String = ""
        str = "select mileage from vehicle where regno = @regno"
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@regno", If(regno, ""))
        Dim tmp As String = ""
        Try
            tmp = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return tmp
    End Function

    ''' <summary>
    ''' Finds the table layout by name among layouts of type 'tbl' whose scrapped flag is '0'. Both
    ''' a missing row and a failed query return 0.
    ''' </summary>
    Public Function getLayoutIDFromLayoutName(ByVal layoutName As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str As String = ""
        str = "select pos_layout_id from pos_layout where pos_layout_name = @layoutName and pos_layout_scrapped = '0' and pos_layout_type = 'tbl';"
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@layoutName", If(layoutName, ""))
        Dim tmp As Integer = 0
        Try
            tmp = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return tmp
    End Function

    ''' <summary>
    ''' Same lookup as by name but keyed on the scan ID, again returning 0 when nothing matches.
    ''' </summary>
    Public Function getLayoutIDFromLayoutScanID(ByVal scanID As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str As String = ""
        str = "select pos_layout_id from pos_layout where pos_layout_scanid = @scanID and pos_layout_scrapped = '0' and pos_layout_type = 'tbl';"
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@scanID", If(scanID, ""))
        Dim tmp As Integer = 0
        Try
            tmp = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return tmp
    End Function

    ''' <summary>
    ''' Builds one line per grid row as item, " x" and qty. Rows Coffee 2 and Tea 1 give "Coffee x2"
    ''' and "Tea x1" on separate lines. An error stops the loop and returns the lines built so far.
    ''' </summary>
    Public Function getPOSItemList(ByVal postbl As DataTable) As String
        Dim itemList As String = ""
        Dim i As Integer
        Dim r As DataRow
        Try
            For i = 0 To postbl.Rows.Count - 1
                r = postbl.Rows(i)
                If itemList = "" Then
                    itemList = r.Item("item") & " x" & r.Item("qty")
                Else
                    itemList = itemList & vbNewLine & r.Item("item").ToString & " x" & r.Item("qty").ToString
                End If
            Next
        Catch ex As Exception

        End Try

        Return itemList

    End Function
    ''' <summary>
    ''' Records which table layout a sale uses. It runs only when a table number is compulsory and
    ''' upserts by posuuid, logging the action to pos_layout_log.txt before the statement executes.
    ''' </summary>
    Public Sub savePosLayoutLog(ByVal posuuid As String, ByVal layout_id As String)
        If WELSALIXAdmin3x.varPosCompulTableNo = False Then
            Exit Sub
        End If
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str As String = ""

        Dim count As Integer
        str = "select count(posuuid) from pos_layout_log where posuuid = @posuuid;"
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        count = cmd.ExecuteScalar()
        If count > 0 Then
            str = "update pos_layout_log set pos_layout_id = @layout_id where posuuid = @posuuid;"
            writeLog("update " & posuuid & " " & layout_id, "pos_layout_log.txt")
        Else
            str = "insert into pos_layout_log(posuuid, pos_layout_id, created_on, offline) values(@posuuid, @layout_id, @created_on, '1');"
            ' created_on and the offline flag '1' are set only when the row is first inserted; an
            ' update changes only the layout ID.
            cmd.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            writeLog("insert " & posuuid & " " & layout_id, "pos_layout_log.txt")
        End If

        ' @layout_id is bound after the branch because both the update and the insert need it.
        cmd.Parameters.AddWithValue("@layout_id", If(layout_id, ""))
        cmd.CommandText = str
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub
End Class
