' A Windows Forms window that previews a report held as a text string and lets the user print it,
' export it to CSV, save or email a PDF copy, or send it through the VocoText client. The report
' text in g_dataToPrint and the right_align_csv string are read from public fields; printing and
' CSV export pass them to clsReportPrinter3x. The PDF actions work from temp_pdf_file.pdf in
' SettingLoc, and the email and VocoText paths turn that PDF into HTML with pdftohtml.exe. Email
' actions open the shared frmiSMSEmail_widget modally. When autoExportPDFAndClose is set, Load
' starts a timer that closes the form once pos_cls.PDFExported is raised, clearing that flag for
' the next run.
Imports System.IO
Imports System.Windows.Forms
Imports JalveRio.modGlobals
Imports System.Threading


Public Class frmReportPreview

    ''' <summary>
    ''' Receipt key for reprint counting; left empty, btnPrint_Click skips the reprint limit check
    ''' entirely.
    ''' </summary>
    Public posuuid As String = ""
    Public g_dataToPrint As String
    ''' <summary>
    ''' Handed to the printer unchanged on each print.
    ''' </summary>
    Public right_align_csv As String = ""
    Public tntt_printer As Boolean = False
    ''' <summary>
    ''' Used only for printing; CSV export builds its printer from
    ''' WELSALIXAdmin3x.varReceiptPrinterSetting instead.
    ''' </summary>
    Public printerSetting As System.Drawing.Printing.PrinterSettings
    ''' <summary>
    ''' When True, Load starts tCheckPDF so the form closes itself after the PDF export is flagged.
    ''' </summary>
    Public autoExportPDFAndClose As Boolean = False

    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.Click
        ' Each click scales by 0.8, so 1.0 becomes 0.8 then 0.64; zooming in afterwards gives 0.8
        ' × 1.2 = 0.96, not the starting value.
        prtPreview.Zoom = prtPreview.Zoom * 0.8
        prtPreview.Refresh()
    End Sub

    Private Sub btnZoomAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomAuto.Click
        ' AutoZoom lets the preview control choose a zoom that fits the page again, undoing manual
        ' steps.
        prtPreview.AutoZoom = True
        prtPreview.Refresh()
    End Sub

    Private Sub btnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click
        prtPreview.Zoom = prtPreview.Zoom * 1.2
        prtPreview.Refresh()
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' A new printer object is built per click from printerSetting, so each print starts from
        ' the current field values.
        Dim reportprinter As New clsReportPrinter3x(printerSetting)

        'Check if limit reprint is set
        If WELSALIXAdmin3x.varLimitReceiptReprint And posuuid <> "" Then
            'check the count of print
            Dim reprint_count = reportprinter_dll.getReceiptPrintedCopy(posuuid)
            ' The count is read before printing and recorded only when allowed; with a limit of 3,
            ' counts 0, 1 and 2 print and are recorded, and at 3 the print is refused.
            If reprint_count >= WELSALIXAdmin3x.varLimitReceiptReprintCopy Then
                MsgBox("Maximum " & WELSALIXAdmin3x.varLimitReceiptReprintCopy.ToString & " reprint limit reached.")
                Return
            Else
                'increment print count
                reportprinter_dll.recordReceiptReprintCopy(posuuid)
            End If
        End If

        ' The printer gets its report text and alignment only here, just before print is called.
        reportprinter.g_dataToPrint = Me.g_dataToPrint
        reportprinter.right_align_csv = Me.right_align_csv
        reportprinter.print()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim strFile As String
        Dim fsWrite As StreamWriter = Nothing

        strFile = ""

        ' The save dialog appears when no frmItemPrinter3x form is open or no export path is
        ' configured; only when both hold is the configured path used directly.
        If Not Application.OpenForms.OfType(Of frmItemPrinter3x).Any() Or WELSALIXAdmin3x.varExportPath = "" Then
            SaveFileDlg.InitialDirectory = "c:\"
            SaveFileDlg.Filter = "CSV files (*.csv)|*.CSV"
            SaveFileDlg.FilterIndex = 2
            SaveFileDlg.RestoreDirectory = True

            If SaveFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strFile = SaveFileDlg.FileName
            End If
        Else
            strFile = WELSALIXAdmin3x.varExportPath
        End If

        ' If the dialog is cancelled strFile stays empty, so the CSV is still built but nothing is
        ' written or opened.
        Try
            If strFile <> "" Then
                fsWrite = New StreamWriter(strFile)
            End If

            Dim exportData As String

            Dim reportPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            ' The report text is converted with a comma as the field separator.
            exportData = reportPrinter.exportCSV(g_dataToPrint, ",")

            If strFile <> "" Then
                fsWrite.Write(exportData)
                fsWrite.Close()

                MsgBox("Data exported to " & strFile)
                ' Opens the written file with whatever program the system associates with it.
                System.Diagnostics.Process.Start(strFile)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextPage.Click
        ' StartPage is the zero-based index of the first page shown.
        prtPreview.StartPage = prtPreview.StartPage + 1
    End Sub

    Private Sub btnPrevPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevPage.Click
        ' Stops StartPage from going below zero on the first page.
        If prtPreview.StartPage = 0 Then
            Exit Sub
        Else
            prtPreview.StartPage = prtPreview.StartPage - 1
        End If
    End Sub

    Private Sub frmReportPreview_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' A positive Delta (wheel forward) zooms in by 1.2, a negative one zooms out by 0.8,
        ' matching the zoom buttons.
        If e.Delta > 0 Then
            prtPreview.Zoom = prtPreview.Zoom * 1.2
            prtPreview.Refresh()
        ElseIf e.Delta < 0 Then
            prtPreview.Zoom = prtPreview.Zoom * 0.8
            prtPreview.Refresh()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub frmReportPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Applies the shared always-on-top setting before the window is shown.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The three PDF-based buttons depend on a PDF being generated, so they follow
        ' varGeneratePDFReport together.
        If WELSALIXAdmin3x.varGeneratePDFReport = True Then
            Me.btnEmailAttach.Enabled = True
            Me.frmBtnEmail.Enabled = True
            Me.btnPDF.Enabled = True
        Else
            Me.btnEmailAttach.Enabled = False
            Me.frmBtnEmail.Enabled = False
            Me.btnPDF.Enabled = False
        End If

        If autoExportPDFAndClose Then
            Me.tCheckPDF.Start()
        End If
    End Sub

    ''' <summary>
    ''' Turns the temporary PDF into HTML and opens it as an editable email body.
    ''' </summary>
    Private Sub frmBtnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmBtnEmail.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim AppFolder As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().CodeBase)
        ' CodeBase is a file URI, so after GetDirectoryName the leading "file:\" is removed to get
        ' a plain folder path.
        Dim AppFolder_Dec = AppFolder.Replace("file:\", "")

        Dim PDFName, HTMLName, PDFtoHTML_exe As String
        ' Paths are wrapped in quotes so folders containing spaces reach the converter as single
        ' arguments.
        PDFName = """" & SettingLoc & "temp_pdf_file.pdf" & """"
        HTMLName = """" & SettingLoc & "temp_html_file.html" & """"
        PDFtoHTML_exe = """" & AppFolder_Dec & "\pdftohtml.exe" & """"
        AppFolder = PDFtoHTML_exe & " " & PDFName & " " & HTMLName

        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        startInfo.FileName = PDFtoHTML_exe
        startInfo.Arguments = "-c " & PDFName & " " & HTMLName
        startInfo.WindowStyle = ProcessWindowStyle.Normal
        System.Diagnostics.Process.Start(startInfo)

        Dim strHTML As String
        ' The HTML read back is temp_html_file-1.html in SettingLoc, not the temp_html_file.html
        ' name passed to the converter.
        strHTML = File.ReadAllText(SettingLoc & "temp_html_file-1.html")
        ' The body is made editable in the widget, and each src=" is prefixed with SettingLoc, so
        ' src="img.png" becomes a path under SettingLoc.
        strHTML = strHTML.Replace("<BODY", "<BODY contentEditable='true'")
        strHTML = strHTML.Replace("src=""", "src=""" & SettingLoc)

        ' reset_text is held False while the dialog is open, keeping the preset subject and body,
        ' and set back to True afterwards.
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.txtSubject.Text = "Report send on " & Now.ToString("yyyy-MM-dd")
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = strHTML
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub


    ''' <summary>
    ''' Saves a copy of the temporary PDF under a user-chosen name.
    ''' </summary>
    Private Sub btnPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDF.Click
        Dim strFile As String
        Dim fsWrite As StreamWriter = Nothing

        strFile = ""

        SaveFileDlg.InitialDirectory = "c:\"
        SaveFileDlg.Filter = "PDF files (*.pdf)|*.PDF"
        SaveFileDlg.FilterIndex = 2
        SaveFileDlg.RestoreDirectory = True

        If SaveFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strFile = SaveFileDlg.FileName
        End If

        Try
            If strFile <> "" Then
                ' The last argument lets an existing file at the chosen path be overwritten.
                File.Copy(SettingLoc & "temp_pdf_file.pdf", strFile, True)
            End If
            MsgBox("PDF saved to " & strFile)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Attaches the temporary PDF to an email and opens the widget with a short dated body.
    ''' </summary>
    Private Sub btnEmailAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailAttach.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Try
            Dim Attach_name As String = SettingLoc & "email_attachment.pdf"

            If File.Exists(SettingLoc & "email_attachment.pdf") = True Then
                ' Rnd() is in [0, 1), so 6 * Rnd() + 1 truncated gives 1 to 6; a draw of 0.5 gives
                ' 4 and the name email_attachment4.pdf.
                Dim randomNumber As Integer = CInt(Int((6 * Rnd()) + 1))
                Attach_name = SettingLoc & "email_attachment" & randomNumber.ToString & ".pdf"
                File.Copy(SettingLoc & "temp_pdf_file.pdf", Attach_name, True)
            End If

            frmiSMSEmail_widget.txtAttachment1.Text = Attach_name

            Dim strTemp As String
            strTemp = "<HTML><BODY contentEditable='true'>Report send on " & Now.ToString("yyyy-MM-dd") & "</BODY></HTML>"

            frmiSMSEmail_widget.reset_text = False
            frmiSMSEmail_widget.HtmlEditor1.HTMLText = strTemp
            frmiSMSEmail_widget.txtSubject.Text = "Report send on " & Now.ToString("yyyy-MM-dd")
            frmiSMSEmail_widget.ShowDialog()
            frmiSMSEmail_widget.reset_text = True

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Tries to build a short HTML summary from the receipt text, falling back to a dated line if
    ''' parsing throws.
    ''' </summary>
    Private Sub btnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmail.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim strTemp As String = ""

        Try
            Dim customerDetailLabel, sBillNo, sBillRow, sGST, sNett, sBilled As String
            Dim bQTYfound, bRowFound As Boolean

            ' The receipt number label falls back to "Receipt No." when no custom label is set.
            customerDetailLabel = If(WELSALIXAdmin3x.varReceiptNoLabel80 <> "", WELSALIXAdmin3x.varReceiptNoLabel80, "Receipt No.")
            If g_dataToPrint.IndexOf(customerDetailLabel) = -1 Then
                GoTo GeneratedHTML
            End If
            sBillNo = g_dataToPrint.Substring(g_dataToPrint.IndexOf(customerDetailLabel))
            sBilled = sBillNo.Substring(0, sBillNo.IndexOf(")"))

            Dim singleLines() As String = sBillNo.Split(vbCrLf)
            bQTYfound = False : bRowFound = False : sBillRow = ""
            ' Rows start after the first line containing QTY and stop at the first "~~" line once
            ' a row has been taken.
            For Each LineRow As String In singleLines
                If LineRow.Contains("QTY") Then
                    bQTYfound = True
                Else
                    If bQTYfound = True AndAlso LineRow.Contains("~~") = False Then
                        bRowFound = True
                        Dim singleRowItems() As String = LineRow.Split("|")
                        If sBillRow = "" Then
                            ' Fields 0, 1 and 3 of a pipe-split row are kept, with brackets
                            ' removed from field 1; "2|[Tea]|x|5.00" becomes "2 Tea 5.00".
                            sBillRow = singleRowItems(0) & " " & singleRowItems(1).Replace("[", "").Replace("]", "") & " " & singleRowItems(3)
                        Else
                            sBillRow = sBillRow & "<br>" & singleRowItems(0) & " " & singleRowItems(1).Replace("[", "").Replace("]", "") & " " & singleRowItems(3)
                        End If
                    End If

                    If bRowFound = True And LineRow.Contains("~~") = True Then
                        Exit For
                    End If
                End If
            Next

            ' The tax and nett lines are each cut from their label up to the end of that line.
            sBillNo = sBillNo.Substring(sBillNo.IndexOf(WELSALIXAdmin3x.varTaxLabel))
            sGST = sBillNo.Substring(0, sBillNo.IndexOf(vbCrLf))

            sBillNo = sBillNo.Substring(sBillNo.IndexOf(WELSALIXAdmin3x.varTextNett))
            sNett = sBillNo.Substring(0, sBillNo.IndexOf(vbCrLf))

            strTemp = "<HTML><BODY contentEditable='true'>" & sBilled & "<br>" & sBillRow & "<br>" & sGST.Replace("|", " ").Trim & "<br>" & sNett.Replace("|", " ").Trim & "</BODY></HTML>"

        Catch ex As Exception
            strTemp = "<HTML><BODY contentEditable='true'>Report send on " & Now.ToString("yyyy-MM-dd") & "</BODY></HTML>"
        End Try

GeneratedHTML:
        ' The body handed to the widget is the HTML that reportprinter_dll.generateHTML produces
        ' from the full report text.
        strTemp = reportprinter_dll.generateHTML(g_dataToPrint)

        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = strTemp
        frmiSMSEmail_widget.txtSubject.Text = "Report send on " & Now.ToString("yyyy-MM-dd")
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    Private Sub tCheckPDF_Tick(sender As Object, e As EventArgs) Handles tCheckPDF.Tick
        ' Polled by the timer; the flag is cleared before closing so a later preview does not
        ' close at once.
        If pos_cls.PDFExported Then
            tCheckPDF.Stop()
            pos_cls.PDFExported = False

            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Converts the temporary PDF to HTML like frmBtnEmail_Click and sends it to each configured
    ''' VocoText destination.
    ''' </summary>
    Private Sub btnVocoText_Click(sender As Object, e As EventArgs) Handles btnVocoText.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim AppFolder As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().CodeBase)
        Dim AppFolder_Dec = AppFolder.Replace("file:\", "")

        Dim PDFName, HTMLName, PDFtoHTML_exe As String
        PDFName = """" & SettingLoc & "temp_pdf_file.pdf" & """"
        HTMLName = """" & SettingLoc & "temp_html_file.html" & """"
        PDFtoHTML_exe = """" & AppFolder_Dec & "\pdftohtml.exe" & """"
        AppFolder = PDFtoHTML_exe & " " & PDFName & " " & HTMLName

        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        startInfo.FileName = PDFtoHTML_exe
        startInfo.Arguments = "-c " & PDFName & " " & HTMLName
        startInfo.WindowStyle = ProcessWindowStyle.Normal
        System.Diagnostics.Process.Start(startInfo)

        ' Blocks the UI thread for 3 seconds to give the converter time to write the HTML before
        ' it is read.
        Thread.Sleep(3000)

        Dim strHTML, vocoSubject As String
        strHTML = File.ReadAllText(SettingLoc & "temp_html_file-1.html")
        strHTML = strHTML.Replace("<BODY", "<BODY contentEditable='true'")
        strHTML = strHTML.Replace("src=""", "src=""" & SettingLoc)

        vocoSubject = "Report send on " & Now.ToString("yyyy-MM-dd")


        ' With no destinations configured nothing is sent and no message appears; otherwise the
        ' comma-separated list gets one sendReport call each.
        If WELSALIXAdmin3x.varVTdest <> "" Then
            Dim arrdest() As String = WELSALIXAdmin3x.varVTdest.Split(",")
            Dim vct As New ixlavel.vocotext
            For Each dest As String In arrdest
                vct.sendReport(WELSALIXAdmin3x.varVTusername, WELSALIXAdmin3x.varVTpassword, dest, vocoSubject, strHTML)
            Next

            MsgBox("VocoText report sent")
        End If
    End Sub
End Class
