' Lets the user pick one received batch of an item and add a returned quantity back to that
' batch's balance. Before the form is shown, itemuuid and itemQty must be set. Load builds the
' grid columns and then fills one row per batch from inventoryitem_balance, newest receive date
' first. Clicking a row checks that the return keeps the balance at or below the batch's initial
' quantity, updates that row in the database, and closes the form.
Imports ixlavel

Public Class frmBatchReturn
    ''' <summary>
    ''' When this is left empty, populateBatches skips the query, and the grid shows only its column
    ''' headers.
    ''' </summary>
    Public itemuuid As String = ""
    ''' <summary>
    ''' The quantity added to the clicked batch's balance. It is also used in the over-return check.
    ''' </summary>
    Public itemQty As Double = 0
    Public balanceuuid As String = ""

    Private Sub frmBatchReturn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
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
            cmd.CommandText = "Select i.balanceuuid, i.initialqty, i.itemcost, i.balance, CONVERT(nvarchar(50), i.datereceive, 20) As datereceive, " & _
                "i.mfg_expiry_date, i.expiry_date From inventoryitem_balance i Where i.itemuuid = @itemuuid and (i.offline is null or i.offline != '3') " & _
                "order by i.datereceive desc"
            ' The query text goes through tsql_mysql.t_my_select before it runs, and the @itemuuid
            ' parameter is added afterwards.
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            rs = cmd.ExecuteReader

            ' Calling layoutBatches again clears both rows and columns. That keeps rows from
            ' piling up if populateBatches runs more than once.
            layoutBatches()
            Dim i As Integer = 1
            Do While rs.Read
                ' The array order must match the column order set up in layoutBatches, because
                ' Rows.Add fills cells by position.
                Dim row() As String = {i.ToString, rs.Item("balanceuuid").ToString, rs.Item("datereceive").ToString, rs.Item("initialqty").ToString, rs.Item("balance").ToString, _
                    rs.Item("itemcost").ToString, rs.Item("mfg_expiry_date").ToString, rs.Item("expiry_date").ToString}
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
        ' Without the cost permission, the cost column is hidden, but its values are still loaded
        ' into the grid.
        dgwBatches.Columns("itemcost").Visible = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)

        dgwBatches.Columns.Add("mfg_expiry_date", "Mfg. Expiry Date")
        dgwBatches.Columns("mfg_expiry_date").Width = 120
        dgwBatches.Columns("mfg_expiry_date").Visible = True

        dgwBatches.Columns.Add("expiry_date", "Expiry Date")
        dgwBatches.Columns("expiry_date").Width = 120
        dgwBatches.Columns("expiry_date").Visible = True
    End Sub

    Private Sub dgwBatches_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwBatches.CellClick
        ' Clicking a column header gives a RowIndex of -1. Those clicks are ignored.
        If e.RowIndex < 0 Then Exit Sub
        ' Val reads the leading number in the cell text, so an empty cell counts as 0.
        Dim bal As Double = Val(dgwBatches.Item("balance", e.RowIndex).Value)
        Dim initialQty As Double = Val(dgwBatches.Item("initialqty", e.RowIndex).Value)
        balanceuuid = dgwBatches.Item("balanceuuid", e.RowIndex).Value

        ' Example: with an initial quantity of 10 and a balance of 7, returning 4 makes 11, which
        ' is rejected. Returning 3 makes 10, which is allowed.
        If bal + itemQty > initialQty Then
            MsgBox("Quantity cannot be returned more than initial quantity")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim strsql As String = ""

        ' The quantity is added to the stored balance in SQL, not to the value shown in the grid.
        ' The row's offline value is set to '2'.
        strsql = "update inventoryitem_balance set balance = balance + @itemQty, offline = '2' where balanceuuid = @balanceuuid;"
        cmd.CommandText = strsql
        cmd.Parameters.AddWithValue("@itemQty", itemQty)
        cmd.Parameters.AddWithValue("@balanceuuid", balanceuuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        MsgBox("Item successfully returned")
        Me.Close()
    End Sub
End Class
