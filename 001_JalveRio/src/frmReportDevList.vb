' Lists the report layout files found under the xreports settings folder in a filterable grid and
' opens the one the user picks. On load, the file paths fill a one-column DataTable bound to the
' grid. A button click or a grid double click both call openReport, which loads the selected
' layout and branches on its Tag string. Most tags pass the path, a report kind and a default date
' range to frmReportOption and show it as a dialog. "Receipt Details" instead asks
' frmMatchedReceipts3x for a receipt, binds data from clsReportDB and previews the report
' directly.
Imports JalveRio.modGlobals.WELSALIXAdmin3x
Imports JalveRio.modGlobals
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraReports.UI
Imports System.IO

Public Class frmReportDevList

    ''' <summary>
    ''' The TopMost setting is copied from the global admin flag before the list is built, so this
    ''' form stacks the same way as the rest of the application.
    ''' </summary>
    Private Sub frmContactPrepaidHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        loadSyncHistory()
    End Sub

    Private Sub loadSyncHistory()
        Dim dtReportList As New DataTable
        ' The column name "xreports" is shared by the caption and filter setup below and by every
        ' path lookup in openReport, so renaming it means changing all of them.
        dtReportList.Columns.Add("xreports")
        Dim reportarray As String()
        ' The folder path is built by plain string concatenation, so SettingLoc must already end
        ' with a directory separator for this to name a subfolder.
        reportarray = modGlobals.GetFilesRecursive(SettingLoc & "xreports").ToArray
        Dim ctr As Integer = 0

        For ctr = 0 To reportarray.Length - 1
            ' Rows.Add takes one value per column, so each path is wrapped in a one-element array
            ' to fill the single xreports column.
            Dim strReportLoc As String() = New String() {reportarray(ctr)}
            dtReportList.Rows.Add(strReportLoc)
        Next

        gcReportList.DataSource = dtReportList

        gcReportList.RefreshDataSource()
        gvReportList.RefreshData()

        gvReportList.OptionsView.ShowAutoFilterRow = True

        gvReportList.Columns("xreports").Caption = "Reports"
        ' Contains matching lets a user type any part of a path into the auto-filter row, not only
        ' its start.
        gvReportList.Columns("xreports").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
    End Sub

    Private Sub gvSyncHistory_CustomDrawRowIndicator(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvReportList.CustomDrawRowIndicator
        ' Only non-negative handles are data rows, so special rows keep their default indicator;
        ' data row 0 shows "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub

    Private Sub openReport()
        ' Nothing happens when no row is selected; otherwise only the first selected row is used,
        ' even if several are selected.
        If gvReportList.SelectedRowsCount > 0 Then
            Dim rptDB As New clsReportDB

            ' The layout is loaded from disk here only so that its Tag can choose the branch
            ' below; each frmReportOption branch passes the same path on again.
            Dim xtraReportDesign = XtraReport.FromFile(CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")), True)

            If (xtraReportDesign.Tag = "Customer Prepaid Credit") Then
                ' The date range runs from the first of this month to the first of next month,
                ' e.g. in December from Dec 1 to Jan 1 of the next year, because AddMonths(1)
                ' rolls the year over.
                frmReportOption.loadReport(frmReportOption.reportName.ReportCustomerPrepaidCreditCharge, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "General Ledger") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportGeneralLedger, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "Ingredients Report") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportIngredients, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "Inventory Item Transactions") Then
                ' For inventory transactions, frmInventory4x.getSelecteditemuuid is called before
                ' the report options are loaded.
                frmInventory4x.getSelecteditemuuid()
                frmReportOption.loadReport(frmReportOption.reportName.ReportInventoryTransaction, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "Item Price List") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportItemPriceList, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "Queue Number History") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportQHistory, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "POS Item Delete Record") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportPOSItemDeleteItem, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "POS Payment History") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportPOSPayHistory, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "Receipt Details") Then
                Dim xtraReportTag As String = CStr(xtraReportDesign.Tag)
                Dim strWhere As String = ""
                Dim collDS As Object

                If (xtraReportTag = "Receipt Details") Then
                    frmMatchedReceipts3x.transnoQ = WELSALIXAdmin3x.varPrefix
                    frmMatchedReceipts3x.ShowDialog()
                    ' An empty selectedposuuid after the dialog closes means no receipt was
                    ' chosen, so the method returns without showing anything.
                    If (frmMatchedReceipts3x.selectedposuuid = "") Then
                        Exit Sub
                    End If

                    ' Single quotes in the id are doubled so that the value stays inside the
                    ' quoted literal of this SQL fragment.
                    strWhere = " and p.posuuid = '" & Replace(frmMatchedReceipts3x.selectedposuuid, "'", "''") & "' "
                End If

                ' The fetched data is bound straight to the loaded layout, so this branch fills
                ' the report itself rather than going through frmReportOption.
                collDS = rptDB.getReportDataSource(xtraReportTag, strWhere, "", Nothing, "")

                xtraReportDesign.DataSource = collDS

                Dim html As String = ""

                Using memstream As New MemoryStream
                    xtraReportDesign.ExportToHtml(memstream)
                    ' Exporting leaves the stream positioned at its end, so it is rewound before
                    ' reading; otherwise ReadToEnd would return nothing.
                    memstream.Position = 0
                    Dim reader As New StreamReader(memstream)
                    html = reader.ReadToEnd
                    reader.Close()
                End Using


                ' Unlike every other branch, this one shows a preview window directly instead of
                ' the options dialog.
                Dim printTool As New ReportPrintTool(xtraReportDesign)
                printTool.ShowPreview()
            ElseIf (xtraReportDesign.Tag = "Receipt Report") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportTransList, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf ((xtraReportDesign.Tag = "Receipt List") Or (xtraReportDesign.Tag = "Receipt List With Opening")) Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportReceiptList, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "Invoice Data Set Single") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportInvoiceDataSet, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            ElseIf (xtraReportDesign.Tag = "Invoice Detail List") Then
                frmReportOption.loadReport(frmReportOption.reportName.ReportInvoiceDetailList, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            Else
                ' Any tag not matched above, including a missing one, falls through to the generic
                ' ReportDocument kind with the same default date range.
                frmReportOption.loadReport(frmReportOption.reportName.ReportDocument, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), CStr(gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")))
                frmReportOption.ShowDialog()
            End If
        End If
    End Sub

    Private Sub btnOpenReport_Click(sender As Object, e As EventArgs) Handles btnOpenReport.Click
        ' The button and the grid double click share openReport, so both follow the same selection
        ' check and tag dispatch.
        openReport()
    End Sub

    Private Sub gvReportList_DoubleClick(sender As Object, e As EventArgs) Handles gvReportList.DoubleClick
        openReport()
    End Sub
End Class
