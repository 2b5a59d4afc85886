' Lets an admin put customers into, and take them out of, a customer group for the current
' company. On load, the top grid is filled with the company's groups. Selecting a group runs two
' queries: one fills a grid of customers outside the group, the other a grid of customers inside
' it. Moving customers right inserts one membership row per selected customer with offline '1'.
' Moving them left sets that membership's offline to '3', which every query here treats as
' removed; after either move, both customer grids are reloaded from the database.
Imports System.Data.SqlClient
Public Class frmContactGroupRecurTool

    Dim populatingOptions As Boolean = False
    '--------------------------------------------------------------------------------------
    '   Load form

    Private Sub frmItemOptionTool_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        TopMost = WELSALIXAdmin3x.varTopMost

        populateContactGroup()

    End Sub

    Sub populateContactGroup()

        populatingOptions = True

        Dim dtOption As DataTable = New DataTable

        ' Groups whose offline is '3' are left out, while a null offline counts as active; the fee
        ' and recurrence columns are loaded but hidden by the loop below.
        Dim adpOption As SqlDataAdapter = getAdp("Select cg.groupname, cg.groupuuid, status, recurrence_times_yearly, registrationfee, adminfee, processingfee , otherfee, recurrencefee, start_on, itemuuid From customer_group cg where cg.companyid=@companyid and (cg.offline is null or cg.offline != '3') order by cg.groupname")
        adpOption.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adpOption.Fill(dtOption)

        gcContactGroup.DataSource = dtOption
        gcContactGroup.RefreshDataSource()
        gvContactGroup.RefreshData()

        gvContactGroup.OptionsView.ShowAutoFilterRow = True

        ' Every column is hidden and kept out of the customization form, and only groupname is
        ' shown again. groupuuid stays in each DataRow, where the other methods read it.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvContactGroup.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "groupname"
                    col.Visible = True
                    col.Caption = "Group Name"
            End Select
        Next

        populatingOptions = False

    End Sub

    Private Sub populateItemsWithoutOption()
        If gvContactGroup.SelectedRowsCount > 0 Then
            Dim qstring As String = ""
            ' The left join keeps customers with no joined membership; for them cguuid is null, so
            ' they pass the where clause.
            qstring = "select c.customeruuid, c.comname from customer c left join customer_group_matrix cgm on cgm.customeruuid = c.customeruuid and cgm.offline != '3' where (cgm.groupuuid != @groupuuid or cgm.cguuid is null or cgm.offline = '3');"
            Dim adp As SqlDataAdapter = getAdp(qstring)
            ' The group key comes from the focused row, while the guard above only checks that
            ' some group row is selected.
            adp.SelectCommand.Parameters.AddWithValue("@groupuuid", gvContactGroup.GetDataRow(gvContactGroup.FocusedRowHandle)("groupuuid"))
            Dim dt As DataTable = New DataTable
            adp.Fill(dt)
            gcContactNotInGroup.DataSource = dt
            gcContactNotInGroup.RefreshDataSource()
            gvContactNotInGroup.RefreshData()

            gvContactNotInGroup.OptionsView.ShowAutoFilterRow = True

            ' The layout is applied after binding because it looks columns up by the field names
            ' the query returned.
            layoutItemsWithoutOptionGV()

        End If
    End Sub

    Private Sub layoutItemsWithoutOptionGV()

        gvContactNotInGroup.Columns("customeruuid").Visible = False
        gvContactNotInGroup.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False
        gvContactNotInGroup.Columns("comname").Caption = "Customer"
        gvContactNotInGroup.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    Private Sub populateItemsWithOption()
        If gvContactGroup.SelectedRowsCount > 0 Then
            Dim qstring As String = ""
            ' The where clause on cgm.groupuuid keeps only customers joined to this group. A
            ' customer or membership with offline '3' is excluded, and a null offline counts as
            ' active.
            qstring = "select c.customeruuid, c.comname, cgm.cguuid from customer c left join customer_group_matrix cgm on cgm.customeruuid = c.customeruuid where cgm.groupuuid = @groupuuid" & _
                       " and (c.offline <> '3' or c.offline is null) and (cgm.offline != '3' or cgm.offline is null);"
            Dim adp As SqlDataAdapter = getAdp(qstring)
            adp.SelectCommand.Parameters.AddWithValue("@groupuuid", gvContactGroup.GetDataRow(gvContactGroup.FocusedRowHandle)("groupuuid"))
            Dim dt As DataTable = New DataTable
            adp.Fill(dt)
            gcContactInGroup.DataSource = dt
            gcContactInGroup.RefreshDataSource()
            gvContactInGroup.RefreshData()

            gvContactInGroup.OptionsView.ShowAutoFilterRow = True

            layoutItemsWithOptionGV()

        End If
    End Sub

    Private Sub layoutItemsWithOptionGV()

        gvContactInGroup.Columns("customeruuid").Visible = False
        gvContactInGroup.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False
        gvContactInGroup.Columns("comname").Caption = "Customer"
        gvContactInGroup.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' cguuid stays hidden but must remain in the query, since removal uses it to find the
        ' exact membership row.
        gvContactInGroup.Columns("cguuid").Visible = False
        gvContactInGroup.Columns("cguuid").OptionsColumn.ShowInCustomizationForm = False

    End Sub

    Private Sub btnToRight_Click(sender As Object, e As EventArgs) Handles btnToRight.Click
        If gvContactNotInGroup.SelectedRowsCount > 0 Then
            ' One command and one open connection serve every selected row, and the connection is
            ' closed after the loop.
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim qstring As String = ""
            Dim cguuid As String, customeruuid As String

            For i As Integer = 0 To gvContactNotInGroup.SelectedRowsCount - 1

                ' GetSelectedRows returns row handles, and index i picks the handle whose DataRow
                ' gives this customer's key.
                customeruuid = gvContactNotInGroup.GetDataRow(gvContactNotInGroup.GetSelectedRows()(i))("customeruuid")
                ' Each new membership gets a fresh GUID as its key, so adding the same customer
                ' again creates another row rather than colliding.
                cguuid = System.Guid.NewGuid.ToString

                qstring = "insert into customer_group_matrix(cguuid, companyid, customeruuid, groupuuid, created_on, created_by, offline) values(" & _
                                "@cguuid, " & _
                                "@companyid, " & _
                                "@customeruuid, " & _
                                "@groupuuid, " & _
                                "@created_on, " & _
                                "@created_by, '1');"

                cmd.CommandText = qstring
                ' The parameters are cleared on each pass, so every insert carries only its own
                ' customer and GUID values.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@cguuid", cguuid)
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
                cmd.Parameters.AddWithValue("@groupuuid", gvContactGroup.GetDataRow(gvContactGroup.FocusedRowHandle)("groupuuid"))
                ' HH gives 24-hour time, so a row created at 2:05:09 PM is stored with the time
                ' part 14:05:09.
                cmd.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.Parameters.AddWithValue("@created_by", WELSALIX3x.currentAdminID)
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
            ' Both grids are reloaded, so the moved customers leave the left grid and show up in
            ' the right one.
            populateItemsWithoutOption()
            populateItemsWithOption()
        End If
    End Sub

    Private Sub btnToLeft_Click(sender As Object, e As EventArgs) Handles btnToLeft.Click
        If gvContactInGroup.SelectedRowsCount > 0 Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim qstring As String = ""
            Dim cguuid As String

            For i As Integer = 0 To gvContactInGroup.SelectedRowsCount - 1

                cguuid = gvContactInGroup.GetDataRow(gvContactInGroup.GetSelectedRows()(i))("cguuid")

                ' The row is kept but flagged '3', which both customer queries filter out, so the
                ' customer shows as not in the group again.
                qstring = "update customer_group_matrix set offline = '3' where cguuid = @cguuid;"

                cmd.CommandText = qstring
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@cguuid", cguuid)
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
            populateItemsWithoutOption()
            populateItemsWithOption()
        End If
    End Sub

    Private Sub btnInvertSelectionWithout_Click(sender As Object, e As EventArgs) Handles btnInvertSelectionWithout.Click
        ' Row handles 0 to RowCount-1 cover only the rows the view currently shows, so with an
        ' auto-filter active, hidden rows keep their selection.
        For i As Integer = 0 To gvContactNotInGroup.RowCount - 1
            gvContactNotInGroup.InvertRowSelection(i)
        Next
    End Sub

    Private Sub btnInvertSelectionWith_Click(sender As Object, e As EventArgs) Handles btnInvertSelectionWith.Click
        For i As Integer = 0 To gvContactInGroup.RowCount - 1
            gvContactInGroup.InvertRowSelection(i)
        Next
    End Sub

    Private Sub gvContactGroup_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvContactGroup.SelectionChanged
        ' When the selection is cleared, neither customer grid is reloaded, and both keep the
        ' previous group's rows.
        If gvContactGroup.SelectedRowsCount > 0 Then
            populateItemsWithoutOption()
            populateItemsWithOption()
        End If
    End Sub
End Class
