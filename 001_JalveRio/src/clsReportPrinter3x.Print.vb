Imports System.Drawing.Printing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Drawing.Layout
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Partial Public Class clsReportPrinter3x

    ''' <summary>Columns (1-based, comma separated) that the CSV export and the preview right-align.</summary>
    Public right_align_csv As String = ""

    ' Drawing state of one print run. drawDef draws every line twice: on the printer page (e.Graphics)
    ' and on a PDF page (pdf_gfx), whose coordinates are the printer's times pdf_scale (1/100 inch to points).
    Private Brush_black As Brush = New SolidBrush(Color.Black)
    Private pdf_Brush_black As XBrush = New XSolidBrush(XColors.Black)
    Private pdf_options As New XPdfFontOptions(PdfFontEncoding.Unicode)
    Private pdf_font As XFont
    Private pdf_gfx As XGraphics
    Private pdf_tf As XTextFormatter
    Private pdf_scale As Double = 0.72
    Private pdf_document As PdfDocument
    Private prt_font As System.Drawing.Font
    Private prt_header As List(Of String)
    Private prt_pageNo As Integer
    Private prt_margin As paperMargin

    Private ReadOnly Property varGeneratePDFReport As Boolean
        Get
            Return WELSALIXAdmin3x.varGeneratePDFReport
        End Get
    End Property

    Private ReadOnly Property varReportDashlineColor As String
        Get
            If WELSALIXAdmin3x.varReportDashlineColor = "" Then Return "Black"
            Return WELSALIXAdmin3x.varReportDashlineColor
        End Get
    End Property

    ''' <summary>Prints g_dataToPrint on the printer given to New.</summary>
    Public Sub print()
        Try
            printDoc.Print()
        Catch ex As Exception
            MsgBox("Print error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Readies printDoc for a preview: the caller hands printDoc to frmReportPreview.prtPreview,
    ''' which lays out the pages (and writes temp_pdf_file.pdf) when it is shown.
    ''' </summary>
    Public Sub print_preview()
        printDoc.DocumentName = "Report " & Now.ToString("yyyy-MM-dd HH:mm")
    End Sub

    ' Splits the text into the page header (between "~~header start~~" and "~~header end~~"), the
    ' page footer (from "~~pagefooter_start~~" to "~~pagefooter_end~~" or the end) and the body.
    Private Sub printDoc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles printDoc.BeginPrint
        prt_header = New List(Of String)
        Dim prt_body As New List(Of String)
        Dim prt_footer As New List(Of String)
        prt_margin = New paperMargin
        prt_margin.leftMargin = 10
        prt_margin.rightMargin = 10
        prt_pageNo = 0
        If fontsize <= 0 Then fontsize = If(WELSALIXAdmin3x.varPrinterFontSize > 0, WELSALIXAdmin3x.varPrinterFontSize, 8)
        prt_font = New System.Drawing.Font("Arial", fontsize, FontStyle.Regular)
        Brush_black = New SolidBrush(Color.Black)
        pdf_Brush_black = New XSolidBrush(XColors.Black)

        Dim target As List(Of String) = prt_body
        For Each ln As String In Split(If(g_dataToPrint, "").Replace(vbCr, ""), vbLf)
            If ln.StartsWith("~~left margin~~") Then prt_margin.leftMargin = Val(ln.Substring(15))
            If ln.StartsWith("~~right margin~~") Then prt_margin.rightMargin = Val(ln.Substring(16))
            If ln = "~~header start~~" Then
                target = prt_header
            ElseIf ln = "~~header end~~" Then
                target = prt_body
            ElseIf ln = "~~pagefooter_start~~" Then
                target = prt_footer
            ElseIf ln = "~~pagefooter_end~~" Then
                target = prt_body
            Else
                target.Add(ln)
            End If
        Next

        ' The body is read through peekableReader page by page; the footer goes under it on every page.
        peekableReader = New clsPeakableStream(String.Join(vbCrLf, prt_body))
        g_pagefooterToPrint = String.Join(vbCrLf, prt_footer)

        setPdfFontResolver()
        pdf_font = New XFont(prt_font.FontFamily.Name, fontsize, XFontStyleEx.Regular, pdf_options)
        pdf_document = New PdfDocument
        pdf_document.Info.Title = printDoc.DocumentName
    End Sub

    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles printDoc.PrintPage
        Dim mx As Integer = prt_margin.leftMargin
        Dim nextY As Integer = 10
        Dim columnssize() As String = Nothing
        Dim alignDef() As String = Nothing
        Dim straightline_col() As String = Nothing
        Dim printFont As System.Drawing.Font = prt_font
        prt_pageNo += 1

        ' Mono's printer graphics (libgdiplus) clips text drawn in a layout rectangle, so on Mono a
        ' printed page is drawn on a 200 dpi picture that then goes to the printer whole.
        Dim pe As PrintPageEventArgs = e
        Dim pageBmp As Bitmap = Nothing
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not printDoc.PrintController.IsPreview Then
            pageBmp = New Bitmap(e.PageBounds.Width * 2, e.PageBounds.Height * 2)
            pageBmp.SetResolution(100, 100)
            Dim g As Graphics = Graphics.FromImage(pageBmp)
            g.Clear(Color.White)
            g.ScaleTransform(2, 2)
            pe = New PrintPageEventArgs(g, e.MarginBounds, e.PageBounds, e.PageSettings)
        End If

        Dim page As PdfPage = pdf_document.AddPage()
        page.Width = XUnit.FromPoint(e.PageBounds.Width * pdf_scale)
        page.Height = XUnit.FromPoint(e.PageBounds.Height * pdf_scale)
        pdf_gfx = XGraphics.FromPdfPage(page)
        pdf_tf = New XTextFormatter(pdf_gfx)

        For Each ln As String In prt_header
            drawDef(mx, nextY, ln.Replace("~~page count~~", prt_pageNo.ToString), columnssize, alignDef, pe, printFont, straightline_col, prt_margin)
        Next

        ' The footer goes under the body on every page, so the body stops where the footer still fits.
        Dim prt_footer() As String = If(g_pagefooterToPrint = "", New String() {}, Split(g_pagefooterToPrint, vbCrLf))
        Dim footerHeight As Integer = 0
        For Each ln As String In prt_footer
            If Not ln.StartsWith("~~") Then footerHeight += pe.Graphics.MeasureString(If(ln = "", " ", ln), printFont).Height
        Next
        Dim pageBottom As Integer = e.PageBounds.Height - 20 - footerHeight
        Dim drawn As Integer = 0
        While peekableReader.PeekLine <> ""
            If nextY >= pageBottom And drawn > 0 Then Exit While
            drawDef(mx, nextY, peekableReader.ReadLine.Replace("~~page count~~", prt_pageNo.ToString), columnssize, alignDef, pe, printFont, straightline_col, prt_margin)
            drawn += 1
        End While

        For Each ln As String In prt_footer
            drawDef(mx, nextY, ln.Replace("~~page count~~", prt_pageNo.ToString), columnssize, alignDef, pe, printFont, straightline_col, prt_margin)
        Next

        pdf_gfx.Dispose()
        If pageBmp IsNot Nothing Then
            pe.Graphics.Dispose()
            e.Graphics.DrawImage(pageBmp, e.PageBounds)
            pageBmp.Dispose()
        End If
        e.HasMorePages = peekableReader.PeekLine <> ""
    End Sub

    ' With PDF reports on, every print or preview leaves its pages in SettingLoc\temp_pdf_file.pdf.
    Private Sub printDoc_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles printDoc.EndPrint
        If pdf_document Is Nothing Then Exit Sub
        Try
            If varGeneratePDFReport = True And pdf_document.PageCount > 0 Then
                pdf_document.Save(SettingLoc & "temp_pdf_file.pdf")
                If pos_cls IsNot Nothing Then pos_cls.PDFExported = True
            End If
        Catch ex As Exception
            MsgBox("PDF export error: " & ex.Message)
        End Try
        pdf_document = Nothing
    End Sub

    ' PDFsharp 6 (Core build) finds no fonts by itself on Linux. A resolver set before (e.g. by the
    ' report stand-in) is kept, since PDFsharp takes one only once.
    Private Shared Sub setPdfFontResolver()
        SyncLock GetType(linuxFontResolver)
            If GlobalFontSettings.FontResolver Is Nothing Then
                Try
                    GlobalFontSettings.FontResolver = New linuxFontResolver
                Catch ex As InvalidOperationException
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>Finds the TrueType file of a family under /usr/share/fonts (DejaVu when the family is not there).</summary>
    Private Class linuxFontResolver
        Implements IFontResolver

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim files() As String = {}
            Try
                files = Directory.GetFiles("/usr/share/fonts", "*.ttf", SearchOption.AllDirectories)
            Catch ex As Exception
            End Try
            Dim family As String = familyName.Replace(" ", "").ToLower
            Dim style As String = If(isBold And isItalic, "-bolditalic", If(isBold, "-bold", If(isItalic, "-italic", "")))
            For Each want As String In {family & style, family, "liberationsans" & style, "dejavusans" & style.Replace("italic", "oblique"), "dejavusans"}
                For Each f As String In files
                    If Path.GetFileNameWithoutExtension(f).ToLower = want Then
                        Return New FontResolverInfo(f, isBold And Not want.Contains("bold"), isItalic And Not (want.Contains("italic") Or want.Contains("oblique")))
                    End If
                Next
            Next
            If files.Length > 0 Then Return New FontResolverInfo(files(0))
            Return Nothing
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function
    End Class

    ' PDFsharp 6 has no FromGdiPlusImage: the picture goes to the PDF as PNG.
    Private Shared Function toXImage(ByVal img As System.Drawing.Image) As XImage
        Dim ms As New MemoryStream
        img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        ms.Position = 0
        Return XImage.FromStream(ms)
    End Function

    ''' <summary>
    ''' The report text as CSV: layout lines ("~~...") and blank lines are left out, the "|"
    ''' columns are joined with sep, and a field holding sep or a quote is quoted.
    ''' </summary>
    Public Function exportCSV(ByVal data As String, ByVal sep As String) As String
        Dim result As New System.Text.StringBuilder
        For Each ln As String In Split(If(data, "").Replace(vbCr, ""), vbLf)
            ln = ln.Replace("Page ~~page count~~", "").Replace("~~right align~~", "")
            If ln.Trim = "" OrElse ln.StartsWith("~~") Then Continue For
            Dim fields As New List(Of String)
            For Each col As String In Split(ln, "|")
                If col.Contains(sep) Or col.Contains("""") Then col = """" & col.Replace("""", """""") & """"
                fields.Add(col)
            Next
            result.Append(String.Join(sep, fields) & vbCrLf)
        Next
        Return result.ToString
    End Function

    ''' <summary>
    ''' Sends SettingLoc\rpt\fileName to the report FTP server of the settings (report date and row
    ''' count name the upload in a failure message).
    ''' </summary>
    Public Sub ftpUpload(ByVal fileName As String, ByVal reportDate As String, ByVal rowCount As Integer)
        If WELSALIXAdmin3x.varFTPEnable = False Or WELSALIXAdmin3x.varFTPAddress = "" Then Exit Sub
        Try
            Dim localFile As String = SettingLoc & "rpt\" & fileName
            Dim uri As String = "ftp://" & WELSALIXAdmin3x.varFTPAddress & If(WELSALIXAdmin3x.varFTPPort > 0, ":" & WELSALIXAdmin3x.varFTPPort.ToString, "") & "/" & Path.GetFileName(fileName)
            Dim req As System.Net.FtpWebRequest = CType(System.Net.WebRequest.Create(uri), System.Net.FtpWebRequest)
            req.Method = System.Net.WebRequestMethods.Ftp.UploadFile
            req.Credentials = New System.Net.NetworkCredential(WELSALIXAdmin3x.varFTPUsername, WELSALIXAdmin3x.varFTPPassword)
            req.EnableSsl = WELSALIXAdmin3x.varFTPServerType = "FTPS"
            Dim content() As Byte = File.ReadAllBytes(localFile)
            req.ContentLength = content.Length
            Using rs As Stream = req.GetRequestStream()
                rs.Write(content, 0, content.Length)
            End Using
            req.GetResponse().Close()
            If WELSALIXAdmin3x.varFTPSaveCopyAt <> "" Then File.Copy(localFile, Path.Combine(WELSALIXAdmin3x.varFTPSaveCopyAt, Path.GetFileName(fileName)), True)
        Catch ex As Exception
            MsgBox("FTP upload of " & fileName & " (" & reportDate & ", " & rowCount.ToString & " rows) failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>Alignment code of the payment-info label column from the setting (L, C or R).</summary>
    Private Function paymentInfoAlign() As String
        Select Case WELSALIXAdmin3x.varPaymentInfoAlign
            Case "Center", "Centre" : Return "C"
            Case "Right" : Return "R"
            Case Else : Return "L"
        End Select
    End Function

    ''' <summary>The receipt status as printed on the receipt.</summary>
    Private Function posStatusReceipt(ByVal receiptstatus As String) As String
        Select Case LCase(receiptstatus)
            Case "dine_in" : Return "DINE IN"
            Case "take_away" : Return "TAKE AWAY"
            Case Else : Return UCase(receiptstatus.Replace("_", " "))
        End Select
    End Function

    ''' <summary>The customer detail and signature lines at the foot of an 80 mm receipt.</summary>
    Private Function prepareFeildForCustDtlandSignString80() As String
        Dim str As String = ""
        str &= "~~font size~~" & If(Val(WELSALIXAdmin3x.varFooterCustDltandSignFontSize) > 0, WELSALIXAdmin3x.varFooterCustDltandSignFontSize, "default") & "~~font style~~default" & vbCrLf
        str &= "~~column size~~100|" & vbCrLf
        str &= "~~alignDef~~L|L" & vbCrLf
        str &= "Name|: ____________________" & vbCrLf
        str &= "Contact No|: ____________________" & vbCrLf
        str &= "~~emptyline~~" & vbCrLf
        str &= "Signature|: ____________________" & vbCrLf
        str &= "~~font size~~default~~font style~~default" & vbCrLf
        Return str
    End Function

    ''' <summary>The customer detail and signature block at the foot of an A4 receipt or invoice.</summary>
    Private Function prepareFeildForCustDtlandSignStringA4() As String
        Dim str As String = ""
        str &= "~~font size~~" & If(Val(WELSALIXAdmin3x.varFooterCustDltandSignFontSize) > 0, WELSALIXAdmin3x.varFooterCustDltandSignFontSize, "default") & "~~font style~~default" & vbCrLf
        str &= "~~column size~~150|250|150|250" & vbCrLf
        str &= "~~alignDef~~L|L|L|L" & vbCrLf
        str &= "Customer Name|: ______________________|Received By|: ______________________" & vbCrLf
        str &= "Contact No|: ______________________|Date|: ______________________" & vbCrLf
        str &= "~~emptyline~~" & vbCrLf
        str &= "Signature|: ______________________|Signature|: ______________________" & vbCrLf
        str &= "~~font size~~default~~font style~~default" & vbCrLf
        Return str
    End Function

    ''' <summary>
    ''' Lays each "|" row of text out in fixed-width fields: rowSetting holds one width per column
    ''' ("10|8|12"); a width of 0 or 1 leaves the field as it is.
    ''' </summary>
    Private Function checkRowSettings(ByVal text As String, ByVal rowSetting As String) As String
        Dim widths() As String = Split(rowSetting, "|")
        Dim result As New System.Text.StringBuilder
        For Each ln As String In Split(If(text, "").Replace(vbCr, ""), vbLf)
            If ln = "" Then Continue For
            Dim cols() As String = Split(ln, "|")
            For i As Integer = 0 To cols.Length - 1
                Dim w As Integer = If(i < widths.Length, Val(widths(i)), 0)
                If w > 1 Then cols(i) = Left(cols(i), w).PadRight(w)
            Next
            result.Append(String.Join("|", cols) & vbCrLf)
        Next
        Return result.ToString
    End Function

    ''' <summary>
    ''' The columns of a report group with their widths, "name~width~name~width...": for "Payment
    ''' Type" one column of width 1 per payment type.
    ''' </summary>
    Private Function getColumnAndWidth(ByVal groupName As String) As String
        Dim result As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "select payment_type from pos_payment_type order by payment_type_id"
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
            While dr.Read()
                result &= If(result = "", "", "~") & dr("payment_type").ToString & "~1"
            End While
            dr.Close()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' A column size line for an item table whose column marked "tcode" is the tax code: it keeps
    ''' width taxWidth when tax codes are printed, otherwise it is 0 and its width goes to column widenCol.
    ''' </summary>
    Private Function checkTaxcodeColEnabled(ByVal sizes As String, ByVal flags As String, ByVal widenCol As Integer, ByVal taxWidth As String) As String
        Dim cols() As String = Split(sizes, "|")
        For i As Integer = 0 To cols.Length - 1
            If cols(i) = "tcode" Then
                If WELSALIXAdmin3x.varPrintTaxCode Then
                    cols(i) = taxWidth
                Else
                    cols(i) = "0"
                    If widenCol - 1 < cols.Length Then cols(widenCol - 1) = (Val(cols(widenCol - 1)) + Val(taxWidth)).ToString
                End If
            End If
        Next
        Return String.Join("|", cols)
    End Function

    ''' <summary>Marks the latest day batch of the company as uploaded (1) or failed (0).</summary>
    Private Sub updateBatchUploadStatus(ByVal rowCount As Integer, ByVal status As Integer)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "update pos_day_batch set pos_day_batch_uploaded = @status where companyid = @companyid and pos_day_batch_id = (select max(pos_day_batch_id) from pos_day_batch where companyid = @companyid)"
            cmd.Parameters.AddWithValue("@status", status)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Batch upload status (" & rowCount.ToString & " rows): " & ex.Message)
        End Try
        cmd.Connection.Close()
    End Sub

End Class
