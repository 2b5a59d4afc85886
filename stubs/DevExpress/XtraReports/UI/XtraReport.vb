' Stands in for DevExpress.XtraReports.UI.XtraReport: loads a plain XML layout (xreports\*.repx), binds DataSource, exports the bound data to PDF or a picture.
Imports System.IO
Imports System.Xml.Linq
Imports DevExpress.XtraPrinting

Namespace DevExpress.XtraReports.UI

    Public Class XtraReport
        Inherits System.ComponentModel.Component

        ' The data the report prints: a DataSet, DataTable, DataView or a list of objects.
        Public Property DataSource As Object
        ' Set by the layout file; the program picks its query by it (clsReportDB.setReportDataSource).
        Public Property Tag As Object
        Public Property Name As String = ""

        Friend Layout As New ReportLayout

        Public Sub New()
        End Sub

        ''' <summary>Loads the layout file. The file is the plain XML layout described in ReportLayout;
        ''' any other XML file gives its root element's Tag and Name and prints every bound field.</summary>
        Public Shared Function FromFile(ByVal path As String, ByVal loadState As Boolean) As XtraReport
            Dim found As String = ResolvePath(path)
            If found = "" Then Throw New FileNotFoundException("Report layout file not found: " & path, path)
            Dim rpt As New XtraReport
            rpt.Layout = ReportLayout.Load(found)
            rpt.Tag = rpt.Layout.Tag
            rpt.Name = rpt.Layout.Name
            Return rpt
        End Function

        ' The program writes Windows paths (backslashes, any letter case); find the file they mean here.
        Friend Shared Function ResolvePath(ByVal path As String) As String
            If String.IsNullOrEmpty(path) Then Return ""
            If File.Exists(path) Then Return path
            Dim unixPath As String = path.Replace("\"c, "/"c)
            Dim tries As New List(Of String) From {unixPath}
            If Not System.IO.Path.IsPathRooted(unixPath) Then tries.Add(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, unixPath))
            For Each p As String In tries
                If File.Exists(p) Then Return p
                ' Walk the path one part at a time, matching each part without regard to case.
                Dim parts() As String = p.Split("/"c)
                Dim cur As String = If(p.StartsWith("/"), "/", If(System.IO.Path.IsPathRooted(p), parts(0) & "/", "."))
                Dim ok As Boolean = True
                For i As Integer = If(System.IO.Path.IsPathRooted(p) AndAlso Not p.StartsWith("/"), 1, 0) To parts.Length - 1
                    If parts(i) = "" OrElse parts(i) = "." Then Continue For
                    Dim nextPath As String = System.IO.Path.Combine(cur, parts(i))
                    If Directory.Exists(nextPath) OrElse File.Exists(nextPath) Then
                        cur = nextPath
                        Continue For
                    End If
                    Dim match As String = Nothing
                    Dim part As String = parts(i)
                    If Directory.Exists(cur) Then
                        match = Directory.GetFileSystemEntries(cur).FirstOrDefault(Function(x) String.Equals(System.IO.Path.GetFileName(x), part, StringComparison.OrdinalIgnoreCase))
                    End If
                    If match Is Nothing Then
                        ok = False
                        Exit For
                    End If
                    cur = match
                Next
                If ok AndAlso File.Exists(cur) Then Return cur
            Next
            Return ""
        End Function

        ' Lays the bound data out on pages.
        Friend Function CreatePages() As List(Of PrintedPage)
            Return New ReportLayoutEngine(Layout, DataSource).Run()
        End Function

        Friend ReadOnly Property DocumentName As String
            Get
                If Name <> "" Then Return Name
                Return "report"
            End Get
        End Property

        Public Sub ExportToPdf(ByVal path As String)
            PdfPageWriter.Write(CreatePages(), path, DocumentName)
        End Sub

        ' Writes the pages as one HTML document, each text at its place on its page. The stream stays open.
        Public Sub ExportToHtml(ByVal stream As Stream)
            Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Using w As New StreamWriter(stream, New System.Text.UTF8Encoding(False), 4096, True)
                w.WriteLine("<!DOCTYPE html><html><head><meta charset=""utf-8""><title>" & System.Net.WebUtility.HtmlEncode(DocumentName) & "</title></head><body style=""font-family:'DejaVu Sans',sans-serif"">")
                For Each p As PrintedPage In CreatePages()
                    w.WriteLine(String.Format(inv, "<div style=""position:relative;width:{0:0.#}pt;height:{1:0.#}pt;border:1px solid #ccc;margin-bottom:8pt"">", p.Width, p.Height))
                    For Each it As PageItem In p.Items
                        If it.Kind = "line" Then
                            w.WriteLine(String.Format(inv, "<div style=""position:absolute;left:{0:0.#}pt;top:{1:0.#}pt;width:{2:0.#}pt;border-top:0.5pt solid black""></div>", it.X, it.Y, it.W))
                        ElseIf it.Kind = "text" Then
                            w.WriteLine(String.Format(inv, "<div style=""position:absolute;left:{0:0.#}pt;top:{1:0.#}pt;width:{2:0.#}pt;font-size:{3:0.#}pt;font-weight:{4};text-align:{5};white-space:nowrap"">{6}</div>",
                                                      it.X, it.Y, it.W, it.FontSize, If(it.Bold, "bold", "normal"), If(it.Align = 1, "center", If(it.Align = 2, "right", "left")), System.Net.WebUtility.HtmlEncode(it.Text)))
                        End If
                    Next
                    w.WriteLine("</div>")
                Next
                w.WriteLine("</body></html>")
            End Using
        End Sub

        ' Writes every page, one under the other, as one picture in the options' format.
        Public Sub ExportToImage(ByVal path As String, ByVal options As ImageExportOptions)
            Dim pages As List(Of PrintedPage) = CreatePages()
            Dim format As System.Drawing.Imaging.ImageFormat = If(options Is Nothing OrElse options.Format Is Nothing, System.Drawing.Imaging.ImageFormat.Png, options.Format)
            Dim dpi As Single = 96
            Dim bitmaps As New List(Of Bitmap)
            Try
                For Each p As PrintedPage In pages
                    bitmaps.Add(GdiPagePainter.ToBitmap(p, dpi))
                Next
                Dim w As Integer = If(bitmaps.Count = 0, 1, bitmaps.Max(Function(b) b.Width))
                Dim h As Integer = Math.Max(1, bitmaps.Sum(Function(b) b.Height))
                Using all As New Bitmap(w, h)
                    Using g As Graphics = Graphics.FromImage(all)
                        g.Clear(Color.White)
                        Dim y As Integer = 0
                        For Each b As Bitmap In bitmaps
                            g.DrawImageUnscaled(b, 0, y)
                            y += b.Height
                        Next
                    End Using
                    all.Save(path, format)
                End Using
            Finally
                For Each b As Bitmap In bitmaps
                    b.Dispose()
                Next
            End Try
        End Sub

    End Class

End Namespace
