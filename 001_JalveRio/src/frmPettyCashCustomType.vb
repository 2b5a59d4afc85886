' Maintains the company's list of user-defined petty cash custom types in a grid, where the user
' can add, rename, retype or remove entries. Load clears the selection and fills the grid.
' Clicking a row copies its id, name and type into selectedCustomTypeuuid and the edit controls,
' and the update and delete handlers then act on that id. Every write reloads the grid afterward.
' Delete only marks the row with offline = '3', and the load query filters those out, so removed
' types leave the list while their rows stay in the table.
Imports MySql.Data.MySqlClient
Public Class frmPettyCashCustomType

    Dim populatingCustomType As Boolean = False
    ''' <summary>
    ''' Empty means no row is chosen, and update and delete then exit without a message. A cell
    ''' click sets it, and so does a save, which stores the new row's id.
    ''' </summary>
    Dim selectedCustomTypeuuid As String = ""

    Private Sub frmContactSource_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' clear runs before the grid loads, so no id from an earlier use of the form survives into
        ' the first edit.
        clear()
        populateCustomType()

    End Sub

    ''' <summary>
    ''' Removes and re-adds both columns and rows on each call, so the reloads after every write do
    ''' not duplicate columns. The column names added here are the keys the click, save and update
    ''' handlers use to read cells.
    ''' </summary>
    Private Sub populateCustomType()
        populatingCustomType = True

        dgwCustomType.Rows.Clear()
        dgwCustomType.Columns.Clear()

        dgwCustomType.Columns.Add("pc_custom_type_uuid", "pc_custom_type_uuid")
        dgwCustomType.Columns.Add("pc_custom_type_name", "pc_custom_type_name")
        dgwCustomType.Columns.Add("pc_custom_type_type", "pc_custom_type_type")

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim dr As SqlClient.SqlDataReader
        cmd.Connection.Open()

        ' Lists only this company's rows that are neither marked deleted (offline '3') nor default
        ' types, and a NULL in either flag column counts as included. Rows saved by this form
        ' carry default_type '0', so they pass the filter.
        cmd.CommandText = "select pc_custom_type_uuid, pc_custom_type_name, type from petty_cash_custom_type where company_id = @companyid" _
        & " and (offline != '3' or offline is null) and (default_type = 0 or default_type is null);"
        ' If substitutes an empty string when companyid is Nothing, so the parameter always has a
        ' value.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        dr = cmd.ExecuteReader
        While dr.Read
            ' Three cells, filled in the order the columns were added: id, name, type.
            Dim row(2) As String
            row(0) = dr("pc_custom_type_uuid").ToString
            row(1) = dr("pc_custom_type_name").ToString
            row(2) = dr("type").ToString
            dgwCustomType.Rows.Add(row)
        End While
        dr.Close()
        cmd.Connection.Close()

        ' The id column stays hidden, and only code reads it.
        dgwCustomType.Columns("pc_custom_type_uuid").HeaderText = "pc_custom_type_uuid"
        dgwCustomType.Columns("pc_custom_type_uuid").ReadOnly = False
        dgwCustomType.Columns("pc_custom_type_uuid").Visible = False

        dgwCustomType.Columns("pc_custom_type_name").HeaderText = "Custom Type"
        dgwCustomType.Columns("pc_custom_type_name").Width = 150
        dgwCustomType.Columns("pc_custom_type_name").ReadOnly = True

        dgwCustomType.Columns("pc_custom_type_type").HeaderText = "Type"
        dgwCustomType.Columns("pc_custom_type_type").Width = 150
        dgwCustomType.Columns("pc_custom_type_type").ReadOnly = True
        populatingCustomType = False
    End Sub

    Private Sub dgwCustomType_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwCustomType.CellClick
        If dgwCustomType.CurrentRow Is Nothing Then Exit Sub

        ' Reads from CurrentRow rather than e.RowIndex, so a header click (RowIndex -1) still
        ' reads the row that is already current.
        selectedCustomTypeuuid = dgwCustomType.Item("pc_custom_type_uuid", dgwCustomType.CurrentRow.Index).Value.ToString
        txtCustomTypeName.Text = dgwCustomType.Item("pc_custom_type_name", dgwCustomType.CurrentRow.Index).Value.ToString
        cbotype.Text = dgwCustomType.Item("pc_custom_type_type", dgwCustomType.CurrentRow.Index).Value.ToString

    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If txtCustomTypeName.Text = "" Then
            MsgBox("Please enter petty cash custom type name ", MsgBoxStyle.Exclamation, "Invalid Petty Cash Type Name")
            Return
        End If

        ' Three names are reserved and refused here. Update applies the same check.
        If txtCustomTypeName.Text = "Open Account" Or txtCustomTypeName.Text = "Close Account" Or txtCustomTypeName.Text = "Inventory Stock Receive" Then
            MsgBox("Please enter other petty cash custom type name ", MsgBoxStyle.Exclamation, "Invalid Petty Cash Type Name Reserved")
            Return
        End If

        If cbotype.SelectedIndex = -1 Then
            MsgBox("Please select type of petty cash ", MsgBoxStyle.Exclamation, "Invalid Petty Cash Type")
            Return
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlstr As String = ""
        ' The id is generated here, before the insert, so that after the reload the new row can be
        ' found and selected by it.
        Dim uuidstring As String = Guid.NewGuid.ToString

        ' default_type '0' keeps the new row visible under populateCustomType's filter. This form
        ' writes offline as '1' on insert, '2' on update and '3' on delete.
        sqlstr = "insert into petty_cash_custom_type(pc_custom_type_uuid, company_id, pc_custom_type_name, type, default_type, offline) values(" _
                & "@uuid, " _
                & "@companyid, " _
                & "@name, " _
                & "@type, '0', '1');"

        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@uuid", uuidstring)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@name", txtCustomTypeName.Text)
        cmd.Parameters.AddWithValue("@type", cbotype.Text)
        ' A failed insert only shows a message, and the reload and selection steps below still
        ' run. The search then finds no row with the new id, and no row is selected.
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Custom type inserted")
        Catch ex As Exception
            MsgBox("Custom type insert failed")
        End Try
        cmd.Connection.Close()

        populateCustomType()
        ' Assigned here directly because setting CurrentCell below does not raise CellClick, the
        ' handler that normally sets this field.
        selectedCustomTypeuuid = uuidstring

        Dim counter As Integer = 0
        For counter = 0 To dgwCustomType.RowCount - 1
            If Trim(dgwCustomType.Item("pc_custom_type_uuid", counter).Value.ToString) = uuidstring Then
                ' Targets Cells(1), the visible name column, because a DataGridView will not
                ' accept a hidden cell as CurrentCell and throws if given one.
                dgwCustomType.CurrentCell = dgwCustomType.Rows(counter).Cells(1)
                Exit For
            End If
        Next

    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If txtCustomTypeName.Text = "" Then
            MsgBox("Please enter petty cash custom type name ", MsgBoxStyle.Exclamation, "Invalid Petty Cash Type Name")
            Return
        End If

        If txtCustomTypeName.Text = "Open Account" Or txtCustomTypeName.Text = "Close Account" Or txtCustomTypeName.Text = "Inventory Stock Receive" Then
            MsgBox("Please enter other petty cash custom type name ", MsgBoxStyle.Exclamation, "Invalid Petty Cash Type Name Reserved")
            Return
        End If

        If cbotype.SelectedIndex = -1 Then
            MsgBox("Please select type of petty cash ", MsgBoxStyle.Exclamation, "Invalid Petty Cash Type")
            Return
        End If

        ' This check comes after the field validations, so with no row chosen the input can pass
        ' every check and then nothing happens, with no message shown.
        If selectedCustomTypeuuid = "" Then Exit Sub

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlstr As String = ""

        ' Matches on the id alone, without the company filter, and sets offline to '2'.
        sqlstr = "update petty_cash_custom_type set" _
            & " pc_custom_type_name = @name" _
            & ", type = @type" _
            & ", offline = '2'" _
            & " where pc_custom_type_uuid = @uuid;"

        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@name", txtCustomTypeName.Text)
        cmd.Parameters.AddWithValue("@type", cbotype.Text)
        cmd.Parameters.AddWithValue("@uuid", selectedCustomTypeuuid)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Custom type updated")
        Catch ex As Exception
            MsgBox("Custom type update failed")
        End Try
        cmd.Connection.Close()

        ' The reload drops the current selection, so the loop below finds the edited row again by
        ' its id and makes it current.
        populateCustomType()

        Dim counter As Integer = 0
        For counter = 0 To dgwCustomType.RowCount - 1
            If Trim(dgwCustomType.Item("pc_custom_type_uuid", counter).Value.ToString) = selectedCustomTypeuuid Then
                dgwCustomType.CurrentCell = dgwCustomType.Rows(counter).Cells(1)
                Exit For
            End If
        Next

    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' Delete needs no name or type validation, only a chosen row.
        If selectedCustomTypeuuid = "" Then Exit Sub

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlstr As String = ""

        ' The row stays in the table, but populateCustomType stops listing it because of offline
        ' '3'.
        sqlstr = "update petty_cash_custom_type set offline = '3' where pc_custom_type_uuid = @uuid;"

        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@uuid", selectedCustomTypeuuid)
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Custom type deleted")
            ' The reload runs only on success, inside the Try. selectedCustomTypeuuid is not reset
            ' here, so it still holds the deleted row's id.
            populateCustomType()
            txtCustomTypeName.Text = ""

        Catch ex As Exception
            MsgBox("Custom type delete failed")
        End Try
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Resets only the id and the name box, and cbotype keeps its current value.
    ''' </summary>
    Private Sub clear()
        selectedCustomTypeuuid = ""
        txtCustomTypeName.Text = ""
    End Sub
End Class
