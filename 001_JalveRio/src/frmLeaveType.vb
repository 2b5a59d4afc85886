' Maintains the current company's leave types. A grid lists them, and clicking a row loads that
' type into the editors along with its leave matrix bands for the chosen employee type and its
' burn schedule months. Saving, copying and deleting a whole leave type go through clsLeave.
' Matrix rows are written to leave_matrix directly with SQL, using the offline flag '1' on insert,
' '2' on update and '3' on delete, and every matrix and leave type read skips rows flagged '3'.
' The selected ids in the fields below are shared between handlers and decide which records each
' button acts on.
Imports System.Data.SqlClient

Public Class frmLeaveType

    ''' <summary>
    ''' Set to True while the leave type grid or the parent combo is being filled, and reset to
    ''' False at the end of each fill.
    ''' </summary>
    Dim populatingLeaveType As Boolean
    ''' <summary>
    ''' Read by populateLeaveMatrix. While the employee type combo is being bound, its
    ''' SelectedIndexChanged event fires, and this flag stops that event from querying the matrix.
    ''' </summary>
    Dim populatingEmployeeType As Boolean
    ''' <summary>
    ''' Set by loadLeaveTypetoTextBox. While it is empty, updating, copying and deleting a leave
    ''' type do nothing.
    ''' </summary>
    Dim selectedLeaveTypeuuid As String = ""
    ''' <summary>
    ''' Taken from the hidden leave_type_id column when a row is clicked. The matrix query matches
    ''' rows on either this id or the uuid.
    ''' </summary>
    Dim selected_leave_type_id As String
    ''' <summary>
    ''' Set by a click on a matrix row or after an insert, and cleared whenever another leave type
    ''' is loaded. Matrix update and delete only act while it is non-empty.
    ''' </summary>
    Dim selectedLeaveMatrixuuid As String = ""
    ''' <summary>
    ''' Each code is wrapped in commas so that a lookup of "," &amp; code &amp; "," matches whole
    ''' codes only. For example, "SL" finds ",SL,", while "S" gives ",S," and finds nothing. Rows
    ''' with these codes are painted gray, and that gray later disables deletion.
    ''' </summary>
    Dim defaultLeaveType As String = ",UL,SL,ML,RL,PL,MatL,MarL,HL,EL,CL,AL,AdvL,"

    ''' <summary>
    ''' Order of calls: the grid is filled first, then the employee type combo and then the parent
    ''' combo. No matrix is loaded until a leave type row is clicked.
    ''' </summary>
    Private Sub frmLeaveType_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        populateLeaveType()
        populateEmployeeType()
        populateParentLeaveType()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch, so the named columns that the click handlers look up always
    ''' exist. The counter i tracks the index of the row just added, which matches Rows.Add because
    ''' the grid was cleared first.
    ''' </summary>
    Private Sub populateLeaveType()
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim row As String()
        Dim i As Integer

        populatingLeaveType = True

        dgwLeaveType.Rows.Clear()
        dgwLeaveType.Columns.Clear()

        dgwLeaveType.Columns.Add("leavetypeuuid", "leavetypeuuid")
        dgwLeaveType.Columns.Add("leave_type", "leave_type")
        dgwLeaveType.Columns.Add("leave_code", "leave_code")
        dgwLeaveType.Columns.Add("leave_type_id", "leave_type_id")

        cmd = getCmd()
        cmd.Connection.Open()
        ' The "or offline is null" test is needed because comparing NULL with '3' yields unknown,
        ' so rows with no flag would be dropped without it.
        cmd.CommandText = "select leavetypeuuid, leave_type, leave_code,leave_type_id from leave_type lt where company_id = @companyid and (offline != '3' or offline is null) order by leave_type;"
        cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        dr = cmd.ExecuteReader
        i = 0
        While dr.Read
            row = New String() {dr("leavetypeuuid").ToString, dr("leave_type").ToString, _
                                dr("leave_code").ToString, dr("leave_type_id")}
            dgwLeaveType.Rows.Add(row)
            ' A gray back color is the only marker of a default leave type.
            ' populateLeaveType(leavetypeuuid) compares against exactly Color.Gray to disable
            ' deletion.
            If defaultLeaveType.Contains("," & dr("leave_code").ToString & ",") Then
                dgwLeaveType.Rows(i).DefaultCellStyle.BackColor = Color.Gray
            End If
            i = i + 1
        End While
        dr.Close()
        cmd.Connection.Close()

        dgwLeaveType.Columns(0).HeaderText = "leavetypeuuid"
        dgwLeaveType.Columns(0).Width = 130
        dgwLeaveType.Columns(0).ReadOnly = False
        ' The uuid column stays in the grid but is hidden, because the click handlers read it by
        ' name.
        dgwLeaveType.Columns(0).Visible = False

        dgwLeaveType.Columns(1).HeaderText = "Leave Type"
        dgwLeaveType.Columns(1).Width = 120
        dgwLeaveType.Columns(1).ReadOnly = True

        dgwLeaveType.Columns(2).HeaderText = "Leave Code"
        dgwLeaveType.Columns(2).Width = 120
        dgwLeaveType.Columns(2).ReadOnly = True

        ' Hidden, but read by dgwLeaveType_CellClick to fill selected_leave_type_id.
        dgwLeaveType.Columns(3).Visible = False

        populatingLeaveType = False
    End Sub

    ''' <summary>
    ''' Runs the same company-scoped query as the grid, but binds the result to the parent combo.
    ''' SelectedValue then yields a leavetypeuuid, which populateLT stores as
    ''' parent_leave_type_uuid.
    ''' </summary>
    Private Sub populateParentLeaveType()
        Dim strsql As String
        Dim dt As DataTable
        Dim dta As SqlClient.SqlDataAdapter

        populatingLeaveType = True

        strsql = "select leavetypeuuid, leave_type, leave_code,leave_type_id from leave_type lt where company_id = @companyid and (offline != '3' or offline is null) order by leave_type;"
        dt = New DataTable
        dta = getAdp(strsql)
        dta.SelectCommand.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        dta.Fill(dt)
        cboParentLeaveType.DataSource = dt
        cboParentLeaveType.DisplayMember = "leave_type"
        cboParentLeaveType.ValueMember = "leavetypeuuid"
        ' With index -1 nothing is selected, so a leave type without a parent shows an empty combo
        ' until loadLeaveTypetoTextBox sets a value.
        cboParentLeaveType.SelectedIndex = -1
        cboParentLeaveType.AutoCompleteSource = AutoCompleteSource.ListItems

        populatingLeaveType = False
    End Sub

    ''' <summary>
    ''' Binds the employee types for the matrix filter. Setting DataSource raises
    ''' SelectedIndexChanged, and populatingEmployeeType keeps that event from reloading the matrix.
    ''' </summary>
    Private Sub populateEmployeeType()
        Dim strsql As String
        Dim dt As DataTable
        Dim dta As SqlClient.SqlDataAdapter

        populatingEmployeeType = True

        dt = New DataTable
        strsql = ""
        ' This table filters on companyid, while leave_type uses company_id.
        strsql = "select employee_type_uuid, employee_type from employee_type where companyid = @companyid and (offline != '3' or offline is null);"
        dta = getAdp(strsql)
        dta.SelectCommand.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        dta.Fill(dt)
        cboEmployeeType.DataSource = dt
        cboEmployeeType.DisplayMember = "employee_type"
        cboEmployeeType.ValueMember = "employee_type_uuid"
        ' With no employee type chosen, SelectedValue is Nothing. Convert.ToString then turns it
        ' into an empty string, so a matrix loaded before a choice is made is queried with an
        ' empty employee type.
        cboEmployeeType.SelectedIndex = -1
        cboEmployeeType.AutoCompleteSource = AutoCompleteSource.ListItems

        populatingEmployeeType = False
    End Sub

    ''' <summary>
    ''' Reads from CurrentRow instead of e.RowIndex. A click on a header cell therefore reloads the
    ''' row that is already current.
    ''' </summary>
    Private Sub dgwLeaveType_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwLeaveType.CellClick
        Dim leavetypeuuid As String

        leavetypeuuid = dgwLeaveType("leavetypeuuid", dgwLeaveType.CurrentRow.Index).Value.ToString
        selected_leave_type_id = dgwLeaveType("leave_type_id", dgwLeaveType.CurrentRow.Index).Value.ToString

        Call populateLeaveType(leavetypeuuid)
    End Sub

    ''' <summary>
    ''' Order matters here. loadLeaveTypetoTextBox sets selectedLeaveTypeuuid, which
    ''' populateLeaveMatrix then uses in its query. After that the matrix editors are reset, the
    ''' delete state is chosen and the burn schedule is loaded.
    ''' </summary>
    Private Sub populateLeaveType(ByVal leavetypeuuid As String)
        Dim lt As clsLeave.leaveType
        Dim ltClass As clsLeave

        lt = New clsLeave.leaveType
        ltClass = New clsLeave

        lt = ltClass.loadLeaveType(leavetypeuuid)

        Call loadLeaveTypetoTextBox(lt)

        Call populateLeaveMatrix()

        ' Clearing this prevents a later matrix update or delete from reaching a band that belongs
        ' to the previously shown leave type.
        selectedLeaveMatrixuuid = ""
        nuFromYear.Value = 0
        nuToYear.Value = 0
        nuLeaveDay.Value = 0


        ' Gray rows come from the defaultLeaveType check in populateLeaveType. For those rows
        ' deletion is disabled and the explanatory label is shown.
        If Me.dgwLeaveType.Rows(Me.dgwLeaveType.CurrentRow.Index).DefaultCellStyle.BackColor = Color.Gray Then
            Me.btnDelete.Enabled = False
            Me.lblLeaveTypeDel.Visible = True
        Else
            Me.btnDelete.Enabled = True
            Me.lblLeaveTypeDel.Visible = False
        End If

        Call populate_leave_type_burn_schedule(leavetypeuuid)

    End Sub

    ''' <summary>
    ''' Public. Besides filling every editor, it sets selectedLeaveTypeuuid, so whatever record is
    ''' passed in becomes the target of later update and matrix actions. Each NumericUpDown value
    ''' must lie within that control's Minimum and Maximum, or assigning Value throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub loadLeaveTypetoTextBox(ByVal lt As clsLeave.leaveType)
        selectedLeaveTypeuuid = lt.leavetypeuuid
        Me.txtLeaveType.Text = lt.leave_type
        Me.txtLeaveCode.Text = lt.leave_code
        Me.txtLeaveDesc.Text = lt.leave_desc
        Me.nuApplyBefore.Value = lt.apply_before
        Me.nuApplyAfter.Value = lt.apply_after
        Me.chkLoad.Checked = lt.load_when_register
        Me.chkAllowCF.Checked = lt.carry_forward
        Me.nuMaxCF.Value = lt.carry_forward_max
        Me.nuLifeTime.Value = lt.carry_forward_life_time
        Me.chkAllowCFExceed.Checked = lt.exceed_entitlement
        Me.chkOneTime.Checked = lt.one_time_usage
        Me.nuChild.Value = lt.surviving_child
        Me.cboMarried.Text = lt.married
        Me.cboSex.Text = lt.sex
        Me.chkAllowApplyOwn.Checked = lt.apply_by_own
        Me.chkAllowApplySuper.Checked = lt.apply_by_supervisor
        Me.cboEarnMethod.Text = lt.earn_method
        Me.cboMustAttch.Text = lt.must_attch
        Me.chkAllowNegative.Checked = lt.allow_negative
        nuMaxApply.Value = lt.max_apply
        chkInludeNonWork.Checked = lt.max_apply_include_offday
        cboParentLeaveType.SelectedValue = lt.parent_leave_type_uuid
        nuEarnAfterMonths.Value = lt.start_earn_after_months
    End Sub

    ''' <summary>
    ''' Does the reverse of loadLeaveTypetoTextBox: it builds a record from the current editor
    ''' values, keyed by selectedLeaveTypeuuid.
    ''' </summary>
    Private Function populateLT() As clsLeave.leaveType
        Dim lt As clsLeave.leaveType
        Dim ltClass As clsLeave
        Dim burnCount As Integer

        lt = New clsLeave.leaveType
        lt.leavetypeuuid = selectedLeaveTypeuuid
        lt.leave_type = Me.txtLeaveType.Text
        lt.leave_code = Me.txtLeaveCode.Text
        lt.leave_desc = Me.txtLeaveDesc.Text
        lt.apply_before = Me.nuApplyBefore.Value
        lt.apply_after = Me.nuApplyAfter.Value
        lt.load_when_register = Me.chkLoad.Checked
        lt.carry_forward = Me.chkAllowCF.Checked
        lt.carry_forward_max = Me.nuMaxCF.Value
        lt.carry_forward_life_time = Me.nuLifeTime.Value
        lt.exceed_entitlement = Me.chkAllowCFExceed.Checked
        lt.one_time_usage = Me.chkOneTime.Checked
        lt.surviving_child = Me.nuChild.Value
        lt.married = Me.cboMarried.Text
        lt.sex = Me.cboSex.Text
        lt.apply_by_own = Me.chkAllowApplyOwn.Checked
        lt.apply_by_supervisor = Me.chkAllowApplySuper.Checked
        lt.earn_method = Me.cboEarnMethod.Text
        lt.must_attch = Me.cboMustAttch.Text
        lt.allow_negative = Me.chkAllowNegative.Checked

        ltClass = New clsLeave
        ' to_burn comes from no editor. It holds the number of burn schedule rows counted by
        ' clsLeave, stored as text, so inserting or deleting burn months changes what the next
        ' update writes.
        burnCount = ltClass.getBurnCount(selectedLeaveTypeuuid)
        lt.to_burn = burnCount.ToString

        lt.max_apply = nuMaxApply.Value
        lt.max_apply_include_offday = chkInludeNonWork.Checked
        ' Nothing when no parent is selected in the combo.
        lt.parent_leave_type_uuid = cboParentLeaveType.SelectedValue
        lt.start_earn_after_months = nuEarnAfterMonths.Value

        Return lt
    End Function
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        Dim lt As clsLeave.leaveType
        Dim ltClass As clsLeave
        Dim rtn As Integer

        ' Only an update result of 1 is reported as success. The grid is not rebuilt here.
        If selectedLeaveTypeuuid <> "" Then
            lt = New clsLeave.leaveType
            lt = populateLT()

            ltClass = New clsLeave
            rtn = ltClass.updateLeaveType(lt)
            If rtn = 1 Then
                MsgBox("Leave type updated")
            Else
                MsgBox("Leave type udpate failed")
            End If
        End If

    End Sub

    Private Sub btnCopy_Click(sender As System.Object, e As System.EventArgs) Handles btnCopy.Click
        Dim lt As clsLeave.leaveType
        Dim ltClass As clsLeave
        Dim leaveTypeUUID As String
        Dim index As Integer

        ' The copy starts from the stored record, not from the editors, so unsaved edits are not
        ' copied. copyLeaveType returns the new uuid, or an empty string on failure.
        If selectedLeaveTypeuuid <> "" Then
            lt = New clsLeave.leaveType
            ltClass = New clsLeave
            lt = ltClass.loadLeaveType(selectedLeaveTypeuuid)
            leaveTypeUUID = ltClass.copyLeaveType(lt)

            If leaveTypeUUID <> "" Then
                MsgBox("Leave type copied")
                populateLeaveType()
                ' Selects the new row after the rebuild. Setting CurrentCell in code does not
                ' raise CellClick, so the editors and selectedLeaveTypeuuid still refer to the
                ' source leave type until the user clicks the row.
                For index = 0 To Me.dgwLeaveType.RowCount - 1
                    If Trim(dgwLeaveType("leavetypeuuid", index).Value.ToString) = leaveTypeUUID Then
                        Me.dgwLeaveType.CurrentCell = Me.dgwLeaveType.Rows(index).Cells(1)
                        Exit For
                    End If
                Next
            Else
                MsgBox("Leave type copy failed")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the bands of the current leave type for the newly chosen employee type. This call is
    ''' skipped while the combo is being bound.
    ''' </summary>
    Private Sub cboEmployeeType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboEmployeeType.SelectedIndexChanged
        populateLeaveMatrix()
    End Sub
    ''' <summary>
    ''' Rows are matched on the uuid or on leave_type_id, scoped to the company and employee type,
    ''' and sorted by from_year. For example, bands 0-2 and 3-5 are listed in that order. The grid
    ''' is rebuilt only when no employee type binding is in progress.
    ''' </summary>
    Private Sub populateLeaveMatrix()

        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim row As String()

        If populatingEmployeeType = False Then
            dgwLeaveMatrix.Rows.Clear()
            dgwLeaveMatrix.Columns.Clear()

            dgwLeaveMatrix.Columns.Add("leavematrixuuid", "leavematrixuuid")
            dgwLeaveMatrix.Columns.Add("from_year", "from_year")
            dgwLeaveMatrix.Columns.Add("to_year", "to_year")
            dgwLeaveMatrix.Columns.Add("leave_day", "leave_day")

            cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select leavematrixuuid, from_year, to_year, leave_day from leave_matrix where companyid = @companyid" & _
                " and (leavetypeuuid = @leavetypeuuid" & _
                " or leave_type_id= @leave_type_id) and employee_type_uuid = @employee_type_uuid and (offline != '3' or offline is null) " & _
                                "order by from_year asc;"
            cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
            cmd.Parameters.AddWithValue("@leavetypeuuid", Convert.ToString(selectedLeaveTypeuuid))
            cmd.Parameters.AddWithValue("@leave_type_id", Convert.ToString(selected_leave_type_id))
            cmd.Parameters.AddWithValue("@employee_type_uuid", Convert.ToString(Me.cboEmployeeType.SelectedValue))


            dr = cmd.ExecuteReader
            While dr.Read
                row = New String() {dr("leavematrixuuid").ToString, dr("from_year").ToString, dr("to_year").ToString, _
                                    dr("leave_day").ToString}
                dgwLeaveMatrix.Rows.Add(row)
            End While
            dr.Close()
            cmd.Connection.Close()

            dgwLeaveMatrix.Columns(0).HeaderText = "leavematrixuuid"
            dgwLeaveMatrix.Columns(0).Width = 130
            dgwLeaveMatrix.Columns(0).ReadOnly = False
            ' Hidden, but read by name to find the selected band after a click, insert or update.
            dgwLeaveMatrix.Columns(0).Visible = False

            dgwLeaveMatrix.Columns(1).HeaderText = "From Year"
            dgwLeaveMatrix.Columns(1).Width = 100
            dgwLeaveMatrix.Columns(1).ReadOnly = True

            dgwLeaveMatrix.Columns(2).HeaderText = "To Year"
            dgwLeaveMatrix.Columns(2).Width = 100
            dgwLeaveMatrix.Columns(2).ReadOnly = True

            dgwLeaveMatrix.Columns(3).HeaderText = "Leave Day"
            dgwLeaveMatrix.Columns(3).Width = 100
            dgwLeaveMatrix.Columns(3).ReadOnly = True

        End If

    End Sub
    ''' <summary>
    ''' Val parses the leading number of the cell text, and an empty cell gives 0. For example, "5"
    ''' gives 5.
    ''' </summary>
    Private Sub dgwLeaveMatrix_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwLeaveMatrix.CellClick
        selectedLeaveMatrixuuid = dgwLeaveMatrix("leavematrixuuid", dgwLeaveMatrix.CurrentRow.Index).Value
        nuFromYear.Value = Val(dgwLeaveMatrix("from_year", dgwLeaveMatrix.CurrentRow.Index).Value)
        nuToYear.Value = Val(dgwLeaveMatrix("to_year", dgwLeaveMatrix.CurrentRow.Index).Value)
        nuLeaveDay.Value = Val(dgwLeaveMatrix("leave_day", dgwLeaveMatrix.CurrentRow.Index).Value)
    End Sub
    ''' <summary>
    ''' Always inserts a new band with a fresh GUID and offline '1', whether or not a band is
    ''' selected. Changing an existing band goes through btnUpdateMatrix_Click instead. All numbers
    ''' are sent as text.
    ''' </summary>
    Private Sub btnSaveMatrix_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveMatrix.Click
        Dim cmd As SqlClient.SqlCommand
        Dim strsql As String
        Dim leavematrixuuid As String
        Dim index As Integer

        cmd = getCmd()
        cmd.Connection.Open()

        strsql = ""
        leavematrixuuid = Guid.NewGuid.ToString
        strsql = "insert into leave_matrix(leavematrixuuid, companyid, employee_type_uuid, leavetypeuuid, from_year, to_year, leave_day" & _
                    ", offline) values(@leavematrixuuid" & _
                    ", @companyid, @employee_type_uuid, @leavetypeuuid, " & _
                    "@from_year, @to_year, " & _
                    "@leave_day, '1');"
        cmd.CommandText = strsql
        cmd.Parameters.AddWithValue("@leavematrixuuid", leavematrixuuid)
        cmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
        cmd.Parameters.AddWithValue("@employee_type_uuid", Convert.ToString(Me.cboEmployeeType.SelectedValue))
        cmd.Parameters.AddWithValue("@leavetypeuuid", Convert.ToString(Me.selectedLeaveTypeuuid))
        cmd.Parameters.AddWithValue("@from_year", Me.nuFromYear.Value.ToString)
        cmd.Parameters.AddWithValue("@to_year", nuToYear.Value.ToString)
        cmd.Parameters.AddWithValue("@leave_day", nuLeaveDay.Value.ToString)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Leave matrix inserted")
        Catch ex As Exception
            MsgBox("Leave matrix insert failed")
        End Try
        cmd.Connection.Close()
        Call populateLeaveMatrix()
        ' After the refresh, the new uuid becomes the selection, and the loop moves the current
        ' cell to its row if that row is listed.
        selectedLeaveMatrixuuid = leavematrixuuid
        For index = 0 To Me.dgwLeaveMatrix.RowCount - 1
            If Trim(dgwLeaveMatrix("leavematrixuuid", index).Value.ToString) = leavematrixuuid Then
                Me.dgwLeaveMatrix.CurrentCell = Me.dgwLeaveMatrix.Rows(index).Cells(1)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Marks the row with offline '2' and keeps the same uuid. That uuid is used to select the row
    ''' again after the grid is rebuilt.
    ''' </summary>
    Private Sub btnUpdateMatrix_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateMatrix.Click
        Dim cmd As SqlClient.SqlCommand
        Dim strsql As String
        Dim index As Integer

        If selectedLeaveMatrixuuid <> "" Then
            cmd = getCmd()
            cmd.Connection.Open()

            strsql = ""
            strsql = "update leave_matrix set from_year = @from_year" & _
                    ", to_year = @to_year" & _
                    ", leave_day = @leave_day" & _
                    ", offline = '2' where leavematrixuuid = @leavematrixuuid;"
            cmd.CommandText = strsql
            cmd.Parameters.AddWithValue("@from_year", nuFromYear.Value.ToString)
            cmd.Parameters.AddWithValue("@to_year", nuToYear.Value.ToString)
            cmd.Parameters.AddWithValue("@leave_day", nuLeaveDay.Value.ToString)
            cmd.Parameters.AddWithValue("@leavematrixuuid", selectedLeaveMatrixuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Leave matrix updated")
            Catch ex As Exception
                MsgBox("Leave matrix update failed")
            End Try
            cmd.Connection.Close()
            Call populateLeaveMatrix()

            For index = 0 To Me.dgwLeaveMatrix.RowCount - 1
                If Trim(dgwLeaveMatrix("leavematrixuuid", index).Value.ToString) = selectedLeaveMatrixuuid Then
                    Me.dgwLeaveMatrix.CurrentCell = Me.dgwLeaveMatrix.Rows(index).Cells(1)
                    Exit For
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Does not remove the row. It sets offline '3', which every matrix read filters out, so the
    ''' band disappears from the grid after the refresh.
    ''' </summary>
    Private Sub btnDeleteMatrix_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteMatrix.Click
        Dim cmd As SqlClient.SqlCommand
        Dim strsql As String

        If selectedLeaveMatrixuuid <> "" Then
            cmd = getCmd()
            cmd.Connection.Open()

            strsql = ""
            strsql = "update leave_matrix set offline = '3' where leavematrixuuid = @leavematrixuuid;"

            cmd.CommandText = strsql
            cmd.Parameters.AddWithValue("@leavematrixuuid", selectedLeaveMatrixuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Leave matrix deleted")
            Catch ex As Exception
                MsgBox("Leave matrix delete failed")
            End Try
            cmd.Connection.Close()
            Call populateLeaveMatrix()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the burn month grid for one leave type. Months are stored as the text "1" to "12"
    ''' and shown by name; for example, "3" is shown as March, and any other value is shown as an
    ''' empty name. The hidden uuid column lets a row be deleted.
    ''' </summary>
    Private Sub populate_leave_type_burn_schedule(ByVal leaveTypeUUID As String)
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim row As Object()
        Dim schedule_month As String

        dgwLeaveTypeBurnSchedule.Rows.Clear()
        dgwLeaveTypeBurnSchedule.Columns.Clear()
        dgwLeaveTypeBurnSchedule.Columns.Add("schedule_month", "schedule_month")
        dgwLeaveTypeBurnSchedule.Columns.Add("leave_type_schedule_uuid", "leave_type_schedule_uuid")
        dgwLeaveTypeBurnSchedule.Columns.Item("leave_type_schedule_uuid").Visible = False

        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select b.schedule_month, b.leave_type_schedule_uuid, b.leave_type_uuid From leave_type_burn_schedule b " & _
                    "where b.leave_type_uuid=@leave_type_uuid"
        cmd.Parameters.AddWithValue("@leave_type_uuid", Convert.ToString(leaveTypeUUID))
        dr = cmd.ExecuteReader
        While dr.Read
            schedule_month = ""
            If dr("schedule_month") = "1" Then
                schedule_month = "January"
            ElseIf dr("schedule_month") = "2" Then
                schedule_month = "February"
            ElseIf dr("schedule_month") = "3" Then
                schedule_month = "March"
            ElseIf dr("schedule_month") = "4" Then
                schedule_month = "April"
            ElseIf dr("schedule_month") = "5" Then
                schedule_month = "May"
            ElseIf dr("schedule_month") = "6" Then
                schedule_month = "June"
            ElseIf dr("schedule_month") = "7" Then
                schedule_month = "July"
            ElseIf dr("schedule_month") = "8" Then
                schedule_month = "August"
            ElseIf dr("schedule_month") = "9" Then
                schedule_month = "September"
            ElseIf dr("schedule_month") = "10" Then
                schedule_month = "October"
            ElseIf dr("schedule_month") = "11" Then
                schedule_month = "November"
            ElseIf dr("schedule_month") = "12" Then
                schedule_month = "December"
            End If

            row = New Object() {schedule_month, dr("leave_type_schedule_uuid")}
            dgwLeaveTypeBurnSchedule.Rows.Add(row)
        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' The delete button is disabled for gray default rows. A return value of 1 triggers a rebuild
    ''' of the grid.
    ''' </summary>
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Dim lt As clsLeave

        If selectedLeaveTypeuuid <> "" Then
            lt = New clsLeave
            Dim rtnError As Integer = lt.deleteLeaveType(selectedLeaveTypeuuid)
            If rtnError = 1 Then
                Call populateLeaveType()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Passes the combo text to clsLeave unchanged, then reloads the schedule so the month appears
    ''' under the selected leave type.
    ''' </summary>
    Private Sub btnInsertToburnMonth_Click(sender As System.Object, e As System.EventArgs) Handles btnInsertToburnMonth.Click
        Dim lt As clsLeave

        If Me.cboMonthToBurn.Text <> "" Then
            lt = New clsLeave
            lt.insert_leave_type_burn_schedule(Me.selectedLeaveTypeuuid, Me.cboMonthToBurn.Text)
            MsgBox("Burn month inserted")
            Call Me.populate_leave_type_burn_schedule(selectedLeaveTypeuuid)
        End If

    End Sub
    ''' <summary>
    ''' Takes the hidden schedule uuid from the current burn row, deletes that row through clsLeave
    ''' and reloads the list.
    ''' </summary>
    Private Sub btndeleteToburnMonth_Click(sender As System.Object, e As System.EventArgs) Handles btndeleteToburnMonth.Click
        Dim lt As clsLeave
        Dim STUUID As String

        STUUID = dgwLeaveTypeBurnSchedule("leave_type_schedule_uuid", dgwLeaveTypeBurnSchedule.CurrentRow.Index).Value
        lt = New clsLeave
        lt.delete_leave_type_burn_schedule(STUUID)
        MsgBox("Burn month deleted")
        Call Me.populate_leave_type_burn_schedule(selectedLeaveTypeuuid)


    End Sub

    ''' <summary>
    ''' Shows fixed HTML in the default frmInfoBox instance as a modal dialog. The style block draws
    ''' bordered tables.
    ''' </summary>
    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        My.Forms.frmInfoBox.wbInfo.DocumentText = "<html><style>table {border-collapse: collapse;} " & _
            "table, td, th {border: 1px solid black;padding:5px;}</style>" & _
            "<h1>Leave Type</h1>" & _
            "e-Leave module is only available online. For all setting changes, you may do it online.<br/>" & _
            "Offline client is for reference and attendance module companion.</html>"

        My.Forms.frmInfoBox.ShowDialog()

    End Sub

    Private Sub dgwLeaveType_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwLeaveType.CellContentClick

    End Sub
End Class
