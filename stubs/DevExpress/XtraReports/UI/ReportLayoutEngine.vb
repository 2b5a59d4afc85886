' Stands in for DevExpress.XtraReports' document creation: lays the bound rows and fields out on pages, as the layout file names them.
Imports System.ComponentModel
Imports System.Globalization
Imports DevExpress.XtraPrinting

Namespace DevExpress.XtraReports.UI

    Friend Class ReportLayoutEngine
        Private ReadOnly layout As ReportLayout
        Private ReadOnly tables As List(Of DataTable)
        Private ReadOnly pages As New List(Of PrintedPage)
        Private cur As PrintedPage
        Private y As Double
        Private pageW As Double
        Private pageH As Double
        Private margin As Double
        Private bodySize As Double
        Private roll As Boolean

        Public Sub New(ByVal layout As ReportLayout, ByVal dataSource As Object)
            Me.layout = layout
            Me.tables = ToTables(dataSource)
            Select Case layout.Paper.Trim().ToLowerInvariant()
                Case "80mm", "roll80", "80"
                    pageW = 80 / 25.4 * 72 : pageH = 0 : roll = True
                Case "58mm", "roll58", "58"
                    pageW = 58 / 25.4 * 72 : pageH = 0 : roll = True
                Case "letter"
                    pageW = 612 : pageH = 792
                Case Else
                    pageW = 595.3 : pageH = 841.9
            End Select
            If layout.Landscape AndAlso Not roll Then
                Dim t As Double = pageW : pageW = pageH : pageH = t
            End If
            margin = If(roll, 8, 36)
            bodySize = If(roll, 8, 9)
        End Sub

        ' The bound data as tables: a DataSet gives its tables, a list of objects one table of their properties.
        Private Shared Function ToTables(ByVal src As Object) As List(Of DataTable)
            Dim list As New List(Of DataTable)
            If src Is Nothing Then Return list
            If TypeOf src Is DataSet Then
                For Each t As DataTable In CType(src, DataSet).Tables
                    list.Add(t)
                Next
            ElseIf TypeOf src Is DataTable Then
                list.Add(CType(src, DataTable))
            ElseIf TypeOf src Is DataView Then
                list.Add(CType(src, DataView).ToTable())
            ElseIf TypeOf src Is IListSource Then
                Return ToTables(CType(src, IListSource).GetList())
            ElseIf TypeOf src Is IEnumerable AndAlso Not TypeOf src Is String Then
                Dim t As New DataTable("data")
                For Each item As Object In CType(src, IEnumerable)
                    If item Is Nothing Then Continue For
                    If TypeOf item Is DataRowView Then item = CType(item, DataRowView).Row
                    If TypeOf item Is DataRow Then
                        Dim r As DataRow = CType(item, DataRow)
                        If t.Columns.Count = 0 Then t = r.Table.Clone()
                        t.ImportRow(r)
                    Else
                        AddObjectRow(t, item)
                    End If
                Next
                list.Add(t)
            Else
                Dim t As New DataTable(src.GetType().Name)
                AddObjectRow(t, src)
                list.Add(t)
            End If
            Return list
        End Function

        Private Shared Sub AddObjectRow(ByVal t As DataTable, ByVal item As Object)
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
            For Each p As PropertyDescriptor In props
                If Not t.Columns.Contains(p.Name) Then t.Columns.Add(p.Name, GetType(Object))
            Next
            Dim r As DataRow = t.NewRow()
            For Each p As PropertyDescriptor In props
                Try
                    r(p.Name) = If(p.GetValue(item), DBNull.Value)
                Catch ex As Exception
                End Try
            Next
            t.Rows.Add(r)
        End Sub

        ' A table by name ("a|b": the first that is there), or by a relation the code made:
        ' "parent:rel" / "child:rel" (for tables the code leaves unnamed).
        Private Function FindTable(ByVal name As String) As DataTable
            If name = "" Then Return Nothing
            For Each one As String In name.Split("|"c)
                Dim n As String = one.Trim()
                Dim colon As Integer = n.IndexOf(":"c)
                If colon > 0 Then
                    Dim side As String = n.Substring(0, colon).ToLowerInvariant()
                    Dim relName As String = n.Substring(colon + 1)
                    For Each t As DataTable In tables
                        For Each rel As DataRelation In t.ParentRelations
                            If String.Equals(rel.RelationName, relName, StringComparison.OrdinalIgnoreCase) Then Return If(side = "parent", rel.ParentTable, rel.ChildTable)
                        Next
                    Next
                    Continue For
                End If
                Dim found As DataTable = tables.FirstOrDefault(Function(t) String.Equals(t.TableName, n, StringComparison.OrdinalIgnoreCase))
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        ' With no bands in the layout every table is printed: one-row tables as fields, others as rows.
        Private Function GenericBands() As List(Of LayoutBand)
            Dim bands As New List(Of LayoutBand)
            For Each t As DataTable In tables
                Dim b As New LayoutBand With {.Table = t.TableName, .Kind = If(t.Rows.Count = 1, "Fields", "Rows")}
                b.Fields = AutoFields(t, If(b.Kind = "Rows", 10, 1000), b.Kind = "Rows")
                bands.Add(b)
            Next
            Return bands
        End Function

        ' The fields a band without a field list prints: the table's columns, less pictures and
        ' internal keys (…uuid), at most max of them; decimal columns are totalled in rows.
        Private Shared Function AutoFields(ByVal t As DataTable, ByVal max As Integer, ByVal totals As Boolean) As List(Of LayoutField)
            Dim list As New List(Of LayoutField)
            For Each c As DataColumn In t.Columns
                If c.DataType Is GetType(Byte()) OrElse c.ColumnName.ToLowerInvariant().EndsWith("uuid") Then Continue For
                If list.Count >= max Then Exit For
                Dim numeric As Boolean = c.DataType Is GetType(Decimal) OrElse c.DataType Is GetType(Double) OrElse c.DataType Is GetType(Single)
                list.Add(New LayoutField With {.Name = c.ColumnName, .Total = If(numeric AndAlso totals, "Sum", "")})
            Next
            Return list
        End Function

        Public Function Run() As List(Of PrintedPage)
            Dim bands As List(Of LayoutBand) = If(layout.Bands.Count > 0, layout.Bands, GenericBands())
            Dim master As DataTable = FindTable(layout.Master)
            NewPage()
            If master Is Nothing OrElse master.Rows.Count = 0 Then
                RenderBands(bands, Nothing, master)
            Else
                For i As Integer = 0 To master.Rows.Count - 1
                    If i > 0 Then
                        If roll OrElse Not layout.NewPagePerMaster Then
                            EnsureSpace(bodySize * 6)
                            y += bodySize * 1.5
                            AddLine(margin, y, pageW - 2 * margin, 0)
                            y += bodySize * 1.5
                            If roll Then AddTitle()
                        Else
                            NewPage()
                        End If
                    End If
                    RenderBands(bands, master.Rows(i), master)
                Next
            End If
            If roll Then cur.Height = Math.Max(72, y + margin)
            Return pages
        End Function

        Private Sub NewPage()
            cur = New PrintedPage(pageW, If(roll, 0, pageH))
            pages.Add(cur)
            y = margin
            If pages.Count = 1 OrElse Not roll Then AddTitle()
        End Sub

        Private Sub AddTitle()
            If layout.Title = "" Then Exit Sub
            Dim size As Double = bodySize + If(roll, 3, 5)
            For Each l As String In Wrap(layout.Title, pageW - 2 * margin, size, True)
                AddText(margin, y, pageW - 2 * margin, l, size, True, 1)
                y += size * 1.3
            Next
            y += bodySize * 0.6
        End Sub

        ' Starts a new sheet when the next h points do not fit (roll paper just grows).
        Private Function EnsureSpace(ByVal h As Double) As Boolean
            If roll OrElse y + h <= pageH - margin Then Return False
            NewPage()
            Return True
        End Function

        Private Sub AddText(ByVal x As Double, ByVal yy As Double, ByVal w As Double, ByVal text As String, ByVal size As Double, ByVal bold As Boolean, ByVal align As Integer)
            cur.Items.Add(New PageItem With {.Kind = "text", .X = x, .Y = yy, .W = w, .H = size * 1.25, .Text = text, .FontSize = size, .Bold = bold, .Align = align})
        End Sub

        Private Sub AddLine(ByVal x As Double, ByVal yy As Double, ByVal w As Double, ByVal h As Double)
            cur.Items.Add(New PageItem With {.Kind = "line", .X = x, .Y = yy, .W = w, .H = h})
        End Sub

        Private Shared Function AlignOf(ByVal s As String, ByVal dflt As Integer) As Integer
            Select Case s.ToLowerInvariant()
                Case "center", "centre" : Return 1
                Case "right" : Return 2
                Case "left" : Return 0
            End Select
            Return dflt
        End Function

        Private Sub RenderBands(ByVal bands As List(Of LayoutBand), ByVal masterRow As DataRow, ByVal master As DataTable)
            For Each b As LayoutBand In bands
                Select Case b.Kind.ToLowerInvariant()
                    Case "text"
                        Dim size As Double = If(b.FontSize > 0, b.FontSize, bodySize)
                        For Each l As String In Wrap(b.Text, pageW - 2 * margin, size, b.Bold)
                            EnsureSpace(size * 1.3)
                            AddText(margin, y, pageW - 2 * margin, l, size, b.Bold, AlignOf(b.Align, 0))
                            y += size * 1.3
                        Next
                        y += bodySize * 0.5
                    Case "rows"
                        ' A table the bound data does not have prints nothing.
                        If b.Table = "" OrElse FindTable(b.Table) IsNot Nothing Then RenderRows(b, RowsFor(b, masterRow, master))
                    Case "rest"
                        ' Every bound table that no other band of the layout names.
                        Dim named As New List(Of DataTable)
                        For Each other As LayoutBand In bands
                            If other.Table <> "" Then named.Add(FindTable(other.Table))
                        Next
                        For Each g As LayoutBand In GenericBands().Where(Function(x) Not named.Contains(FindTable(x.Table)))
                            If g.Kind = "Rows" Then RenderRows(g, RowsFor(g, Nothing, Nothing)) Else RenderFields(g, FindTable(g.Table).Rows(0))
                        Next
                    Case Else
                        Dim rows As List(Of DataRow) = RowsFor(b, masterRow, master)
                        If rows.Count > 0 Then RenderFields(b, rows(0))
                End Select
            Next
        End Sub

        ' The rows a band prints: the master row itself, its child rows, or the whole table.
        Private Function RowsFor(ByVal b As LayoutBand, ByVal masterRow As DataRow, ByVal master As DataTable) As List(Of DataRow)
            Dim t As DataTable = FindTable(b.Table)
            If t Is Nothing AndAlso b.Table = "" AndAlso tables.Count > 0 Then t = tables(0)
            If t Is Nothing Then Return New List(Of DataRow)
            If masterRow IsNot Nothing Then
                If t Is master Then Return New List(Of DataRow) From {masterRow}
                For Each rel As DataRelation In t.ParentRelations
                    If rel.ParentTable Is master Then Return masterRow.GetChildRows(rel).ToList()
                Next
            End If
            Return t.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted).ToList()
        End Function

        ' A copy of the rows with the layout's expression fields added as computed columns.
        Private Shared Function WorkTable(ByVal rows As List(Of DataRow), ByVal b As LayoutBand) As DataTable
            Dim src As DataTable = If(rows.Count > 0, rows(0).Table, New DataTable)
            Dim work As New DataTable
            For Each c As DataColumn In src.Columns
                work.Columns.Add(c.ColumnName, c.DataType)
            Next
            For Each r As DataRow In rows
                work.Rows.Add(r.ItemArray)
            Next
            For Each f As LayoutField In b.Fields
                If f.Expression = "" Then Continue For
                Try
                    If work.Columns.Contains(f.Name) Then work.Columns.Remove(f.Name)
                    work.Columns.Add(f.Name, GetType(Decimal), f.Expression)
                Catch ex As Exception
                    ' An expression over columns the data does not have prints nothing.
                    If Not work.Columns.Contains(f.Name) Then work.Columns.Add(f.Name, GetType(String))
                End Try
            Next
            Return work
        End Function

        Private Shared Function IsNumericType(ByVal t As Type) As Boolean
            Return t Is GetType(Decimal) OrElse t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(Integer) OrElse t Is GetType(Long) OrElse t Is GetType(Short) OrElse t Is GetType(Byte)
        End Function

        Friend Shared Function FormatValue(ByVal v As Object, ByVal fmt As String) As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            If TypeOf v Is Byte() Then Return ""
            If fmt <> "" Then
                If TypeOf v Is String Then
                    Dim d As Decimal
                    Dim dt As Date
                    Dim s As String = CStr(v)
                    If Decimal.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, d) AndAlso "NnFfCc#0".IndexOf(fmt(0)) >= 0 Then Return d.ToString(fmt)
                    If Date.TryParse(s, dt) AndAlso "dMyHhm".IndexOf(fmt(0)) >= 0 Then Return dt.ToString(fmt)
                    Return s
                End If
                If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(fmt, CultureInfo.CurrentCulture)
                Return v.ToString()
            End If
            If TypeOf v Is Date Then
                Dim dt As Date = CDate(v)
                Return If(dt.TimeOfDay = TimeSpan.Zero, dt.ToString("dd/MM/yyyy"), dt.ToString("dd/MM/yyyy HH:mm"))
            End If
            If TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Single Then Return CType(v, IFormattable).ToString("#,##0.00", CultureInfo.CurrentCulture)
            Return v.ToString()
        End Function

        ' Prints one row as "Caption: value" lines, or values only when Captions="false".
        Private Sub RenderFields(ByVal b As LayoutBand, ByVal row As DataRow)
            Dim work As DataTable = WorkTable(New List(Of DataRow) From {row}, b)
            Dim r As DataRow = work.Rows(0)
            Dim fields As List(Of LayoutField) = b.Fields
            If fields.Count = 0 Then fields = AutoFields(work, 1000, False)
            Dim size As Double = If(b.FontSize > 0, b.FontSize, bodySize)
            Dim width As Double = pageW - 2 * margin
            Dim capW As Double = If(b.Captions, width * If(roll, 0.4, 0.28), 0)
            For Each f As LayoutField In fields
                If Not work.Columns.Contains(f.Name) Then Continue For
                Dim v As Object = r(f.Name)
                If f.Image Then
                    Dim p As String = If(v Is Nothing OrElse TypeOf v Is DBNull, "", XtraReport.ResolvePath(v.ToString()))
                    If p <> "" Then
                        Dim h As Double = If(roll, 40, 50)
                        EnsureSpace(h)
                        cur.Items.Add(New PageItem With {.Kind = "image", .X = margin + (width - h * 2) / 2, .Y = y, .W = h * 2, .H = h, .ImagePath = p})
                        y += h + 2
                    End If
                    Continue For
                End If
                Dim text As String = FormatValue(v, f.Format)
                ' Empty values are left out where nothing would show but a blank (a caption of " "
                ' continues the line above, e.g. the second address line).
                If text.Trim() = "" AndAlso (Not b.Captions OrElse (f.Caption <> "" AndAlso f.Caption.Trim() = "")) Then Continue For
                Dim bold As Boolean = f.Bold OrElse b.Bold
                Dim lines As List(Of String) = Wrap(text, width - capW, size, bold)
                If lines.Count = 0 Then lines.Add("")
                EnsureSpace(size * 1.3 * lines.Count)
                If b.Captions AndAlso (f.Caption = "" OrElse f.Caption.Trim() <> "") Then AddText(margin, y, capW, If(f.Caption <> "", f.Caption, f.Name) & ":", size, True, 0)
                For Each l As String In lines
                    AddText(margin + capW, y, width - capW, l, size, bold, AlignOf(If(f.Align <> "", f.Align, b.Align), If(b.Captions, 0, 1)))
                    y += size * 1.3
                Next
            Next
            y += size * 0.6
        End Sub

        ' Prints rows as a table: header, one line a row (wrapped where long), and the totals asked for.
        Private Sub RenderRows(ByVal b As LayoutBand, ByVal rows As List(Of DataRow))
            Dim work As DataTable = WorkTable(rows, b)
            Dim fields As List(Of LayoutField) = b.Fields.Where(Function(f) work.Columns.Contains(f.Name)).ToList()
            If b.Fields.Count = 0 Then fields = AutoFields(work, 10, True)
            If fields.Count = 0 Then Exit Sub
            Dim size As Double = If(b.FontSize > 0, b.FontSize, bodySize)
            Dim lineH As Double = size * 1.3
            Dim width As Double = pageW - 2 * margin
            Dim sumW As Double = fields.Sum(Function(f) Math.Max(0.1, f.Width))
            Dim xs As New List(Of Double)
            Dim ws As New List(Of Double)
            Dim aligns As New List(Of Integer)
            Dim x As Double = margin
            For Each f As LayoutField In fields
                Dim w As Double = width * Math.Max(0.1, f.Width) / sumW
                xs.Add(x + 2) : ws.Add(w - 8)
                aligns.Add(AlignOf(f.Align, If(IsNumericType(work.Columns(f.Name).DataType) OrElse f.Total <> "", 2, 0)))
                x += w
            Next
            Dim header As Action = Sub()
                                       EnsureSpace(lineH * 2)
                                       For i As Integer = 0 To fields.Count - 1
                                           AddText(xs(i), y, ws(i), Fit(If(fields(i).Caption <> "", fields(i).Caption, fields(i).Name), ws(i), size, True), size, True, aligns(i))
                                       Next
                                       y += lineH
                                       AddLine(margin, y, width, 0)
                                       y += 2
                                   End Sub
            header()
            For Each r As DataRow In work.Rows
                Dim cells As New List(Of List(Of String))
                Dim n As Integer = 1
                For i As Integer = 0 To fields.Count - 1
                    Dim cell As List(Of String) = Wrap(FormatValue(r(fields(i).Name), fields(i).Format), ws(i), size, fields(i).Bold)
                    cells.Add(cell)
                    n = Math.Max(n, cell.Count)
                Next
                If EnsureSpace(lineH * n) Then header()
                For i As Integer = 0 To fields.Count - 1
                    For j As Integer = 0 To cells(i).Count - 1
                        AddText(xs(i), y + j * lineH, ws(i), cells(i)(j), size, fields(i).Bold, aligns(i))
                    Next
                Next
                y += lineH * n
            Next
            If fields.Any(Function(f) f.Total <> "") Then
                EnsureSpace(lineH + 3)
                AddLine(margin, y + 1, width, 0)
                y += 3
                Dim labelDone As Boolean = False
                For i As Integer = 0 To fields.Count - 1
                    Dim f As LayoutField = fields(i)
                    If f.Total = "" Then
                        If Not labelDone AndAlso i = 0 Then AddText(xs(i), y, ws(i), "Total", size, True, 0) : labelDone = True
                        Continue For
                    End If
                    Dim text As String
                    If String.Equals(f.Total, "Count", StringComparison.OrdinalIgnoreCase) Then
                        text = work.Rows.Count.ToString()
                    Else
                        Dim sum As Decimal = 0
                        For Each r As DataRow In work.Rows
                            Dim d As Decimal
                            If r(f.Name) IsNot DBNull.Value AndAlso Decimal.TryParse(Convert.ToString(r(f.Name), CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, d) Then sum += d
                        Next
                        text = sum.ToString(If(f.Format <> "" AndAlso "NnFfCc#0".IndexOf(f.Format(0)) >= 0, f.Format, "#,##0.00"), CultureInfo.CurrentCulture)
                    End If
                    AddText(xs(i), y, ws(i), text, size, True, aligns(i))
                Next
                y += lineH
            End If
            y += size * 0.8
        End Sub

        Private Shared Function Fit(ByVal text As String, ByVal w As Double, ByVal size As Double, ByVal bold As Boolean) As String
            Dim s As String = text
            Do While s.Length > 1 AndAlso TextMeasure.Width(s, size, bold) > w
                s = s.Substring(0, s.Length - 1)
            Loop
            Return s
        End Function

        ' Breaks text into lines no wider than w, at spaces where it can.
        Private Shared Function Wrap(ByVal text As String, ByVal w As Double, ByVal size As Double, ByVal bold As Boolean) As List(Of String)
            Dim result As New List(Of String)
            ' A line break the data writes as HTML (<br>, e.g. the PO's vendor address) breaks the line as a newline does.
            text = System.Text.RegularExpressions.Regex.Replace(text, "<br\s*/?>", vbLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            For Each para As String In text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
                Dim line As String = ""
                For Each word As String In para.Split(" "c)
                    Dim tryLine As String = If(line = "", word, line & " " & word)
                    If TextMeasure.Width(tryLine, size, bold) <= w Then
                        line = tryLine
                        Continue For
                    End If
                    If line <> "" Then result.Add(line)
                    line = word
                    Do While line.Length > 1 AndAlso TextMeasure.Width(line, size, bold) > w
                        Dim part As String = Fit(line, w, size, bold)
                        result.Add(part)
                        line = line.Substring(part.Length)
                    Loop
                Next
                result.Add(line)
            Next
            If result.Count > 1 AndAlso result(result.Count - 1) = "" Then result.RemoveAt(result.Count - 1)
            Return result
        End Function

    End Class

End Namespace
