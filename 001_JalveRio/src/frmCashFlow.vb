' Displays a cash flow report in a DevExpress grid. Search passes the chosen end date and the two
' combo-box texts to clsReportDB, binds the returned DataTable and adjusts the generated columns,
' and Print previews the current view.
Imports DevExpress.XtraEditors

Public Class frmCashFlow

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim rs As DataTable
        Dim clsRepDB As New clsReportDB
        rs = clsRepDB.report_cash_flow(dtpToDate.Value, cboFormat.Text, cboMonthNo.Text)

        ' Clearing the source and columns first lets the grid build its columns from the new
        ' table, so a different format leaves no stale columns behind.
        Me.pnl_grid.DataSource = Nothing
        Me.pnl_view.Columns.Clear()
        Me.pnl_grid.RefreshDataSource()

        Me.pnl_grid.DataSource = rs
        Me.pnl_grid.DefaultView.RefreshData()


        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        With Me.pnl_grid
            For Each col In Me.pnl_view.Columns
                col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Select Case col.FieldName
                    Case "accdesc" : col.Caption = "Description" : col.Width = 200
                End Select
            Next col

        End With
    End Sub

    Private Sub frmCashFlow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
        Me.dtpToDate.Value = Now
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Me.pnl_view.ShowPrintPreview()
    End Sub
End Class
