' Manages the current company's list of purchase-order statuses in a grid, with a text box for the
' name and buttons to add, rename and hide entries. populatePOStatus rebuilds the grid from the
' database. It runs on load and after each change. Clicking a row stores its uuid in
' selectedPOStatusuuid, and Update and Delete act only while that uuid is not empty. Each write
' sets the offline column: '1' on insert, '2' on rename and '3' on hide.
Imports System.Data.SqlClient

''' <summary>
''' Keeps one company's PO statuses, scoped by WELSALIX3x.companyid. Delete hides a row by setting
''' offline to '3' and leaves it in the table.
''' </summary>
Public Class frmPOStatus
    ''' <summary>
    ''' populatingPOStatus is true only while the grid is being rebuilt; selectedPOStatusuuid holds
    ''' the statusuuid of the row being edited, and an empty string means no row is selected.
    ''' </summary>
    Dim populatingPOStatus As Boolean = False, selectedPOStatusuuid As String = ""
    Private Sub frmPOStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Copies the shared admin TopMost setting so this form follows the same always-on-top
        ' behaviour before any data is loaded.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        clear()
        populatePOStatus()
    End Sub
    Private Sub populatePOStatus()
        populatingPOStatus = True
        ' Columns are removed and re-added on every call, so the grid's layout is defined only
        ' here and any column settings made elsewhere are lost on refresh.
        dgwPOStatus.Rows.Clear()
        dgwPOStatus.Columns.Clear()
        dgwPOStatus.Columns.Add("statusuuid", "statusuuid")
        dgwPOStatus.Columns.Add("statusname", "statusname")
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' A row is listed when datedelete is null or earlier than 1950-01-01 and offline is not
        ' '3', so hidden statuses drop out of the grid.
        cmd.CommandText = "select statusuuid, statusname from postatus where companyid = @companyid and (datedelete < '1950-01-01' or datedelete is null) and (offline != '3' or offline is null);"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim reader As SqlDataReader = cmd.ExecuteReader
        While reader.Read
            Dim row As String() = New String() {reader("statusuuid").ToString, reader("statusname").ToString}
            dgwPOStatus.Rows.Add(row)
        End While
        reader.Close()
        cmd.Connection.Close()
        dgwPOStatus.Columns("statusuuid").HeaderText = "statusuuid"
        ' The uuid column stays in the grid but hidden, so the click handler and the reselect
        ' loops can still read it by column name.
        dgwPOStatus.Columns("statusuuid").ReadOnly = False
        dgwPOStatus.Columns("statusuuid").Visible = False
        dgwPOStatus.Columns("statusname").HeaderText = "PO Status"
        dgwPOStatus.Columns("statusname").Width = 200
        dgwPOStatus.Columns("statusname").ReadOnly = True
        populatingPOStatus = False
    End Sub
    Private Sub dgwPOStatus_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwPOStatus.CellClick
        ' Reads through CurrentRow, which the click has already moved, and copies the uuid and
        ' name so Update and Delete know which row to act on.
        selectedPOStatusuuid = dgwPOStatus("statusuuid", dgwPOStatus.CurrentRow.Index).Value.ToString
        txtStatusName.Text = dgwPOStatus("statusname", dgwPOStatus.CurrentRow.Index).Value.ToString
    End Sub
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        ' A fresh GUID is made on every save, so Save always inserts a new status even when a row
        ' is selected; renaming goes through Update instead.
        Dim newPOStatusuuid As String = Guid.NewGuid.ToString
        sql = "insert into postatus(statusuuid, companyid, statusname, offline) values(@statusuuid, @companyid, @statusname, '1');"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@statusuuid", newPOStatusuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@statusname", txtStatusName.Text)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("PO status inserted")
            clear()
        Catch ex As Exception
            MsgBox("PO status insert failed")
        End Try
        cmd.Connection.Close()
        populatePOStatus()
        ' After the refresh, the new uuid becomes the selection and the loop below moves the
        ' grid's current cell onto its row, so a following Update or Delete targets it.
        selectedPOStatusuuid = newPOStatusuuid
        For i As Integer = 0 To dgwPOStatus.RowCount - 1
            If Trim((dgwPOStatus("statusuuid", i).Value.ToString())) = newPOStatusuuid Then
                dgwPOStatus.CurrentCell = dgwPOStatus.Rows(i).Cells(1)
                Exit For
            End If
        Next
    End Sub
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        If selectedPOStatusuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = ""
            sql = "update postatus set statusname = @statusname, offline = '2' where statusuuid = @statusuuid;"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@statusname", txtStatusName.Text)
            cmd.Parameters.AddWithValue("@statusuuid", selectedPOStatusuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("PO status updated")
            Catch ex As Exception
                MsgBox("PO status update failed")
            End Try
            cmd.Connection.Close()
            ' selectedPOStatusuuid is not touched by the refresh, so the loop below can put the
            ' current cell back on the renamed row.
            populatePOStatus()
            For i As Integer = 0 To dgwPOStatus.RowCount - 1
                If Trim((dgwPOStatus("statusuuid", i).Value.ToString())) = selectedPOStatusuuid Then
                    dgwPOStatus.CurrentCell = dgwPOStatus.Rows(i).Cells(1)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        If selectedPOStatusuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = "", countPOStatus As Integer
            ' Counts rows with the selected uuid that are not already hidden; a count above zero
            ' shows the message and jumps to skip, which only closes the connection.
            sql = "select count(statusuuid) from postatus where statusuuid = @statusuuid and (offline != '3' or offline is null);"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@statusuuid", selectedPOStatusuuid)
            countPOStatus = cmd.ExecuteScalar
            If countPOStatus > 0 Then
                MsgBox("PO status is in use and cannot be deleted")
                GoTo skip
            End If
            ' The @statusuuid parameter added for the count query is still on the command, so this
            ' update reuses it without adding it again.
            sql = "update postatus set offline = '3' where statusuuid = @statusuuid;"
            cmd.CommandText = sql
            Try
                cmd.ExecuteNonQuery()
                MsgBox("PO status deleted")
                populatePOStatus()
                txtStatusName.Text = ""
            Catch ex As Exception
                MsgBox("PO status delete failed")
            End Try
skip:
            ' Reached after the hide attempt and also from the GoTo, so the connection is closed
            ' on both paths.
            cmd.Connection.Close()
        End If
    End Sub

    Private Sub clear()
        ' With the selection empty, Update and Delete do nothing until another row is clicked.
        selectedPOStatusuuid = ""
        txtStatusName.Text = ""
    End Sub
End Class
