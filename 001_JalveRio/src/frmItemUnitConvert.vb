' Manages the current company's unit conversion records in a grid with edit boxes beside it. The
' grid is loaded from unit_conversion, leaving out rows whose offline flag is '3'. Clicking a row
' copies its values into the edit boxes and remembers its unituuid. Save inserts a new row under a
' fresh GUID with offline '1'. Update rewrites the remembered row with offline '2', and Delete
' only sets its offline flag to '3'. Every write then reloads the grid, and Save and Update select
' the affected row again.
Imports System.Data.SqlClient

Public Class frmItemUnitConvert
    ''' <summary>
    ''' Set to True only while populateUnitConvert rebuilds the grid.
    ''' </summary>
    Dim populatingUnitConvert As Boolean = False
    ''' <summary>
    ''' Key of the row that Update and Delete act on. A cell click sets it, and so does Save, which
    ''' sets it to the GUID it just inserted.
    ''' </summary>
    Dim selectedUnitConvertuuid As String = ""

    Private Sub frmItemUnitConvert_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        populateUnitConvert()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch on every call. Rows and columns are both cleared first, so
    ''' calling it again after a write does not pile up duplicate columns or rows.
    ''' </summary>
    Private Sub populateUnitConvert()
        populatingUnitConvert = True
        dgwItem_Unit.Rows.Clear()
        dgwItem_Unit.Columns.Clear()
        ' Columns are added in the same order as the values in each row array below, because
        ' Rows.Add with a string array fills cells by position.
        dgwItem_Unit.Columns.Add("unituuid", "unituuid")
        dgwItem_Unit.Columns.Add("unit_title", "Title")
        dgwItem_Unit.Columns.Add("unit_from", "unit_from")
        dgwItem_Unit.Columns.Add("unit_from_label", "Label")
        dgwItem_Unit.Columns.Add("unit_to", "unit_to")
        dgwItem_Unit.Columns.Add("unit_to_label", "Label")

        Dim bcmd As SqlCommand = getCmd()
        bcmd.Connection.Open()
        ' Rows with offline '3' are the ones Delete marks, so deleted records drop out here. A
        ' null flag counts as live.
        bcmd.CommandText = "select unituuid, unit_title, unit_from, unit_from_label, unit_to, unit_to_label from unit_conversion where companyid = @companyid and (offline != '3' or offline is null);"
        bcmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim bReader As SqlDataReader = bcmd.ExecuteReader
        Do While bReader.Read
            Dim row = New String() {bReader("unituuid").ToString, bReader("unit_title").ToString, bReader("unit_from").ToString, bReader("unit_from_label").ToString, bReader("unit_to").ToString, bReader("unit_to_label").ToString}
            dgwItem_Unit.Rows.Add(row)
        Loop
        bReader.Close()
        bcmd.Connection.Close()

        dgwItem_Unit.Columns("unituuid").HeaderText = "unituuid"
        ' unituuid stays hidden but is still read by the click handler and by the reselect loops.
        dgwItem_Unit.Columns("unituuid").Visible = False
        dgwItem_Unit.Columns("unit_title").HeaderText = "Title"
        dgwItem_Unit.Columns("unit_title").Width = 50
        dgwItem_Unit.Columns("unit_title").ReadOnly = True
        dgwItem_Unit.Columns("unit_from").HeaderText = "From Unit"
        dgwItem_Unit.Columns("unit_from").Width = 50
        dgwItem_Unit.Columns("unit_from").ReadOnly = True
        dgwItem_Unit.Columns("unit_from_label").HeaderText = "Label"
        dgwItem_Unit.Columns("unit_from_label").Width = 50
        dgwItem_Unit.Columns("unit_from_label").ReadOnly = True
        dgwItem_Unit.Columns("unit_to").HeaderText = "To Unit"
        dgwItem_Unit.Columns("unit_to").Width = 50
        dgwItem_Unit.Columns("unit_to").ReadOnly = True
        dgwItem_Unit.Columns("unit_to_label").HeaderText = "Label"
        dgwItem_Unit.Columns("unit_to_label").Width = 50
        dgwItem_Unit.Columns("unit_to_label").ReadOnly = True

        populatingUnitConvert = False
    End Sub

    Private Sub dgwItem_Unit_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwItem_Unit.CellClick
        ' Every box is filled from the current row, so the boxes always show one whole record, and
        ' a later Update writes it back under this key.
        selectedUnitConvertuuid = dgwItem_Unit.Item("unituuid", dgwItem_Unit.CurrentRow.Index).Value.ToString

        txtTitle.Text = dgwItem_Unit.Item("unit_title", dgwItem_Unit.CurrentRow.Index).Value.ToString
        nuFromUnit.Text = dgwItem_Unit.Item("unit_from", dgwItem_Unit.CurrentRow.Index).Value.ToString
        txtFromLabel.Text = dgwItem_Unit.Item("unit_from_label", dgwItem_Unit.CurrentRow.Index).Value.ToString
        nuToUnit.Text = dgwItem_Unit.Item("unit_to", dgwItem_Unit.CurrentRow.Index).Value.ToString
        txtToLabel.Text = dgwItem_Unit.Item("unit_to_label", dgwItem_Unit.CurrentRow.Index).Value.ToString
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim bCmd As SqlCommand = getCmd()
        bCmd.Connection.Open()
        Dim bSql As String = ""
        ' A new key is made for every Save, so saving twice from the same boxes creates two
        ' records rather than editing one.
        Dim unit_convert_uuid As String = Guid.NewGuid.ToString
        bSql = "insert into unit_conversion(unituuid, companyid, unit_title, unit_from, unit_from_label, unit_to, unit_to_label, offline) values(@unituuid, @companyid, @unit_title, @unit_from, @unit_from_label, @unit_to, @unit_to_label, '1');"
        bCmd.CommandText = bSql
        bCmd.Parameters.AddWithValue("@unituuid", unit_convert_uuid)
        bCmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        bCmd.Parameters.AddWithValue("@unit_title", txtTitle.Text)
        bCmd.Parameters.AddWithValue("@unit_from", nuFromUnit.Text)
        bCmd.Parameters.AddWithValue("@unit_from_label", txtFromLabel.Text)
        bCmd.Parameters.AddWithValue("@unit_to", nuToUnit.Text)
        bCmd.Parameters.AddWithValue("@unit_to_label", txtToLabel.Text)
        Try
            bCmd.ExecuteNonQuery()
            MsgBox("Unit convert inserted")
        Catch ex As Exception
            MsgBox("Unit convert insert failed")
        End Try
        bCmd.Connection.Close()
        ' The grid is reloaded even when the insert failed. The loop below then finds no match and
        ' leaves nothing selected, yet selectedUnitConvertuuid still holds the new GUID.
        populateUnitConvert()

        selectedUnitConvertuuid = unit_convert_uuid
        Dim indx As Integer
        For indx = 0 To dgwItem_Unit.RowCount - 1
            If Trim(dgwItem_Unit.Item("unituuid", indx).Value.ToString) = unit_convert_uuid Then
                ' Cells(1) is used because column 0 (unituuid) is hidden, and DataGridView cannot
                ' make a hidden cell the current cell.
                dgwItem_Unit.CurrentCell = dgwItem_Unit.Rows(indx).Cells(1)
                Exit For
            End If
        Next
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim bCmd As SqlCommand = getCmd()
        bCmd.Connection.Open()
        Dim bSql As String = ""
        ' The record keeps its unituuid and companyid; only the five value columns and the offline
        ' flag change.
        bSql = "update unit_conversion set unit_title = @unit_title, unit_from = @unit_from, unit_from_label = @unit_from_label, unit_to = @unit_to, unit_to_label = @unit_to_label, offline = '2' where unituuid = @unituuid;"
        bCmd.CommandText = bSql
        bCmd.Parameters.AddWithValue("@unit_title", txtTitle.Text)
        bCmd.Parameters.AddWithValue("@unit_from", nuFromUnit.Text)
        bCmd.Parameters.AddWithValue("@unit_from_label", txtFromLabel.Text)
        bCmd.Parameters.AddWithValue("@unit_to", nuToUnit.Text)
        bCmd.Parameters.AddWithValue("@unit_to_label", txtToLabel.Text)
        bCmd.Parameters.AddWithValue("@unituuid", selectedUnitConvertuuid)
        Try
            bCmd.ExecuteNonQuery()
            MsgBox("Unit convert updated")
        Catch ex As Exception
            MsgBox("Unit convert update failed")
        End Try
        bCmd.Connection.Close()
        ' Reselects the edited row by its remembered key after the reload, the same way Save does.
        populateUnitConvert()
        Dim indx As Integer
        For indx = 0 To dgwItem_Unit.RowCount - 1
            If Trim(dgwItem_Unit.Item("unituuid", indx).Value.ToString) = selectedUnitConvertuuid Then
                dgwItem_Unit.CurrentCell = dgwItem_Unit.Rows(indx).Cells(1)
                Exit For
            End If
        Next
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim bCmd As SqlCommand = getCmd()
        bCmd.Connection.Open()
        Dim bSql As String = ""
        ' A soft delete: the row stays in the table, but populateUnitConvert's filter hides it
        ' from then on.
        bSql = "update unit_conversion set offline = '3' where unituuid = @unituuid;"
        bCmd.CommandText = bSql
        bCmd.Parameters.AddWithValue("@unituuid", selectedUnitConvertuuid)
        bCmd.ExecuteNonQuery()
        MsgBox("Unit convert deleted")
        ' After the reload, only the two unit boxes are cleared. The title and label boxes and
        ' selectedUnitConvertuuid keep the deleted record's values.
        populateUnitConvert()
        nuFromUnit.Text = ""
        nuToUnit.Text = ""
        bCmd.Connection.Close()
    End Sub
End Class
