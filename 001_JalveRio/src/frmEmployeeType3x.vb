' Maintains employee types for the current company. A grid lists the types, clicking a row loads
' it into the edit fields and its leave permissions into a second grid, and one button either
' inserts a new type or updates the picked one. selectedEmployeeTypeuuid and btnNew's caption
' carry the edit state between handlers, and clear() resets both. Workdays are stored as a comma
' list of day numbers, built from seven checkboxes and spread back onto them. Leave permissions
' are edited in the grid by double-click and written only on update, while copy and delete hand
' related leave data to clsLeave.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class frmEmployeeType3x

    ''' <summary>
    ''' Uuid of the type picked in the grid, or "" when nothing is picked. updateEmployeeType, copy
    ''' and delete all refuse to act on "".
    ''' </summary>
    Dim selectedEmployeeTypeuuid As String = ""
    ''' <summary>
    ''' True while populateEmployeeType rebuilds the grid. populateLeavePermission does nothing
    ''' while it is set.
    ''' </summary>
    Dim populatingEmployeeType As Boolean = False
    ''' <summary>
    ''' True while the combo is being bound, so cboWorkPattern_SelectedIndexChanged ignores the
    ''' index changes that setting DataSource and SelectedIndex raise.
    ''' </summary>
    Dim populatingWorkPatternCbo As Boolean = False

    Private Sub frmEmployeeType_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form's TopMost follows the shared varTopMost setting.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' clear() already reloads the type grid, so the grid is filled twice on load. The combo is
        ' bound only after that, which means clear's SelectedIndex = -1 runs on an empty combo
        ' here.
        clear()
        populateEmployeeType()
        populateWorkPatternCbo()

        ''update leave type emp id
        Dim clsLv As New clsLeave
        ' Runs on every load, after the grids are filled.
        clsLv.updateLeaveTypeEmpID_to_EmpUUID()
    End Sub

    Private Sub populateEmployeeType()

        populatingEmployeeType = True

        ' Both rows and columns are dropped, so the grid is rebuilt from scratch on each call and
        ' no old column settings survive.
        dgwEmployeeType.Rows.Clear()
        dgwEmployeeType.Columns.Clear()


        dgwEmployeeType.Columns.Add("employee_type_uuid", "employee_type_uuid")
        dgwEmployeeType.Columns.Add("employee_type_id", "employee_type_id")
        dgwEmployeeType.Columns.Add("employee_type", "employee_type")
        dgwEmployeeType.Columns.Add("probation_period", "probation_period")
        dgwEmployeeType.Columns.Add("workdays", "workdays")
        dgwEmployeeType.Columns.Add("contract_period_by_month", "contract_period_by_month")
        dgwEmployeeType.Columns.Add("emp_work_pttrn_uuid", "emp_work_pttrn_uuid")

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        ' Only the current company's types are listed, and rows whose offline flag is '3' are left
        ' out. A null offline still counts as listed.
        cmd.CommandText = "select employee_type_uuid, employee_type_id, employee_type, probation_period, workdays, contract_period_by_month, emp_work_pttrn_uuid from employee_type et where companyid = @companyid and (offline != '3' or offline is null);"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()

        Dim row As String()
        While dr.Read() = True
            ' Every value is turned into a string, and ToString on a DBNull gives "". A type with
            ' no pattern or no workdays therefore shows empty cells rather than failing.
            row = New String() {dr("employee_type_uuid").ToString, dr("employee_type_id").ToString, dr("employee_type").ToString, dr("probation_period").ToString,
                                dr("workdays").ToString, dr("contract_period_by_month").ToString, dr("emp_work_pttrn_uuid").ToString}
            dgwEmployeeType.Rows.Add(row)
        End While
        dr.Close()
        cmd.Connection.Close()

        ' The uuid and id columns are hidden but stay in the grid, because the click handlers read
        ' employee_type_uuid and emp_work_pttrn_uuid from them.
        dgwEmployeeType.Columns("employee_type_uuid").HeaderText = "employee_type_uuid"
        dgwEmployeeType.Columns("employee_type_uuid").Width = 130
        dgwEmployeeType.Columns("employee_type_uuid").ReadOnly = False
        dgwEmployeeType.Columns("employee_type_uuid").Visible = False

        dgwEmployeeType.Columns("employee_type_id").HeaderText = "employee_type_id"
        dgwEmployeeType.Columns("employee_type_id").Width = 130
        dgwEmployeeType.Columns("employee_type_id").ReadOnly = False
        dgwEmployeeType.Columns("employee_type_id").Visible = False

        dgwEmployeeType.Columns("employee_type").HeaderText = "Employee Type"
        dgwEmployeeType.Columns("employee_type").Width = 120
        dgwEmployeeType.Columns("employee_type").Visible = True

        dgwEmployeeType.Columns("probation_period").HeaderText = "Probation"
        dgwEmployeeType.Columns("probation_period").Width = 60
        dgwEmployeeType.Columns("probation_period").Visible = True

        dgwEmployeeType.Columns("workdays").HeaderText = "Work Days"
        dgwEmployeeType.Columns("workdays").Width = 60
        dgwEmployeeType.Columns("workdays").Visible = True

        dgwEmployeeType.Columns("contract_period_by_month").HeaderText = "Contract"
        dgwEmployeeType.Columns("contract_period_by_month").Width = 60
        dgwEmployeeType.Columns("contract_period_by_month").Visible = True

        dgwEmployeeType.Columns("emp_work_pttrn_uuid").HeaderText = "emp_work_pttrn_uuid"
        dgwEmployeeType.Columns("emp_work_pttrn_uuid").Width = 60
        dgwEmployeeType.Columns("emp_work_pttrn_uuid").Visible = False

        populatingEmployeeType = False
    End Sub

    Private Sub populateLeavePermission()

        ' Skipped while the type grid is being rebuilt. The query below reads
        ' dgwEmployeeType.CurrentRow, so it needs a current row to exist.
        If populatingEmployeeType = False Then
            dgwLeavePermission.Rows.Clear()
            dgwLeavePermission.Columns.Clear()

            dgwLeavePermission.Columns.Add("leavepermissionuuid", "leavepermissionuuid")
            dgwLeavePermission.Columns.Add("leave_type", "leave_type")
            dgwLeavePermission.Columns.Add("allow", "allow")


            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()
            ' The left join matches a leave type either by uuid or by the older leave_type_id, so
            ' permissions linked either way get a name. A permission with no matching type gets an
            ' empty leave_type.
            cmd.CommandText = "select leavepermissionuuid, leave_type, allow from leave_permission lp " & _
                                "left join leave_type lt on (lt.leavetypeuuid = lp.leavetypeuuid  or lt.leave_type_id = lp.leave_type_id) " & _
                                "where lp.companyid = @companyid and lp.employee_type_uuid = @employee_type_uuid and (lp.offline != '3' or lp.offline is null) " & _
                                "order by leave_type asc;"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
            ' The type is taken from the grid's current row, not from selectedEmployeeTypeuuid. It
            ' is called from CellClick, where the clicked row has just become current.
            cmd.Parameters.AddWithValue("@employee_type_uuid", Convert.ToString(dgwEmployeeType("employee_type_uuid", dgwEmployeeType.CurrentRow.Index).Value))
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()

            Dim row As String()
            While dr.Read() = True
                row = New String() {dr("leavepermissionuuid").ToString, dr("leave_type").ToString, dr("allow").ToString}
                dgwLeavePermission.Rows.Add(row)
            End While
            dr.Close()
            cmd.Connection.Close()


            ' The hidden uuid column is what updateEmployeeType uses to target each
            ' leave_permission row.
            dgwLeavePermission.Columns("leavepermissionuuid").HeaderText = "leavepermissionuuid"
            dgwLeavePermission.Columns("leavepermissionuuid").Width = 130
            dgwLeavePermission.Columns("leavepermissionuuid").ReadOnly = False
            dgwLeavePermission.Columns("leavepermissionuuid").Visible = False

            dgwLeavePermission.Columns("leave_type").HeaderText = "Leave Type"
            dgwLeavePermission.Columns("leave_type").Width = 120
            dgwLeavePermission.Columns("leave_type").Visible = True

            dgwLeavePermission.Columns("allow").HeaderText = "Allow"
            dgwLeavePermission.Columns("allow").Width = 60
            dgwLeavePermission.Columns("allow").Visible = True

        End If

    End Sub

    Private Sub populateWorkPatternCbo()
        populatingWorkPatternCbo = True

        ' Patterns are filtered on company_id, while the other tables here use companyid. They are
        ' sorted by title for the dropdown.
        Dim sql_workpattern As String = "select emp_work_pttrn_uuid, title from employee_workday_pattern where company_id = @companyid and (offline != '3' or offline is null) order by title;"
        Dim tbl_workpattern As New DataTable
        Dim adp_workpattern As SqlDataAdapter = getAdp(sql_workpattern)
        adp_workpattern.SelectCommand.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        adp_workpattern.Fill(tbl_workpattern)

        ' Binding the DataTable raises SelectedIndexChanged, which the populating flag suppresses.
        ' SelectedIndex = -1 then leaves no pattern chosen.
        cboWorkPattern.DataSource = tbl_workpattern
        cboWorkPattern.DisplayMember = "title"
        cboWorkPattern.ValueMember = "emp_work_pttrn_uuid"
        cboWorkPattern.SelectedIndex = -1
        cboWorkPattern.AutoCompleteSource = AutoCompleteSource.ListItems

        populatingWorkPatternCbo = False
    End Sub

    Private Sub copyEmployeeType(ByVal employee_type_uuid As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""

        ''List field
        Dim employee_type_uuid_ As String = ""
        Dim employee_type_ As String = ""
        Dim probation_period_ As String = ""
        Dim contract_period_by_month_ As String = ""
        Dim workdays_ As String = ""
        Dim emp_work_pttrn_uuid_ As String = ""

        ' The copy gets a fresh Guid, so it never collides with the source's uuid.
        employee_type_uuid_ = System.Guid.NewGuid.ToString
        ' The source row is read without the offline filter. dr.Read()'s result is not checked, so
        ' the uuid must exist or the field reads below throw.
        cmd.CommandText = "Select companyid, employee_type_uuid, employee_type, probation_period, workdays, status, contract_period_by_month, created_by, created_on, emp_work_pttrn_uuid, offline " & _
            "from employee_type where employee_type_uuid=@employee_type_uuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@employee_type_uuid", Convert.ToString(employee_type_uuid))
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()

        dr.Read()
        ' The name gets a suffix so the copy is told apart in the grid, for example "Casual"
        ' becomes "Casual_copy".
        employee_type_ = dr("employee_type").ToString & "_copy"
        probation_period_ = dr("probation_period").ToString
        workdays_ = dr("workdays").ToString
        contract_period_by_month_ = dr("contract_period_by_month").ToString
        emp_work_pttrn_uuid_ = dr("emp_work_pttrn_uuid").ToString

        dr.Close()

        sql = ""
        ' The copy always starts as 'Active' with offline '1', whatever the source's status and
        ' flag were. Probation, workdays, contract and pattern are carried over as text.
        sql = "insert into employee_type(companyid, employee_type_uuid, employee_type, probation_period, workdays, status, contract_period_by_month, created_by, created_on, emp_work_pttrn_uuid, offline) " &
                "values(@companyid, @employee_type_uuid, @employee_type, @probation_period, " &
                "@workdays, 'Active', @contract_period_by_month, @created_by, " &
                "@created_on, @emp_work_pttrn_uuid, '1'" & ");"


        cmd.CommandText = sql
        cmd.Parameters.Clear()
        ' The company id for the insert comes from getCompanyID on WELSALIXAdmin3x, while the
        ' listing filters on WELSALIX3x.companyid.
        cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIXAdmin3x.getCompanyID))
        cmd.Parameters.AddWithValue("@employee_type_uuid", employee_type_uuid_)
        cmd.Parameters.AddWithValue("@employee_type", employee_type_)
        cmd.Parameters.AddWithValue("@probation_period", probation_period_)
        cmd.Parameters.AddWithValue("@workdays", workdays_)
        cmd.Parameters.AddWithValue("@contract_period_by_month", contract_period_by_month_)
        cmd.Parameters.AddWithValue("@created_by", Convert.ToString(WELSALIX3x.currentAdminID))
        cmd.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@emp_work_pttrn_uuid", emp_work_pttrn_uuid_)
        ' This insert has no Try, unlike saveEmployeeType, so a database error escapes to
        ' btnCopy_Click and the leave copies below do not run.
        cmd.ExecuteNonQuery()
        dr.Close()


        ''copy leave permission
        Dim clsLv As New clsLeave
        ' Leave permissions and the leave matrix are copied only after the new employee_type row
        ' exists, keyed from the old uuid to the new one. The connection stays open until both
        ' calls return.
        clsLv.CopyLeavePermission(employee_type_uuid, employee_type_uuid_)
        clsLv.CopyLeaveMatrix(employee_type_uuid, employee_type_uuid_)

        cmd.Connection.Close()
    End Sub

    Private Sub saveEmployeeType()
        ' Computed before the connection opens. With no day ticked this is "".
        Dim workdays As String = returnWorkdaysInString()

        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        sql = ""
        Dim employee_type_uuid_ As String = ""


        employee_type_uuid_ = System.Guid.NewGuid.ToString
        ' A new type is stored as 'Active' with offline '1'. emp_work_pttrn_uuid is not in the
        ' column list, so a pattern chosen while creating is not saved.
        sql = "insert into employee_type(companyid, employee_type_uuid, employee_type, probation_period, workdays, status, contract_period_by_month, created_by, created_on, offline) " _
            & "values(@companyid, @employee_type_uuid, @employee_type, @probation_period, " _
            & "@workdays, 'Active', @contract_period_by_month, @created_by, " & "@created_on, '1'" & ");"


        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIXAdmin3x.getCompanyID))
        cmd.Parameters.AddWithValue("@employee_type_uuid", employee_type_uuid_)
        cmd.Parameters.AddWithValue("@employee_type", txtEmployeeType.Text)
        cmd.Parameters.AddWithValue("@probation_period", txtProbation.Text)
        cmd.Parameters.AddWithValue("@workdays", workdays)
        cmd.Parameters.AddWithValue("@contract_period_by_month", txtContract.Text)
        cmd.Parameters.AddWithValue("@created_by", Convert.ToString(WELSALIX3x.currentAdminID))
        cmd.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        ' A failed insert is only shown in a message box. btnNew_Click still calls clear()
        ' afterwards, so the typed values are lost either way.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        cmd.Connection.Close()
    End Sub

    Private Sub updateEmployeeType()
        ' Nothing to update unless a grid row was clicked first.
        If selectedEmployeeTypeuuid = "" Then
            Return
        End If

        Dim workdays As String = returnWorkdaysInString()

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""

        sql = ""
        sql = "update employee_type set employee_type = @employee_type, " & _
            "probation_period = @probation_period, " & _
            "workdays = @workdays, " & _
            "emp_work_pttrn_uuid = @emp_work_pttrn_uuid, " & _
            "contract_period_by_month = @contract_period_by_month, " & _
            "updated_by = @updated_by, " & _
            "updated_on = @updated_on, " & _
            "offline = '2' " & _
            "where employee_type_uuid = @employee_type_uuid;"


        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@employee_type", txtEmployeeType.Text)
        cmd.Parameters.AddWithValue("@probation_period", txtProbation.Text)
        cmd.Parameters.AddWithValue("@workdays", workdays)
        ' With no pattern chosen, SelectedValue is Nothing and Convert.ToString turns it into "",
        ' so the stored pattern is cleared.
        cmd.Parameters.AddWithValue("@emp_work_pttrn_uuid", Convert.ToString(cboWorkPattern.SelectedValue))
        cmd.Parameters.AddWithValue("@contract_period_by_month", txtContract.Text)
        cmd.Parameters.AddWithValue("@updated_by", Convert.ToString(WELSALIX3x.currentAdminID))
        cmd.Parameters.AddWithValue("@updated_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@employee_type_uuid", selectedEmployeeTypeuuid)
        ' An error here is shown but does not stop the leave permission loop below, so permissions
        ' can still be written after a failed type update.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ''Update leave permission
        For x As Integer = 0 To dgwLeavePermission.RowCount - 1
            ' Only rows marked with "*" by the double-click handler were changed, so only those
            ' are written. Each is set with its toggled allow value and offline '2'.
            If dgwLeavePermission.Rows(x).Cells("leave_type").Value.Contains("*") Then
                sql = "update leave_permission set allow = @allow, offline = '2' where leavepermissionuuid = @leavepermissionuuid;"
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@allow", Convert.ToString(dgwLeavePermission.Rows(x).Cells("allow").Value))
                cmd.Parameters.AddWithValue("@leavepermissionuuid", Convert.ToString(dgwLeavePermission.Rows(x).Cells("leavepermissionuuid").Value))
                cmd.ExecuteNonQuery()
            End If
        Next

        cmd.Connection.Close()
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' expired is set outside this form. New, Update, Copy and Delete all refuse to run while
        ' it is True.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' "New" (an empty form, as clear() leaves it) saves the typed type as a new one; "Update" (a type picked
        ' in the grid) writes the changes to it. An empty name saves nothing.
        If btnNew.Text = "New" Or btnNew.Text = "Save" Then
            ' An empty or blank name saves nothing, and the form keeps its typed values.
            If Trim(txtEmployeeType.Text) = "" Then Exit Sub
            saveEmployeeType()
            clear()

        ElseIf btnNew.Text = "Update" Then
            updateEmployeeType()
            ' Clearing after an update reloads the grid, which drops the "*" marks from the leave
            ' permission rows.
            clear()

        End If

    End Sub

    ''' <summary>
    ''' Discards the edits and leaves the form ready for a new type.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    ''' <summary>
    ''' Resets the form to an empty edit state: the button shows "New", the grid is reloaded, and
    ''' the selection uuid is cleared last.
    ''' </summary>
    Private Sub clear()
        txtEmployeeType.Text = ""
        txtContract.Text = ""
        txtProbation.Text = ""
        cboWorkPattern.SelectedIndex = -1
        chkSunday.Checked = False
        chkMonday.Checked = False
        chkTuesday.Checked = False
        chkWednesday.Checked = False
        chkThursday.Checked = False
        chkFriday.Checked = False
        chkSaturday.Checked = False
        ' The leave permission grid is emptied with its columns, so an update made right after
        ' clear() has no permission rows to write.
        dgwLeavePermission.Rows.Clear()
        dgwLeavePermission.Columns.Clear()
        btnNew.Text = "New"
        populateEmployeeType()
        selectedEmployeeTypeuuid = ""
    End Sub

    ''' <summary>
    ''' A click on the header row has index -1 and is ignored.
    ''' </summary>
    Private Sub dgwEmployeeType_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwEmployeeType.CellClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If

        ' The boxes are cleared before the stored days are applied, so days from a previously
        ' clicked row do not carry over.
        chkSunday.Checked = False
        chkMonday.Checked = False
        chkTuesday.Checked = False
        chkWednesday.Checked = False
        chkThursday.Checked = False
        chkFriday.Checked = False
        chkSaturday.Checked = False

        txtEmployeeType.Text = dgwEmployeeType("employee_type", e.RowIndex).Value.ToString
        txtProbation.Text = dgwEmployeeType("probation_period", e.RowIndex).Value.ToString
        txtContract.Text = dgwEmployeeType("contract_period_by_month", e.RowIndex).Value.ToString
        ' Setting SelectedValue raises SelectedIndexChanged, which may tick boxes from the
        ' pattern's days. The stored list below only ticks boxes and never unticks them, so a day
        ' is checked if either source has it.
        cboWorkPattern.SelectedValue = dgwEmployeeType("emp_work_pttrn_uuid", e.RowIndex).Value.ToString

        ' From here on the button acts as Update for this uuid until clear() resets it.
        selectedEmployeeTypeuuid = dgwEmployeeType("employee_type_uuid", e.RowIndex).Value.ToString

        ' The stored list uses 0 for Sunday through 6 for Saturday. For example "1,3,5" ticks
        ' Monday, Wednesday and Friday, and any other token is ignored.
        Dim workdays() As String = Split(dgwEmployeeType("workdays", e.RowIndex).Value.ToString, ",")

        For Each str As String In workdays
            If str = "0" Then
                chkSunday.Checked = True
            ElseIf str = "1" Then
                chkMonday.Checked = True
            ElseIf str = "2" Then
                chkTuesday.Checked = True
            ElseIf str = "3" Then
                chkWednesday.Checked = True
            ElseIf str = "4" Then
                chkThursday.Checked = True
            ElseIf str = "5" Then
                chkFriday.Checked = True
            ElseIf str = "6" Then
                chkSaturday.Checked = True
            End If
        Next

        ' Loads this type's permissions, which replaces any unsaved "*" edits in that grid.
        populateLeavePermission()

        ' Switches btnNew_Click into its update branch.
        btnNew.Text = "Update"
    End Sub

    ''' <summary>
    ''' Builds the comma list in day order from Sunday (0) to Saturday (6), with no spaces or
    ''' trailing comma. Ticking Monday, Wednesday and Friday gives "1,3,5", and ticking none gives
    ''' "". CellClick splits the same format back onto the boxes.
    ''' </summary>
    Private Function returnWorkdaysInString() As String
        Dim workdays As String = ""
        If chkSunday.Checked = True Then
            If workdays = "" Then
                workdays = "0"
            Else
                workdays = workdays & ",0"
            End If
        End If
        If chkMonday.Checked = True Then
            If workdays = "" Then
                workdays = "1"
            Else
                workdays = workdays & ",1"
            End If
        End If
        If chkTuesday.Checked = True Then
            If workdays = "" Then
                workdays = "2"
            Else
                workdays = workdays & ",2"
            End If
        End If
        If chkWednesday.Checked = True Then
            If workdays = "" Then
                workdays = "3"
            Else
                workdays = workdays & ",3"
            End If
        End If
        If chkThursday.Checked = True Then
            If workdays = "" Then
                workdays = "4"
            Else
                workdays = workdays & ",4"
            End If
        End If
        If chkFriday.Checked = True Then
            If workdays = "" Then
                workdays = "5"
            Else
                workdays = workdays & ",5"
            End If
        End If
        If chkSaturday.Checked = True Then
            If workdays = "" Then
                workdays = "6"
            Else
                workdays = workdays & ",6"
            End If
        End If

        Return workdays
    End Function

    Private Sub dgwLeavePermission_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwLeavePermission.CellDoubleClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If

        ' The "*" on the displayed name marks the row as changed for updateEmployeeType. A second
        ' double-click removes the mark and flips allow back, so the row is skipped again.
        If dgwLeavePermission.Rows(e.RowIndex).Cells("leave_type").Value.Contains("*") Then
            dgwLeavePermission.Rows(e.RowIndex).Cells("leave_type").Value = dgwLeavePermission.Rows(e.RowIndex).Cells("leave_type").Value.Replace("*", "")
        Else
            dgwLeavePermission.Rows(e.RowIndex).Cells("leave_type").Value = dgwLeavePermission.Rows(e.RowIndex).Cells("leave_type").Value & "*"
        End If

        ' Any value other than "Y", including an empty one, becomes "Y".
        If dgwLeavePermission.Rows(e.RowIndex).Cells("allow").Value = "Y" Then
            dgwLeavePermission.Rows(e.RowIndex).Cells("allow").Value = "N"
        Else
            dgwLeavePermission.Rows(e.RowIndex).Cells("allow").Value = "Y"
        End If

    End Sub

    ''' <summary>
    ''' Needs a type picked in the grid. The copy carries the source's leave permissions and leave
    ''' matrix to the new uuid.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedEmployeeTypeuuid = "" Then
            MsgBox("No employee type to copy")
        Else
            copyEmployeeType(selectedEmployeeTypeuuid)
            MsgBox("Employee type copied")
            clear()
            ' clear() has already reloaded the grid, so this call reloads it a second time.
            populateEmployeeType()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the picked type through clsLeave straight away, without asking to confirm, and then
    ''' resets the form.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedEmployeeTypeuuid = "" Then
            MsgBox("No employee type to delete")
        Else
            Dim clsLv As New clsLeave
            clsLv.deleteEmployeeType(selectedEmployeeTypeuuid)
            clear()
            populateEmployeeType()
        End If
    End Sub

    Private Sub cboWorkPattern_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboWorkPattern.SelectedIndexChanged
        ' Runs on user selection and on CellClick setting SelectedValue, but not while the combo
        ' is being bound.
        If (populatingWorkPatternCbo = False) Then

            Dim sql_workpat As String = ""
            ' GROUP BY gives each weekday once, however many time rows the pattern has for it. A
            ' null workday is coalesced to 0, so it ticks Sunday.
            sql_workpat = sql_workpat & "select coalesce(workday, 0) as workday from employee_workdays_pattern_time where emp_work_pttrn_uuid = @emp_work_pttrn_uuid and (offline != '3' or offline is null) group by workday order by workday asc;"

            Dim adp_workpat As SqlDataAdapter = getAdp(sql_workpat)
            adp_workpat.SelectCommand.Parameters.AddWithValue("@emp_work_pttrn_uuid", Convert.ToString(cboWorkPattern.SelectedValue))
            Dim tbl_workpat As New DataTable
            adp_workpat.Fill(tbl_workpat)

            ' A pattern with no day rows, or no pattern chosen, leaves the checkboxes as they
            ' were. Otherwise they are replaced by the pattern's days.
            If (tbl_workpat.Rows.Count > 0) Then
                chkSunday.Checked = False
                chkMonday.Checked = False
                chkTuesday.Checked = False
                chkWednesday.Checked = False
                chkThursday.Checked = False
                chkFriday.Checked = False
                chkSaturday.Checked = False

                For Each myRow As DataRow In tbl_workpat.Rows
                    ' Workday numbers use the same 0 for Sunday to 6 for Saturday mapping as the
                    ' stored workdays list.
                    If (myRow("workday") = 0) Then
                        chkSunday.Checked = True
                    ElseIf (myRow("workday") = 1) Then
                        chkMonday.Checked = True
                    ElseIf (myRow("workday") = 2) Then
                        chkTuesday.Checked = True
                    ElseIf (myRow("workday") = 3) Then
                        chkWednesday.Checked = True
                    ElseIf (myRow("workday") = 4) Then
                        chkThursday.Checked = True
                    ElseIf (myRow("workday") = 5) Then
                        chkFriday.Checked = True
                    ElseIf (myRow("workday") = 6) Then
                        chkSaturday.Checked = True
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wired to the grid's content click but does nothing. Row selection is handled in CellClick.
    ''' </summary>
    Private Sub dgwEmployeeType_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwEmployeeType.CellContentClick

    End Sub

    ''' <summary>
    ''' Wired to the label's click and does nothing.
    ''' </summary>
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
