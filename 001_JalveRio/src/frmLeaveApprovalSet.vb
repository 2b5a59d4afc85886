''' <summary>
''' Windows form for maintaining leave approval types and, for the type picked in the upper grid,
''' the admins who approve that type with their group, level and apply-for-staff values. Clicking a
''' type row stores its uuid in selectedLeaveApprovalTypeuuid, reloads the set grid for it and asks
''' clsLeave to fill the overview grid. Clicking a set row copies its values into the combos and
''' stores selectedLeaveApprovalSetuuid, which the set update and delete buttons act on. Each button
''' handler writes through a command from getCmd, reloads the affected grid from the database and
''' then moves the current cell back to the row it touched by searching for its uuid. Rows are not
''' removed: inserts write offline '1', updates '2' and deletes '3', and the grid queries and
''' duplicate checks leave out rows whose offline is '3'.
''' </summary>
Public Class frmLeaveApprovalSet

    Dim populatingApprovalType As Boolean = False
    ''' <summary>
    ''' Uuid of the approval type last clicked, saved or updated; the set handlers and the type
    ''' update and delete all read it, and the set save handler does nothing while it is empty.
    ''' </summary>
    Dim selectedLeaveApprovalTypeuuid As String = ""
    Dim populatingApprovalSet As Boolean = False
    ''' <summary>
    ''' Uuid of the approval setting row last clicked or inserted; the set update and delete
    ''' handlers use it to pick the row in leave_approval_setting.
    ''' </summary>
    Dim selectedLeaveApprovalSetuuid As String = ""

    Private Sub frmLeaveApprovalSet_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Only the type grid and the admin combo are filled at load; the set and overview grids
        ' stay empty until a type row is clicked.
        populateApprovalType()
        populateAdmin()
    End Sub

    Private Sub populateApprovalType()
        populatingApprovalType = True
        ' Columns are cleared as well as rows so that repeated calls rebuild the grid instead of
        ' adding a second set of columns; the columns must exist before Rows.Add can take a string
        ' array.
        dgwApprovalType.Rows.Clear()
        dgwApprovalType.Columns.Clear()
        dgwApprovalType.Columns.Add("leave_approval_type_uuid", "leave_approval_type_uuid")
        dgwApprovalType.Columns.Add("leave_approval_type", "leave_approval_type")

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Types marked offline '3' by the delete handler are left out, as are types of other
        ' companies.
        cmd.CommandText = "select leave_approval_type_uuid, leave_approval_type from leave_approval_type where companyid = @companyid and (offline != '3' or offline is null);"
        cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        Dim apReader As SqlClient.SqlDataReader = cmd.ExecuteReader
        While apReader.Read
            Dim aData() As String = {apReader.Item("leave_approval_type_uuid").ToString, apReader.Item("leave_approval_type").ToString}
            dgwApprovalType.Rows.Add(aData)
        End While
        apReader.Close()
        cmd.Connection.Close()

        ' The uuid column stays in the grid but is hidden, because the click handler and the
        ' reselect loops read it by name to find a row.
        dgwApprovalType.Columns(0).HeaderText = "leave_approval_type_uuid"
        dgwApprovalType.Columns(0).Width = 130
        dgwApprovalType.Columns(0).ReadOnly = False
        dgwApprovalType.Columns(0).Visible = False
        dgwApprovalType.Columns(1).HeaderText = "Approval Type"
        dgwApprovalType.Columns(1).Width = 150
        dgwApprovalType.Columns(1).ReadOnly = True
        populatingApprovalType = False
    End Sub

    Private Sub dgwApprovalType_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwApprovalType.CellClick
        ' CurrentRow is the row just clicked, so clicking any cell of a row selects that type and
        ' shows its name for editing.
        selectedLeaveApprovalTypeuuid = dgwApprovalType.Item("leave_approval_type_uuid", dgwApprovalType.CurrentRow.Index).Value.ToString
        txtApprovalType.Text = dgwApprovalType.Item("leave_approval_type", dgwApprovalType.CurrentRow.Index).Value.ToString

        ' Loading the set grid first and then the overview keeps both lower grids in step with the
        ' chosen type.
        populateApprovalSet(selectedLeaveApprovalTypeuuid)

        Dim WELSALIXLeave As New clsLeave
        WELSALIXLeave.populateOverview(selectedLeaveApprovalTypeuuid, dgwOverview)

    End Sub

    ''' <summary>
    ''' Fills the set grid with the active settings of one approval type; called after every change
    ''' so the grid always shows what the database now holds.
    ''' </summary>
    Private Sub populateApprovalSet(ByVal leaveApprovalTypeuuid As String)
        populatingApprovalSet = True
        dgwApprovalSet.Rows.Clear()
        dgwApprovalSet.Columns.Clear()
        dgwApprovalSet.Columns.Add("approval_group_uuid", "approval_group_uuid")
        dgwApprovalSet.Columns.Add("adminuuid", "adminuuid")
        dgwApprovalSet.Columns.Add("usercode", "usercode")
        dgwApprovalSet.Columns.Add("group_id", "group_id")
        dgwApprovalSet.Columns.Add("group_level_id", "group_level_id")
        dgwApprovalSet.Columns.Add("apply_for_staff", "apply_for_staff")

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The left join keeps a setting whose admin row is missing; its usercode then comes back
        ' as DBNull, and DBNull.ToString gives an empty string, so the Admin column is blank for
        ' it.
        cmd.CommandText = "select las.approval_group_uuid, las.adminuuid, a.usercode, las.group_id, las.group_level_id, las.apply_for_staff from " & _
                            "leave_approval_setting las left join admin a on a.adminuuid = las.adminuuid where companyid = @companyid and " & _
                            "las.leave_approval_type_uuid = @typeuuid and (las.offline != '3' or las.offline is null);"
        cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        cmd.Parameters.AddWithValue("@typeuuid", Convert.ToString(leaveApprovalTypeuuid))
        Dim apReader As SqlClient.SqlDataReader = cmd.ExecuteReader
        While apReader.Read
            Dim aData() As String = {apReader.Item("approval_group_uuid").ToString, apReader.Item("adminuuid").ToString, apReader.Item("usercode").ToString, apReader.Item("group_id").ToString, apReader.Item("group_level_id").ToString, apReader.Item("apply_for_staff").ToString}
            dgwApprovalSet.Rows.Add(aData)
        End While
        apReader.Close()
        cmd.Connection.Close()

        dgwApprovalSet.Columns(0).HeaderText = "approval_group_uuid"
        dgwApprovalSet.Columns(0).Width = 130
        dgwApprovalSet.Columns(0).ReadOnly = False
        ' Both uuid columns are hidden but kept, since the set click handler reads adminuuid and
        ' approval_group_uuid from them.
        dgwApprovalSet.Columns(0).Visible = False
        dgwApprovalSet.Columns(1).HeaderText = "adminuuid"
        dgwApprovalSet.Columns(1).Width = 130
        dgwApprovalSet.Columns(1).ReadOnly = False
        dgwApprovalSet.Columns(1).Visible = False
        dgwApprovalSet.Columns(2).HeaderText = "Admin"
        dgwApprovalSet.Columns(2).Width = 130
        dgwApprovalSet.Columns(2).ReadOnly = True
        dgwApprovalSet.Columns(3).HeaderText = "Group"
        dgwApprovalSet.Columns(3).Width = 60
        dgwApprovalSet.Columns(3).ReadOnly = True
        dgwApprovalSet.Columns(4).HeaderText = "Level"
        dgwApprovalSet.Columns(4).Width = 60
        dgwApprovalSet.Columns(4).ReadOnly = True
        dgwApprovalSet.Columns(5).HeaderText = "Apply For Staff"
        dgwApprovalSet.Columns(5).Width = 130
        dgwApprovalSet.Columns(5).ReadOnly = True
        populatingApprovalSet = False
    End Sub

    Private Sub dgwApprovalSet_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwApprovalSet.CellClick
        ' Setting SelectedValue to the admin uuid makes the combo find the item with that
        ' ValueMember and show its usercode.
        cboAdmin.SelectedValue = dgwApprovalSet.Item("adminuuid", dgwApprovalSet.CurrentRow.Index).Value.ToString
        cboGroup.Text = dgwApprovalSet.Item("group_id", dgwApprovalSet.CurrentRow.Index).Value.ToString
        cboLevel.Text = dgwApprovalSet.Item("group_level_id", dgwApprovalSet.CurrentRow.Index).Value.ToString
        cboApplyForStaff.Text = dgwApprovalSet.Item("apply_for_staff", dgwApprovalSet.CurrentRow.Index).Value.ToString

        ' Storing the setting uuid here is what lets the set update and delete buttons know which
        ' row to change.
        selectedLeaveApprovalSetuuid = dgwApprovalSet.Item("approval_group_uuid", dgwApprovalSet.CurrentRow.Index).Value.ToString

    End Sub

    ''' <summary>
    ''' Inserts a new approval type named by the text box, then reloads the grids and makes the new
    ''' type the selected one.
    ''' </summary>
    Private Sub btnSaveApprovalType_Click(sender As Object, e As System.EventArgs) Handles btnSaveApprovalType.Click
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlStr As String = ""
        ' The uuid is made here rather than by the database so it can be used afterwards to select
        ' the new type and its empty set grid.
        Dim newuuid As String = Guid.NewGuid.ToString
        sqlStr = "insert into leave_approval_type(leave_approval_type_uuid, companyid, leave_approval_type, offline) " & _
                    "values(@uuid, @companyid, @type, '1');"
        cmd.CommandText = sqlStr
        cmd.Parameters.AddWithValue("@uuid", newuuid)
        cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        cmd.Parameters.AddWithValue("@type", txtApprovalType.Text)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Leave approval type inserted")
        Catch ex As Exception
            MsgBox("Leave approval type insert failed")
        End Try
        cmd.Connection.Close()

        ' The grid is reloaded even if the insert failed, so it always reflects the table.
        populateApprovalType()
        ' The new uuid becomes the selected type, so later set inserts attach to this type; its
        ' set grid is empty because it has no settings yet.
        selectedLeaveApprovalTypeuuid = newuuid
        populateApprovalSet(newuuid)

        'doubt the following will always work, newly added row will be the last row
        For crow As Integer = 0 To dgwApprovalType.RowCount - 1
            If Trim(dgwApprovalType.Item("leave_approval_type_uuid", crow).Value.ToString) = newuuid Then
                ' Column 1 is used because column 0 is hidden and a hidden cell cannot become the
                ' current cell; setting CurrentCell does not raise CellClick, which is why the set
                ' grid was loaded explicitly above.
                dgwApprovalType.CurrentCell = dgwApprovalType.Rows(crow).Cells(1)
                Exit For
            End If
        Next crow
    End Sub

    Private Sub btnSaveApprovalSet_Click(sender As Object, e As System.EventArgs) Handles btnSaveApprovalSet.Click
        ' A setting needs an approval type to belong to, so nothing happens until one has been
        ' clicked or saved.
        If selectedLeaveApprovalTypeuuid = "" Then
            Exit Sub
        End If
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlStr As String = ""
        ' Duplicate check: an admin may appear only once among the active settings of one approval
        ' type.
        sqlStr = "select count(approval_group_uuid) from leave_approval_setting where adminuuid = @adminuuid and leave_approval_type_uuid = @typeuuid and (offline != '3' or offline is null)"
        cmd.CommandText = sqlStr
        cmd.Parameters.AddWithValue("@adminuuid", Convert.ToString(cboAdmin.SelectedValue))
        cmd.Parameters.AddWithValue("@typeuuid", selectedLeaveApprovalTypeuuid)
        ' With two active rows for the chosen admin and type, recCount is 2 and the insert is
        ' skipped; only a count of 0 leads to the insert branch.
        Dim recCount As Integer = cmd.ExecuteScalar
        Dim newapprovalgroupuuid As String = ""
        If recCount > 0 Then
            MsgBox("Admin already exists in setting")
        Else
            newapprovalgroupuuid = Guid.NewGuid.ToString
            sqlStr = "insert into leave_approval_setting(approval_group_uuid, companyid, leave_approval_type_uuid, adminuuid, group_id, group_level_id, apply_for_staff, offline) " & _
                  "values(@newuuid, @companyid, @typeuuid, @adminuuid, " & _
                  "@group, @level, @applyforstaff, '1');"
            cmd.CommandText = sqlStr
            ' The command is reused, so the count query's parameters are dropped before the insert
            ' adds its own set of names.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@newuuid", newapprovalgroupuuid)
            cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
            cmd.Parameters.AddWithValue("@typeuuid", selectedLeaveApprovalTypeuuid)
            cmd.Parameters.AddWithValue("@adminuuid", Convert.ToString(cboAdmin.SelectedValue))
            cmd.Parameters.AddWithValue("@group", cboGroup.Text)
            cmd.Parameters.AddWithValue("@level", cboLevel.Text)
            cmd.Parameters.AddWithValue("@applyforstaff", cboApplyForStaff.Text)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Leave approval setting inserted")
            Catch ex As Exception
                MsgBox("Leave approval setting insert failed")
            End Try
        End If
        cmd.Connection.Close()

        ' newapprovalgroupuuid stays empty when the duplicate check rejected the admin, so the
        ' grid is reloaded and reselected only after an insert was tried.
        If newapprovalgroupuuid <> "" Then
            populateApprovalSet(selectedLeaveApprovalTypeuuid)
            selectedLeaveApprovalSetuuid = newapprovalgroupuuid

            'doubt the following will always work, newly added row will be the last row
            For crow As Integer = 0 To dgwApprovalSet.RowCount - 1
                If Trim(dgwApprovalSet.Item("approval_group_uuid", crow).Value.ToString) = newapprovalgroupuuid Then
                    ' Column 2 is the first visible column; columns 0 and 1 are hidden and cannot
                    ' take the current cell.
                    dgwApprovalSet.CurrentCell = dgwApprovalSet.Rows(crow).Cells(2)
                    Exit For
                End If
            Next crow
        End If

        ' The overview is refreshed in every case, including when the admin was rejected as a
        ' duplicate.
        Dim WELSALIXLeave As New clsLeave
        WELSALIXLeave.populateOverview(selectedLeaveApprovalTypeuuid, dgwOverview)

    End Sub

    ''' <summary>
    ''' Loads the company's admins into cboAdmin, showing usercode while SelectedValue gives
    ''' adminuuid, which the set insert and update write into leave_approval_setting.
    ''' </summary>
    Private Sub populateAdmin()
        Dim dt_admin As New DataTable
        Dim sqlStr As String = ""
        sqlStr = "Select usercode, adminuuid From admin where company_id=@companyid;"
        Dim dbAdp As SqlClient.SqlDataAdapter = getAdp(sqlStr)
        dbAdp.SelectCommand.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        dbAdp.Fill(dt_admin)
        cboAdmin.DataSource = dt_admin
        cboAdmin.DisplayMember = "usercode"
        cboAdmin.ValueMember = "adminuuid"
        ' Index -1 leaves no admin chosen after binding, so the first admin is not picked by
        ' default.
        cboAdmin.SelectedIndex = -1
        cboAdmin.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Renames the selected approval type to the text box contents and marks it offline '2', then
    ''' reloads the type grid and reselects it.
    ''' </summary>
    Private Sub btnUpdateApprovalType_Click(sender As Object, e As System.EventArgs) Handles btnUpdateApprovalType.Click
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlStr As String = ""

        sqlStr = "update leave_approval_type set leave_approval_type = @type, offline = '2' where leave_approval_type_uuid = @typeuuid;"
        cmd.CommandText = sqlStr
        cmd.Parameters.AddWithValue("@type", txtApprovalType.Text)
        cmd.Parameters.AddWithValue("@typeuuid", selectedLeaveApprovalTypeuuid)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Leave approval type updated")
        Catch ex As Exception
            MsgBox("Leave approval type update failed")
        End Try
        cmd.Connection.Close()

        ' Reloading drops the current cell, so the loop below puts it back on the updated type
        ' using the uuid that is still stored.
        populateApprovalType

        'doubt the following will always work, newly added row will be the last row
        For crow As Integer = 0 To dgwApprovalType.RowCount - 1
            If Trim(dgwApprovalType.Item("leave_approval_type_uuid", crow).Value.ToString) = selectedLeaveApprovalTypeuuid Then
                dgwApprovalType.CurrentCell = dgwApprovalType.Rows(crow).Cells(1)
                Exit For
            End If
        Next crow

    End Sub

    ''' <summary>
    ''' Marks the selected approval type and all of its settings as offline '3', unless some active
    ''' admin row still refers to the type.
    ''' </summary>
    Private Sub btnDeleteApprovalType_Click(sender As Object, e As System.EventArgs) Handles btnDeleteApprovalType.Click
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlStr As String = ""

        'Check if leave approval type is in use ie., if it has already been set in the admin
        sqlStr = "select count(leave_approval_type_uuid) from admin where leave_approval_type_uuid = @typeuuid and (offline != '3' or offline is null);"
        cmd.CommandText = sqlStr
        cmd.Parameters.AddWithValue("@typeuuid", selectedLeaveApprovalTypeuuid)
        ' A count above zero means at least one admin has this type set, and the handler stops
        ' before changing anything.
        Dim approval_type_count As Integer = cmd.ExecuteScalar

        If approval_type_count > 0 Then
            MsgBox("Approval type is in use and cannot be deleted")
            cmd.Connection.Close()
            Exit Sub
        End If


        ' The type and its settings are marked in two statements on the same command, reusing the
        ' @typeuuid parameter added for the count query.
        sqlStr = "update leave_approval_type set offline = '3' where leave_approval_type_uuid = @typeuuid;"
        cmd.CommandText = sqlStr
        cmd.ExecuteNonQuery()
        sqlStr = "update leave_approval_setting set offline = '3' where leave_approval_type_uuid = @typeuuid;"
        cmd.CommandText = sqlStr
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Leave approval type deleted")

            ' After the reload the deleted type is gone from the type grid because of its offline
            ' '3' filter.
            populateApprovalType()
            ' The stored uuid still names the deleted type, and since all of its settings were
            ' just marked '3', this call leaves the set grid empty.
            populateApprovalSet(selectedLeaveApprovalTypeuuid)
            txtApprovalType.Text = ""
        Catch ex As Exception
            MsgBox("Leave approval type delete failed")
        End Try
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Saves the combo values over the selected setting row and marks it offline '2', after
    ''' checking that a changed admin is not already set for this type.
    ''' </summary>
    Private Sub btnUpdateApprovalSet_Click(sender As Object, e As System.EventArgs) Handles btnUpdateApprovalSet.Click
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlStr As String = ""
        ' The extra condition adminuuid != @currentadminuuid means keeping the row's own admin
        ' always counts 0: with the row on admin X and X still chosen, only group, level and
        ' apply-for-staff change; picking admin Y who already has an active row for the type gives
        ' a count of 1 and the update is refused.
        sqlStr = "select count(approval_group_uuid) from leave_approval_setting where adminuuid = @adminuuid and adminuuid != @currentadminuuid and leave_approval_type_uuid = @typeuuid and (offline != '3' or offline is null)"
        cmd.CommandText = sqlStr
        cmd.Parameters.AddWithValue("@adminuuid", Convert.ToString(cboAdmin.SelectedValue))
        ' The row's current admin is read from the grid row that is current, so this relies on a
        ' set row having been clicked first.
        cmd.Parameters.AddWithValue("@currentadminuuid", dgwApprovalSet.Item("adminuuid", dgwApprovalSet.CurrentRow.Index).Value.ToString)
        cmd.Parameters.AddWithValue("@typeuuid", selectedLeaveApprovalTypeuuid)
        Dim recCount As Integer = cmd.ExecuteScalar
        If recCount > 0 Then
            MsgBox("Admin already exists in setting")
        Else
            sqlStr = "update leave_approval_setting set adminuuid = @adminuuid, group_id = @group, " & _
                        "group_level_id = @level, apply_for_staff = @applyforstaff, offline = '2' where approval_group_uuid = @setuuid;"
            cmd.CommandText = sqlStr
            ' Clears the count query's parameters so the update can add its own, including
            ' @adminuuid again.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@adminuuid", Convert.ToString(cboAdmin.SelectedValue))
            cmd.Parameters.AddWithValue("@group", cboGroup.Text)
            cmd.Parameters.AddWithValue("@level", cboLevel.Text)
            cmd.Parameters.AddWithValue("@applyforstaff", cboApplyForStaff.Text)
            cmd.Parameters.AddWithValue("@setuuid", selectedLeaveApprovalSetuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Leave approval setting updated")
            Catch ex As Exception
                MsgBox("Leave approval setting update failed")
            End Try
        End If
        cmd.Connection.Close()

        ' The grid is reloaded whether or not the update ran, and the loop below reselects the
        ' edited row by its uuid.
        populateApprovalSet(selectedLeaveApprovalTypeuuid)

        'doubt the following will always work, newly added row will be the last row
        For crow As Integer = 0 To dgwApprovalSet.RowCount - 1
            ' Matching on approval_group_uuid rather than the admin keeps the same row selected
            ' even when its admin was changed.
            If Trim(dgwApprovalSet.Item("approval_group_uuid", crow).Value.ToString) = selectedLeaveApprovalSetuuid Then
                dgwApprovalSet.CurrentCell = dgwApprovalSet.Rows(crow).Cells(2)
                Exit For
            End If
        Next crow

        Dim WELSALIXLeave As New clsLeave
        WELSALIXLeave.populateOverview(selectedLeaveApprovalTypeuuid, dgwOverview)

    End Sub

    ''' <summary>
    ''' Marks only the selected setting row offline '3'; the approval type and its other settings
    ''' are left as they are.
    ''' </summary>
    Private Sub btnDeleteApprovelSet_Click(sender As Object, e As System.EventArgs) Handles btnDeleteApprovelSet.Click
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlStr As String = ""

        sqlStr = "update leave_approval_setting set offline = '3' where approval_group_uuid = @setuuid;"
        cmd.CommandText = sqlStr
        cmd.Parameters.AddWithValue("@setuuid", selectedLeaveApprovalSetuuid)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Leave approval setting deleted")
        Catch ex As Exception
            MsgBox("Leave approval setting delete failed")
        End Try
        cmd.Connection.Close()

        ' After the reload the deleted setting is hidden by the offline '3' filter, and the
        ' overview is refreshed to match.
        populateApprovalSet(selectedLeaveApprovalTypeuuid)

        Dim WELSALIXLeave As New clsLeave
        WELSALIXLeave.populateOverview(selectedLeaveApprovalTypeuuid, dgwOverview)

    End Sub

    Private Sub Label1_Click(sender As Object, e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
