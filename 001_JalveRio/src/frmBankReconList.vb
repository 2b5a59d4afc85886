' Lists bank reconciliations that are not marked deleted and lets the user open one or delete one.
' On load the form clicks its own refresh button, which fetches the "Bank Recon List" report
' through clsReportDB, binds it to the grid and shows only a fixed set of columns. Opening by
' button or double-click creates a frmBankRecon, shows it, loads the record by its reconuuid and
' stores that uuid in the date picker's Tag. A right-click menu marks the selected reconciliation
' deleted and releases its general ledger rows.
Imports DevExpress.XtraGrid.Columns

Public Class frmBankReconList 

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click


        Dim rpt As New clsReportDB
        ' The filter hides rows whose offline flag is '3', the value the delete menu sets, and
        ' keeps rows where offline is null.
        Dim dt As DataTable = rpt.getReportDataSource("Bank Recon List",
                                                      "where (b.offline is null or b.offline != '3')",
                                                      "", Nothing, "")

        gcBankReconList.DataSource = dt

        ' Every column is hidden and made read-only first, and only the seven listed fields are
        ' shown again, so any other returned field, such as reconuuid, stays hidden but can still
        ' be read from the data row.
        For Each column As GridColumn In gvBankReconList.Columns
            column.Visible = False
            column.OptionsColumn.AllowEdit = False
            Select Case column.FieldName
                Case "statement_date"
                    column.Caption = "Statement Date"
                    column.Visible = True
                Case "fromdate"
                    column.Caption = "From"
                    column.Visible = True
                Case "GLacc"
                    column.Caption = "Code"
                    column.Visible = True
                Case "accdesc"
                    column.Caption = "Acc"
                    column.Visible = True
                Case "account_amount"
                    column.Caption = "account_amount"
                    column.Visible = True
                Case "actual_amount"
                    column.Caption = "actual_amount"
                    column.Visible = True
                Case "system_amount"
                    column.Caption = "system_amount"
                    column.Visible = True
            End Select
        Next


    End Sub

    Private Sub frmBankReconList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        ' Going through the button means the first load fills the grid exactly as a manual refresh
        ' does.
        btnRefresh.PerformClick()
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        If gvBankReconList.RowCount > 0 Then
            Dim f As New frmBankRecon
            f.Show()
            ' Reads the focused row, while double-click and delete read the first selected row.
            Dim reconuuid As String = CStr(gvBankReconList.GetFocusedDataRow.Item("reconuuid"))
            f.openBankRecon(reconuuid)
            f.dtpBankStatement.Tag = reconuuid
        End If
    End Sub

    Private Sub gvBankReconList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvBankReconList.DoubleClick
        If gvBankReconList.SelectedRowsCount > 0 Then
            Dim reconuuid As String = gvBankReconList.GetDataRow(gvBankReconList.GetSelectedRows(0)).Item("reconuuid").ToString
            Dim fBankRecon As New frmBankRecon
            fBankRecon.Show()
            fBankRecon.openBankRecon(reconuuid)
            fBankRecon.dtpBankStatement.Tag = reconuuid
        End If
    End Sub


    ''' <summary>
    ''' A new menu with one delete item is built on each right-click.
    ''' </summary>
    Private Sub gcBankReconList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gcBankReconList.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim strip As New System.Windows.Forms.ContextMenuStrip

            Dim GLacc As System.Windows.Forms.ToolStripItem = strip.Items.Add("Delete Bank Recon")
            GLacc.Tag = ("Delete Bank Recon")
            AddHandler GLacc.Click, AddressOf DeleteItem_Click
            strip.Show(gcBankReconList, e.X, e.Y)
        End If
    End Sub
    Private Sub DeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If gvBankReconList.SelectedRowsCount > 0 Then
            Dim result As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected transaction.", MsgBoxStyle.YesNo)
            If result = MsgBoxResult.Yes Then
                Dim reconuuid As String = gvBankReconList.GetDataRow(gvBankReconList.GetSelectedRows(0)).Item("reconuuid").ToString
                ' One command and its single @reconuuid parameter serve both statements in order.
                ' The first marks the reconciliation '3'. The second unlinks its ledger rows that
                ' are not themselves marked '3', resets reconcile to '0' and sets offline to '2'.
                Dim cmd As SqlClient.SqlCommand = getCmd()
                cmd.Connection.Open()
                cmd.Parameters.AddWithValue("@reconuuid", reconuuid)
                Dim sql As String = ""
                sql = "update bank_reconciliation set offline = '3' where reconuuid = @reconuuid;"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                sql = "update generalledger set reconuuid = '', reconcile = '0', offline = '2' where reconuuid = @reconuuid and (offline is null or offline != '3');"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()
                ' Only the grid row is removed. The database row remains, marked '3', so the
                ' refresh filter keeps it out later.
                gvBankReconList.DeleteRow(gvBankReconList.GetSelectedRows(0))
            End If
        End If
    End Sub

End Class
