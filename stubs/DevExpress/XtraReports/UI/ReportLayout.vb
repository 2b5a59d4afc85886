' Stands in for the layout part of DevExpress.XtraReports.UI: the plain XML layout files the stand-in reads (001_JalveRio/xreports/*.repx).
'
' <Report Name="PurchaseOrderSingle" Tag="Purchase Order Data Set Single" Title="PURCHASE ORDER" Paper="A4" Master="po">
'   <Fields Table="pos_header" Captions="false" Align="Center"> <Field Name="receipt_line1" Bold="true"/> </Fields>
'   <Fields Table="po"> <Field Name="pono" Caption="PO No."/> </Fields>
'   <Rows Table="podetail"> <Field Name="itemqty" Caption="Qty" Total="Sum"/>
'                           <Field Name="amount" Caption="Amount" Expression="itemqty * itemprice" Format="#,##0.00" Total="Sum"/> </Rows>
'   <Text Align="Left">Received by</Text>
' </Report>
'
' Table: a table name ("a|b" for the first of several that is bound), or "parent:rel" / "child:rel"
' for the tables of a DataRelation named rel (the code leaves some tables unnamed).
' Paper: A4, Letter, 80mm or 58mm (roll paper, one long page); Landscape="true" turns a sheet.
' Master: the table whose rows each start a new document (NewPage="false": under the last one); Fields and Rows of other tables then show
' that row's child rows (through the DataSet's relation). Fields prints one row as "Caption: value"
' lines (Captions="false": values only); Rows prints a table with a header and, for Total="Sum" or
' "Count", a total line; <Rest/> prints every bound table no other band names. Expression is a DataColumn expression over the row's columns. A layout
' with no bands, or another kind of file, prints every table of the bound data.
Imports System.IO
Imports System.Xml.Linq

Namespace DevExpress.XtraReports.UI

    Friend Class LayoutField
        Public Name As String = ""
        Public Caption As String = ""
        Public Format As String = ""
        Public Expression As String = ""
        Public Total As String = ""
        Public Align As String = ""
        Public Width As Double = 1
        Public Bold As Boolean
        Public Image As Boolean
    End Class

    Friend Class LayoutBand
        Public Kind As String = "Fields"    ' Fields, Rows or Text
        Public Table As String = ""
        Public Captions As Boolean = True
        Public Align As String = ""
        Public Text As String = ""
        Public Bold As Boolean
        Public FontSize As Double
        Public Fields As New List(Of LayoutField)
    End Class

    Friend Class ReportLayout
        Public Name As String = ""
        Public Tag As String = ""
        Public Title As String = ""
        Public Paper As String = "A4"
        Public Landscape As Boolean
        Public Master As String = ""
        Public NewPagePerMaster As Boolean = True
        Public Bands As New List(Of LayoutBand)

        Private Shared Function Attr(ByVal el As XElement, ByVal name As String) As String
            Dim a As XAttribute = el.Attributes().FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, name, StringComparison.OrdinalIgnoreCase))
            If a Is Nothing Then Return ""
            Return a.Value
        End Function

        Private Shared Function Num(ByVal s As String, ByVal dflt As Double) As Double
            Dim d As Double
            If Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return d
            Return dflt
        End Function

        Public Shared Function Load(ByVal path As String) As ReportLayout
            Dim lay As New ReportLayout
            lay.Name = System.IO.Path.GetFileNameWithoutExtension(path)
            Dim doc As XDocument
            Try
                doc = XDocument.Load(path)
            Catch ex As Exception
                ' Not XML: nothing but the file name is known; every bound field is printed.
                Return lay
            End Try
            Dim root As XElement = doc.Root
            If Attr(root, "Name") <> "" Then lay.Name = Attr(root, "Name")
            lay.Tag = Attr(root, "Tag")
            If Not String.Equals(root.Name.LocalName, "Report", StringComparison.OrdinalIgnoreCase) Then Return lay
            lay.Title = Attr(root, "Title")
            If Attr(root, "Paper") <> "" Then lay.Paper = Attr(root, "Paper")
            lay.Landscape = String.Equals(Attr(root, "Landscape"), "true", StringComparison.OrdinalIgnoreCase)
            lay.Master = Attr(root, "Master")
            lay.NewPagePerMaster = Not String.Equals(Attr(root, "NewPage"), "false", StringComparison.OrdinalIgnoreCase)
            For Each el As XElement In root.Elements()
                Dim band As New LayoutBand
                band.Kind = el.Name.LocalName
                band.Table = Attr(el, "Table")
                band.Captions = Not String.Equals(Attr(el, "Captions"), "false", StringComparison.OrdinalIgnoreCase)
                band.Align = Attr(el, "Align")
                band.Bold = String.Equals(Attr(el, "Bold"), "true", StringComparison.OrdinalIgnoreCase)
                band.FontSize = Num(Attr(el, "Size"), 0)
                If String.Equals(band.Kind, "Text", StringComparison.OrdinalIgnoreCase) Then band.Text = el.Value.Trim()
                For Each f As XElement In el.Elements()
                    Dim fld As New LayoutField
                    fld.Name = Attr(f, "Name")
                    fld.Caption = Attr(f, "Caption")
                    fld.Format = Attr(f, "Format")
                    fld.Expression = Attr(f, "Expression")
                    fld.Total = Attr(f, "Total")
                    fld.Align = Attr(f, "Align")
                    fld.Width = Num(Attr(f, "Width"), 1)
                    fld.Bold = String.Equals(Attr(f, "Bold"), "true", StringComparison.OrdinalIgnoreCase)
                    fld.Image = String.Equals(Attr(f, "Image"), "true", StringComparison.OrdinalIgnoreCase)
                    band.Fields.Add(fld)
                Next
                lay.Bands.Add(band)
            Next
            Return lay
        End Function
    End Class

End Namespace
