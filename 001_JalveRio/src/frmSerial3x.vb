Imports System.Data.SqlClient

''' <summary>
''' Picks serial numbers of itemuuid from the active serials in inventory_barcode. The caller sets
''' itemuuid, the serials already chosen (serialUUID, comma separated) and the grid cell to start on,
''' and reads serialNo and serialUUID (comma separated, empty when cancelled) after it closes.
''' </summary>
Public Class frmSerial3x

    Public itemuuid As String = ""
    Public serialNo As String = ""
    Public serialUUID As String = ""
    Public currentCellcol As Integer = 0
    Public currentCellrow As Integer = 0
    Public current_uuidCellcol As Integer = 0
    Public current_uuidCellrow As Integer = 0

    Private Sub frmSerial3x_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        txtSerial.Text = ""
        populateSerial()
        txtSerial.Focus()
    End Sub

    Private Sub populateSerial()
        Try
            dgvSerial.Columns.Clear()
            dgvSerial.Rows.Clear()
            Dim chk As New DataGridViewCheckBoxColumn
            chk.Name = "sel"
            chk.HeaderText = ""
            chk.Width = 30
            dgvSerial.Columns.Add(chk)
            dgvSerial.Columns.Add("serial", "Serial No")
            dgvSerial.Columns.Add("serialuuid", "serialuuid")
            dgvSerial.Columns("serial").Width = 300
            dgvSerial.Columns("serial").ReadOnly = True
            dgvSerial.Columns("serialuuid").Visible = False

            Dim chosen As New List(Of String)
            For Each s As String In serialUUID.Split(","c)
                If s.Trim <> "" Then chosen.Add(s.Trim)
            Next

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select serial, serialuuid from inventory_barcode where itemuuid = @itemuuid and status = 'active' and (offline != '3' or offline is null) order by serial"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            While reader.Read()
                Dim uuid As String = reader("serialuuid").ToString
                dgvSerial.Rows.Add(chosen.Contains(uuid), reader("serial").ToString, uuid)
            End While
            reader.Close()
            cmd.Connection.Close()

            If currentCellrow < dgvSerial.RowCount AndAlso currentCellcol < dgvSerial.ColumnCount AndAlso dgvSerial.RowCount > 0 Then
                dgvSerial.CurrentCell = dgvSerial(If(dgvSerial.Columns(currentCellcol).Visible, currentCellcol, 1), currentCellrow)
            End If
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub txtSerial_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSerial.KeyDown
        ' A scanned or typed serial ticks its row.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True
        Dim found As Boolean = False
        For Each rw As DataGridViewRow In dgvSerial.Rows
            If rw.Cells("serial").Value.ToString = txtSerial.Text.Trim Then
                rw.Cells("sel").Value = True
                dgvSerial.CurrentCell = rw.Cells("serial")
                found = True
                Exit For
            End If
        Next
        If Not found Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Serial no not found", 1300)
        End If
        txtSerial.Text = ""
    End Sub

    Private Sub dgvSerial_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvSerial.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        dgvSerial.Rows(e.RowIndex).Cells("sel").Value = Not CBool(dgvSerial.Rows(e.RowIndex).Cells("sel").Value)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        dgvSerial.EndEdit()
        Dim nos As New List(Of String)
        Dim uuids As New List(Of String)
        For Each rw As DataGridViewRow In dgvSerial.Rows
            If CBool(rw.Cells("sel").Value) Then
                nos.Add(rw.Cells("serial").Value.ToString)
                uuids.Add(rw.Cells("serialuuid").Value.ToString)
            End If
        Next
        serialNo = String.Join(",", nos)
        serialUUID = String.Join(",", uuids)
        If dgvSerial.CurrentCell IsNot Nothing Then
            currentCellcol = dgvSerial.CurrentCell.ColumnIndex
            currentCellrow = dgvSerial.CurrentCell.RowIndex
            current_uuidCellcol = dgvSerial.Columns("serialuuid").Index
            current_uuidCellrow = currentCellrow
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        serialNo = ""
        serialUUID = ""
        Me.Close()
    End Sub

End Class
