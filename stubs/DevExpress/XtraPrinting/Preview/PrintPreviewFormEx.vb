' Stands in for DevExpress.XtraPrinting.Preview.PrintPreviewFormEx: a plain window showing the report's pages, with Print and the PDF file's path.
Namespace DevExpress.XtraPrinting.Preview

    Public Class PrintPreviewFormEx
        Inherits System.Windows.Forms.Form

        Private ReadOnly tools As New ToolStrip()
        Private ReadOnly btnPrint As New ToolStripButton("Print")
        Private ReadOnly lblFile As New ToolStripLabel("")
        Private ReadOnly pagesPanel As New FlowLayoutPanel()
        Private printAction As Action

        Public Sub New()
            Me.Text = "Print Preview"
            Me.Size = New Size(900, 700)
            Me.StartPosition = FormStartPosition.CenterScreen
            pagesPanel.Dock = DockStyle.Fill
            pagesPanel.AutoScroll = True
            pagesPanel.FlowDirection = FlowDirection.TopDown
            pagesPanel.WrapContents = False
            pagesPanel.BackColor = Color.DimGray
            tools.Items.Add(btnPrint)
            tools.Items.Add(New ToolStripSeparator())
            tools.Items.Add(lblFile)
            Me.Controls.Add(pagesPanel)
            Me.Controls.Add(tools)
            AddHandler btnPrint.Click, AddressOf btnPrint_Click
        End Sub

        Friend Sub ShowPages(ByVal pages As List(Of PrintedPage), ByVal pdfPath As String, ByVal print As Action)
            printAction = print
            lblFile.Text = "PDF: " & pdfPath
            Me.Text = "Print Preview - " & System.IO.Path.GetFileName(pdfPath)
            For Each c As Control In pagesPanel.Controls.Cast(Of Control)().ToList()
                c.Dispose()
            Next
            For Each p As PrintedPage In pages
                Dim pic As New PictureBox()
                pic.Image = GdiPagePainter.ToBitmap(p, 96)
                pic.SizeMode = PictureBoxSizeMode.AutoSize
                pic.Margin = New Padding(10)
                pagesPanel.Controls.Add(pic)
            Next
        End Sub

        Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                If printAction IsNot Nothing Then printAction()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

    End Class

End Namespace
