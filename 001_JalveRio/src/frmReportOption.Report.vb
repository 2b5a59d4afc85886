Imports System.IO
Imports DevExpress.XtraReports.UI

Partial Public Class frmReportOption

    ''' <summary>
    ''' Shows the report chosen by loadReport for the period and selections of this form, on top of
    ''' owner, and returns its layout text (Nothing when there is no layout for it):
    ''' a devExpress layout file handed to loadReport is filled through clsReportDB and previewed;
    ''' any other report is the RDL file named after it in the reports folder, opened in frmReportRDL.
    ''' </summary>
    Public Function showReport(ByVal owner As Form) As String
        Try
            If devExpressReportFile <> "" AndAlso File.Exists(devExpressReportFile) Then
                Dim report As XtraReport = XtraReport.FromFile(devExpressReportFile, True)
                Dim dateFromTo As New DataTable("dateFromTo")
                dateFromTo.Columns.Add("From")
                dateFromTo.Columns.Add("To")
                dateFromTo.Rows.Add(dtpDateFrom.Value.ToString("yyyy-MM-dd HH:mm:ss"), dtpDateto.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                Dim rptDB As New clsReportDB
                rptDB.setReportDataSource(report, "", "", dateFromTo, "")
                Dim printTool As New ReportPrintTool(report)
                printTool.ShowPreview()
                Return File.ReadAllText(devExpressReportFile)
            End If

            Dim rdlFile As String = Application.StartupPath & "\reports\" & reportType.ToString & ".rdl"
            If File.Exists(rdlFile) Then
                Dim rdl As String = OpenRDL(rdlFile)
                frmReportRDL.processRDL(rdl)
                frmReportRDL.Text = lblReportTitle.Text & " (" & dtpDateFrom.Value.ToString("yyyy-MM-dd") & " - " & dtpDateto.Value.ToString("yyyy-MM-dd") & ")"
                frmReportRDL.Show(owner)
                Return rdl
            End If

            MsgBox("Report """ & lblReportTitle.Text & """ (" & reportType.ToString & ") has no layout: " & rdlFile)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function

End Class
