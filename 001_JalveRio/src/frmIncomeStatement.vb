''' <summary>
''' The form runs one of three report queries, chosen by its own caption, and shows the resulting
''' table in a DevExpress grid with every value column shown to two decimals. Loading sets default
''' filter values and navigator icons. The search button queries, rebinds and formats the grid, and
''' the print button previews whatever the grid currently holds.
''' </summary>
Public Class frmIncomeStatement

    Private Sub frmIncomeStatement_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Try
            SplitContainer1.SplitterDistance = 100
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim rptDB As New clsReportDB
        Dim dt As DataTable

        ' The caption must match one of these two exact strings; any other caption falls through
        ' to the income statement query.
        If Me.Text = "Profit & Loss Report" Then
            dt = rptDB.profit_n_loss(dtpToDate.Value, cboFormat.Text, cboMonthNo.Text)
        ElseIf Me.Text = "Inventories Report" Then
            dt = rptDB.inventories(dtpToDate.Value, cboFormat.Text, cboMonthNo.Text)
        Else
            dt = rptDB.IncomeStatement(dtpToDate.Value, cboFormat.Text, cboMonthNo.Text)
        End If

        ' Detaching the source and clearing the columns lets the grid rebuild its columns from the
        ' new table's schema instead of keeping those of the previous report.
        pnl_grid.DataSource = Nothing
        pnl_view.Columns.Clear()
        pnl_grid.RefreshDataSource()
        pnl_grid.DataSource = dt
        pnl_grid.DefaultView.RefreshData()

        Dim columnStr As String = ""
        Dim column As DevExpress.XtraGrid.Columns.GridColumn

        For Each column In pnl_view.Columns
            Select Case column.FieldName
                ' An empty case exits the Select, so "Action", like the two account columns, is
                ' neither formatted nor listed.
                Case "Action"
                Case "GLacc"
                    Continue For
                Case "accdesc"
                    Continue For
                Case Else
                    column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    column.DisplayFormat.FormatString = "n2"

                    ' Builds a comma-separated list of the value column names, for example
                    ' "Jan,Feb".
                    If columnStr = "" Then
                        columnStr = column.FieldName
                    Else
                        columnStr &= "," & column.FieldName
                    End If

            End Select
        Next

        Dim i As Int32 = 0
        Dim colArray() As String = columnStr.Split(",")
        Dim str As String

        ' The counter i keeps pace with dr, so row i is the row just read.
        For Each dr As DataRow In dt.Rows
            For Each str In colArray
                If IsDBNull(dr(str)) = False Then
                    If dr(str) <> "" Then
                        ' Val reads the leading number of the text, so "1234.5" is stored as
                        ' "1234.50".
                        dt(i).Item(str) = Val(dr(str)).ToString("0.00")
                    End If
                End If
            Next
            i += 1
        Next
    End Sub

    Private Sub frmIncomeStatement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        dtpToDate.Value = Now
        cboFormat.SelectedIndex = 1
        cboMonthNo.SelectedIndex = 0

        pnl_grid.EmbeddedNavigator.Buttons.ImageList = imgNav
        With pnl_grid.EmbeddedNavigator.Buttons
            .Append.ImageIndex = 0
            .CancelEdit.ImageIndex = 1
            .Edit.ImageIndex = 10
            .EndEdit.ImageIndex = 2
            .First.ImageIndex = 4
            .Last.ImageIndex = 5
            .Next.ImageIndex = 6
            .NextPage.ImageIndex = 7
            .Prev.ImageIndex = 8
            .PrevPage.ImageIndex = 9
            .Remove.ImageIndex = 11
        End With
    End Sub

    Private Sub pnl_view_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles pnl_view.CustomDrawRowIndicator
        ' Negative handles mark non-data rows and keep their default text, while data rows count
        ' from 1.
        If e.RowHandle > -1 Then e.Info.DisplayText = e.RowHandle + 1
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        pnl_view.ShowPrintPreview()
    End Sub
End Class
