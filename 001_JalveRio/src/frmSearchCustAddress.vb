' Shows a customer's alternate addresses in a grid and lets the user pick one. The caller sets
' customeruuid, and optionally selectedAltAddressuuid, before the form loads. Loading fills the
' grid from customer_address and moves the cursor to the preset address. Select or a double-click
' copies the row's id and three address lines into the public fields and closes the form, where
' the caller reads them back. Cancel closes the form without setting the address lines.
Imports System.Data.SqlClient

Public Class frmSearchCustAddress

    Public fillingAddress As Boolean
    Public sourceForm As String = ""
    Public customeruuid As String = ""
    Public selectedAltAddressuuid As String = ""
    Public addressLine1 As String = ""
    Public addressLine2 As String = ""
    Public addressLine3 As String = ""

    Private Sub frmSearchCustAddress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
        populateContactAddressDgw()
    End Sub

    Private Sub populateContactAddressDgw()

        ' True only while the grid is being rebuilt. Nothing shown here reads it.
        fillingAddress = True
        ' Columns and rows are both cleared, so each call rebuilds the grid from scratch.
        dgwAltAddress.Columns.Clear()
        dgwAltAddress.Rows.Clear()
        dgwAltAddress.Columns.Add("custaddruuid", "")
        dgwAltAddress.Columns.Add("addressname", "")
        dgwAltAddress.Columns.Add("address1", "")
        dgwAltAddress.Columns.Add("address2", "")
        dgwAltAddress.Columns.Add("address3", "")
        dgwAltAddress.Columns.Add("phone", "")
        dgwAltAddress.Columns.Add("fax", "")
        dgwAltAddress.Columns.Add("email", "")
        dgwAltAddress.Columns("custaddruuid").HeaderText = "custaddruuid"
        ' The hidden id column sits at index 0, and the pick handlers read it by name.
        dgwAltAddress.Columns("custaddruuid").Visible = False
        dgwAltAddress.Columns("addressname").HeaderText = "Title"
        dgwAltAddress.Columns("addressname").Width = 150
        dgwAltAddress.Columns("addressname").ReadOnly = True
        dgwAltAddress.Columns("address1").HeaderText = "Line 1"
        dgwAltAddress.Columns("address1").Width = 150
        dgwAltAddress.Columns("address1").ReadOnly = True
        dgwAltAddress.Columns("address2").HeaderText = "Line 2"
        dgwAltAddress.Columns("address2").Width = 150
        dgwAltAddress.Columns("address2").ReadOnly = True
        dgwAltAddress.Columns("address3").HeaderText = "Line 3"
        dgwAltAddress.Columns("address3").Width = 150
        dgwAltAddress.Columns("address3").ReadOnly = True
        dgwAltAddress.Columns("phone").HeaderText = "Phone"
        dgwAltAddress.Columns("phone").Width = 150
        dgwAltAddress.Columns("phone").ReadOnly = True
        dgwAltAddress.Columns("fax").HeaderText = "Fax"
        dgwAltAddress.Columns("fax").Width = 150
        dgwAltAddress.Columns("fax").ReadOnly = True
        dgwAltAddress.Columns("email").HeaderText = "Email"
        dgwAltAddress.Columns("email").Width = 150
        dgwAltAddress.Columns("email").ReadOnly = True

        Dim cmd0 As SqlCommand = getCmd()
        cmd0.Connection.Open()
        ' Rows whose offline value is '3' are excluded. The explicit null test keeps rows with no
        ' offline value, because in SQL a comparison with null is never true.
        cmd0.CommandText = "select custaddruuid, addressname, address1, address2, address3, phone, fax, email from customer_address where companyid = @companyid and customeruuid = @customeruuid and (offline != '3' or offline is null);"
        cmd0.Parameters.AddWithValue("@companyid", modGlobals.WELSALIX3x.companyid)
        cmd0.Parameters.AddWithValue("@customeruuid", customeruuid)
        Dim reader0 As SqlDataReader
        reader0 = cmd0.ExecuteReader()
        Dim row As String()
        Dim i2 As Integer
        While reader0.Read()
            ' The values follow the column order added above. Calling ToString on DBNull gives an
            ' empty string, so null fields show as blanks.
            row = {reader0("custaddruuid").ToString, reader0("addressname").ToString, reader0("address1").ToString, reader0("address2").ToString, reader0("address3").ToString, reader0("phone").ToString, reader0("fax").ToString, reader0("email").ToString}
            dgwAltAddress.Rows.Add(row)
        End While
        reader0.Close()
        cmd0.Connection.Close()
        fillingAddress = False

        ' Restores the caller's preset choice. If no id matches, or the preset is empty and every
        ' row has an id, the grid keeps its default current cell.
        For i2 = 0 To dgwAltAddress.RowCount - 1 Step 1
            If Trim(dgwAltAddress("custaddruuid", i2).Value.ToString) = selectedAltAddressuuid Then
                ' Column 1 is used because the hidden id column cannot become the current cell.
                dgwAltAddress.CurrentCell = dgwAltAddress.Rows(i2).Cells(1)
                Exit For
            End If
        Next

    End Sub

    Private Sub dgCustomer_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwAltAddress.CellClick
        Try
            ' Clicking a header passes row index -1, so the indexer throws and the empty Catch
            ' ignores it. This id still changes when Cancel is pressed afterwards.
            selectedAltAddressuuid = dgwAltAddress("custaddruuid", e.RowIndex).Value.ToString
            dgwAltAddress.Rows(e.RowIndex).Selected = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        If dgwAltAddress.Rows.Count > 0 Then
            ' Uses the current row, which the reselect step or a click has set.
            selectedAltAddressuuid = dgwAltAddress("custaddruuid", dgwAltAddress.CurrentRow.Index).Value.ToString
            addressLine1 = dgwAltAddress("address1", dgwAltAddress.CurrentRow.Index).Value.ToString
            addressLine2 = dgwAltAddress("address2", dgwAltAddress.CurrentRow.Index).Value.ToString
            addressLine3 = dgwAltAddress("address3", dgwAltAddress.CurrentRow.Index).Value.ToString
            Me.Close()
        End If
    End Sub

    Private Sub dgwAltAddress_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwAltAddress.CellDoubleClick
        ' Double-clicking a header gives row index -1, which this check excludes.
        If dgwAltAddress.Rows.Count > 0 AndAlso e.RowIndex >= 0 Then
            selectedAltAddressuuid = dgwAltAddress("custaddruuid", e.RowIndex).Value.ToString
            addressLine1 = dgwAltAddress("address1", e.RowIndex).Value.ToString
            addressLine2 = dgwAltAddress("address2", e.RowIndex).Value.ToString
            addressLine3 = dgwAltAddress("address3", e.RowIndex).Value.ToString
            Me.Close()
        End If
    End Sub
End Class
