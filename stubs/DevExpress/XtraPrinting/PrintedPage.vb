' Stands in for DevExpress.XtraPrinting's document model: laid-out report pages, drawn with System.Drawing for printing, preview and images.
Imports System.Drawing.Printing

Namespace DevExpress.XtraPrinting

    ' One thing drawn on a page; all sizes in points (1/72 inch), from the page's top left corner.
    Friend Class PageItem
        Public Kind As String = "text"      ' text, line or image
        Public X As Double
        Public Y As Double
        Public W As Double
        Public H As Double
        Public Text As String = ""
        Public FontSize As Double = 9
        Public Bold As Boolean
        Public Align As Integer            ' 0 left, 1 centre, 2 right
        Public ImagePath As String = ""
    End Class

    Friend Class PrintedPage
        Public Width As Double
        Public Height As Double
        Public Items As New List(Of PageItem)

        Public Sub New(ByVal width As Double, ByVal height As Double)
            Me.Width = width
            Me.Height = height
        End Sub
    End Class

    ' Draws laid-out pages with System.Drawing (the machine's printer, the preview form, ExportToImage).
    Friend Class GdiPagePainter

        Public Const FontName As String = "DejaVu Sans"

        ' Draws a page; scale turns points into the Graphics' units (on a bitmap libgdiplus draws text
        ' wrongly with PageUnit = Point, so there coordinates are scaled and fonts sized in points).
        Public Shared Sub Paint(ByVal g As Graphics, ByVal page As PrintedPage, ByVal scale As Double)
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            Dim k As Single = CSng(scale)
            For Each it As PageItem In page.Items
                Dim rect As New RectangleF(CSng(it.X) * k, CSng(it.Y) * k, CSng(it.W) * k, CSng(it.H) * k)
                Select Case it.Kind
                    Case "line"
                        Using pen As New Pen(Color.Black, Math.Max(1.0F, 0.5F * k))
                            g.DrawLine(pen, rect.Left, rect.Top, rect.Right, rect.Bottom)
                        End Using
                    Case "image"
                        Try
                            Using img As Image = Image.FromFile(it.ImagePath)
                                g.DrawImage(img, rect)
                            End Using
                        Catch ex As Exception
                            ' A missing or unreadable picture leaves its place empty.
                        End Try
                    Case Else
                        Using f As New Font(FontName, CSng(it.FontSize), If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Point)
                            ' Typographic: no padding around the text, so it takes the width the layout measured; nothing is cut off.
                            Using sf As New StringFormat(StringFormat.GenericTypographic)
                                sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                                sf.Alignment = If(it.Align = 1, StringAlignment.Center, If(it.Align = 2, StringAlignment.Far, StringAlignment.Near))
                                sf.Trimming = StringTrimming.None
                                ' Where this Graphics draws the font wider than the layout measured it (printers), the text is drawn smaller to keep its place.
                                Dim drawn As Single = g.MeasureString(it.Text, f, New PointF(0, 0), sf).Width
                                If drawn > rect.Width + 2 * k AndAlso drawn > 0 Then
                                    Using small As New Font(FontName, CSng(it.FontSize) * (rect.Width + 2 * k) / drawn, f.Style, GraphicsUnit.Point)
                                        g.DrawString(it.Text, small, Brushes.Black, New RectangleF(rect.X, rect.Y, rect.Width + 2 * k, rect.Height + CSng(it.FontSize) * k), sf)
                                    End Using
                                    Continue For
                                End If
                                g.DrawString(it.Text, f, Brushes.Black, New RectangleF(rect.X, rect.Y, rect.Width + 2 * k, rect.Height + CSng(it.FontSize) * k), sf)
                            End Using
                        End Using
                End Select
            Next
        End Sub

        ' Renders a page to a white bitmap at the given resolution.
        Public Shared Function ToBitmap(ByVal page As PrintedPage, ByVal dpi As Single) As Bitmap
            Dim bmp As New Bitmap(Math.Max(1, CInt(page.Width / 72.0 * dpi)), Math.Max(1, CInt(page.Height / 72.0 * dpi)))
            bmp.SetResolution(dpi, dpi)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.PageUnit = GraphicsUnit.Pixel
                Paint(g, page, dpi / 72.0)
            End Using
            Return bmp
        End Function

        ' Sends the pages to a printer through System.Drawing.Printing. A printer name that is not
        ' installed on this machine (or an empty one) goes to the default printer.
        Public Shared Sub PrintPages(ByVal pages As List(Of PrintedPage), ByVal printerName As String, ByVal documentName As String)
            If pages.Count = 0 Then Exit Sub
            Using doc As New PrintDocument()
                doc.DocumentName = documentName
                If printerName <> "" Then
                    For Each installed As String In PrinterSettings.InstalledPrinters
                        If String.Equals(installed, printerName, StringComparison.OrdinalIgnoreCase) Then
                            doc.PrinterSettings.PrinterName = installed
                            Exit For
                        End If
                    Next
                End If
                Dim first As PrintedPage = pages(0)
                doc.DefaultPageSettings.PaperSize = New PaperSize("Report", CInt(Math.Ceiling(first.Width / 72.0 * 100)), CInt(Math.Ceiling(first.Height / 72.0 * 100)))
                doc.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
                doc.OriginAtMargins = False
                Dim index As Integer = 0
                AddHandler doc.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                              ' On a printer (libgdiplus over CUPS) text is placed right only in points.
                                              e.Graphics.PageUnit = GraphicsUnit.Point
                                              Paint(e.Graphics, pages(index), 1.0)
                                              index += 1
                                              e.HasMorePages = index < pages.Count
                                          End Sub
                doc.Print()
            End Using
        End Sub

    End Class

End Namespace
