Imports System.IO
Imports DevExpress.XtraReports.UI

Partial Public Class frmReportOption

    ''' <summary>
    ''' Shows the report chosen by loadReport for the period and selections of this form, on top of
    ''' owner, and returns its layout text (Nothing when there is no layout for it):
    ''' a devExpress layout file handed to loadReport is filled through clsReportDB and previewed;
    ''' a report the report printers build is previewed in frmReportPreview; any other report is
    ''' the RDL file named after it in the reports folder, opened in frmReportRDL.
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

            ' Reports the program's report printer builds as layout text are previewed like the others.
            Dim text As String = prepareReportText()
            If text <> "" Then
                Dim printer As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                printer.g_dataToPrint = text
                frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
                frmReportPreview.g_dataToPrint = text
                frmReportPreview.prtPreview.Document = printer.printDoc
                printer.print_preview()
                frmReportPreview.ShowDialog(owner)
                Return text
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

    ' The layout text of the reports built by the report printers, for the dates of this form;
    ' "" for the others.
    Private Function prepareReportText() As String
        Dim dFrom As Date = dtpDateFrom.Value
        Dim dTo As Date = dtpDateto.Value
        Dim all As ixlavel.clsReportPrinter.paid_selection = ixlavel.clsReportPrinter.paid_selection.all
        ' The receipts' item sales totals (pos_total_sales_temp), which these reports share a receipt's discount by,
        ' are filled for the range first, as the till's Z report does.
        frmReportPrepare.dateFrom = dFrom
        frmReportPrepare.dateTo = dTo
        frmReportPrepare.preparingReport()
        Select Case reportType
            Case reportName.payment_type_day
                Return reportprinter_dll.preparePaymentTypeSalesString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.payment_type)
            Case reportName.payment_type_with_sales
                Return reportprinter_dll.preparePaymentTypeWithTaxString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.payment_type, all, 0)
            Case reportName.payment_type_with_item_sales
                Return reportprinter_dll.preparePaymentTypeItemSalesString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.payment_type_item_sales_by_date, all)
            Case reportName.daily_summary
                Return reportprinter_dll.prepareDailySummaryString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.daily_sales_summary, all, 0)
            Case reportName.daily_sales_summary
                Return reportprinter_dll.prepareDailySalesSummaryReportString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.daily_sales_summary)
            Case reportName.summary_report, reportName.summary_cust_report
                Return reportprinter_dll.prepareSummaryReportString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.summarycust, cboCalcuTax.Text)
            Case reportName.receipt_all_payment_type_details
                Return reportprinter_dll.prepareReceiptAllPaymentTypeDetailsString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.payment_type)
            Case reportName.item_sales_report_80
                Return reportprinter_dll.prepareItemsales80ReportString(dFrom, dTo, "", ixlavel.clsReportPrinter.rptType_selection.item_sales)
            Case reportName.item_sales_report_80_with_set
                Return reportprinter_dll.prepareItemsales80WithSetReportString(dFrom, dTo, "", ixlavel.clsReportPrinter.rptType_selection.item_sales)
            Case reportName.item_sales_report_80_profit_cost
                Return reportprinter_dll.prepareItemsales80WithProfitCostReport(dFrom, dTo, "", ixlavel.clsReportPrinter.rptType_selection.item_sales)
            Case reportName.service_by
                Return reportprinter_dll.prepareServiceByString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.normal, all)
            Case reportName.petty_cash
                Return reportprinter_dll.preparePettyCashReport(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.RPT_PettyCashReport)
            Case reportName.z_report
                Return reportprinter_dll.prepareZReportString(dFrom, dTo, ixlavel.clsReportPrinter.rptType_selection.z_report)
            Case reportName.locker_full
                Return reportprinter_dll.prepareLockerFull(ixlavel.clsReportPrinter.rptType_selection.normal, dFrom.ToString("yyyy-MM-dd 00:00:00"), dTo.ToString("yyyy-MM-dd 23:59:59"))
            Case reportName.hourly_report_80mm
                Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                Return rpt.prepareHourlyReportString(dFrom, dTo, clsReportPrinter3x.rptType_selection.hourly_report_jalravan, clsReportPrinter3x.paid_selection.all, 0)
        End Select
        Return ""
    End Function

End Class
