' Stand-in for the RDL engine behind ReportingCloud.Viewer (no RDL engine is served). A plain
' renderer: it reads the report definition, runs each data set's query on its SQL Server data source
' and writes the constant texts (title, company, dates) and the rows as HTML, CSV, PDF or text.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace ReportingCloud.Viewer

    Friend Class RdlReport
        Friend ReadOnly Texts As New List(Of String)
        Friend ReadOnly Tables As New List(Of DataTable)

        Private Shared Function Named(ByVal parent As XElement, ByVal name As String) As IEnumerable(Of XElement)
            Return parent.Descendants().Where(Function(e) e.Name.LocalName = name)
        End Function

        Private Shared Function Child(ByVal parent As XElement, ByVal name As String) As String
            Dim e As XElement = parent.Elements().FirstOrDefault(Function(x) x.Name.LocalName = name)
            Return If(e Is Nothing, "", e.Value)
        End Function

        ''' <summary>Reads the definition and fills the texts and the data of every data set.</summary>
        Friend Sub New(ByVal rdl As String, ByVal parameters As String)
            If String.IsNullOrEmpty(rdl) Then Throw New InvalidOperationException("The report has no definition (SourceRdl is empty).")
            Dim doc As XDocument = XDocument.Parse(rdl)
            Dim regions As String() = {"Table", "Tablix", "Matrix", "List", "Chart"}
            For Each tb As XElement In Named(doc.Root, "Textbox")
                If tb.Ancestors().Any(Function(a) regions.Contains(a.Name.LocalName)) Then Continue For
                Dim v As String = Child(tb, "Value")
                If v = "" Then v = String.Concat(Named(tb, "Value").Select(Function(x) x.Value))
                If v.Trim() <> "" AndAlso Not v.StartsWith("=") Then Texts.Add(v.Trim())
            Next

            Dim args As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each pair As String In If(parameters, "").Split("&"c)
                Dim i As Integer = pair.IndexOf("="c)
                If i > 0 Then args(pair.Substring(0, i)) = Uri.UnescapeDataString(pair.Substring(i + 1))
            Next

            Dim sources As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each ds As XElement In Named(doc.Root, "DataSource")
                Dim cp As XElement = Named(ds, "ConnectionProperties").FirstOrDefault()
                If cp Is Nothing Then Continue For
                Dim provider As String = Child(cp, "DataProvider")
                If provider <> "" AndAlso Not provider.Equals("SQL", StringComparison.OrdinalIgnoreCase) Then
                    Throw New NotSupportedException("Data provider " & provider & " is not supported; only SQL is.")
                End If
                sources(CStr(ds.Attribute("Name"))) = Child(cp, "ConnectString")
            Next

            For Each dset As XElement In Named(doc.Root, "DataSet")
                Dim q As XElement = Named(dset, "Query").FirstOrDefault()
                If q Is Nothing Then Continue For
                Dim cs As String = Nothing
                If Not sources.TryGetValue(Child(q, "DataSourceName"), cs) Then Throw New InvalidOperationException("The data set " & CStr(dset.Attribute("Name")) & " names no known data source.")
                Dim table As New DataTable(CStr(dset.Attribute("Name")))
                Using conn As New SqlConnection(cs)
                    Using cmd As New SqlCommand(Child(q, "CommandText"), conn)
                        For Each qp As XElement In Named(q, "QueryParameter")
                            Dim name As String = CStr(qp.Attribute("Name"))
                            Dim value As String = Child(qp, "Value")
                            Dim m As Match = Regex.Match(value, "^=Parameters!(\w+)\.Value$")
                            If m.Success Then value = If(args.ContainsKey(m.Groups(1).Value), args(m.Groups(1).Value), Nothing)
                            cmd.Parameters.AddWithValue(If(name.StartsWith("@"), name, "@" & name), If(CObj(value), DBNull.Value))
                        Next
                        Using adp As New SqlDataAdapter(cmd)
                            adp.Fill(table)
                        End Using
                    End Using
                End Using
                ' The report's field names head the columns.
                For Each f As XElement In Named(dset, "Field")
                    Dim col As String = Child(f, "DataField")
                    Dim fieldName As String = CStr(f.Attribute("Name"))
                    If col <> "" AndAlso table.Columns.Contains(col) AndAlso Not table.Columns.Contains(fieldName) Then table.Columns(col).ColumnName = fieldName
                Next
                Tables.Add(table)
            Next
        End Sub

        Friend Function ToHtml() As String
            Dim sb As New StringBuilder("<html><head><meta charset=""utf-8""></head><body>")
            For Each t As String In Texts
                sb.Append("<p>").Append(Net.WebUtility.HtmlEncode(t)).Append("</p>")
            Next
            For Each table As DataTable In Tables
                sb.Append("<table border=""1"" cellspacing=""0"" cellpadding=""3""><tr>")
                For Each c As DataColumn In table.Columns
                    sb.Append("<th>").Append(Net.WebUtility.HtmlEncode(c.ColumnName)).Append("</th>")
                Next
                sb.Append("</tr>")
                For Each r As DataRow In table.Rows
                    sb.Append("<tr>")
                    For Each v As Object In r.ItemArray
                        sb.Append("<td>").Append(Net.WebUtility.HtmlEncode(Convert.ToString(v))).Append("</td>")
                    Next
                    sb.Append("</tr>")
                Next
                sb.Append("</table>")
            Next
            Return sb.Append("</body></html>").ToString()
        End Function

        Private Shared Function CsvField(ByVal v As Object) As String
            Dim s As String = Convert.ToString(v)
            If s.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then s = """" & s.Replace("""", """""") & """"
            Return s
        End Function

        Friend Function ToCsv() As String
            Dim sb As New StringBuilder()
            For Each table As DataTable In Tables
                If sb.Length > 0 Then sb.AppendLine()
                sb.AppendLine(String.Join(",", table.Columns.Cast(Of DataColumn)().Select(Function(c) CsvField(c.ColumnName))))
                For Each r As DataRow In table.Rows
                    sb.AppendLine(String.Join(",", r.ItemArray.Select(AddressOf CsvField)))
                Next
            Next
            Return sb.ToString()
        End Function

        ''' <summary>The report as lines of plain text, columns padded to their widest value.</summary>
        Friend Function ToLines() As List(Of String)
            Dim lines As New List(Of String)(Texts)
            For Each table As DataTable In Tables
                lines.Add("")
                Dim widths As Integer() = table.Columns.Cast(Of DataColumn)().Select(Function(c) Math.Min(40, Math.Max(c.ColumnName.Length, table.Rows.Cast(Of DataRow)().Select(Function(r) Convert.ToString(r(c)).Length).DefaultIfEmpty(0).Max()))).ToArray()
                Dim fmt As Func(Of IEnumerable(Of String), String) = Function(vals) String.Join("  ", vals.Select(Function(v, i) Left(v, widths(i)).PadRight(widths(i)))).TrimEnd()
                lines.Add(fmt(table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
                lines.Add(fmt(widths.Select(Function(w) New String("-"c, w))))
                For Each r As DataRow In table.Rows
                    lines.Add(fmt(r.ItemArray.Select(Function(v) Convert.ToString(v))))
                Next
            Next
            Return lines
        End Function

        ''' <summary>A PDF of the text lines: A4 landscape pages, 8-point Courier (a standard PDF font, nothing embedded).</summary>
        Friend Function ToPdf() As Byte()
            Const PerPage As Integer = 56
            Dim lines As List(Of String) = ToLines()
            Dim pages As New List(Of List(Of String))
            For i As Integer = 0 To Math.Max(0, lines.Count - 1) Step PerPage
                pages.Add(lines.Skip(i).Take(PerPage).ToList())
            Next
            Dim objects As New List(Of String)
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
            objects.Add("")   ' the page tree, filled in below
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>")
            Dim kids As New List(Of String)
            For Each page As List(Of String) In pages
                Dim content As New StringBuilder("BT /F1 8 Tf 9 TL 30 565 Td")
                For Each l As String In page
                    Dim safe As New StringBuilder()
                    For Each ch As Char In l
                        If ch = "("c OrElse ch = ")"c OrElse ch = "\"c Then safe.Append("\"c)
                        safe.Append(If(AscW(ch) < 32 OrElse AscW(ch) > 126, "?"c, ch))
                    Next
                    content.Append(" (").Append(safe).Append(") ' ")
                Next
                content.Append(" ET")
                objects.Add("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content.ToString() & vbLf & "endstream")
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 842 595] /Resources << /Font << /F1 3 0 R >> >> /Contents " & objects.Count & " 0 R >>")
                kids.Add(objects.Count & " 0 R")
            Next
            objects(1) = "<< /Type /Pages /Kids [" & String.Join(" ", kids) & "] /Count " & kids.Count & " >>"
            Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Integer)
            For i As Integer = 0 To objects.Count - 1
                offsets.Add(pdf.Length)
                pdf.Append(i + 1).Append(" 0 obj" & vbLf).Append(objects(i)).Append(vbLf & "endobj" & vbLf)
            Next
            Dim xref As Integer = pdf.Length
            pdf.Append("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o As Integer In offsets
                pdf.Append(o.ToString("0000000000")).Append(" 00000 n " & vbLf)
            Next
            pdf.Append("trailer" & vbLf & "<< /Size " & (objects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
            Return Encoding.ASCII.GetBytes(pdf.ToString())
        End Function
    End Class

End Namespace
