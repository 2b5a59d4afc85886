''' <summary>
''' Maintains named work patterns and the weekday time slots that belong to each, using two grids
''' and a set of editor controls. Clicking a pattern row stores its key in selectedWorkPatternuuid,
''' and every slot query and slot write then filters on that key, so a pattern must be chosen before
''' slots can be added, changed or removed. Inserts write offline '1', updates write '2' and deletes
''' only set '3', and every select in this form skips rows marked '3'. Each handler opens its own
''' command from getCmd, runs its statements, closes the connection, reloads the affected grid and
''' reselects the row by key. After any slot change, the comma-separated weekday list is rewritten
''' on employee_type rows that use the pattern.
''' </summary>
Public Class frmEmpWorkPattern

    ''' <summary>
    ''' The attendance group combo is filled first so that later slot clicks can set its
    ''' SelectedValue. The slot grid is then loaded for whatever key selectedWorkPatternuuid already
    ''' holds, either set by the caller before showing the form or still empty.
    ''' </summary>
    Private Sub frmLeaveApprovalSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TopMost = WELSALIXAdmin3x.varTopMost

        populateAttnGroupCbo()

        populateWorkPattern()
        txtWorkPattern.Text = selectedWorkPatter_title

        ' The slot selection starts empty, so the slot update and delete buttons do nothing until
        ' a slot row is clicked.
        selectedWorkPatternTimeuuid = ""

        populateWorkPatternTime()

    End Sub

    Dim populatingWorkPattern As Boolean = False
    ''' <summary>
    ''' Columns are dropped and re-added on every call, so the column names used elsewhere exist
    ''' only after the first call. Column 0 holds the hidden key and column 1 the visible title.
    ''' </summary>
    Private Sub populateWorkPattern()

        populatingWorkPattern = True
        dgwWorkPattern.Rows.Clear()
        dgwWorkPattern.Columns.Clear()
        dgwWorkPattern.Columns.Add("emp_work_pttrn_uuid", "emp_work_pttrn_uuid")
        dgwWorkPattern.Columns.Add("title", "title")

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "select emp_work_pttrn_uuid, title from employee_workday_pattern where company_id = '" & WELSALIX3x.companyid & "' and (offline != '3' or offline is null);"

        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader

        While reader.Read
            Dim rowArray As String()
            ' The array order must match the order the columns were added above: key first, title
            ' second.
            rowArray = New String(1) {reader("emp_work_pttrn_uuid").ToString(), reader("title").ToString()}

            dgwWorkPattern.Rows.Add(rowArray)
        End While

        reader.Close()
        cmd.Connection.Close()

        dgwWorkPattern.Columns("emp_work_pttrn_uuid").HeaderText = "emp_work_pttrn_uuid"
        dgwWorkPattern.Columns("emp_work_pttrn_uuid").Width = 130
        dgwWorkPattern.Columns("emp_work_pttrn_uuid").ReadOnly = False
        ' The key column stays hidden, which is why every reselection loop targets Cells(1) rather
        ' than Cells(0).
        dgwWorkPattern.Columns("emp_work_pttrn_uuid").Visible = False

        dgwWorkPattern.Columns("title").HeaderText = "Title"
        dgwWorkPattern.Columns("title").Width = 150
        dgwWorkPattern.Columns("title").ReadOnly = True

        populatingWorkPattern = False

    End Sub

    ''' <summary>
    ''' These fields are public so a caller can preselect a pattern and its title before the form
    ''' loads.
    ''' </summary>
    Public selectedWorkPatternuuid As String = ""
    Public selectedWorkPatter_title As String = ""
    ''' <summary>
    ''' Copies the clicked row's key and title into the selection and the text box, then reloads the
    ''' slot grid for that pattern.
    ''' </summary>
    Private Sub dgwWorkPattern_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwWorkPattern.CellClick

        If dgwWorkPattern.CurrentRow Is Nothing Then Exit Sub

        selectedWorkPatternuuid = dgwWorkPattern.Item("emp_work_pttrn_uuid", dgwWorkPattern.CurrentRow.Index).Value.ToString
        txtWorkPattern.Text = dgwWorkPattern.Item("title", dgwWorkPattern.CurrentRow.Index).Value.ToString

        ' The slot selection is cleared so that a slot key from the previously selected pattern
        ' cannot be updated or deleted against the new one.
        selectedWorkPatternTimeuuid = ""
        populateWorkPatternTime()

    End Sub

    Private Sub btnSaveWorkPattern_Click(sender As Object, e As EventArgs) Handles btnSaveWorkPattern.Click

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = ""

        ' The key is generated here rather than by the database so the new row can be found again
        ' after the grid reloads.
        Dim new_uuid As String = System.Guid.NewGuid.ToString

        sql = "insert into employee_workday_pattern(emp_work_pttrn_uuid, company_id, title, dateadded, offline) values('" & new_uuid & "', '" & WELSALIX3x.companyid & "', @title, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@title", txtWorkPattern.Text)

        Try
            cmd.ExecuteNonQuery()
            MsgBox("Work pattern inserted")
        Catch ex22 As Exception
            MsgBox("Work pattern insert failed")
        End Try

        cmd.Connection.Close()

        ' Setting CurrentCell in the loop below does not raise CellClick, so
        ' selectedWorkPatternuuid is assigned directly before the loop instead of through the
        ' click handler.
        populateWorkPattern()

        'select work pattern just added
        selectedWorkPatternuuid = new_uuid
        For i = 0 To dgwWorkPattern.RowCount - 1
            If Trim(dgwWorkPattern.Item("emp_work_pttrn_uuid", i).Value.ToString) = new_uuid Then
                ' Column 1 is used because a DataGridView refuses to make a cell in a hidden
                ' column current.
                dgwWorkPattern.CurrentCell = dgwWorkPattern.Rows(i).Cells(1)
                Exit For
            End If
        Next

        populateWorkPatternTime()

    End Sub

    ''' <summary>
    ''' Renames the selected pattern from the text box and marks it offline '2'.
    ''' </summary>
    Private Sub btnUpdateWorkPattern_Click(sender As Object, e As EventArgs) Handles btnUpdateWorkPattern.Click

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = ""
        sql = "update employee_workday_pattern set title = @title, offline = '2' where emp_work_pttrn_uuid = '" & selectedWorkPatternuuid & "';"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@title", txtWorkPattern.Text)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Work pattern updated")
        Catch ex22 As Exception
            MsgBox("Work pattern update failed")
        End Try

        cmd.Connection.Close()

        'retain selection
        populateWorkPattern()
        For i = 0 To dgwWorkPattern.RowCount - 1
            If Trim(dgwWorkPattern.Item("emp_work_pttrn_uuid", i).Value.ToString) = selectedWorkPatternuuid Then
                dgwWorkPattern.CurrentCell = dgwWorkPattern.Rows(i).Cells(1)
                Exit For
            End If
        Next

        populateWorkPatternTime()

    End Sub

    ''' <summary>
    ''' Removal is refused while any live employee_type row still points at the pattern. Otherwise
    ''' both the pattern and all of its slots are marked offline '3'.
    ''' </summary>
    Private Sub btnDeleteWorkPattern_Click(sender As Object, e As EventArgs) Handles btnDeleteWorkPattern.Click

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        '1st check if user pattern is used by a worker
        Dim sql As String = ""
        Dim empCount As Integer
        sql = ""
        sql = "select count(emp_work_pttrn_uuid) from employee_type where emp_work_pttrn_uuid = '" & selectedWorkPatternuuid & "' and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        ' COUNT always returns one row, so ExecuteScalar never returns Nothing here, and the
        ' result converts implicitly to Integer.
        empCount = cmd.ExecuteScalar

        If empCount > 0 Then

            MsgBox("Work pattern is in use and cannot be deleted")

        Else

            sql = "update employee_workday_pattern set offline = '3' where emp_work_pttrn_uuid = '" & selectedWorkPatternuuid & "';"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = "update employee_workdays_pattern_time set offline = '3' where emp_work_pttrn_uuid = '" & selectedWorkPatternuuid & "';"
            cmd.CommandText = sql
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Work pattern deleted")
                ' The pattern grid and the text box are reset only if the slot update succeeds.
                populateWorkPattern()
                txtWorkPattern.Text = ""
            Catch ex22 As Exception
                MsgBox("Work pattern delete failed")
            End Try

        End If

        cmd.Connection.Close()

        ' selectedWorkPatternuuid still holds the removed key. Because all of its slots now carry
        ' offline '3', this reload shows none of them.
        populateWorkPatternTime()

    End Sub

    Dim populatingWorkPatternTime As Boolean = False
    Private selectedWorkPatternTimeuuid As String = ""
    ''' <summary>
    ''' Rebuilds the slot grid for selectedWorkPatternuuid in the same way populateWorkPattern
    ''' rebuilds the pattern grid, with the hidden key in column 0.
    ''' </summary>
    Private Sub populateWorkPatternTime()

        populatingWorkPatternTime = True
        dgwWorkPatternTime.Rows.Clear()
        dgwWorkPatternTime.Columns.Clear()
        dgwWorkPatternTime.Columns.Add("emp_work_pttrn_time_uuid", "emp_work_pttrn_time_uuid")
        dgwWorkPatternTime.Columns.Add("workday", "workday")
        dgwWorkPatternTime.Columns.Add("start_time", "start_time")
        dgwWorkPatternTime.Columns.Add("duration", "duration")
        dgwWorkPatternTime.Columns.Add("end_time", "end_time")
        dgwWorkPatternTime.Columns.Add("attn_group", "attn_group")
        dgwWorkPatternTime.Columns.Add("login_enable", "login_enable")

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' Style 108 turns the times into "HH:mm:ss" text, for example 08:30:00, which the slot
        ' click handler later parses back into the time pickers.
        cmd.CommandText = "select emp_work_pttrn_time_uuid, workday, convert(nvarchar(50), start_time, 108) as start_time, convert(nvarchar(50), end_time, 108) as end_time, attn_group, login_enable, duration from employee_workdays_pattern_time where company_id = '" & WELSALIX3x.companyid & "' and emp_work_pttrn_uuid = '" & selectedWorkPatternuuid & "' and (offline != '3' or offline is null);"
        cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)

        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader

        While reader.Read
            Dim rowArray As String()
            ' The stored weekday number is shown as a name. Text that is not a number becomes 0
            ' through Val and so shows as Sunday, and any number outside 0 to 6 shows as blank.
            rowArray = New String(6) {reader("emp_work_pttrn_time_uuid").ToString(), returnStringWeek(CInt(Val(reader("workday").ToString()))), reader("start_time").ToString(), reader("duration").ToString(), reader("end_time").ToString(), reader("attn_group").ToString(), reader("login_enable").ToString()}

            dgwWorkPatternTime.Rows.Add(rowArray)
        End While

        reader.Close()
        cmd.Connection.Close()

        dgwWorkPatternTime.Columns("emp_work_pttrn_time_uuid").HeaderText = "emp_work_pttrn_time_uuid"
        dgwWorkPatternTime.Columns("emp_work_pttrn_time_uuid").Width = 130
        dgwWorkPatternTime.Columns("emp_work_pttrn_time_uuid").ReadOnly = False
        dgwWorkPatternTime.Columns("emp_work_pttrn_time_uuid").Visible = False

        dgwWorkPatternTime.Columns("workday").HeaderText = "Workday"
        dgwWorkPatternTime.Columns("workday").Width = 80
        dgwWorkPatternTime.Columns("workday").ReadOnly = True

        dgwWorkPatternTime.Columns("start_time").HeaderText = "Start Time"
        dgwWorkPatternTime.Columns("start_time").Width = 80
        dgwWorkPatternTime.Columns("start_time").ReadOnly = True

        dgwWorkPatternTime.Columns("duration").HeaderText = "Duration"
        dgwWorkPatternTime.Columns("duration").Width = 50
        dgwWorkPatternTime.Columns("duration").ReadOnly = True

        dgwWorkPatternTime.Columns("end_time").HeaderText = "End Time"
        dgwWorkPatternTime.Columns("end_time").Width = 80
        dgwWorkPatternTime.Columns("end_time").ReadOnly = True

        dgwWorkPatternTime.Columns("attn_group").HeaderText = "Group"
        dgwWorkPatternTime.Columns("attn_group").Width = 80
        dgwWorkPatternTime.Columns("attn_group").ReadOnly = True

        dgwWorkPatternTime.Columns("login_enable").HeaderText = "Login"
        dgwWorkPatternTime.Columns("login_enable").Width = 50
        dgwWorkPatternTime.Columns("login_enable").ReadOnly = True

        populatingWorkPatternTime = False

    End Sub

    ''' <summary>
    ''' Adds a slot to the selected pattern. When no pattern is selected, the handler does nothing.
    ''' </summary>
    Private Sub btnSaveTime_Click(sender As Object, e As EventArgs) Handles btnSaveTime.Click

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedWorkPatternuuid = "" Then

        Else

            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim new_uuid As String = System.Guid.NewGuid.ToString
            ' The check box is stored as 1 or 0.
            Dim login_enable As Integer = 0
            If chkLogin.Checked Then
                login_enable = 1
            End If
            Dim sql As String = ""
            ' The end time is always start plus duration, not read from dtpTimeTo. For example,
            ' 08:15 plus 1.5 hours gives 09:45, and 22:00 plus 4 gives 02:00, because only the
            ' time of day is written.
            Dim endTime As DateTime = dtpTimeFrom.Value.AddHours(nuDuration.Value)

            '3. assign attn type
            sql = "select attn_type_uuid from attendance_type where attn_group = @attn_group and (offline is null or offline != '3') and attn_group != '' order by attn_order asc;"
            Dim newattnuuid As String = ""
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@attn_group", Convert.ToString(cboAttnGroup.SelectedValue))

            Try
                newattnuuid = cmd.ExecuteScalar
            Catch ex As Exception
                newattnuuid = ""
            End Try

            ' The weekday number from returnEnumeratedWeek is written to both workday and row_no,
            ' so row_no equals the day number, for example 1 for Monday.
            sql = "insert into employee_workdays_pattern_time(emp_work_pttrn_time_uuid, emp_work_pttrn_uuid, workday, start_time, end_time, attn_group, company_id, login_enable, dateadded, offline, duration, attn_type_uuid, row_no) " &
                "values('" & new_uuid &
                "', '" & selectedWorkPatternuuid &
                "', '" & returnEnumeratedWeek(cboDay.Text) &
                "', '" & dtpTimeFrom.Value.ToString("HH:mm:00") &
                "', " &
                "'" & endTime.ToString("HH:mm:00") &
                "', @attn_group" &
                ", '" & WELSALIX3x.companyid &
                "', '" & login_enable &
                "', " &
                "'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', 1, '" & nuDuration.Value & "', '" & newattnuuid & "', '" & returnEnumeratedWeek(cboDay.Text) & "');"
            cmd.CommandText = sql

            Try
                cmd.ExecuteNonQuery()
                MsgBox("Work pattern time inserted")
            Catch ex22 As Exception
                MsgBox("Work pattern time insert failed")
            End Try

            cmd.Connection.Close()

            ' The key is kept so the loop below can reselect the new slot after the reload.
            selectedWorkPatternTimeuuid = new_uuid

            populateWorkPatternTime()
            For i = 0 To dgwWorkPatternTime.RowCount - 1
                If Trim(dgwWorkPatternTime.Item("emp_work_pttrn_time_uuid", i).Value.ToString) = selectedWorkPatternTimeuuid Then
                    dgwWorkPatternTime.CurrentCell = dgwWorkPatternTime.Rows(i).Cells(1)
                    Exit For
                End If
            Next

            ' The pattern's weekday list on employee_type is recomputed after every slot change.
            updateEmployeeTypeWorkPattern()

        End If

    End Sub

    ''' <summary>
    ''' Maps an English day name to 0 for Sunday through 6 for Saturday. Any other text, including
    ''' an empty string, also yields 0, which cannot be told apart from Sunday.
    ''' </summary>
    Private Function returnEnumeratedWeek(week As String) As Integer

        returnEnumeratedWeek = 0

        If week = "Monday" Then
            returnEnumeratedWeek = 1
        ElseIf week = "Tuesday" Then
            returnEnumeratedWeek = 2
        ElseIf week = "Wednesday" Then
            returnEnumeratedWeek = 3
        ElseIf week = "Thursday" Then
            returnEnumeratedWeek = 4
        ElseIf week = "Friday" Then
            returnEnumeratedWeek = 5
        ElseIf week = "Saturday" Then
            returnEnumeratedWeek = 6
        ElseIf week = "Sunday" Then
            returnEnumeratedWeek = 0
        End If

    End Function

    ''' <summary>
    ''' The inverse of returnEnumeratedWeek. Any value outside 0 to 6 returns an empty string.
    ''' </summary>
    Private Function returnStringWeek(week As Integer) As String
        returnStringWeek = ""
        If week = 0 Then
            returnStringWeek = "Sunday"
        ElseIf week = 1 Then
            returnStringWeek = "Monday"
        ElseIf week = 2 Then
            returnStringWeek = "Tuesday"
        ElseIf week = 3 Then
            returnStringWeek = "Wednesday"
        ElseIf week = 4 Then
            returnStringWeek = "Thursday"
        ElseIf week = 5 Then
            returnStringWeek = "Friday"
        ElseIf week = 6 Then
            returnStringWeek = "Saturday"
        End If
    End Function

    ''' <summary>
    ''' Loads the clicked slot into the editor controls so it can be changed with the update button.
    ''' </summary>
    Private Sub dgwWorkPatternTime_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwWorkPatternTime.CellClick

        If dgwWorkPatternTime.CurrentRow Is Nothing Then Exit Sub

        selectedWorkPatternTimeuuid = dgwWorkPatternTime.Item("emp_work_pttrn_time_uuid", dgwWorkPatternTime.CurrentRow.Index).Value.ToString

        ' The grid holds the day name, which matches the combo text and is turned back into a
        ' number by returnEnumeratedWeek on save.
        cboDay.Text = dgwWorkPatternTime.Item("workday", dgwWorkPatternTime.CurrentRow.Index).Value.ToString
        ' This matches the ValueMember column attn_group1. An empty group selects the blank first
        ' entry added by populateAttnGroupCbo.
        cboAttnGroup.SelectedValue = dgwWorkPatternTime.Item("attn_group", dgwWorkPatternTime.CurrentRow.Index).Value.ToString
        ' The cell holds text, and VB's implicit conversion turns "1" into True and "0" into
        ' False.
        chkLogin.Checked = dgwWorkPatternTime.Item("login_enable", dgwWorkPatternTime.CurrentRow.Index).Value
        nuDuration.Value = dgwWorkPatternTime.Item("duration", dgwWorkPatternTime.CurrentRow.Index).Value

        Try
            ' Today's date is joined to the "HH:mm:ss" text and parsed implicitly. If either parse
            ' fails, both pickers fall back to midnight today.
            dtpTimeFrom.Value = DateTime.Now.ToString("dd MMM yyyy ") & dgwWorkPatternTime.Item("start_time", dgwWorkPatternTime.CurrentRow.Index).Value
            ' The save and update handlers never read dtpTimeTo, so it only shows the stored end
            ' time.
            dtpTimeTo.Value = DateTime.Now.ToString("dd MMM yyyy ") & dgwWorkPatternTime.Item("end_time", dgwWorkPatternTime.CurrentRow.Index).Value
        Catch ex As Exception
            dtpTimeFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00")
            dtpTimeTo.Value = DateTime.Now.ToString("dd MMM yyyy 00:00")
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites the selected slot with the same derivations as btnSaveTime_Click and marks it
    ''' offline '2'. The attendance type is looked up again because the group may have changed.
    ''' </summary>
    Private Sub btnUpdateTime_Click(sender As Object, e As EventArgs) Handles btnUpdateTime.Click

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedWorkPatternTimeuuid = "" Then

        Else

            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim login_enable As Integer = 0
            If chkLogin.Checked Then
                login_enable = 1
            End If
            Dim sql As String = ""

            Dim endTime As DateTime = dtpTimeFrom.Value.AddHours(nuDuration.Value)

            '3. assign attn type
            sql = "select attn_type_uuid from attendance_type where attn_group = @attn_group and (offline is null or offline != '3') and attn_group != '' order by attn_order asc;"
            Dim newattnuuid As String = ""
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@attn_group", Convert.ToString(cboAttnGroup.SelectedValue))

            Try
                newattnuuid = cmd.ExecuteScalar
            Catch ex As Exception
                newattnuuid = ""
            End Try

            sql = "update employee_workdays_pattern_time set workday = '" & returnEnumeratedWeek(cboDay.Text) &
                "', " &
                "start_time = '" & dtpTimeFrom.Value.ToString("HH:mm:00") &
                "', " &
                "end_time = '" & endTime.ToString("HH:mm:00") &
                "', " &
                "attn_group = @attn_group" &
                ", " &
                "login_enable = '" & login_enable &
                "', " &
                "duration = '" & nuDuration.Value &
                "', " &
                "attn_type_uuid = '" & newattnuuid &
                "', " &
                "row_no = '" & returnEnumeratedWeek(cboDay.Text) &
                "', " &
                "offline = '2' where emp_work_pttrn_time_uuid = '" & selectedWorkPatternTimeuuid & "';"
            cmd.CommandText = sql

            Try
                cmd.ExecuteNonQuery()
                MsgBox("Work pattern time updated")
            Catch ex22 As Exception
                MsgBox("Work pattern time update failed")
            End Try

            cmd.Connection.Close()

            'retain selection
            populateWorkPatternTime()
            For i = 0 To dgwWorkPatternTime.RowCount - 1
                If Trim(dgwWorkPatternTime.Item("emp_work_pttrn_time_uuid", i).Value.ToString) = selectedWorkPatternTimeuuid Then
                    dgwWorkPatternTime.CurrentCell = dgwWorkPatternTime.Rows(i).Cells(1)
                    Exit For
                End If
            Next

            updateEmployeeTypeWorkPattern()

        End If

    End Sub

    ''' <summary>
    ''' Marks the selected slot offline '3'. The grid reloads only on success, but the weekday list
    ''' is recomputed either way.
    ''' </summary>
    Private Sub btnDeleteTime_Click(sender As Object, e As EventArgs) Handles btnDeleteTime.Click

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedWorkPatternTimeuuid = "" Then

        Else

            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim sql As String = ""
            sql = ""
            sql = "update employee_workdays_pattern_time set offline = '3' where emp_work_pttrn_time_uuid = '" & selectedWorkPatternTimeuuid & "';"
            cmd.CommandText = sql
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Work pattern time deleted")
                populateWorkPatternTime()
            Catch ex22 As Exception
                MsgBox("Work pattern time delete failed")
            End Try

            updateEmployeeTypeWorkPattern()

            cmd.Connection.Close()

        End If

    End Sub

    ''' <summary>
    ''' Collects the distinct live weekdays of the selected pattern in ascending order and writes
    ''' them as one comma-separated string. For example, slots on Monday, Monday, Friday and Sunday
    ''' give "0,1,5". A null workday counts as 0.
    ''' </summary>
    Private Sub updateEmployeeTypeWorkPattern()

        'populate the employee type workday list
        Dim sql As String = ""

        sql = "select coalesce(workday, 0) as workday from employee_workdays_pattern_time where emp_work_pttrn_uuid = '" & selectedWorkPatternuuid & "' and (offline != '3' or offline is null) group by workday order by workday asc;"

        Dim adp As SqlClient.SqlDataAdapter
        adp = getAdp(sql)
        Dim data_set As New DataTable
        adp.Fill(data_set)

        Dim v_workdays As String = ""

        ' When the pattern has no live slots left, no update is issued and employee_type keeps its
        ' previous list.
        If data_set.Rows.Count > 0 Then

            For Each dr As DataRow In data_set.Rows
                If v_workdays = "" Then
                    v_workdays = dr("workday").ToString
                Else
                    v_workdays = v_workdays & "," & dr("workday").ToString
                End If
            Next

            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            sql = "update employee_type set workdays = '" & v_workdays & "' where emp_work_pttrn_uuid = '" & selectedWorkPatternuuid & "';"
            cmd.CommandText = sql

            cmd.ExecuteNonQuery()

            cmd.Connection.Close()

        End If

    End Sub
    ''' <summary>
    ''' Fills the attendance group combo with the distinct non-empty groups that are not marked
    ''' offline '3'.
    ''' </summary>
    Private Sub populateAttnGroupCbo()

        Dim dt As New DataTable
        Dim dr As DataRow
        Dim sql As String = ""

        ' The same column is returned under two aliases so that one can serve as ValueMember and
        ' the other as DisplayMember.
        sql = "Select attn_group as attn_group1, attn_group as attn_group2 From attendance_type ag where (offline is null or offline != '3') and attn_group != '' group by attn_group order by attn_group;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)

        ' A blank row is inserted at index 0 so that "no group" can be selected, and so that slots
        ' saved with an empty group still match an entry.
        Dim rowAll() As String = New String(1) {"", ""}
        dr = dt.NewRow
        dr.ItemArray = rowAll
        dt.Rows.InsertAt(dr, 0)

        cboAttnGroup.SuspendLayout()

        cboAttnGroup.DataSource = dt
        cboAttnGroup.ValueMember = "attn_group1"
        cboAttnGroup.DisplayMember = "attn_group2"

    End Sub

End Class
