' Lists the company's service statuses from contacthistory_status in a grid and lets the user add,
' rename and soft-delete them. One DataTable is kept in the shared dataset under the name
' "servicestatus", and populateServiceStatus refills it after each change. Clicking a row stores
' its statusuuid in selectedServiceStatusuuid, and update and delete act on that value. Deleted
' rows get offline '3' and are left out of the listing. A status still used by contact history
' rows that are not deleted cannot be deleted.
Imports DevExpress.XtraGrid.Views.Base
Imports System.Data.SqlClient

Public Class frmServiceStatus
    Dim populatingServiceStatus As Boolean = False
    Dim selectedServiceStatusuuid As String = ""
    Dim serviceStatusDT As DataTable = New DataTable

    Private Sub frmServiceStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        clear()

        ' A fresh table is built on each load, but it is added only when the dataset has no table
        ' of that name yet; populateServiceStatus swaps it in otherwise.
        serviceStatusDT = New DataTable("servicestatus")
        If Welsalix3xDataSet.Tables.Contains("servicestatus") = False Then
            Welsalix3xDataSet.Tables.Add(serviceStatusDT)
        End If

        populateServiceStatus()
    End Sub

    Private Sub populateServiceStatus()
        populatingServiceStatus = True

        gcServiceStatus.DataSource = Nothing
        gvServiceStatus.Columns.Clear()

        ' Removing by name and re-adding makes the dataset hold this form's own table, even if an
        ' earlier table named "servicestatus" was left there.
        If Welsalix3xDataSet.Tables.Contains("servicestatus") = True Then
            Welsalix3xDataSet.Tables.Remove("servicestatus")
            Welsalix3xDataSet.Tables.Add(serviceStatusDT)
        End If

        Dim sql As String = ""
        ' The empty `no` column only gives the grid a slot for row numbers, which CustomDrawCell
        ' fills in; rows with offline '3' are treated as deleted and hidden.
        sql = "select '' As no, statusuuid, status_name from contacthistory_status where companyid = @companyid and (offline != '3' or offline is null);"
        Dim ad As SqlDataAdapter = getAdp(sql)
        ad.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' The table is cleared before Fill so that repeated refreshes do not append the same rows
        ' again.
        serviceStatusDT.Clear()
        ad.Fill(serviceStatusDT)

        gcServiceStatus.DataSource = Welsalix3xDataSet.Tables("servicestatus").DefaultView
        gcServiceStatus.RefreshDataSource()
        gvServiceStatus.RefreshData()
        gvServiceStatus.OptionsView.ShowAutoFilterRow = True

        ' This must run after binding, because the columns it styles were cleared above and are
        ' rebuilt from the data source.
        layoutItemType()

        ' The focus goes back to the remembered status by matching its uuid; if no row matches,
        ' the focus is left where the grid puts it.
        If selectedServiceStatusuuid <> "" Then
            For i = 0 To gvServiceStatus.RowCount - 1
                If Trim(gvServiceStatus.GetDataRow(i)("statusuuid").ToString) = selectedServiceStatusuuid Then
                    gvServiceStatus.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If

        populatingServiceStatus = False
    End Sub

    Private Sub layoutItemType()
        gvServiceStatus.Columns("statusuuid").Visible = False
        gvServiceStatus.Columns("statusuuid").OptionsColumn.ShowInCustomizationForm = False

        gvServiceStatus.Columns("no").Width = 40
        gvServiceStatus.Columns("no").Caption = "No."
        gvServiceStatus.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvServiceStatus.Columns("status_name").Width = 200
        gvServiceStatus.Columns("status_name").Caption = "Service Status"
        gvServiceStatus.Columns("status_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim chistObj As New clsContactHist

        Dim nstatusuuid As String = chistObj.saveServiceStatus(txtStatusName.Text)

        If nstatusuuid = "" Then
            MsgBox("Service status insert failed", MsgBoxStyle.OkOnly)
        Else
            MsgBox("Service status inserted", MsgBoxStyle.OkOnly)
        End If

        ' A failed insert returns "", which clears the selection, so no row is refocused and
        ' update and delete do nothing until a row is clicked.
        selectedServiceStatusuuid = nstatusuuid
        populateServiceStatus()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' With no row selected, the button does nothing and shows no message.
        If selectedServiceStatusuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = ""
            sql = "update contacthistory_status set status_name = @status_name, offline = '2' where statusuuid = @statusuuid;"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@status_name", txtStatusName.Text)
            cmd.Parameters.AddWithValue("@statusuuid", selectedServiceStatusuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Service status updated", MsgBoxStyle.OkOnly)
            Catch ex As Exception
                MsgBox("Service status update failed", MsgBoxStyle.OkOnly)
            End Try
            cmd.Connection.Close()

            populateServiceStatus()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedServiceStatusuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = ""

            ' Only contact history rows that are not soft-deleted count as uses. The @statusuuid
            ' parameter added here stays on the command and is reused by the later update.
            sql = "select count(statusuuid) from contacthistory where statusuuid = @statusuuid and (offline != '3' or offline is null);"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@statusuuid", selectedServiceStatusuuid)
            Dim itemCount As Integer = CInt(cmd.ExecuteScalar)

            If itemCount > 0 Then
                MsgBox("Service status is in use and cannot be deleted", MsgBoxStyle.OkOnly)
                cmd.Connection.Close()
                Return
            End If

            ' This is a soft delete: the row stays in the table but is filtered out of the listing
            ' query.
            sql = "update contacthistory_status set offline = '3' where statusuuid = @statusuuid;"
            cmd.CommandText = sql
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Service status deleted", MsgBoxStyle.OkOnly)
                populateServiceStatus()
                txtStatusName.Text = ""
            Catch ex As Exception
                MsgBox("Service status delete failed", MsgBoxStyle.OkOnly)
            End Try

            cmd.Connection.Close()
        End If
    End Sub

    Private Sub clear()
        selectedServiceStatusuuid = ""
        txtStatusName.Text = ""
    End Sub

    Private Sub gvServiceStatus_Click(sender As Object, e As EventArgs) Handles gvServiceStatus.Click
        If gvServiceStatus.SelectedRowsCount > 0 Then
            ' Only the first selected row is used, and both the uuid and the name box are filled
            ' from it.
            selectedServiceStatusuuid = gvServiceStatus.GetDataRow(gvServiceStatus.GetSelectedRows()(0))("statusuuid").ToString
            txtStatusName.Text = gvServiceStatus.GetDataRow(gvServiceStatus.GetSelectedRows()(0))("status_name").ToString
        End If
    End Sub

    Private Sub gvServiceStatus_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvServiceStatus.CustomDrawCell
        ' Negative handles belong to rows that are not data rows, such as the auto-filter row, so
        ' they get no number.
        If e.RowHandle < 0 Then
            Return
        End If

        ' The number follows the view's row order: handle 0 shows "1" and handle 4 shows "5".
        If e.Column.FieldName = "no" Then
            e.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub
End Class
