' Lists, adds, edits and soft-deletes departments for the current company, each with an optional
' head picked from the admin combo box. Load registers a "department" table in the shared dataset,
' then populateDepartment queries the database, fills that table, binds the grid and refocuses the
' last chosen department. Clicking a grid row stores its uuid and copies its description and head
' into the editors. The save, update and delete buttons write through a command and then reload
' the grid, with selectedDepartmentuuid as the shared state naming which row update and delete act
' on.
Imports MySql.Data.MySqlClient

Public Class frmDepartment

    Private populatingDepartment As Boolean = False
    ''' <summary>
    ''' Empty means no department chosen yet; otherwise it holds the row last clicked or last
    ''' inserted, and populateDepartment refocuses it after each reload.
    ''' </summary>
    Private selectedDepartmentuuid As String = ""

    Private populatingApprovalSet As Boolean = False

    Private inv_frm_cls As New clsInvForm

    ''' <summary>
    ''' The same instance is put back into the dataset on every reload, so the grid's lookup of the
    ''' "department" table by name always reaches the rows filled here.
    ''' </summary>
    Private departmentDT As New DataTable

    Private Sub frmLeaveApprovalSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        departmentDT = New DataTable("department")

        ' DataTableCollection.Add throws on a duplicate table name, so the table is added only
        ' when the dataset has none yet.
        If Not Welsalix3xDataSet.Tables.Contains("department") Then
            Welsalix3xDataSet.Tables.Add(departmentDT)
        End If

        populateDepartment()

        inv_frm_cls.populateAdminCBO(cboAdmin)

    End Sub

    Private Sub populateDepartment()

        populatingDepartment = True

        gcDepartment.DataSource = Nothing
        gvDepartment.Columns.Clear()

        ' Swapping out any table already registered under this name makes sure the dataset's
        ' "department" entry is this form's departmentDT before binding.
        If Welsalix3xDataSet.Tables.Contains("department") Then
            Welsalix3xDataSet.Tables.Remove("department")
            Welsalix3xDataSet.Tables.Add(departmentDT)
        End If

        Dim sql As String = ""


        ' Rows that delete marked with offline '3' are left out, while null offline still counts
        ' as live; the left join keeps departments that have no head, giving a null username.
        sql = "Select d.departmentuuid, d.department_desc, d.department_head_uuid, " +
              "a.username From department d Left Join admin a On d.department_head_uuid = a.adminuuid where d.companyid = @companyid and (d.offline != '3' or d.offline is null);"


        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        ' Concatenating with "" turns a Nothing company id into an empty string.
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")

        ' Fill appends rows, so clearing first stops each reload from duplicating the list.
        departmentDT.Clear()

        da.Fill(departmentDT)

        gcDepartment.DataSource = Welsalix3xDataSet.Tables("department").DefaultView
        gcDepartment.RefreshDataSource()

        gvDepartment.RefreshData()
        gvDepartment.OptionsView.ShowAutoFilterRow = True

        layoutDepartment()

        If selectedDepartmentuuid <> "" Then

            ' Only the grid's current rows are scanned, so a department hidden by the auto filter
            ' row is not refocused.
            For count = 0 To gvDepartment.RowCount - 1

                If Trim(gvDepartment.GetDataRow(count).Item("departmentuuid").ToString) = selectedDepartmentuuid Then
                    gvDepartment.FocusedRowHandle = count
                    Exit For
                End If

            Next

        End If

        populatingDepartment = False

    End Sub


    Private Sub layoutDepartment()
        gvDepartment.Columns("departmentuuid").Visible = False
        gvDepartment.Columns("departmentuuid").OptionsColumn.ShowInCustomizationForm = False

        gvDepartment.Columns("department_head_uuid").Visible = False
        gvDepartment.Columns("department_head_uuid").OptionsColumn.ShowInCustomizationForm = False


        gvDepartment.Columns("department_desc").Width = 100
        gvDepartment.Columns("department_desc").Caption = "Department"
        gvDepartment.Columns("department_desc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvDepartment.Columns("username").Width = 100
        gvDepartment.Columns("username").Caption = "Department Head"
        gvDepartment.Columns("username").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub


    Private Sub btnSaveDepartment_Click(sender As Object, e As EventArgs) Handles btnSaveDepartment.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()

        Dim sql As String = ""

        Dim uuid As String = Guid.NewGuid.ToString
        Dim retval As Integer = 0

        ' The head is optional; with nothing selected retval stays 0, and department_head is
        ' stored as "0" with an empty department_head_uuid.
        If cboAdmin.SelectedValue <> "" Then
            retval = WELSALIX3x.getAdminIDviaUUID(cboAdmin.SelectedValue)
        End If

        ' New rows start with offline '1'. Update writes '2', and delete writes '3', which the
        ' list query filters out.
        sql = "insert into department(departmentuuid, companyid, department_desc, department_head, department_head_uuid, status, offline) " &
                              "values(@uuid, @companyid, @desc, @head, @headuuid, 'Active', '1');"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@uuid", uuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        cmd.Parameters.AddWithValue("@desc", txtDepartment.Text)
        cmd.Parameters.AddWithValue("@head", CStr(retval))
        cmd.Parameters.AddWithValue("@headuuid", cboAdmin.SelectedValue & "")

        ' A failed insert only shows a message, and the code then goes on to close the connection
        ' and reload.
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Department inserted")
        Catch ex As Exception
            MsgBox("Department failed")
        End Try

        cmd.Connection.Close()

        ' Storing the new uuid lets the reload focus the inserted row. This also happens when the
        ' insert failed.
        selectedDepartmentuuid = uuid

        populateDepartment()

    End Sub

    Private Sub btnUpdateDepartment_Click(sender As Object, e As EventArgs) Handles btnUpdateDepartment.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()

        Dim sql As String = ""
        Dim retval As Integer = 0

        If cboAdmin.SelectedValue <> "" Then
            retval = WELSALIX3x.getAdminIDviaUUID(cboAdmin.SelectedValue)
        End If

        ' The row changed is whichever uuid selectedDepartmentuuid holds, which is the last
        ' clicked row or the last inserted one.
        sql = "update department set department_desc = @desc, " &
              "department_head=@head , " &
              "department_head_uuid=@headuuid , " &
              "offline = '2' where departmentuuid = @uuid;"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@desc", txtDepartment.Text)
        cmd.Parameters.AddWithValue("@head", CStr(retval))
        cmd.Parameters.AddWithValue("@headuuid", cboAdmin.SelectedValue & "")
        cmd.Parameters.AddWithValue("@uuid", selectedDepartmentuuid)

        Try
            cmd.ExecuteNonQuery()
            MsgBox("Department updated")
        Catch ex As Exception
            MsgBox("Department update failed")
        End Try

        cmd.Connection.Close()

        populateDepartment()

    End Sub

    Private Sub btnDeleteDepartment_Click(sender As Object, e As EventArgs) Handles btnDeleteDepartment.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()

        Dim sql As String = ""

        ' Counts live admins still assigned to this department, using the same offline rule as the
        ' list query.
        sql = "select count(departmentuuid) from admin where departmentuuid = @uuid and (offline != '3' or offline is null);"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@uuid", selectedDepartmentuuid)

        Dim retval As Integer = cmd.ExecuteScalar

        ' For example, with two active admins in the department the count is 2, so the delete is
        ' refused and nothing is written.
        If retval > 0 Then
            MsgBox("Department is in use and cannot be deleted")
        Else
            ' This is a soft delete that only flags the row. The command is reused, so the @uuid
            ' parameter added for the count query still applies.
            sql = "update department set offline = '3' where departmentuuid = @uuid;"

            cmd.CommandText = sql

            Try
                cmd.ExecuteNonQuery()
                MsgBox("Department deleted")
                populateDepartment()
                txtDepartment.Text = ""
            Catch ex As Exception
                MsgBox("Department delete failed")
            End Try

        End If

        cmd.Connection.Close()

    End Sub

    Private Sub GridControl1_Click(sender As Object, e As EventArgs) Handles gcDepartment.Click
        If gvDepartment.SelectedRowsCount > 0 Then
            ' Only the first selected row is read. Its head uuid is pushed into the combo box, and
            ' for a department without a head it is an empty string.
            selectedDepartmentuuid = gvDepartment.GetDataRow(gvDepartment.GetSelectedRows(0)).Item("departmentuuid").ToString
            txtDepartment.Text = gvDepartment.GetDataRow(gvDepartment.GetSelectedRows(0)).Item("department_desc").ToString
            cboAdmin.SelectedValue = gvDepartment.GetDataRow(gvDepartment.GetSelectedRows(0)).Item("department_head_uuid").ToString
        End If

    End Sub

End Class
