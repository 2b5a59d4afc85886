' Stands in for DevExpress.XtraPrinting's PDF export: writes laid-out report pages with PDFsharp 6 (fonts read from /usr/share/fonts).
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DevExpress.XtraPrinting

    ' PDFsharp's Core build finds no fonts by itself on Linux: this resolver reads the TrueType files
    ' under /usr/share/fonts (DejaVu from Debian's fonts-dejavu-core; Liberation when installed).
    Friend Class SystemFontResolver
        Implements IFontResolver

        Private Shared ReadOnly fontFiles As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly lockObj As New Object

        Public Shared Sub EnsureInstalled()
            SyncLock lockObj
                Try
                    If GlobalFontSettings.FontResolver Is Nothing Then
                        GlobalFontSettings.FontResolver = New SystemFontResolver
                    End If
                Catch ex As InvalidOperationException
                    ' Another resolver was already set and used: keep it.
                End Try
            End SyncLock
        End Sub

        Private Shared Sub LoadFileList()
            If fontFiles.Count > 0 Then Exit Sub
            For Each root As String In New String() {"/usr/share/fonts", "/usr/local/share/fonts", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Fonts))}
                Try
                    If root <> "" AndAlso Directory.Exists(root) Then
                        For Each f As String In Directory.GetFiles(root, "*.ttf", SearchOption.AllDirectories)
                            Dim key As String = Path.GetFileNameWithoutExtension(f).Replace(" ", "").ToLowerInvariant()
                            If Not fontFiles.ContainsKey(key) Then fontFiles.Add(key, f)
                        Next
                    End If
                Catch ex As Exception
                End Try
            Next
        End Sub

        ' The file of a family in a style, e.g. "dejavusans" + bold -> DejaVuSans-Bold.ttf.
        Private Shared Function FindFile(ByVal family As String, ByVal bold As Boolean, ByVal italic As Boolean, ByRef styled As Boolean) As String
            Dim suffixes As New List(Of String)
            If bold AndAlso italic Then suffixes.AddRange({"-bolditalic", "-boldoblique", "bi", "z"})
            If bold AndAlso Not italic Then suffixes.AddRange({"-bold", "bd", "b"})
            If italic AndAlso Not bold Then suffixes.AddRange({"-italic", "-oblique", "i"})
            Dim styledCount As Integer = suffixes.Count
            suffixes.AddRange({"", "-regular", "-book"})
            For i As Integer = 0 To suffixes.Count - 1
                If fontFiles.ContainsKey(family & suffixes(i)) Then
                    styled = i < styledCount
                    Return fontFiles(family & suffixes(i))
                End If
            Next
            Return ""
        End Function

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            SyncLock lockObj
                LoadFileList()
            End SyncLock
            Dim family As String = If(familyName, "").Replace(" ", "").ToLowerInvariant()
            Dim candidates As New List(Of String) From {family}
            Select Case family
                Case "couriernew", "courier", "consolas", "lucidaconsole", "monospace"
                    candidates.AddRange({"liberationmono", "dejavusansmono"})
                Case "timesnewroman", "times", "georgia", "serif"
                    candidates.AddRange({"liberationserif", "dejavuserif"})
                Case Else
                    candidates.AddRange({"liberationsans", "dejavusans"})
            End Select
            For Each c As String In candidates
                Dim styled As Boolean = False
                Dim exact As String = FindFile(c, isBold, isItalic, styled)
                If exact <> "" Then
                    ' A regular file standing for a bold or italic face is drawn with simulation.
                    Return New FontResolverInfo(exact, isBold AndAlso Not styled, isItalic AndAlso Not styled)
                End If
            Next
            If fontFiles.Count > 0 Then
                Return New FontResolverInfo(fontFiles.Values.First(), isBold, isItalic)
            End If
            Return Nothing
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function
    End Class

    ' Text widths for the layout, measured with the same fonts the PDF embeds.
    Friend Class TextMeasure
        Private Shared gfx As XGraphics
        Private Shared ReadOnly fonts As New Dictionary(Of String, XFont)
        Private Shared ReadOnly lockObj As New Object

        Public Const FontName As String = "DejaVu Sans"

        Public Shared Function GetXFont(ByVal size As Double, ByVal bold As Boolean) As XFont
            SyncLock lockObj
                SystemFontResolver.EnsureInstalled()
                Dim key As String = size.ToString(Globalization.CultureInfo.InvariantCulture) & If(bold, "b", "")
                If Not fonts.ContainsKey(key) Then
                    fonts(key) = New XFont(FontName, size, If(bold, XFontStyleEx.Bold, XFontStyleEx.Regular))
                End If
                Return fonts(key)
            End SyncLock
        End Function

        Public Shared Function Width(ByVal text As String, ByVal size As Double, ByVal bold As Boolean) As Double
            If text = "" Then Return 0
            Dim f As XFont = GetXFont(size, bold)
            SyncLock lockObj
                If gfx Is Nothing Then gfx = XGraphics.CreateMeasureContext(New XSize(2000, 2000), XGraphicsUnit.Point, XPageDirection.Downwards)
                Return gfx.MeasureString(text, f).Width
            End SyncLock
        End Function
    End Class

    ' Writes laid-out pages to a PDF file.
    Friend Class PdfPageWriter

        Public Shared Sub Write(ByVal pages As List(Of PrintedPage), ByVal path As String, ByVal title As String)
            Dim doc As New PdfDocument()
            doc.Info.Title = title
            For Each p As PrintedPage In pages
                Dim pdfPage As PdfPage = doc.AddPage()
                pdfPage.Width = XUnit.FromPoint(p.Width)
                pdfPage.Height = XUnit.FromPoint(p.Height)
                Using gfx As XGraphics = XGraphics.FromPdfPage(pdfPage)
                    For Each it As PageItem In p.Items
                        Select Case it.Kind
                            Case "line"
                                gfx.DrawLine(New XPen(XColors.Black, 0.5), it.X, it.Y, it.X + it.W, it.Y + it.H)
                            Case "image"
                                Try
                                    Using img As XImage = XImage.FromFile(it.ImagePath)
                                        gfx.DrawImage(img, it.X, it.Y, it.W, it.H)
                                    End Using
                                Catch ex As Exception
                                    ' A missing or unreadable picture leaves its place empty.
                                End Try
                            Case Else
                                Dim fmt As XStringFormat = If(it.Align = 1, XStringFormats.TopCenter, If(it.Align = 2, XStringFormats.TopRight, XStringFormats.TopLeft))
                                gfx.DrawString(it.Text, TextMeasure.GetXFont(it.FontSize, it.Bold), XBrushes.Black, New XRect(it.X, it.Y, it.W, it.H), fmt)
                        End Select
                    Next
                End Using
            Next
            If doc.PageCount = 0 Then doc.AddPage()
            Dim dir As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(path))
            If dir <> "" AndAlso Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            doc.Save(path)
        End Sub

    End Class

End Namespace
