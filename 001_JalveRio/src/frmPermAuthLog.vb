' Shows the password-authorization log for the current company in a DevExpress grid. On load, one
' query fills a DataTable, the table is bound to the grid, and the auto-created columns are then
' given captions, widths and "contains" auto-filters. A row-indicator handler numbers the visible
' rows from 1.
Imports DevExpress.XtraGrid.Views.Grid
Public Class frmPermAuthLog

    Private Sub frmContactPrepaidHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Call loadSyncHistory()

    End Sub

    Private Sub loadSyncHistory()
        Dim dt As New DataTable

        ' The left joins keep log rows that have no matching function or admin, and coalesce turns
        ' their missing names into empty strings. The aliases must match the column names used
        ' below.
        Dim strSQL As String = "select authdate, coalesce(username, '') as username, coalesce(usercode, '') as usercode, " &
            "authtype, coalesce(function_name, '') as function_name, description " &
            "from password_auth_log a " &
            "left join admin_menu_function b on b.functionid = a.functionid " &
            "left join admin c on c.adminuuid = a.adminuuid " &
            "where a.companyid = @companyid " &
            "order by authdate asc;"
        Dim adp As SqlClient.SqlDataAdapter
        adp = getAdp(strSQL)
        ' A null company id is sent as an empty string, so no company's rows are matched rather
        ' than the query failing.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)

        gcPermAuthLog.DataSource = dt
        gcPermAuthLog.RefreshDataSource()
        gvPermAuthLog.RefreshData()
        ' Columns exist only after binding, so they are configured from here on.
        gvPermAuthLog.OptionsView.ShowAutoFilterRow = True


        gvPermAuthLog.Columns.Item("authdate").Width = 150
        gvPermAuthLog.Columns.Item("authdate").Caption = "Time"
        gvPermAuthLog.Columns.Item("authdate").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        ' Uses a 12-hour clock with AM/PM, so 14:05 shows as "02:05:00 PM".
        gvPermAuthLog.Columns.Item("authdate").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        gvPermAuthLog.Columns.Item("authdate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPermAuthLog.Columns.Item("authdate").OptionsColumn.FixedWidth = True

        gvPermAuthLog.Columns.Item("username").Width = 150
        gvPermAuthLog.Columns.Item("username").Caption = "Name"
        gvPermAuthLog.Columns.Item("username").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPermAuthLog.Columns.Item("username").OptionsColumn.FixedWidth = True

        gvPermAuthLog.Columns.Item("usercode").Width = 100
        gvPermAuthLog.Columns.Item("usercode").Caption = "Username"
        gvPermAuthLog.Columns.Item("usercode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPermAuthLog.Columns.Item("usercode").OptionsColumn.FixedWidth = True

        gvPermAuthLog.Columns.Item("authtype").Width = 100
        gvPermAuthLog.Columns.Item("authtype").Caption = "Type"
        gvPermAuthLog.Columns.Item("authtype").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPermAuthLog.Columns.Item("authtype").OptionsColumn.FixedWidth = True

        gvPermAuthLog.Columns.Item("function_name").Width = 150
        gvPermAuthLog.Columns.Item("function_name").Caption = "Function"
        gvPermAuthLog.Columns.Item("function_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPermAuthLog.Columns.Item("function_name").OptionsColumn.FixedWidth = True

        ' Description has no width set and is not fixed width, so it takes the remaining space.
        gvPermAuthLog.Columns.Item("description").Caption = "Description"
        gvPermAuthLog.Columns.Item("description").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    Private Sub gvSyncHistory_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvPermAuthLog.CustomDrawRowIndicator
        ' Data row handles start at 0, and negative handles mark special rows that are left
        ' unnumbered. For example, handle 0 displays as "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
End Class
