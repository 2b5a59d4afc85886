' Shows a balance sheet report for a chosen month end in a DevExpress grid and offers a print
' preview. The search click does all the work: it finds the last day of the picked month, rebinds
' the grid to the table from clsReportDB, rewrites the two amount columns as two-decimal text, and
' then sets captions and alignment on the columns the grid generated. Load sets the default picker
' and combo values that the search reads.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Public Class frmBalanceSheet


    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim db As New clsReportDB

        'From Dates to format yyyy-MM-01
        Dim dtToDate As Date = dtpToDate.Value.ToString("yyyy-MM-01 00:00:00")

        Dim dtNextMonthFirstDay As Date
        Dim dtNextMonthLastDay As Date

        ' For example, a pick of 15 March gives 1 March, then 1 April, then 31 March one line
        ' down, so the report always gets a month's last day.
        dtNextMonthFirstDay = dtToDate.AddMonths(1)
        dtNextMonthLastDay = dtNextMonthFirstDay.AddDays(-1)

        Dim dt As DataTable = db.BalanceSheet(dtNextMonthLastDay, cboFormat.Text, cboMonthNo.Text, False)
        '=== to clear data/column before set datasource and defaultview ===
        'not needed to clear for every report if column & data is same
        pnl_grid.DataSource = Nothing
        ' Clearing the columns lets the grid build new ones from the new table, and the caption
        ' loop below works on those.
        pnl_view.Columns.Clear()
        'Clears table’s datasource and view
        pnl_grid.RefreshDataSource()

        '=== to load report into gridview ===
        pnl_grid.DataSource = dt
        pnl_grid.DefaultView.RefreshData()

        'This is to format the amounts to 2 decimals
        Dim intRow As Integer = 0
        For Each dr As DataRow In dt.Rows

            If IsDBNull(dr("ydr")) = False Then
                If dr("ydr") <> "" Then
                    ' Val reads the leading number in the text, so "1234.5" becomes "1234.50" and
                    ' text with no number becomes "0.00".
                    dt.AsEnumerable().ElementAtOrDefault(intRow)("ydr") = Val(dr("ydr")).ToString("0.00")
                End If

            End If

            If IsDBNull(dr("ydr_r")) = False Then
                If dr("ydr_r") <> "" Then
                    dt.AsEnumerable().ElementAtOrDefault(intRow)("ydr_r") = Val(dr("ydr_r")).ToString("0.00")
                End If
            End If

            ' This counter keeps pace with dr so ElementAtOrDefault finds the same row.
            intRow += 1
        Next

        With pnl_grid
            For Each col As GridColumn In pnl_view.Columns
                col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Select Case col.FieldName
                    Case "Space"
                        col.MaxWidth = 10
                    Case "ydr"
                        col.Caption = "To Date"
                        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                    Case "ydr_r"
                        col.Caption = "To Date"
                        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                End Select
            Next
        End With
    End Sub
    Private Sub frmBalanceSheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        dtpToDate.Value = Now()
        ' The search passes these combo texts straight to the report query.
        cboFormat.SelectedIndex = 1
        cboMonthNo.SelectedIndex = 0
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        pnl_view.ShowPrintPreview()
    End Sub
End Class
