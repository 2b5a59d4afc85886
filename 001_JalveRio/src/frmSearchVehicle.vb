' Shows a searchable grid of the current company's vehicles, each with its customer's name, so the
' user can pick one. The caller reads the result from the public fields after the form closes.
' Load and Search both call populateVehicleDgw, which rebuilds the grid from a database query. A
' single click records a partial selection, while Select or a double-click copies the whole row
' into the public fields and closes the form. New and Edit open the vehicle form in a dialog, and
' Edit passes it the recorded vehicle id.
Imports System.Data.SqlClient

Public Class frmSearchVehicle

    ''' <summary>
    ''' Set True when populateVehicleDgw starts rebuilding the grid, and back to False once every
    ''' row is loaded but before the current cell is restored.
    ''' </summary>
    Public fillingVehicle As Boolean
    ''' <summary>
    ''' These result fields keep their empty defaults until a click or selection sets them; a single
    ''' click sets only selectedVehicle, selectedVehicleName and customeruuid.
    ''' </summary>
    Public selectedVehicleName As String = ""
    Public selectedVehicleModel As String = ""
    Public selectedVehicleMaker As String = ""
    Public selectedVehicleColor As String = ""
    Public selectedVehicleMileage As String = ""
    Public customeruuid As String = ""
    Public customername As String = ""
    ''' <summary>
    ''' Holds the vhcuuid of the chosen row; an empty value means nothing is chosen, and
    ''' btnEdit_Click relies on that.
    ''' </summary>
    Public selectedVehicle As String = ""

    Private Sub frmSearchCustAddress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Takes the window's always-on-top setting from a shared value instead of fixing it on the
        ' form.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Initial load with no filters lists every matching vehicle of the company.
        populateVehicleDgw("", "")
    End Sub

    ''' <summary>
    ''' Drops and recreates all columns and rows on every call, so repeated searches never stack
    ''' columns; an empty argument means no filter on that field.
    ''' </summary>
    Private Sub populateVehicleDgw(Optional regNo As String = "", Optional vin As String = "")
        fillingVehicle = True
        dgwVehicle.Columns.Clear()
        dgwVehicle.Rows.Clear()

        ' Column order here must match the positional row array built in the reader loop, because
        ' Rows.Add fills cells by position.
        dgwVehicle.Columns.Add("vhcuuid", "")
        dgwVehicle.Columns.Add("customeruuid", "")
        dgwVehicle.Columns.Add("regno", "")
        dgwVehicle.Columns.Add("vin", "")
        dgwVehicle.Columns.Add("engine_no", "")
        dgwVehicle.Columns.Add("comname", "")
        dgwVehicle.Columns.Add("model", "")
        dgwVehicle.Columns.Add("maker", "")
        dgwVehicle.Columns.Add("color", "")
        dgwVehicle.Columns.Add("mileage", "")
        dgwVehicle.Columns.Add("remark", "")

        ' The two id columns stay hidden but present so the selection handlers can read them by
        ' name.
        dgwVehicle.Columns("vhcuuid").HeaderText = "vhcuuid"
        dgwVehicle.Columns("vhcuuid").Visible = False
        dgwVehicle.Columns("customeruuid").HeaderText = "customeruuid"
        dgwVehicle.Columns("customeruuid").Visible = False

        dgwVehicle.Columns("regno").HeaderText = "Reg. No."
        dgwVehicle.Columns("regno").Width = 100
        dgwVehicle.Columns("regno").ReadOnly = True

        dgwVehicle.Columns("vin").HeaderText = "VIN"
        dgwVehicle.Columns("vin").Width = 90
        dgwVehicle.Columns("vin").ReadOnly = True

        dgwVehicle.Columns("engine_no").HeaderText = "Engine No."
        dgwVehicle.Columns("engine_no").Width = 90
        dgwVehicle.Columns("engine_no").ReadOnly = True

        dgwVehicle.Columns("comname").HeaderText = "Customer"
        dgwVehicle.Columns("comname").Width = 150
        dgwVehicle.Columns("comname").ReadOnly = True

        dgwVehicle.Columns("model").HeaderText = "Model"
        dgwVehicle.Columns("model").Width = 100
        dgwVehicle.Columns("model").ReadOnly = True

        dgwVehicle.Columns("maker").HeaderText = "Maker"
        dgwVehicle.Columns("maker").Width = 100
        dgwVehicle.Columns("maker").ReadOnly = True

        dgwVehicle.Columns("color").HeaderText = "Color"
        dgwVehicle.Columns("color").Width = 100
        dgwVehicle.Columns("color").ReadOnly = True

        dgwVehicle.Columns("mileage").HeaderText = "Mileage"
        dgwVehicle.Columns("mileage").Width = 100
        dgwVehicle.Columns("mileage").ReadOnly = True

        dgwVehicle.Columns("remark").HeaderText = "Remark"
        dgwVehicle.Columns("remark").Width = 150
        dgwVehicle.Columns("remark").ReadOnly = True

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Clears any parameters already on the command so each query carries only the ones added
        ' below.
        cmd.Parameters.Clear()

        ' Each non-empty filter adds an AND clause with a wildcard parameter; regNo "AB1" becomes
        ' "%AB1%", matching any reg no that contains AB1, and when both filters are given a row
        ' must match both.
        Dim where As String = ""
        If regNo <> "" Then
            where = where & " and v.regno like @regno "
            cmd.Parameters.AddWithValue("@regno", "%" & regNo & "%")
        End If

        If vin <> "" Then
            where = where & " and v.vin like @vin "
            cmd.Parameters.AddWithValue("@vin", "%" & vin & "%")
        End If

        ' The left join keeps vehicles with no customer, and their name shows empty; rows whose
        ' offline is '3' are excluded, but rows with a null offline are kept.
        cmd.CommandText = "select v.vhcuuid, v.customeruuid, v.regno, c.comname, v.model, v.maker, v.color, v.mileage, v.remark, v.vin, v.engine_no from vehicle v left join customer c on c.customeruuid = v.customeruuid where v.companyid = @companyid " & where & " and (v.offline != '3' or v.offline is null);"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        Dim reader As SqlDataReader = cmd.ExecuteReader
        While reader.Read
            ' Values are read by name and turned into strings with ToString, so database nulls
            ' become empty strings in the grid.
            Dim row As String() = {reader("vhcuuid").ToString, reader("customeruuid").ToString, reader("regno").ToString, reader("vin").ToString, reader("engine_no").ToString, reader("comname").ToString, reader("model").ToString, reader("maker").ToString, reader("color").ToString, reader("mileage").ToString, reader("remark").ToString}
            dgwVehicle.Rows.Add(row)
        End While
        reader.Close()

        cmd.Connection.Close()

        fillingVehicle = False

        ' After a reload, puts the current cell on the row whose id matches selectedVehicle, using
        ' cell 2 (reg no, the first visible column), so a prior choice stays highlighted after a
        ' search.
        For index As Integer = 0 To dgwVehicle.RowCount - 1
            If Trim(dgwVehicle.Item("vhcuuid", index).Value.ToString) = selectedVehicle Then
                dgwVehicle.CurrentCell = dgwVehicle.Rows(index).Cells(2)
                Exit For
            End If
        Next

    End Sub

    Private Sub dgwVehicle_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwVehicle.CellClick
        ' Clicking a header gives RowIndex -1, and the resulting exception is swallowed, so such
        ' clicks change nothing.
        Try
            selectedVehicle = dgwVehicle.Item("vhcuuid", e.RowIndex).Value.ToString
            selectedVehicleName = dgwVehicle.Item("regno", e.RowIndex).Value.ToString
            customeruuid = dgwVehicle.Item("customeruuid", e.RowIndex).Value.ToString
            dgwVehicle.Rows(e.RowIndex).Selected = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' With rows present, copies every field of the current row into the public results and
        ' then closes; an empty grid leaves the form open.
        If dgwVehicle.Rows.Count > 0 Then
            selectedVehicle = dgwVehicle.Item("vhcuuid", dgwVehicle.CurrentRow.Index).Value.ToString
            selectedVehicleName = dgwVehicle.Item("regno", dgwVehicle.CurrentRow.Index).Value.ToString
            customeruuid = dgwVehicle.Item("customeruuid", dgwVehicle.CurrentRow.Index).Value.ToString
            customername = dgwVehicle.Item("comname", dgwVehicle.CurrentRow.Index).Value.ToString
            selectedVehicleMaker = dgwVehicle.Item("maker", dgwVehicle.CurrentRow.Index).Value.ToString
            selectedVehicleModel = dgwVehicle.Item("model", dgwVehicle.CurrentRow.Index).Value.ToString
            selectedVehicleColor = dgwVehicle.Item("color", dgwVehicle.CurrentRow.Index).Value.ToString
            selectedVehicleMileage = dgwVehicle.Item("mileage", dgwVehicle.CurrentRow.Index).Value.ToString
            Me.Close()
        End If
    End Sub

    Private Sub dgwVehicle_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwVehicle.CellDoubleClick
        ' Checking RowIndex >= 0 keeps header double-clicks from selecting anything.
        If dgwVehicle.Rows.Count > 0 AndAlso e.RowIndex >= 0 Then
            selectedVehicle = dgwVehicle.Item("vhcuuid", e.RowIndex).Value.ToString
            selectedVehicleName = dgwVehicle.Item("regno", e.RowIndex).Value.ToString
            customeruuid = dgwVehicle.Item("customeruuid", e.RowIndex).Value.ToString
            customername = dgwVehicle.Item("comname", e.RowIndex).Value.ToString
            selectedVehicleMaker = dgwVehicle.Item("maker", e.RowIndex).Value.ToString
            selectedVehicleModel = dgwVehicle.Item("model", e.RowIndex).Value.ToString
            selectedVehicleColor = dgwVehicle.Item("color", e.RowIndex).Value.ToString
            selectedVehicleMileage = dgwVehicle.Item("mileage", dgwVehicle.CurrentRow.Index).Value.ToString
            Me.Close()
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' Passes both text boxes as filters; an empty box leaves that field unfiltered.
        populateVehicleDgw(txtRegNo.Text, txtVIN.Text)
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' If the module check returns False, the dialog is not opened; the grid is also not
        ' reloaded afterwards, so only Search shows a new vehicle.
        If (Not SN3x.checkModule("vehicle", False)) Then
            Exit Sub
        End If

        My.Forms.frmVehicleNew.ShowDialog()
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If (Not SN3x.checkModule("vehicle", False)) Then
            Exit Sub
        End If

        ' Edit runs only once a vehicle has been recorded, and it passes the id through the
        ' dialog's field before showing it.
        If selectedVehicle <> "" Then
            My.Forms.frmVehicleNew.selectedVehicleuuid = selectedVehicle
            My.Forms.frmVehicleNew.ShowDialog()
        End If
    End Sub

End Class
