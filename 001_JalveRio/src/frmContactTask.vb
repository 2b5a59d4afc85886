' Lets the user list, add, rename and delete task types for the current company in the task_type
' table. Load fills the grid through populateTask, and clicking a row copies its name into the
' text box. Save, Update and Delete each run one statement and then call populateTask again, so
' the grid matches the table. Rows are never removed: offline is set to 1 on insert, 2 on rename
' and 3 on delete, and the listing hides 3. Each write is skipped with a message while expired is
' True.
Imports System.Data.SqlClient

Public Class frmContactTask
    Private Sub frmContactTask_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Call populateTask()
    End Sub

    Private Sub populateTask()

        ' Clearing columns as well as rows lets every refresh rebuild the grid from scratch, so
        ' repeated calls never stack duplicate columns.
        dgwTaskType.Rows.Clear()
        dgwTaskType.Columns.Clear()
        ' The hidden column carries each row's uuid, which CellClick, Update and Delete read back
        ' to identify the record.
        dgwTaskType.Columns.Add("task_type_uuid", "task_type_uuid")
        dgwTaskType.Columns("task_type_uuid").Visible = False
        dgwTaskType.Columns.Add("No", "No")
        dgwTaskType.Columns("No").Width = 60
        dgwTaskType.Columns.Add("Type Name", "Type Name")
        dgwTaskType.Columns("Type Name").Width = 120

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim reader As SqlDataReader
        ' Shows shared types (companyid 0) plus the current company's own. The explicit null test
        ' keeps rows whose offline is null, because offline<>3 alone is not true for null.
        cmd.CommandText = "SELECT task_type_id, task_type_uuid, companyid, task_type_name, offline FROM task_type where (companyid=0 or companyid=@companyid) and (offline<>3 or offline is null) order by task_type_name"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        reader = cmd.ExecuteReader
        Dim numb As Integer
        ' No is a display counter in name order, not task_type_id, so the third row listed shows
        ' "3" whatever its id.
        numb = 1
        While reader.Read()
            Dim row As Object() = New Object() {reader("task_type_uuid"), numb.ToString, reader("task_type_name")}
            dgwTaskType.Rows.Add(row)
            numb += 1
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired = True Then

            MsgBox("Your online account may be expired")
        Else

            Dim taskTypeUuid As String

            Dim comm As SqlCommand
            comm = getCmd()
            comm.Connection.Open()
            ' The uuid is generated on the client and stored as its string form.
            Dim uuid As Guid = Guid.NewGuid()
            taskTypeUuid = uuid.ToString
            comm.CommandText = "Insert into task_type (task_type_uuid, companyid, task_type_name, offline) values (@task_type_uuid, @companyid, @task_type_name, 1)"
            comm.Parameters.Clear()
            comm.Parameters.AddWithValue("@task_type_uuid", taskTypeUuid)
            comm.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            comm.Parameters.AddWithValue("@task_type_name", txtTypeName.Text)
            comm.ExecuteNonQuery()
            comm.Connection.Close()
            MsgBox("New task type saved")
            populateTask()
        End If

    End Sub

    Private Sub dgwTaskType_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwTaskType.CellClick
        Dim name As String
        Dim taskTypeUuid As String

        name = dgwTaskType.Item("Type Name", dgwTaskType.CurrentRow.Index).Value.ToString
        taskTypeUuid = dgwTaskType.Item("task_type_uuid", dgwTaskType.CurrentRow.Index).Value.ToString
        txtTypeName.Text = name
        ' Tag keeps the chosen uuid, but Update and Delete read the uuid from the grid's current
        ' row instead.
        txtTypeName.Tag = taskTypeUuid
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired = True Then

            MsgBox("Your online account may be expired")
        Else

            Dim taskTypeUuid As String

            Dim comm As SqlCommand
            comm = getCmd()
            comm.Connection.Open()
            taskTypeUuid = dgwTaskType.Item("task_type_uuid", dgwTaskType.CurrentRow.Index).Value.ToString
            ' Renaming sets offline to 2, keeping it distinct from inserted rows (1).
            comm.CommandText = "UPDATE task_type set task_type_name = @task_type_name, offline=2 where task_type_uuid=@task_type_uuid"
            comm.Parameters.Clear()
            comm.Parameters.AddWithValue("@task_type_name", txtTypeName.Text)
            comm.Parameters.AddWithValue("@task_type_uuid", taskTypeUuid)
            comm.ExecuteNonQuery()
            comm.Connection.Close()
            MsgBox("Task type updated")
            populateTask()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            Dim taskTypeUuid As String

            Dim comm As SqlCommand
            comm = getCmd()
            comm.Connection.Open()
            taskTypeUuid = dgwTaskType.Item("task_type_uuid", dgwTaskType.CurrentRow.Index).Value.ToString
            ' Delete only marks the row with offline 3, and the listing query filters those rows
            ' out.
            comm.CommandText = "UPDATE task_type set offline =3 where task_type_uuid=@task_type_uuid"
            comm.Parameters.Clear()
            comm.Parameters.AddWithValue("@task_type_uuid", taskTypeUuid)
            comm.ExecuteNonQuery()
            comm.Connection.Close()
            MsgBox("Task type deleted")
            ' After the refresh the marked row no longer appears in the grid.
            populateTask()

        End If
    End Sub

End Class
