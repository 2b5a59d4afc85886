' Shows a filtered history of leave applications for the current company in a grid. On load, the
' admin and leave-type combo boxes are filled from the database and left blank. The search button
' then builds a query whose WHERE clause grows with each filter the user has set, binds the
' matching parameters on the same command, and copies each result row into the grid. The text of
' each filter control decides both whether a condition is appended and whether its parameter is
' bound, so the two checks must stay in step. Only records with event type 5 for the current
' company are read.
Imports System.Data.SqlClient
Public Class frmLeaveApplicationHistory

    ''' <summary>
    ''' Rebuilds the grid from scratch on every call. Columns are cleared and added again, then each
    ''' reader row is copied into a string array whose order matches the column order.
    ''' </summary>
    Private Sub populateLeaveApplyHistory()

        Dim cmd As SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader
        Dim query As String

        Dim myArr() As String

        Dim adminuuid As String
        Dim eventuuid As String
        Dim histuuid As String
        Dim branchuuid As String
        Dim leavetypeuuid As String
        Dim departmentuuid As String
        Dim sectionuuid As String
        Dim employee_type_uuid As String
        Dim leave_approval_type_uuid As String
        Dim from_date As String
        Dim to_date As String
        Dim leave_date As String
        Dim leave_resume_date As String
        Dim leave_time As String
        Dim leave_time_to As String
        Dim leave_heading As String
        Dim reason_adjustment As String
        Dim leave_status As String
        Dim reason_reject As String

        Dim Where As String = ""
        Dim leave_status_id As Integer = 0

        ' Maps the status text to its stored code. Any other text, including an empty box, leaves
        ' 0 and adds no status filter. For example, "Rejected" gives 3 and the clause " and
        ' hist.leave_status = '3' ".
        If Me.cboStatus.Text = "Pending" Then
            leave_status_id = 1
        ElseIf Me.cboStatus.Text = "Approved" Then
            leave_status_id = 2
        ElseIf Me.cboStatus.Text = "Rejected" Then
            leave_status_id = 3
        ElseIf Me.cboStatus.Text = "Cancel" Then
            leave_status_id = 4
        End If

        If leave_status_id <> 0 Then
            Where = " and hist.leave_status = '" & leave_status_id.ToString & "' "
        End If
        ' Each optional filter appends an AND condition that names a parameter. The parameter
        ' itself is bound further down under the same test, and a condition without its parameter
        ' would fail when the query runs.
        If Me.cboAdmin.Text <> "" Then
            Where = Where & " and hist.adminuuid = @adminuuid "
        End If
        If Me.cboLeaveType.Text <> "" Then
            Where = Where & " and hist.leavetypeuuid = @leavetypeuuid "
        End If
        ' The from and to conditions share one pair of parentheses: this test opens it and the
        ' to-date test closes it.
        If Me.dtpFrom.Text <> "" Then
            Where = Where & " and (hist.from_date>=@from_date"
        End If
        If Me.dtpTo.Text <> "" Then
            Where = Where & " and hist.to_date<=@to_date)"
        End If

        ' The command returned here carries the connection that this method opens and closes
        ' itself.
        cmd = getCmd()

        If Me.cboAdmin.Text <> "" Then
            cmd.Parameters.AddWithValue("@adminuuid", Me.cboAdmin.SelectedValue)
        End If
        If Me.cboLeaveType.Text <> "" Then
            cmd.Parameters.AddWithValue("@leavetypeuuid", Me.cboLeaveType.SelectedValue)
        End If
        If Me.dtpFrom.Text <> "" Then
            ' Formatting the start to midnight and the end to 23:59:59 makes the range include the
            ' whole of both chosen days, whatever time of day the pickers hold.
            cmd.Parameters.AddWithValue("@from_date", Me.dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
        End If
        If Me.dtpTo.Text <> "" Then
            cmd.Parameters.AddWithValue("@to_date", Me.dtpTo.Value.ToString("yyyy-MM-dd 23:59:59"))
        End If
        ' The company parameter is bound every time, because the base query always filters on it.
        cmd.Parameters.AddWithValue("@company_id", WELSALIX3x.companyid)

        ' Every column except adminuuid and company_id is wrapped in coalesce with an empty
        ' string, so those fields come back as text rather than database nulls when they are
        ' assigned to the String variables below.
        query = "Select coalesce(hist.eventuuid,'') as eventuuid, coalesce(hist.histuuid,'') as histuuid, hist.adminuuid,  hist.company_id, " &
                " coalesce(hist.branchuuid,'') as branchuuid, " &
                " coalesce(hist.leavetypeuuid,'') as leavetypeuuid, coalesce(hist.departmentuuid,'') as departmentuuid, coalesce(hist.sectionuuid,'') as sectionuuid," &
                " coalesce(hist.employee_type_uuid,'') as employee_type_uuid, coalesce(hist.leave_approval_type_uuid,'') as leave_approval_type_uuid, coalesce(hist.from_date,'') as from_date," &
                " coalesce(hist.to_date,'') as to_date, coalesce(hist.leave_date,'') as leave_date, coalesce(hist.leave_resume_date,'') as leave_resume_date, coalesce(hist.leave_time,'') as leave_time," &
                " coalesce(hist.leave_time_to,'') as leave_time_to, coalesce(hist.leave_heading,'') as leave_heading, coalesce(hist.reason_adjustment,'') as reason_adjustment," &
                " coalesce(hist.leave_status,'') as leave_status, coalesce(hist.reason_reject,'') as reason_reject" &
                " From leave_apply_history hist where event_type_id = '5' and hist.company_id=@company_id" & Where

        cmd.CommandText = query
        cmd.Connection.Open()

        ' Rows are cleared before columns so that a repeated search starts from an empty grid.
        Me.dgwLeaveApplyHistory.Rows.Clear()
        Me.dgwLeaveApplyHistory.Columns.Clear()

        ' Identifier columns are added but hidden, and only the dates, times, heading, reasons and
        ' status are shown. The order of these Add calls must match the order of myArr below.
        Me.dgwLeaveApplyHistory.Columns.Add("eventuuid", "eventuuid")
        Me.dgwLeaveApplyHistory.Columns.Item("eventuuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("histuuid", "histuuid")
        Me.dgwLeaveApplyHistory.Columns.Item("histuuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("adminuuid", "adminuuid")
        Me.dgwLeaveApplyHistory.Columns.Item("adminuuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("branchuuid", "branchuuid")
        Me.dgwLeaveApplyHistory.Columns.Item("branchuuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("leavetypeuuid", "leavetypeuuid")
        Me.dgwLeaveApplyHistory.Columns.Item("leavetypeuuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("departmentuuid", "departmentuuid")
        Me.dgwLeaveApplyHistory.Columns.Item("departmentuuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("sectionuuid", "sectionuuid")
        Me.dgwLeaveApplyHistory.Columns.Item("sectionuuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("employee_type_uuid", "employee_type_uuid")
        Me.dgwLeaveApplyHistory.Columns.Item("employee_type_uuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("leave_approval_type_uuid", "leave_approval_type_uuid")
        Me.dgwLeaveApplyHistory.Columns.Item("leave_approval_type_uuid").Visible = False

        Me.dgwLeaveApplyHistory.Columns.Add("from_date", "from_date")
        Me.dgwLeaveApplyHistory.Columns.Item("from_date").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("to_date", "to_date")
        Me.dgwLeaveApplyHistory.Columns.Item("to_date").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("leave_date", "leave_date")
        Me.dgwLeaveApplyHistory.Columns.Item("leave_date").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("leave_resume_date", "leave_resume_date")
        Me.dgwLeaveApplyHistory.Columns.Item("leave_resume_date").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("leave_time", "leave_time")
        Me.dgwLeaveApplyHistory.Columns.Item("leave_time").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("leave_time_to", "leave_time_to")
        Me.dgwLeaveApplyHistory.Columns.Item("leave_time_to").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("leave_heading", "leave_heading")
        Me.dgwLeaveApplyHistory.Columns.Item("leave_heading").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("reason_adjustment", "reason_adjustment")
        Me.dgwLeaveApplyHistory.Columns.Item("reason_adjustment").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("leave_status", "leave_status")
        Me.dgwLeaveApplyHistory.Columns.Item("leave_status").Visible = True

        Me.dgwLeaveApplyHistory.Columns.Add("reason_reject", "reason_reject")
        Me.dgwLeaveApplyHistory.Columns.Item("reason_reject").Visible = True


        ' The reader runs only after all columns exist, because each row is added by position.
        dtr = cmd.ExecuteReader

        While dtr.Read

            eventuuid = dtr("eventuuid")
            histuuid = dtr("histuuid")
            adminuuid = dtr("adminuuid")
            branchuuid = dtr("branchuuid")
            leavetypeuuid = dtr("leavetypeuuid")
            departmentuuid = dtr("departmentuuid")
            sectionuuid = dtr("sectionuuid")
            employee_type_uuid = dtr("employee_type_uuid")
            leave_approval_type_uuid = dtr("leave_approval_type_uuid")
            from_date = dtr("from_date")
            to_date = dtr("to_date")
            leave_date = dtr("leave_date")
            leave_resume_date = dtr("leave_resume_date")
            leave_time = dtr("leave_time")
            leave_time_to = dtr("leave_time_to")
            leave_heading = dtr("leave_heading")
            reason_adjustment = dtr("reason_adjustment")
            leave_status = dtr("leave_status")
            reason_reject = dtr("reason_reject")

            ' This array follows the same order as the columns added above. Reordering either list
            ' would put values into the wrong columns.
            myArr = New String() {eventuuid, histuuid, adminuuid, branchuuid, leavetypeuuid, departmentuuid, sectionuuid, employee_type_uuid, leave_approval_type_uuid,
                                  from_date, to_date, leave_date, leave_resume_date, leave_time, leave_time_to, leave_heading, reason_adjustment, leave_status, reason_reject}

            dgwLeaveApplyHistory.Rows.Add(myArr)
        End While
        ' The reader is closed before the connection it reads from.
        dtr.Close()

        cmd.Connection.Close()
    End Sub
    Private Sub populateAdmin()

        Dim query As String
        Dim adp As SqlClient.SqlDataAdapter
        Dim tbl As DataTable
        query = "Select usercode, adminuuid From admin where company_id=@company_id"

        adp = getAdp(query)
        adp.SelectCommand.Parameters.AddWithValue("@company_id", WELSALIX3x.companyid)
        tbl = New DataTable

        adp.Fill(tbl)

        Me.cboAdmin.DataSource = tbl
        Me.cboAdmin.DisplayMember = "usercode"
        Me.cboAdmin.ValueMember = "adminuuid"
        ' Index -1 leaves the box blank, so its Text is empty and no admin filter applies until
        ' the user picks an entry.
        Me.cboAdmin.SelectedIndex = -1
    End Sub
    Private Sub populateLeaveType()

        Dim query As String
        Dim adp As SqlClient.SqlDataAdapter
        Dim tbl As DataTable
        query = "Select leave_type, leavetypeuuid From leave_type where company_id = @company_id"

        adp = getAdp(query)
        adp.SelectCommand.Parameters.AddWithValue("@company_id", WELSALIX3x.companyid)
        tbl = New DataTable

        adp.Fill(tbl)

        Me.cboLeaveType.DataSource = tbl
        Me.cboLeaveType.DisplayMember = "leave_type"
        Me.cboLeaveType.ValueMember = "leavetypeuuid"
        ' As with the admin box, no leave type is selected at first, so no leave-type filter
        ' applies until the user chooses one.
        Me.cboLeaveType.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' Fills both lookup boxes when the form opens, before any search runs, because the search
    ''' reads their Text and SelectedValue.
    ''' </summary>
    Private Sub frmLeaveApplicationHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Copies the shared TopMost setting from WELSALIXAdmin3x so this form stacks in the same
        ' way as the rest of the admin screens.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Call populateAdmin()
        Call populateLeaveType()
    End Sub

    ''' <summary>
    ''' Each click runs the whole query again with the current filter values and replaces the grid
    ''' contents.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Call populateLeaveApplyHistory()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
    End Sub
End Class
