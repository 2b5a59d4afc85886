' Shows the sales history of one inventory item and saves two toolbar display options. averagedays
' runs two queries over the transaction table, covering the last 600 days. One gives weekly totals
' of outgoing quantity and the other gives monthly totals. Both tables are bound to grids in
' SplitContainer4.Panel2, and their per-period averages go into labels there. It then lists the
' item's batches that still have stock, with expiry dates, in a DevExpress grid. The two bar edit
' handlers copy a toggle value into the WELSALIXAdmin3x settings and save it at once, except while
' the form is still loading.
Imports MySql.Data.MySqlClient
Imports Winsoft.Ocr
Imports ixlavel.tsql_mysql
Imports ixlavel.accounts_cs
Imports ixlavel.common_cs
Imports ixlavel.inventory_cs
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmInventory4x
    Inherits System.Windows.Forms.Form

    'Rev 6.4.9
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    Function averagedays(ByVal itemuuid As String, ByVal priceuuid As String) As Double
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        Dim scmd As SqlClient.SqlCommand = getCmd()
        Dim sqlstr As String
        Dim adp As SqlClient.SqlDataAdapter
        scmd.Connection.Open()
        Dim currentdate As Date = Date.Now
        ' The window starts 600 whole days before now, so both queries cover about the last twenty
        ' months of sales.
        Dim daysback As New TimeSpan(600, 0, 0, 0)

        Dim olddate As Date = currentdate.Subtract(daysback)



        Dim reader, reader2 As SqlClient.SqlDataReader
        Dim table_weekly_avg, table_monthly_avg As DataTable
        Dim avgweekly, avgmonthly As Double

        ' Single quotes are doubled so the uuid can sit inside the quoted SQL literals of the
        ' three queries below.
        Dim safeuuid As String = Replace(itemuuid, "'", "''")
        ' Only rows with negative itemqty are summed, so each sold value is negative. Grouping by
        ' both week and year keeps week 1 of two different years apart. This query uses a strict >
        ' on the start date, while the monthly one uses >=.
        Dim query As String = "select sum(itemqty) AS sold, datepart(week, transactiondate) as my_week, datepart(year, transactiondate) as my_year from inventoryitem_transaction WHERE itemuuid='" & safeuuid & "' and itemqty <0 AND transactiondate > '" & olddate.ToString("yyyy-MM-dd HH:mm:ss") & "' group by datepart(week, transactiondate), datepart(year, transactiondate) order by my_year, my_week ASC"
        query = t_my_select(query)

        Dim querymonth As String = "select sum(itemqty) AS sold, datepart(month, transactiondate) as my_month, datepart(year, transactiondate) as my_year from inventoryitem_transaction WHERE itemuuid='" & safeuuid & "' and itemqty <0 AND transactiondate >= '" & olddate.ToString("yyyy-MM-dd HH:mm:ss") & "' group by datepart(month, transactiondate), datepart(year, transactiondate) order by my_year, my_month ASC"
        querymonth = t_my_select(querymonth)

        scmd.CommandText = query
        reader = scmd.ExecuteReader
        table_weekly_avg = New DataTable
        table_weekly_avg.Load(reader)

        scmd.CommandText = querymonth
        reader2 = scmd.ExecuteReader
        table_monthly_avg = New DataTable
        table_monthly_avg.Load(reader2)

        scmd.Connection.Close()

        ' Controls.Find searches only the direct children of Panel2, and taking index 0 throws if
        ' nothing is found, so the named controls must sit directly in that panel.
        Dim weeklygrid As DataGridView = SplitContainer4.Panel2.Controls.Find("weeklygrid", False)(0)
        weeklygrid.DataSource = table_weekly_avg
        weeklygrid.AllowUserToAddRows = False
        weeklygrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' Every column is hidden first and only the total and the week are shown again, which
        ' keeps the year column out of view.
        For Each Col As DataGridViewColumn In weeklygrid.Columns
            Col.Visible = False
            If Col.Name = "sold" Then
                Col.Visible = True
                Col.Width = 50
                Col.HeaderText = "Sold"
            ElseIf Col.Name = "my_week" Then
                Col.Visible = True
                Col.Width = 50
                Col.HeaderText = "Week"
            End If
        Next
        Dim x, y As Integer
        Dim dr As DataRow
        Dim totalweekly, totalmonthly As Double
        ' The average is over weeks that had sales, not over calendar weeks: rows of -4, -2 and -6
        ' give -12 / 3 = -4.00. With no rows the average stays 0 and the label shows 0.00.
        If table_weekly_avg.Rows.Count > 0 Then
            For x = 0 To table_weekly_avg.Rows.Count - 1
                dr = table_weekly_avg.Rows(x)
                totalweekly += dr("sold")
            Next
            avgweekly = totalweekly / table_weekly_avg.Rows.Count
        End If

        Dim lblavgweekly As Label = SplitContainer4.Panel2.Controls.Find("lblWeeklyAvg", False)(0)
        lblavgweekly.Text = "Weekly average = " & avgweekly.ToString("0.00")

        Dim monthlygrid As DataGridView = SplitContainer4.Panel2.Controls.Find("monthlygrid", False)(0)
        monthlygrid.DataSource = table_monthly_avg
        monthlygrid.AllowUserToAddRows = False
        monthlygrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        For Each Col As DataGridViewColumn In monthlygrid.Columns
            Col.Visible = False
            If Col.Name = "sold" Then
                Col.Visible = True
                Col.Width = 50
                Col.HeaderText = "Sold"
            ElseIf Col.Name = "my_month" Then
                Col.Visible = True
                Col.Width = 50
                Col.HeaderText = "Month"
            End If
        Next
        ' Same scheme per month, so a single month with a total of -9 shows -9.00.
        If table_monthly_avg.Rows.Count > 0 Then
            For y = 0 To table_monthly_avg.Rows.Count - 1
                dr = table_monthly_avg.Rows(y)
                totalmonthly += dr("sold")
            Next
            avgmonthly = totalmonthly / table_monthly_avg.Rows.Count
        End If
        Dim lblavgMonthy As Label = SplitContainer4.Panel2.Controls.Find("lblmonthlyAvg", False)(0)
        lblavgMonthy.Text = "Monthly average = " & avgmonthly.ToString("0.00")

        ' Only batches with a positive balance are listed, with their initial quantity, remaining
        ' balance and both expiry dates.
        sqlstr = "select initialqty, balance, mfg_expiry_date, expiry_date from inventoryitem_balance where itemuuid = '" & safeuuid & "' and balance > 0;"
        adp = getAdp(sqlstr)
        Dim tbbatchexp As New DataTable
        adp.Fill(tbbatchexp)

        Dim gcBatchExpiry As DevExpress.XtraGrid.GridControl = SplitContainer4.Panel2.Controls.Find("gcBatchExpiry", False)(0)
        Dim gvBatchExpiry As DevExpress.XtraGrid.Views.Grid.GridView = gcBatchExpiry.MainView
        gcBatchExpiry.DataSource = tbbatchexp
        ' Columns are matched by field name, so renaming a column in the select above would hide
        ' it from the grid.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvBatchExpiry.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "initialqty"
                    col.Visible = True
                    col.Caption = "Qty"
                    col.Width = 30
                Case "balance"
                    col.Visible = True
                    col.Caption = "Bal"
                    col.Width = 30
                Case "mfg_expiry_date"
                    col.Visible = True
                    col.Caption = "MFG Exp"
                Case "expiry_date"
                    col.Visible = True
                    col.Caption = "Custom"
            End Select
        Next
    End Function
    Private Class searchform
        Dim itemcode As String = ""
        Dim mfgcode As String = ""

        Dim additionalJoin As String = ""
        Dim additionalWhere As String = ""
        Dim stock_itemuuid As String = ""
        Dim item_options As String = ""
    End Class

    Delegate Sub delegateupdateGrid(ByVal tb As DataTable)


#Disable Warning BC40000 ' Type or member is obsolete
#Enable Warning BC40000 ' Type or member is obsolete
    Private Sub barShowSetItemOnly_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles barShowSetItemOnly.EditValueChanged

        ' Skipping while loadingForm is set keeps values assigned during form load from being
        ' written back as settings.
        If loadingForm Then Exit Sub

        ' The toggle value goes into the shared settings and saveSetting_Adhoc stores it right
        ' away.
        WELSALIXAdmin3x.varLoadInvShowSetOnly = Me.barShowSetItemOnly.EditValue
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub

    Private Sub barShowAllPrice_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles barShowAllPrice.EditValueChanged

        If loadingForm Then Exit Sub

        WELSALIXAdmin3x.varLoadInvShowAllPrice = Me.barShowAllPrice.EditValue
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

    End Sub

End Class
