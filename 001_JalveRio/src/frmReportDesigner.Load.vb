Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraReports.UI

Partial Class frmReportDesigner

    Private designReport As XtraReport

    Private Sub frmReportDesigner_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The caller names the layout (autoLoadReport, or barcodeReport for the barcode printer) and
        ' the data it is bound to (reportTag, autoConnDetails, dateFromTo, or barcodedt).
        Dim layoutFile As String = autoLoadReport
        If barcodePrinter Then layoutFile = barcodeReport
        If layoutFile = "" And reportTag = "" Then Exit Sub

        Try
            ' A layout not saved yet (the QR designer's first time) opens as a new report.
            If layoutFile <> "" AndAlso IO.File.Exists(layoutFile) Then
                designReport = XtraReport.FromFile(layoutFile, True)
            Else
                designReport = New XtraReport
            End If
            If reportTag <> "" Then designReport.Tag = reportTag

            If barcodePrinter Then
                designReport.DataSource = barcodedt
            Else
                Dim rptDB As New clsReportDB
                rptDB.setReportDataSource(designReport, autoConnDetails, "", If(dateFromTo.Rows.Count > 0, dateFromTo, Nothing), "")
            End If

            showDesignReport(layoutFile)
        Catch ex As Exception
            clsTopMostMessageBox.Show("", "Unable to load report " & layoutFile & vbCrLf & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub showDesignReport(ByVal layoutFile As String)
        Me.Text = "Report Designer - " & If(layoutFile = "", CStr(designReport.Tag), IO.Path.GetFileName(layoutFile.Replace("\", "/")))

        tvReportExplorer.Nodes.Clear()
        Dim rptNode As TreeNode = tvReportExplorer.Nodes.Add(If(designReport.Name = "", "report", designReport.Name))
        rptNode.Nodes.Add("Tag: " & CStr(designReport.Tag))
        If layoutFile <> "" Then rptNode.Nodes.Add("File: " & layoutFile)
        rptNode.ExpandAll()

        ' The field list shows the tables and columns of the bound data.
        tvFieldList.Nodes.Clear()
        Dim tables As New List(Of DataTable)
        If TypeOf designReport.DataSource Is DataSet Then
            tables.AddRange(CType(designReport.DataSource, DataSet).Tables.Cast(Of DataTable))
        ElseIf TypeOf designReport.DataSource Is DataTable Then
            tables.Add(CType(designReport.DataSource, DataTable))
        End If
        For Each tbl As DataTable In tables
            Dim tblNode As TreeNode = tvFieldList.Nodes.Add(If(tbl.TableName = "", "Table", tbl.TableName))
            For Each col As DataColumn In tbl.Columns
                tblNode.Nodes.Add(col.ColumnName)
            Next
        Next

        pgReport.SelectedObject = designReport

        ' The design surface shows the layout on its pages, bound to the data above.
        Dim imgFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "rptdesign_" & Guid.NewGuid.ToString("N") & ".png")
        designReport.ExportToImage(imgFile, New DevExpress.XtraPrinting.ImageExportOptions(Drawing.Imaging.ImageFormat.Png))
        Using fs As New IO.FileStream(imgFile, IO.FileMode.Open, IO.FileAccess.Read)
            picDesignSurface.Image = New Bitmap(Image.FromStream(fs))
        End Using
        IO.File.Delete(imgFile)
    End Sub

End Class
