' Prints sheets of labels, each with a barcode or QR code plus optional lines of text, either
' straight to a printer or through a print preview. It can instead hand the same data to a report
' layout loaded from a file. A caller fills a barcode structure and an array of entries, then
' calls print or print2. Both store these in fields and let the PrintDocument raise PrintPage,
' where all drawing happens. PrintPage walks the entries in order across columns and rows and
' draws each label's parts top to bottom with a running vertical cursor. The stored settings copy
' is changed while drawing, and printed_row carries over between calls.
Imports System.Drawing.Printing
Imports System.IO

Public Class clsBarcodePrinter3x

    ''' <summary>
    ''' Declared WithEvents so printDoc_PrintPage can handle its PrintPage event; printing and
    ''' previewing both go through this one document.
    ''' </summary>
    Public WithEvents printDoc As PrintDocument
    Private peekableReader As clsPeakableStream
    ''' <summary>
    ''' Entries to print. Each must split on "~~" into at least seven fields, in this order: barcode
    ''' data, price text, item code, description, serial text, tax text and nickname.
    ''' </summary>
    Dim barcode2print() As String
    ''' <summary>
    ''' Settings copied in by print or print2. PrintPage writes back into this copy: the left/right
    ''' defaults and extratext1 with its markers removed. Those changes last until the next call
    ''' stores fresh settings.
    ''' </summary>
    Dim barcode_print_prop As barcode
    ''' <summary>
    ''' Index into barcode2print of the next entry to draw; PrintPage resets it to 0 at the start of
    ''' each page.
    ''' </summary>
    Dim printing_number As Integer
    ''' <summary>
    ''' Counts completed passes through barcode2print and is compared against the Row setting. Only
    ''' PrintPage advances it and neither print nor print2 resets it, so on a reused object it keeps
    ''' its last value until the caller sets it.
    ''' </summary>
    Public printed_row As Integer = 1

    ''' <summary>
    ''' Page bounds used later in layout come from the default page of the PrinterSettings passed in
    ''' here.
    ''' </summary>
    Public Sub New(ByVal printerSetting As PrinterSettings)
        printDoc = New PrintDocument()
        printDoc.PrinterSettings = printerSetting
        printDoc.DefaultPageSettings = printerSetting.DefaultPageSettings
    End Sub

    ' Data structure to hold barcode properties
    Public Structure barcode
        Dim top As Integer
        Dim left As Integer
        Dim right As Integer
        Dim barcode_height As Integer
        Dim barcode_width As Integer
        ''' <summary>
        ''' Number of label columns; it divides the printable width in PrintPage, so it must be at
        ''' least 1.
        ''' </summary>
        Dim page_column As Integer
        Dim copy As Integer
        Dim price As Boolean
        Dim desc As Boolean
        Dim itemcode As Boolean
        Dim serialtext As Boolean
        Dim rectangle As Boolean
        ''' <summary>
        ''' Vertical space added below each row of labels before the next row starts.
        ''' </summary>
        Dim gap As Integer
        Dim fontsize As Integer
        Dim alignment As String
        Dim extratext1 As String
        Dim extratext2 As String
        Dim Page_Margin_Top As Integer
        Dim Page_Margin_Left As Integer
        Dim Page_Margin_Right As Integer
        ''' <summary>
        ''' Number of full passes through the entry list to print, counted by printed_row; this is
        ''' not the number of physical rows.
        ''' </summary>
        Dim Row As Integer
        Dim gf As Boolean
        Dim pricebarcode As Boolean
        Dim companyName As String
        Dim comname As Boolean
        Dim tax As Boolean
        Dim price_font As Integer
        Dim desc_font As Integer
        Dim itemcode_font As Integer
        Dim serialtext_font As Integer
        Dim extratext1_font As Integer
        Dim extratext2_font As Integer
        Dim companyName_font As Integer
        Dim currencyText As String
        Dim currencyPos As Integer
        Dim tax_font As Integer
        Dim logo As Boolean
        Dim logo_height As Integer
        ''' <summary>
        ''' Integer flag that PrintPage compares with True, which VB converts to -1, so the check
        ''' passes only when this field holds -1.
        ''' </summary>
        Dim nickname As Integer
        Dim nickname_font As Integer
        ''' <summary>
        ''' Integer flag with the same -1 rule as nickname.
        ''' </summary>
        Dim pricecode As Integer
        Dim pricecode_font As Integer
        ''' <summary>
        ''' Selects the symbology in PrintPage; empty means Code 128 with checksum, and "QR Code"
        ''' switches to a QR encoder.
        ''' </summary>
        Dim barcodeType As String
        ''' <summary>
        ''' Path of the report layout file loaded by printDevExpress.
        ''' </summary>
        Dim custom_design As String
    End Structure

    ''' <summary>
    ''' Does not use printDoc. It loads the layout named by custom_design, lets
    ''' clsReportDB.getBarcodeDataSource bind the entries and settings to it, and shows the report
    ''' library's preview.
    ''' </summary>
    Public Sub printDevExpress(ByVal text2Print As String(), ByVal barcode_prop As barcode)
        Dim Report = New clsReportDB()
        Dim barcode_report = DevExpress.XtraReports.UI.XtraReport.FromFile(barcode_prop.custom_design, True)
        Report.getBarcodeDataSource(barcode_report, text2Print, barcode_prop)

        Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(barcode_report)
        printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)

    End Sub

    ' Show print preview
    Public Sub print2(ByVal text2Print As String(), ByVal barcode_prop As barcode)
        ' Previewing renders pages through the same PrintPage handler, so the entries and settings
        ' must be stored before the dialog opens.
        printing_number = 0
        barcode2print = text2Print
        barcode_print_prop = barcode_prop

        Dim dlgPrintPreview = New PrintPreviewDialog()
        dlgPrintPreview.TopMost = True
        dlgPrintPreview.ShowIcon = False
        dlgPrintPreview.Width = 800
        dlgPrintPreview.Height = 600

        ' disable the print button of the preview
        Dim ts = TryCast(dlgPrintPreview.Controls(1), ToolStrip)
        ' Reaches into the preview dialog's built-in controls by position. The second control is
        ' taken as its toolbar and that toolbar's first item as the print button, which is then
        ' disabled.
        Dim printButton = TryCast(ts.Items(0), ToolStripButton)
        printButton.Enabled = False

        ' Set the document to preview
        dlgPrintPreview.Document = printDoc

        ' Modal; returns when the user closes the preview.
        dlgPrintPreview.ShowDialog()

    End Sub

    ' Send to printer
    Public Sub print(ByVal text2Print As String(), ByVal barcode_prop As barcode)
        printing_number = 0
        barcode2print = text2Print
        barcode_print_prop = barcode_prop

        ' Print raises PrintPage for the page and returns when printing finishes; the handler
        ' never asks for more pages.
        printDoc.Print()
    End Sub


    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles printDoc.PrintPage
        Dim textFont As New Font("Arial", barcode_print_prop.fontsize, System.Drawing.FontStyle.Regular)
        Dim line_number As Single = e.PageBounds.Height / (textFont.GetHeight(e.Graphics))
        Dim top_pos As Integer = e.PageBounds.Top
        ' Labels start below the page's top edge by the top setting.
        top_pos = top_pos + barcode_print_prop.top

        Dim textBrush As Brush = New SolidBrush(Color.Black)
        Dim x As Integer = barcode_print_prop.Page_Margin_Top
        ' y is the top of the current row; inside the loop x becomes the running bottom of the
        ' label being drawn.
        Dim y As Integer = top_pos

        ' Untyped, so the Draw and Encode calls on it are resolved at run time for whichever
        ' encoder object is chosen below.
        Dim barcodeDraw

        Dim barCodepicture As Image
        Dim barCodepicture2 As Image

        barCodepicture = Nothing
        barCodepicture2 = Nothing

        ' An empty type means Code 128 with checksum. A name the Select Case does not list leaves
        ' barcodeDraw as Nothing; the first Draw call then throws inside the row Try, which shows
        ' the message and ends the page.
        If barcode_print_prop.barcodeType = "" Then
            barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code128WithChecksum
            barcodeDraw = TryCast(barcodeDraw, Zen.Barcode.Code128BarcodeDraw)
        Else
            Select Case barcode_print_prop.barcodeType
                Case "Code11C"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code11WithChecksum
                Case "Code11NC"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code11WithoutChecksum
                Case "Code128"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code128WithChecksum
                Case "Code25InterleavedC"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code25InterleavedWithChecksum
                Case "Code25InterleavedNC"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code25InterleavedWithoutChecksum
                Case "Code25StandardC"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code25StandardWithChecksum
                Case "Code25StandardNC"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code25StandardWithoutChecksum
                Case "Code39C"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code39WithChecksum
                Case "Code39NC"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code39WithoutChecksum
                Case "Code93"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.Code93WithChecksum
                Case "CodeEan13"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.CodeEan13WithChecksum
                Case "CodeEan8"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.CodeEan8WithChecksum
                Case "CodePdf417"
                    barcodeDraw = Zen.Barcode.BarcodeDrawFactory.CodePdf417WithChecksum
                Case "QR Code"
                    ' The QR encoder is used through Encode rather than Draw, with byte mode,
                    ' scale 2, version 0 and error correction level L.
                    barcodeDraw = New ThoughtWorks.QRCode.Codec.QRCodeEncoder
                    With barcodeDraw
                        .QRCodeEncodeMode = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
                        .QRCodeScale = 2
                        .QRCodeVersion = 0
                        .QRCodeErrorCorrect = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.L
                    End With
            End Select
        End If

        ''''''''''''''''''''
        '   Print Content
        ''''''''''''''''''''
        Dim point1 As Point
        Dim point2 As Point
        Dim currentRow As Integer
        point1 = New Point
        point2 = New Point
        ' Compared against printed_row, which counts passes through the entries.
        currentRow = barcode_print_prop.Row
        ' Per-column width from the space between the page margins. "/" divides as floating point
        ' and the Integer assignment rounds: page width 827, margins 0 and 3 columns give 275.67,
        ' stored as 276.
        Dim width_dynamic As Integer = (e.PageBounds.Width - barcode_print_prop.Page_Margin_Right - barcode_print_prop.Page_Margin_Left) / barcode_print_prop.page_column

        ' Each label's left and right padding come off that width: with left 10 and right 20, 276
        ' becomes 246. The defaults applied inside the loop come later, so a zero or negative left
        ' or right is used here as given.
        width_dynamic = width_dynamic - (barcode_print_prop.left + barcode_print_prop.right)

        ' Each page starts again from the first entry.
        printing_number = 0
        ' Shared object created on first use from sqlceloc.
        If inventory3x_cls Is Nothing Then
            inventory3x_cls = New clsInventory3x(sqlceloc)
        End If
        ' One pass draws one row. The loop stops once the next row would start at or past the page
        ' height, or after Row passes; rows beyond the page height are not printed on another
        ' page.
        While y < e.PageBounds.Height And printed_row <= currentRow

            Try
                Dim countcol As Integer = 0

                ' These defaults are written into the stored settings, so they apply to x_pos, the
                ' border and later pages.
                If barcode_print_prop.left <= 0 Then
                    barcode_print_prop.left = 10
                End If

                If barcode_print_prop.right <= 0 Then
                    barcode_print_prop.right = 20
                End If

                ' Page margin; the field of the same name on barcode_print_prop is per-label
                ' padding.
                Dim left As Single = barcode_print_prop.Page_Margin_Left
                Dim padding As Integer = 10

                For i As Integer = 1 To barcode_print_prop.page_column Step 1

                    ' x now serves as this label's vertical cursor, starting at the row top y.
                    x = y
                    ' Fewer than seven "~~"-separated fields makes one of these lookups throw,
                    ' which the row Try reports in a message box before leaving the page.
                    Dim split_text() As String = Split(barcode2print(printing_number), "~~")
                    Dim barcodeData As String = split_text(0)
                    Dim pricebarcode As String = split_text(1)
                    Dim item_code As String = split_text(2)
                    Dim desc As String = split_text(3)
                    Dim serial_text As String = split_text(4)
                    Dim tax_text As String = split_text(5)
                    Dim nickname As String = split_text(6)

                    ' Generate barcode image
                    If barcode_print_prop.gf = True And Not barcode_print_prop.barcodeType = "QR Code" Then
                        ' Main barcode image from field 0 at barcode_height; for QR the encoder is
                        ' called in the block below instead.
                        barCodepicture = barcodeDraw.Draw(barcodeData, barcode_print_prop.barcode_height)
                    End If

                    If barcode_print_prop.pricebarcode = True And Not barcode_print_prop.barcodeType = "QR Code" Then
                        ' Second barcode, built from the price field.
                        barCodepicture2 = barcodeDraw.Draw(pricebarcode, barcode_print_prop.barcode_height)
                    End If

                    ' Generate QR Code image
                    If barcode_print_prop.barcodeType = "QR Code" Then
                        ' The QR image encodes field 4, the serial text, not the barcode data.
                        barCodepicture = barcodeDraw.Encode(serial_text)
                    End If

                    ' Get place to write line
                    Dim first_pos As Integer
                    first_pos = left + (barcode_print_prop.left * (i)) + ((width_dynamic + barcode_print_prop.left + barcode_print_prop.right) * (i - 1))
                    Dim x_pos As Integer
                    ' Column left edge. Each earlier column adds one left padding plus a full
                    ' pitch of width_dynamic+left+right. With margin 0, left 10, right 20 and
                    ' width 246, the columns start at 0, 286 and 572.
                    x_pos = left + (barcode_print_prop.left * (i - 1)) + ((width_dynamic + barcode_print_prop.left + barcode_print_prop.right) * (i - 1))

                    point1.X = x_pos
                    ' point1 marks the label's top-left corner for the optional border.
                    point1.Y = x

                    Dim sf As New StringFormat
                    sf.Alignment = StringAlignment.Near
                    Dim img As Image = Nothing
                    ' Inline barcode marker in extratext1, written as
                    ' "~~barcode_start~~data~~barcode_end~~". IndexOf must be above 0, so a marker
                    ' at the very start is not detected. end_pos backs up over the two tildes
                    ' before barcode_end~~, and start_pos skips the 15 characters of
                    ' barcode_start~~, giving the data's length.
                    If barcode_print_prop.extratext1.IndexOf("barcode_start~~") > 0 Then
                        Dim end_pos As Integer = barcode_print_prop.extratext1.IndexOf("barcode_end~~") - 2
                        Dim start_pos As Integer = barcode_print_prop.extratext1.IndexOf("barcode_start~~") + 15
                        Dim data_barcode As String = barcode_print_prop.extratext1.Substring(barcode_print_prop.extratext1.IndexOf("barcode_start~~") + "barcode_start~~".Length, end_pos - start_pos)

                        Try
                            img = Nothing
                            ' Generated at a fixed height of 30 and then stretched to
                            ' width_dynamic by barcode_height; the cursor moves by the image's own
                            ' height, not the drawn height.
                            img = barcodeDraw.Draw(data_barcode, 30)
                            e.Graphics.DrawImage(img, x_pos, x, width_dynamic, barcode_print_prop.barcode_height)
                            x = x + img.Height + 2
                        Catch ex As Exception
                            img = Nothing
                        End Try
                        Dim _tmpString As String = "~~barcode_start~~" + data_barcode + "~~barcode_end~~"
                        ' The marker is removed from the stored settings, so only the first label
                        ' drawn after the settings are stored shows this barcode.
                        barcode_print_prop.extratext1 = barcode_print_prop.extratext1.Replace(_tmpString, "")
                    End If
                    ' Same scheme for an image path, where imgpathstart~~ is 14 characters; load
                    ' or draw failures are ignored.
                    If barcode_print_prop.extratext1.IndexOf("imgpathstart~~") > 0 Then
                        Dim end_pos As Integer = barcode_print_prop.extratext1.IndexOf("imgpathend~~") - 2
                        Dim start_pos As Integer = barcode_print_prop.extratext1.IndexOf("imgpathstart~~") + 14
                        Dim data As String = barcode_print_prop.extratext1.Substring(barcode_print_prop.extratext1.IndexOf("imgpathstart~~") + 14, end_pos - start_pos)
                        Try
                            img = resizePhoto(Image.FromFile(data), width_dynamic)
                            e.Graphics.DrawImage(img, x_pos, x, width_dynamic, barcode_print_prop.barcode_height)
                            x = x + img.Height + 2
                        Catch ex As Exception

                        End Try
                        ' The removed text ends with vbCrLf, so the marker is only stripped when a
                        ' line break follows it.
                        Dim _tmpString As String = "~~imgpathstart~~" + data + "~~imgpathend~~" + vbCrLf
                        barcode_print_prop.extratext1 = barcode_print_prop.extratext1.Replace(_tmpString, "")
                    End If

                    ' The logo path comes from WELSALIXAdmin3x.varReceiptLogo. Unreadable files
                    ' are skipped silently.
                    If barcode_print_prop.logo = True And Not WELSALIXAdmin3x.varReceiptLogo = "" And File.Exists(WELSALIXAdmin3x.varReceiptLogo) Then
                        Dim logo_path As String = WELSALIXAdmin3x.varReceiptLogo
                        Try
                            Dim oBitmap = New Bitmap(Image.FromFile(logo_path))
                            ' Scale factor for the wanted logo height. A 400x200 logo with
                            ' logo_height 50 gives 0.25, so it is resized to width 100 before
                            ' being drawn into width_dynamic by logo_height.
                            Dim resize_perc As Single = barcode_print_prop.logo_height / oBitmap.Height
                            img = resizePhoto(Image.FromFile(logo_path), oBitmap.Width * resize_perc)
                            oBitmap.Dispose()
                            e.Graphics.DrawImage(img, x_pos, x, width_dynamic, barcode_print_prop.logo_height)
                            x = x + img.Height + 2
                        Catch ex As Exception

                        End Try
                    End If

                    ' Text blocks measure their wrapped height at width_dynamic first, so long
                    ' text pushes the next block down instead of overlapping it.
                    If barcode_print_prop.comname = True And Not barcode_print_prop.companyName = "" Then
                        Dim companyName_font = New Font("Arial", barcode_print_prop.companyName_font, System.Drawing.FontStyle.Regular)
                        Dim companyName_fontHeight As SizeF = e.Graphics.MeasureString(barcode_print_prop.companyName, companyName_font, width_dynamic)
                        Dim companyName_fontProperHeight As Integer = companyName_fontHeight.Height
                        Dim companyName_rect = New Rectangle(x_pos, x, width_dynamic, companyName_fontProperHeight)
                        e.Graphics.DrawString(barcode_print_prop.companyName, companyName_font, textBrush, companyName_rect, sf)
                        x = x + companyName_fontProperHeight
                    End If

                    If barcode_print_prop.gf = True And Not barcode_print_prop.barcodeType = "QR Code" Then
                        e.Graphics.DrawImage(barCodepicture, x_pos, x, width_dynamic, barcode_print_prop.barcode_height)
                        ' The cursor moves by the generated image's height plus 2, while the image
                        ' is drawn at barcode_height, so the two can differ.
                        x = x + barCodepicture.Height + 2
                    End If

                    If barcode_print_prop.barcodeType = "QR Code" Then
                        ' For QR the image is followed by the serial text (field 4) in
                        ' serialtext_font.
                        e.Graphics.DrawImage(barCodepicture, x_pos, x, width_dynamic, barcode_print_prop.barcode_height)
                        x = x + barcode_print_prop.barcode_height + 2

                        Dim serialText_font = New Font("Arial", barcode_print_prop.serialtext_font, System.Drawing.FontStyle.Regular)
                        Dim serialText_fontHeight As SizeF = e.Graphics.MeasureString(barcodeData, serialText_font, width_dynamic)
                        Dim serialText_fontProperHeight As Integer = serialText_fontHeight.Height
                        Dim serialText_rect = New Rectangle(x_pos, x, width_dynamic, serialText_fontProperHeight)
                        e.Graphics.DrawString(serial_text, serialText_font, textBrush, serialText_rect, sf)
                        x = x + serialText_fontProperHeight
                    End If

                    ' Under this flag, field 0, the barcode data, is printed as text.
                    If barcode_print_prop.serialtext = True Then
                        Dim serialText_font = New Font("Arial", barcode_print_prop.serialtext_font, System.Drawing.FontStyle.Regular)
                        Dim serialText_fontHeight As SizeF = e.Graphics.MeasureString(barcodeData, serialText_font, width_dynamic)
                        Dim serialText_fontProperHeight As Integer = serialText_fontHeight.Height
                        Dim serialText_rect = New Rectangle(x_pos, x, width_dynamic, serialText_fontProperHeight)
                        e.Graphics.DrawString(barcodeData, serialText_font, textBrush, serialText_rect, sf)
                        x = x + serialText_fontProperHeight
                    End If

                    If barcode_print_prop.pricebarcode = True And Not barcode_print_prop.barcodeType = "QR Code" Then
                        e.Graphics.DrawImage(barCodepicture2, x_pos, x, width_dynamic, barcode_print_prop.barcode_height)
                        x = x + barCodepicture2.Height + 2
                    End If

                    ' Integer flag (see nickname); prints the price field, field 1, in
                    ' pricecode_font.
                    If barcode_print_prop.pricecode = True Then
                        Dim price_font = New Font("Arial", barcode_print_prop.pricecode_font, System.Drawing.FontStyle.Regular)
                        Dim price_fontHeight As SizeF = e.Graphics.MeasureString(pricebarcode, price_font, width_dynamic)
                        Dim price_fontProperHeight As Integer = price_fontHeight.Height
                        Dim price_rect = New Rectangle(x_pos, x, width_dynamic, price_fontProperHeight)
                        e.Graphics.DrawString(pricebarcode, price_font, textBrush, price_rect, sf)
                        x = x + price_fontProperHeight
                    End If

                    ' Prints field 1 again in price_font, so with both flags set the price text
                    ' appears twice.
                    If barcode_print_prop.price = True Then
                        Dim price_font = New Font("Arial", barcode_print_prop.price_font, System.Drawing.FontStyle.Regular)
                        Dim price_fontHeight As SizeF = e.Graphics.MeasureString(pricebarcode, price_font, width_dynamic)
                        Dim price_fontProperHeight As Integer = price_fontHeight.Height
                        Dim price_rect = New Rectangle(x_pos, x, width_dynamic, price_fontProperHeight)
                        e.Graphics.DrawString(pricebarcode, price_font, textBrush, price_rect, sf)
                        x = x + price_fontProperHeight
                    End If

                    If barcode_print_prop.itemcode = True Then
                        Dim itemCode_font = New Font("Arial", barcode_print_prop.itemcode_font, System.Drawing.FontStyle.Regular)
                        Dim itemCode_fontHeight As SizeF = e.Graphics.MeasureString(item_code, itemCode_font, width_dynamic)
                        Dim itemCode_fontProperHeight As Integer = itemCode_fontHeight.Height
                        Dim itemCode_rect = New Rectangle(x_pos, x, width_dynamic, itemCode_fontProperHeight)
                        e.Graphics.DrawString(item_code, itemCode_font, textBrush, itemCode_rect, sf)
                        x = x + itemCode_fontProperHeight
                    End If

                    ' Prints field 5, sized with itemcode_font.
                    If barcode_print_prop.tax = True Then
                        Dim tax_font = New Font("Arial", barcode_print_prop.itemcode_font, System.Drawing.FontStyle.Regular)
                        Dim tax_fontHeight As SizeF = e.Graphics.MeasureString(tax_text, tax_font, width_dynamic)
                        Dim tax_fontProperHeight As Integer = tax_fontHeight.Height
                        Dim tax_rect = New Rectangle(x_pos, x, width_dynamic, tax_fontProperHeight)
                        e.Graphics.DrawString(tax_text, tax_font, textBrush, tax_rect, sf)
                        x = x + tax_fontProperHeight
                    End If

                    ' Prints field 3.
                    If barcode_print_prop.desc = True Then
                        Dim desc_font = New Font("Arial", barcode_print_prop.desc_font, System.Drawing.FontStyle.Regular)
                        Dim desc_fontHeight As SizeF = e.Graphics.MeasureString(desc, desc_font, width_dynamic)
                        Dim desc_fontProperHeight As Integer = desc_fontHeight.Height
                        Dim desc_rect = New Rectangle(x_pos, x, width_dynamic, desc_fontProperHeight)
                        e.Graphics.DrawString(desc, desc_font, textBrush, desc_rect, sf)
                        x = x + desc_fontProperHeight
                    End If

                    ' The trimmed value is stored back, so spaces or line breaks left after marker
                    ' removal take no room.
                    If barcode_print_prop.extratext1 <> "" Then
                        Dim extratext1_font = New Font("Arial", barcode_print_prop.extratext1_font, System.Drawing.FontStyle.Regular)
                        barcode_print_prop.extratext1 = barcode_print_prop.extratext1.Trim()
                        Dim extratext1_fontHeight As SizeF = e.Graphics.MeasureString(barcode_print_prop.extratext1, extratext1_font, width_dynamic)
                        Dim extratext1_fontProperHeight As Integer = extratext1_fontHeight.Height
                        Dim extratext1_rect = New Rectangle(x_pos, x, width_dynamic, extratext1_fontProperHeight)
                        e.Graphics.DrawString(barcode_print_prop.extratext1, extratext1_font, textBrush, extratext1_rect, sf)
                        x = x + extratext1_fontProperHeight
                    End If

                    ' Fixed text, the same on every label.
                    If barcode_print_prop.extratext2 <> "" Then
                        Dim extratext2_font = New Font("Arial", barcode_print_prop.extratext2_font, System.Drawing.FontStyle.Regular)
                        Dim extratext2_fontHeight As SizeF = e.Graphics.MeasureString(barcode_print_prop.extratext2, extratext2_font, width_dynamic)
                        Dim extratext2_fontProperHeight As Integer = extratext2_fontHeight.Height
                        Dim extratext2_rect = New Rectangle(x_pos, x, width_dynamic, extratext2_fontProperHeight)
                        e.Graphics.DrawString(barcode_print_prop.extratext2, extratext2_font, textBrush, extratext2_rect, sf)
                        x = x + extratext2_fontProperHeight
                    End If

                    ' Border from the label's top to the current cursor, one full pitch wide
                    ' including padding. It is drawn before the nickname line, so that line falls
                    ' below it.
                    If barcode_print_prop.rectangle = True Then
                        point2.X = x_pos + width_dynamic + barcode_print_prop.left + barcode_print_prop.right
                        point2.Y = x
                        Dim heightPrevious As Integer = point2.Y - point1.Y
                        e.Graphics.DrawRectangle(New Pen(Color.Black, 1), point1.X, point1.Y, point2.X - point1.X, point2.Y - point1.Y)
                    End If

                    ' Prints field 4, the serial text, not field 6.
                    If barcode_print_prop.nickname = True Then
                        Dim extratext1_font = New Font("Arial", barcode_print_prop.nickname_font, System.Drawing.FontStyle.Regular)
                        Dim extratext1_fontHeight As SizeF = e.Graphics.MeasureString(serial_text, extratext1_font, width_dynamic)
                        Dim extratext1_fontProperHeight As Integer = extratext1_fontHeight.Height
                        Dim extratext1_rect = New Rectangle(x_pos, x, width_dynamic, extratext1_fontProperHeight)
                        e.Graphics.DrawString(serial_text, extratext1_font, textBrush, extratext1_rect, sf)
                        x = x + extratext1_fontProperHeight
                    End If

                    ' After the last entry the index wraps to 0, printed_row counts one pass and
                    ' the row ends early. Example: 5 entries, 3 columns and Row 2 give rows of
                    ' entries 0-2, 3-4, 0-2, 3-4, then stop.
                    If printing_number >= barcode2print.GetUpperBound(0) Then
                        printing_number = 0
                        printed_row += 1
                        Exit For
                    Else
                        printing_number += 1
                    End If

                    ' The row ends once this label's right edge passes the page width; the next
                    ' row starts with the following entry.
                    If (x_pos + width_dynamic + barcode_print_prop.left + barcode_print_prop.right) > e.PageBounds.Width Then
                        Exit For
                    End If
                Next

                ' The next row's top is the bottom of the last label drawn in this row plus gap; a
                ' taller label in an earlier column is not taken into account.
                y = x + barcode_print_prop.gap
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End While
        ' Always a single page.
        e.HasMorePages = 0
    End Sub


End Class
