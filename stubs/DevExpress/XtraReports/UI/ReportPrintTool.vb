' Stands in for DevExpress.XtraReports.UI.ReportPrintTool: prints a report's bound data on the machine's printer, or previews it (plain form + PDF file).
Imports System.IO
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview

Namespace DevExpress.XtraReports.UI

    Public Class ReportPrintTool
        Implements IDisposable

        Private ReadOnly report As XtraReport
        Private form As PrintPreviewFormEx

        Public Sub New(ByVal report As XtraReport)
            Me.report = report
        End Sub

        ' The preview window; it exists before ShowPreview so that callers can set it up.
        Public ReadOnly Property PreviewForm As PrintPreviewFormEx
            Get
                If form Is Nothing OrElse form.IsDisposed Then form = New PrintPreviewFormEx()
                Return form
            End Get
        End Property

        ' Prints on the default printer.
        Public Sub Print()
            Print("")
        End Sub

        ' Prints on the named printer; a name not installed on this machine goes to the default printer.
        Public Sub Print(ByVal printerName As String)
            GdiPagePainter.PrintPages(report.CreatePages(), printerName, report.DocumentName)
        End Sub

        ' Where previews are written as PDF files: <temp>/xreports-preview/<report>-<time>.pdf.
        Friend Shared ReadOnly Property PreviewFolder As String
            Get
                Return Path.Combine(Path.GetTempPath(), "xreports-preview")
            End Get
        End Property

        Public Sub ShowPreview()
            ShowPreview(Nothing, Nothing)
        End Sub

        ' Writes the bound document to a PDF file and shows its pages in the preview window.
        Public Sub ShowPreview(ByVal owner As IWin32Window, ByVal lookAndFeel As Object)
            Dim pages As List(Of PrintedPage) = report.CreatePages()
            Dim pdfPath As String = Path.Combine(PreviewFolder, report.DocumentName & "-" & Date.Now.ToString("yyyyMMdd-HHmmss-fff") & ".pdf")
            PdfPageWriter.Write(pages, pdfPath, report.DocumentName)
            Dim frm As PrintPreviewFormEx = PreviewForm
            frm.ShowPages(pages, pdfPath, Sub() Print())
            If owner IsNot Nothing Then frm.Show(owner) Else frm.Show()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If form IsNot Nothing AndAlso Not form.Visible Then form.Dispose()
        End Sub

    End Class

End Namespace
