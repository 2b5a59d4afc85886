' Lets the user choose one batch of an item from a grid that also shows each batch's vendor code.
' The choice is passed back through public fields. Before the form is shown, itemuuid must be set.
' Load lays out the columns and then lists the batches, newest receive date first. Clicking a row
' copies that batch's balance, initial quantity and balanceuuid into the fields and closes the
' form. If the form closes with no row clicked, the fields keep their defaults.
Imports ixlavel

Public Class frmBatchSelect
    ''' <summary>
    ''' Filled by the row click. It stays empty if no batch is chosen.
    ''' </summary>
    Public balanceuuid As String = ""
    Public balance As Double = 0
    Public initialQty As Double = 0
    Public itemuuid As String = ""

    Private Sub frmBatchSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        layoutBatches()
        populateBatches()
    End Sub

    Private Sub populateBatches()
        If itemuuid <> "" Then
            Me.tslblItemCode.Text = inventory3x_cls.getItemCode(itemuuid)
            Dim cmd As SqlClient.SqlCommand = getCmd()
            Dim rs As SqlClient.SqlDataReader

            cmd.Connection.Open()
            ' The left join keeps batches that have no matching vendor, and coalesce shows them
            ' with an empty vendor code. Rows whose offline value is '3' are left out.
            cmd.CommandText = "Select i.balanceuuid, i.initialqty, i.itemcost, i.balance, CONVERT(nvarchar(50), i.datereceive, 20) As datereceive, " & _
                "i.mfg_expiry_date, i.expiry_date, coalesce(v.vendorcode, '') as vendorcode From inventoryitem_balance i left join vendor v on v.vendor_uuid = i.vendoruuid Where i.itemuuid = @itemuuid and (i.offline is null or i.offline != '3') " & _
                "order by i.datereceive desc"
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            rs = cmd.ExecuteReader

            ' Rebuilds the columns and clears the rows before loading, so the nine row values line
            ' up with the nine columns.
            layoutBatches()
            Dim i As Integer = 1
            Do While rs.Read
                ' Database nulls become empty strings through ToString.
                Dim row() As String = {i.ToString, rs.Item("balanceuuid").ToString, rs.Item("datereceive").ToString, rs.Item("initialqty").ToString, rs.Item("balance").ToString, _
                    rs.Item("itemcost").ToString, rs.Item("mfg_expiry_date").ToString, rs.Item("expiry_date").ToString, rs.Item("vendorcode").ToString}
                i = i + 1
                dgwBatches.Rows.Add(row)
            Loop
            rs.Close()
            cmd.Connection.Close()
        End If
    End Sub

    Private Sub layoutBatches()
        dgwBatches.Rows.Clear()
        dgwBatches.Columns.Clear()
        dgwBatches.Columns.Add("no", "No")
        dgwBatches.Columns("no").Width = 30
        dgwBatches.Columns("no").Visible = False

        dgwBatches.Columns.Add("balanceuuid", "balanceuuid")
        dgwBatches.Columns("balanceuuid").Visible = False

        dgwBatches.Columns.Add("datereceive", "Date Receive")
        dgwBatches.Columns("datereceive").Width = 150
        dgwBatches.Columns("datereceive").Visible = True

        dgwBatches.Columns.Add("initialqty", "Qty")
        dgwBatches.Columns("initialqty").Width = 80
        dgwBatches.Columns("initialqty").Visible = True

        dgwBatches.Columns.Add("balance", "Balance")
        dgwBatches.Columns("balance").Width = 80
        dgwBatches.Columns("balance").Visible = True

        dgwBatches.Columns.Add("itemcost", "Total Cost")
        dgwBatches.Columns("itemcost").Width = 80
        dgwBatches.Columns("itemcost").Visible = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)

        dgwBatches.Columns.Add("mfg_expiry_date", "Mfg. Expiry Date")
        dgwBatches.Columns("mfg_expiry_date").Width = 120
        dgwBatches.Columns("mfg_expiry_date").Visible = True

        dgwBatches.Columns.Add("expiry_date", "Expiry Date")
        dgwBatches.Columns("expiry_date").Width = 120
        dgwBatches.Columns("expiry_date").Visible = True

        ' This column comes last, matching the final value in each row array.
        dgwBatches.Columns.Add("vendorcode", "Vendor")
        dgwBatches.Columns("vendorcode").Width = 120
        dgwBatches.Columns("vendorcode").Visible = True
    End Sub

    Private Sub dgwBatches_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwBatches.CellClick
        ' Header clicks arrive with a RowIndex of -1 and are ignored, so the form stays open.
        If e.RowIndex < 0 Then Exit Sub
        ' Val turns the cell text into a number. An empty cell gives 0.
        balance = Val(dgwBatches.Item("balance", e.RowIndex).Value)
        initialQty = Val(dgwBatches.Item("initialqty", e.RowIndex).Value)
        balanceuuid = dgwBatches.Item("balanceuuid", e.RowIndex).Value
        Me.Close()
    End Sub
End Class
