' Sends a sale's push notification over HTTP, shows a receipt QR code on the second display, and
' prints a sale's receipt copies as A4, 80 mm, custom-report or PDF output.
' cashWELSALIXPushNotification reads the sale and its payment by posuuid, posts a form-encoded
' message and logs any failure as an alert. showQR builds a query string of Base64 values and
' encodes it as a QR image. It places that image with a caption on frm2ndDisplay3x and then starts
' uploadReceiptPDF on a new thread. print_posuuid_pos4 and print_posuuid share the same
' copy-count, layout and reprint-limit logic, and both end with item printing and
' getMoreReceiptPrinters; they differ only in which POS form and item-print call they use.
Imports System.IO
Imports System.Data.SqlClient
Imports ixlavel.clsAlert3x
Imports System.Threading
Imports System.Net
Imports System.Text
Imports System.Web
Imports ThoughtWorks.QRCode.Codec

Partial Public Class clsPOS
    ''' <summary>
    ''' Does nothing when dummy is True or when no pos row matches posuuid. Otherwise it posts to
    ''' the API path under the configured link. Any exception while sending or reading the reply is
    ''' recorded as a pos_sales alert with the transaction number, message and stack trace.
    ''' </summary>
    Sub cashWELSALIXPushNotification(ByVal posuuid As String, ByVal dummy As Boolean)
        If (dummy = False) Then
            Dim transNo As String
            Dim amt As Double
            Dim dt As DataTable
            ' The left join keeps the sale even when it has no payment row. Only the first
            ' returned row is read below, so with several payment rows the amount of just one row
            ' is reported.
            Dim ds As SqlDataAdapter = getAdp("select p.transno, pp.amount, p.transdate from pos p left join pos_payment pp on pp.posuuid = p.posuuid where p.posuuid = '" & Replace(posuuid, "'", "''") & "';")
            dt = New DataTable
            ds.Fill(dt)
            Dim dtran As Date
            transNo = ""
            amt = 0
            If (dt.Rows.Count > 0) Then
                transNo = dt.Rows(0)("transno")
                amt = Val(dt.Rows(0)("amount"))
                dtran = dt.Rows(0)("transdate")

                Dim pushstream As Stream
                Dim byteArray As Byte()
                Dim myuri As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/API_push_pos_notification.php")
                Dim req As WebRequest = WebRequest.Create(myuri)
                req.ContentType = "application/x-www-form-urlencoded"
                req.Method = "POST"
                ' The body is sent as ASCII bytes. The title and message are URL-encoded first;
                ' the key is appended as it stands.
                Dim enc As Encoding = System.Text.Encoding.ASCII
                ' The message has four lines joined by line feeds: the branch name for the current
                ' branch ID, the transaction date as yyyy-MM-dd HH:mm:ss, the receipt number, and
                ' the currency with the amount to two decimals. For example, an amount of 12.5
                ' becomes "Amount: <currency> 12.50".
                Dim paramater As String = "key=" + WELSALIXAdmin3x.varAPIKey + "&title=" & HttpUtility.UrlEncode("POS Sales Notifiation") & "&message=" & HttpUtility.UrlEncode("Branch: " & WELSALIX3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID()))) & vbLf & "Date: " & dtran.ToString("yyyy-MM-dd HH:mm:ss") & vbLf & "Receipt Number: " & transNo & vbLf & "Amount: " & WELSALIXAdmin3x.varCurrency & " " & amt.ToString("0.00"))
                Dim sJSONResponse As String
                byteArray = enc.GetBytes(paramater)
                pushstream = Nothing
                Try
                    ' ContentLength is set from the byte count, and this has to happen before
                    ' GetRequestStream opens the request body.
                    req.ContentLength = byteArray.Length
                    pushstream = req.GetRequestStream()
                    pushstream.Write(byteArray, 0, byteArray.Length)

                    ' GetResponse completes the POST. The reply text is trimmed, passed through
                    ' generalFile.Strip and trimmed again.
                    Dim resp As WebResponse = req.GetResponse()
                    Dim sr As StreamReader = New StreamReader(resp.GetResponseStream())
                    sJSONResponse = Trim(generalFile.Strip(sr.ReadToEnd().Trim()))
                    resp.Close()
                    pushstream.Close()
                    req = Nothing
                Catch ex As Exception
                    req = Nothing
                    ' transNo was filled from the row before the request started, so the alert
                    ' text can name the receipt.
                    alert_dll.insertAlert("", posuuid, "", qualifySQL("Push notification failed (" & transNo & "): " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace), alertType.pos_sales, WELSALIX3x.currentAdminUUID, "", 1, False)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing in every case. Its effects are the QR controls added to the second display
    ''' and the upload thread it starts; PDFPath is only passed on to uploadReceiptPDF.
    ''' </summary>
    Public Function showQR(ByVal receiptNo As String, ByVal posuuid As String, ByVal PDFPath As String)
        Dim pdfpath2 As String = PDFPath
        Dim posuuid2 As String = posuuid
        ' Uses byte mode, module scale 3, a fixed symbol version of 10 and medium error
        ' correction. Because the version is fixed, the whole URL built below has to fit within
        ' that version's capacity.
        Dim qrEncoder As New QRCodeEncoder
        With qrEncoder
            .QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
            .QRCodeScale = 3
            .QRCodeVersion = 10
            .QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.M
        End With

        ' Each query value is the Base64 text of UTF-8 bytes: the company code (c), the file name
        ' posuuid.pdf (f), the receipt number (r) and the company name (n).
        Dim rcno As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(WELSALIXAdmin3x.getCompanyCode()))
        Dim fcflnm As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(posuuid & ".pdf"))
        Dim f As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(receiptNo))
        Dim exno As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(WELSALIX3x.getCompanyName(CInt(WELSALIX3x.companyid))))
        ' p stays empty unless the receiptless phone request is on, which gives "p=&r=..." in the
        ' query; when it is on, p carries Base64 of "requestphone".
        Dim r0 As String = ""
        If WELSALIXAdmin3x.varReceiptlessReqPhone = True Then
            r0 = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("requestphone"))
        End If

        ' The parameters are joined with "&" in the fixed order c, f, p, r, n.
        Dim xplr As String = "c=" & rcno & "&" & "f=" & fcflnm & "&" & "p=" & r0 & "&" & "r=" & f & "&" & "n=" & exno
        Dim srt As String = "https://receipts.example/view_pdf.php?" & xplr

        Dim bitMapimage As System.Drawing.Image = qrEncoder.Encode(srt)

        Dim bc As New PictureBox
        'create label for info
        Dim lblinfo As New Label
        With lblinfo
            .Name = "lblinfo"
            .Text = "Please scan for receipt: " & receiptNo
            .BackColor = Color.White
            .ForeColor = Color.Black
            .Font = New Drawing.Font("Microsoft Sans Serif", 12)
            .Width = 200
            .Height = 40
            .Location = New Drawing.Point(20, 20)
        End With

        With bc
            .Name = "picQR"
            .Width = 280
            .Height = 280
            .SizeMode = PictureBoxSizeMode.CenterImage
            ' The QR box sits directly under the label with a 10-pixel gap, so x is 20 and y is 20
            ' + 40 + 10 = 70. The 280 by 280 box centres the image without scaling it.
            .Location = New System.Drawing.Point(lblinfo.Location.X, lblinfo.Location.Y + lblinfo.Height + 10)
            .Image = bitMapimage
        End With
        ' Both controls become children of picScfreenImg, so they draw over its image.
        ' BringToFront then raises picScfreenImg itself among its sibling controls.
        frm2ndDisplay3x.picScfreenImg.Controls.Add(lblinfo)
        frm2ndDisplay3x.picScfreenImg.Controls.Add(bc)
        frm2ndDisplay3x.picScfreenImg.BringToFront()

        ' Thread.Start returns at once, so showQR does not wait for the upload. The lambda
        ' captures the local copies posuuid2 and pdfpath2 along with receiptNo.
        Dim tt As New Thread(Sub() uploadReceiptPDF(receiptNo, posuuid2, pdfpath2))
        tt.Start()
        Return Nothing
    End Function

    Public Sub uploadReceiptPDF(ByVal receiptNo As String, ByVal posuuid As String, ByVal PDFPath As String)
    End Sub
    ''' <summary>
    ''' Returns the PDF path written for a custom-layout receipt when PDF is True, and an empty
    ''' string otherwise. The number of passes is printCopy, raised to 1 when receiptless mode gets
    ''' 0, plus varCCDuplicateCopyReceipt for cash sales paid by "Credit Card". For example,
    ''' printCopy 1 with one duplicate gives two passes. A printCopy of 0 outside receiptless mode
    ''' skips the loop, but item printing and getMoreReceiptPrinters still run.
    ''' </summary>
    Public Function print_posuuid_pos4(posuuid As String, dummy As Boolean, ByVal printCopy As Integer, ByVal PDF As Boolean, varPrintItemSeparatelyCashOrOrder As Boolean, varCashOrOrder As String, splitPay As Boolean, pt As String) As String
        Dim path As String = ""
        Dim printRcpCount As Integer = 0
        If WELSALIXAdmin3x.varReceiptless = True And printCopy = 0 Then
            printCopy = 1
        End If
        If varCashOrOrder = "cash" And pt = "Credit Card" Then
            printCopy = printCopy + WELSALIXAdmin3x.varCCDuplicateCopyReceipt
        End If
        For i As Integer = 1 To printCopy
            ' A fresh printer object is built from the receipt printer setting on every pass, so
            ' each copy prepares its data anew.
            Dim reportprint As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            If WELSALIXAdmin3x.varReceiptA4 = True Then
                ' An empty result means nothing is printed on this pass, including the locker
                ' receipt. The text "Custom Layout" is a marker that switches to rendering the
                ' configured DevExpress report file instead of the prepared text.
                Dim dataToPrint As String = reportprint.prepareReceiptA4layout(posuuid, dummy)
                If dataToPrint <> "" Then
                    If dataToPrint = "Custom Layout" Then
                        'custom layout for A4
                        Dim _reportDB As New clsReportDB
                        Dim _Report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                        ' The report's data is limited to this sale by appending a posuuid
                        ' condition, with single quotes doubled inside the SQL literal.
                        _reportDB.setReportDataSource(_Report, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")

                        Dim _printTool As New DevExpress.XtraReports.UI.ReportPrintTool(_Report)
                        If PDF = True Then
                            path = "c:\welsalix\tempPDF\" & posuuid & ".pdf"
                            _Report.ExportToPdf(path)
                            ' Deletes every file under the tempPDF folder at SettingLoc and all of
                            ' its subfolders.
                            Dim files = From foundFiles In Directory.EnumerateFiles(SettingLoc & "tempPDF\", "*.*", SearchOption.AllDirectories)
                            For Each foundFile In files
                                File.Delete(foundFile)
                            Next
                        Else
                            ' Custom A4 output goes to the A4 printer by name, while the printer
                            ' object above was built from the receipt printer setting.
                            _printTool.Print(WELSALIXAdmin3x.varReceiptPrinterA4Setting.PrinterName)
                        End If
                    Else
                        reportprint.g_dataToPrint = dataToPrint
                        reportprint.print()
                    End If
                    'print locker receipt
                    If WELSALIXAdmin3x.varPrintLockerSeparately Then
                        ' The A4 locker receipt is always prepared with dummy False, whatever
                        ' value was passed in.
                        dataToPrint = reportprint.prepareReceiptA4layoutLocker(posuuid, False)
                        If dataToPrint <> "" Then
                            reportprint.g_dataToPrint = dataToPrint
                            'assign print setting
                            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
                            frmReportPreview.g_dataToPrint = reportprint.g_dataToPrint
                            frmReportPreview.prtPreview.Document = reportprint.printDoc
                            reportprint.print_preview()
                            reportprint.print()
                        End If
                    End If
                End If
            Else
                Dim opt As clsReportPrinter3x.receiptContent = Nothing
                ' Cash sales use varUseLogo, and any other varCashOrOrder value uses
                ' varUseLogoOrder; every other section is switched on.
                opt.Logo = If(varCashOrOrder = "cash", WELSALIXAdmin3x.varUseLogo, WELSALIXAdmin3x.varUseLogoOrder)
                opt.Header = True
                opt.TransInfo = True
                opt.ItemDetails = True
                opt.PaymentInfo = True
                opt.Footer = True
                Dim printReceiptCopyOverLimit As Boolean = False
                ' printRcpCount counts the receipts produced so far in this call, so the
                ' over-limit flag turns on only from the third produced receipt. With three
                ' copies, passes one and two see counts of 0 and 1, and pass three sees 2.
                If WELSALIXAdmin3x.varLimitReceiptReprint = True And posuuid <> "" And printRcpCount > 1 Then
                    printReceiptCopyOverLimit = True
                End If
                Dim dataToPrint As String = reportprint.prepareReceipt80Layout(posuuid, opt, dummy, printReceiptCopyOverLimit)
                If dataToPrint <> "" Then
                    'if reach here shows that is a reprint will need to check total print
                    printRcpCount += 1
                    If printReceiptCopyOverLimit = True Then
                        ' A reprint is recorded only while the stored printed-copy count is below
                        ' varLimitReceiptReprintCopy. For example, with a limit of 2 and 2 already
                        ' stored, nothing more is recorded, but this copy still prints.
                        Dim printCopyInitfrmDB As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                        If printCopyInitfrmDB < WELSALIXAdmin3x.varLimitReceiptReprintCopy Then
                            reportprinter_dll.recordReceiptReprintCopy(posuuid) 'record reprint
                        End If
                    End If
                    If dataToPrint = "Custom Layout" Then
                        'custom layout
                        Dim _reportDB As New clsReportDB
                        Dim _Report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                        _reportDB.setReportDataSource(_Report, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")

                        Dim _printTool As New DevExpress.XtraReports.UI.ReportPrintTool(_Report)

                        ' Old files in the temp folder are cleared first and the new PDF is
                        ' exported afterwards, so the returned path names the file just written.
                        If PDF = True Then
                            path = "c:\welsalix\tempPDF\" & posuuid & ".pdf"
                            Dim files1 = From foundFiles In Directory.EnumerateFiles(SettingLoc & "tempPDF\", "*.*", SearchOption.AllDirectories)
                            For Each foundFile In files1
                                File.Delete(foundFile)
                            Next
                            _Report.ExportToPdf(path)
                        Else
                            ' Custom 80 mm output goes by name to the receipt printer.
                            _printTool.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
                        End If

                    Else
                        reportprint.g_dataToPrint = dataToPrint
                        reportprint.print()
                    End If
                    'print locker receipt
                    If WELSALIXAdmin3x.varPrintLockerSeparately Then
                        ' The locker receipt turns every section on, including the logo whether
                        ' the sale is cash or order. It is prepared with report_quill_city_mall
                        ' and dummy False.
                        opt.Logo = True
                        opt.Header = True
                        opt.TransInfo = True
                        opt.ItemDetails = True
                        opt.PaymentInfo = True
                        opt.Footer = True
                        dataToPrint = reportprint.prepareReceipt80LayoutLocker(clsReportPrinter3x.rptType_selection.report_quill_city_mall, posuuid, opt, False)
                        If dataToPrint <> "" Then
                            reportprint.g_dataToPrint = dataToPrint
                            'assign print setting
                            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                            frmReportPreview.g_dataToPrint = reportprint.g_dataToPrint
                            frmReportPreview.prtPreview.Document = reportprint.printDoc
                            reportprint.print_preview()
                            reportprint.print()
                        End If
                    End If
                End If
            End If
        Next
        ' Runs once after all passes. It sets frmPOS4's receipt posuuid and passes printItem a new
        ' TextBox holding the receipt-number button text, together with splitPay. Then
        ' getMoreReceiptPrinters always receives "cash" and the count of receipts produced, which
        ' is 0 if no pass produced data.
        If varPrintItemSeparatelyCashOrOrder = True Then
            Dim opt As New clsReportPrinter3x.receiptContent
            opt.ItemDetails = True
            opt.TransInfo = True
            frmPOS4.posReceipt.posuuid = posuuid
            Dim Txt As New TextBox
            Txt.Text = frmPOS4.btnReceiptNo.Text
            printItem(posuuid, Txt, 0, 0, splitPay)
        End If
        'set more receipt printers

        getMoreReceiptPrinters(posuuid, dummy, "cash", printRcpCount)
        Return path
    End Function
    ''' <summary>
    ''' Follows the same flow as print_posuuid_pos4, except for item printing, which sets
    ''' frmPOS25x's receipt posuuid and calls pos_btnPrintItemClick instead of printItem.
    ''' </summary>
    Public Function print_posuuid(posuuid As String, dummy As Boolean, ByVal printCopy As Integer, ByVal PDF As Boolean, varPrintItemSeparatelyCashOrOrder As Boolean, varCashOrOrder As String, splitPay As Boolean, pt As String) As String
        Dim path As String = ""
        Dim printRcpCount As Integer = 0
        ' In receiptless mode, a request for 0 copies still runs one pass, so the receipt data is
        ' still prepared and printed.
        If WELSALIXAdmin3x.varReceiptless = True And printCopy = 0 Then
            printCopy = 1
        End If
        If varCashOrOrder = "cash" And pt = "Credit Card" Then
            printCopy = printCopy + WELSALIXAdmin3x.varCCDuplicateCopyReceipt
        End If
        For i As Integer = 1 To printCopy
            Dim reportprint As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            If WELSALIXAdmin3x.varReceiptA4 = True Then
                ' An empty result skips both the receipt and the locker receipt on this pass.
                ' "Custom Layout" switches to the DevExpress report file at
                ' varReceiptCustomLayoutA4.
                Dim dataToPrint As String = reportprint.prepareReceiptA4layout(posuuid, dummy)
                If dataToPrint <> "" Then
                    If dataToPrint = "Custom Layout" Then
                        'custom layout for A4
                        Dim _reportDB As New clsReportDB
                        Dim _Report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                        _reportDB.setReportDataSource(_Report, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")

                        Dim _printTool As New DevExpress.XtraReports.UI.ReportPrintTool(_Report)

                        If PDF = True Then
                            path = "c:\welsalix\tempPDF\" & posuuid & ".pdf"
                            _Report.ExportToPdf(path)
                            Dim files = From foundFiles In Directory.EnumerateFiles(SettingLoc & "tempPDF\", "*.*", SearchOption.AllDirectories)
                            For Each foundFile In files
                                File.Delete(foundFile)
                            Next
                        Else
                            ' Non-PDF custom A4 output goes to the A4 printer by name.
                            _printTool.Print(WELSALIXAdmin3x.varReceiptPrinterA4Setting.PrinterName)
                        End If
                    Else
                        reportprint.g_dataToPrint = dataToPrint
                        reportprint.print()
                    End If
                    'print locker receipt
                    If WELSALIXAdmin3x.varPrintLockerSeparately Then
                        dataToPrint = reportprint.prepareReceiptA4layoutLocker(posuuid, False)
                        If dataToPrint <> "" Then
                            reportprint.g_dataToPrint = dataToPrint
                            'assign print setting
                            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
                            frmReportPreview.g_dataToPrint = reportprint.g_dataToPrint
                            frmReportPreview.prtPreview.Document = reportprint.printDoc
                            reportprint.print_preview()
                            reportprint.print()
                        End If
                    End If
                End If
            Else
                Dim opt As clsReportPrinter3x.receiptContent = Nothing
                opt.Logo = If(varCashOrOrder = "cash", WELSALIXAdmin3x.varUseLogo, WELSALIXAdmin3x.varUseLogoOrder)
                opt.Header = True
                opt.TransInfo = True
                opt.ItemDetails = True
                opt.PaymentInfo = True
                opt.Footer = True
                Dim printReceiptCopyOverLimit As Boolean = False
                ' With the limit on, the first two produced receipts are normal copies, and every
                ' later pass asks prepareReceipt80Layout for an over-limit copy.
                If WELSALIXAdmin3x.varLimitReceiptReprint = True And posuuid <> "" And printRcpCount > 1 Then
                    printReceiptCopyOverLimit = True
                End If
                Dim dataToPrint As String = reportprint.prepareReceipt80Layout(posuuid, opt, dummy, printReceiptCopyOverLimit)
                If dataToPrint <> "" Then
                    'if reach here shows that is a reprint will need to check total print
                    printRcpCount += 1
                    If printReceiptCopyOverLimit = True Then

                        ' The stored count is compared with varLimitReceiptReprintCopy, and a
                        ' reprint is recorded only below that limit. Printing itself goes ahead
                        ' either way.
                        Dim printCopyInitfrmDB As Integer = reportprinter_dll.getReceiptPrintedCopy(posuuid)
                        If printCopyInitfrmDB < WELSALIXAdmin3x.varLimitReceiptReprintCopy Then
                            reportprinter_dll.recordReceiptReprintCopy(posuuid) 'record reprint
                        End If
                    End If
                    If dataToPrint = "Custom Layout" Then
                        'custom layout
                        Dim _reportDB As New clsReportDB
                        Dim _Report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                        _reportDB.setReportDataSource(_Report, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")

                        Dim _printTool As New DevExpress.XtraReports.UI.ReportPrintTool(_Report)

                        If PDF = True Then
                            ' The path is under c:\welsalix\tempPDF\ while the cleanup uses
                            ' SettingLoc & "tempPDF\". The file survives only because cleanup runs
                            ' before the export.
                            path = "c:\welsalix\tempPDF\" & posuuid & ".pdf"
                            Dim files1 = From foundFiles In Directory.EnumerateFiles(SettingLoc & "tempPDF\", "*.*", SearchOption.AllDirectories)
                            For Each foundFile In files1
                                File.Delete(foundFile)
                            Next
                            _Report.ExportToPdf(path)
                        Else
                            _printTool.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
                        End If

                    Else
                        reportprint.g_dataToPrint = dataToPrint
                        reportprint.print()
                    End If
                    'print locker receipt
                    If WELSALIXAdmin3x.varPrintLockerSeparately Then
                        ' The locker receipt always shows the logo, unlike the main receipt, whose
                        ' logo depends on cash or order.
                        opt.Logo = True
                        opt.Header = True
                        opt.TransInfo = True
                        opt.ItemDetails = True
                        opt.PaymentInfo = True
                        opt.Footer = True
                        dataToPrint = reportprint.prepareReceipt80LayoutLocker(clsReportPrinter3x.rptType_selection.report_quill_city_mall, posuuid, opt, False)
                        If dataToPrint <> "" Then
                            reportprint.g_dataToPrint = dataToPrint
                            'assign print setting
                            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                            frmReportPreview.g_dataToPrint = reportprint.g_dataToPrint
                            frmReportPreview.prtPreview.Document = reportprint.printDoc
                            reportprint.print_preview()
                            reportprint.print()
                        End If
                    End If
                End If
            End If
        Next
        ' Item printing happens once, after every copy pass has finished.
        If varPrintItemSeparatelyCashOrOrder = True Then
            Dim opt As New clsReportPrinter3x.receiptContent
            opt.ItemDetails = True
            opt.TransInfo = True
            frmPOS25x.posReceipt.posuuid = posuuid
            pos_btnPrintItemClick(0, 0, splitPay)
        End If
        'set more receipt printers

        getMoreReceiptPrinters(posuuid, dummy, "cash", printRcpCount)
        ' Empty unless some pass exported a custom layout to PDF; every such pass sets the same
        ' posuuid-based path.
        Return path
    End Function
End Class
