' Lists the received batches of one item, lets the user edit a batch's cost, expiry dates and
' balance, and recalculates the item's unit cost. The caller sets itemuuid, itemcode and costtype
' before showing the form. Loading fills the grid. Entering a cell copies that row into the edit
' fields and shows the current cost. Updating writes the selected batch and then clicks the
' recalculate button, which averages total cost over the initial quantity of all batches. When the
' set-cost option is checked, it also shifts cost onto the selected batches to reach a target unit
' cost.
Imports System.Data.SqlClient

Public Class frmBatches
    ''' <summary>
    ''' Set by the caller before the form loads; an empty value skips both loading and
    ''' recalculation.
    ''' </summary>
    Public itemuuid As String
    Public itemcode As String
    ''' <summary>
    ''' Copied into the cost type field for whichever batch is selected; that text decides which
    ''' modify call btnUpdate makes.
    ''' </summary>
    Public costtype As String
    ''' <summary>
    ''' Holds the hidden balanceuuid of the row last entered; it stays Nothing until a cell is
    ''' entered.
    ''' </summary>
    Dim balanceuuid As String

    Private Sub frmBatches_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        populateBatches()

        ' Starting unchecked means recalculation only averages until the user opts into a target
        ' cost.
        chkSetCostTo.Checked = False
        txtSetCostTo.Text = 0

        txtRecvCost.Visible = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)
        txtRecvCostType.Visible = Not WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost_Type)
    End Sub

    Private Sub populateBatches()
        Dim count As Integer

        ' With an empty itemuuid the grid keeps whatever rows it already had.
        If Not itemuuid = "" Then
            txtItemName.Text = itemcode

            Dim cmd As SqlCommand = getCmd()

            cmd.Connection.Open()

            ' Grouping by balanceuuid with MAX on every column collapses the rows multiplied by
            ' the transaction join into one per batch, so description and receive_tax are the
            ' largest values among that batch's transactions. Style 20 turns dates into yyyy-mm-dd
            ' hh:mi:ss text, so sorting the text alias descending still lists the newest batch
            ' first. Rows with offline 3 are excluded, matching the filter in recalculateCost.
            cmd.CommandText = "Select i.balanceuuid, max(i.itemuuid) as itemuuid, " &
                      "max(i.initialqty) as initialqty, " &
                      "max(i.balance) as balance, " &
                      "max(i.itemcost) as itemcost, " &
                      "max(CONVERT(nvarchar(50), i.datereceive, 20)) As datereceive, " &
                      "max(CONVERT(nvarchar(50), i.mfg_expiry_date, 20)) As mfg_expiry_date, " &
                      "max(CONVERT(nvarchar(50), i.expiry_date, 20)) As expiry_date, " &
                      "max(coalesce(v.vendorcode, '')) as vendorcode, " &
                      "max(coalesce(it.description, '')) as description, " &
                      "max(coalesce(receive_tax, 0)) as receive_tax " &
                      "From inventoryitem_balance i " &
                      "left join vendor v on v.vendor_uuid = i.vendoruuid " &
                      "left join inventoryitem_transaction it on it.balanceuuid = i.balanceuuid " &
                      "Where i.itemuuid = @itemuuid and (i.offline is null or i.offline <> 3) " &
                      "group by i.balanceuuid " &
                      "order by datereceive desc" & ";"

            ' The @itemuuid placeholder is bound after this call, so the returned text must still
            ' contain it.
            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)

            Dim reader As SqlDataReader = cmd.ExecuteReader

            ' Rebuilding the layout here clears the previous rows, so each refresh replaces the
            ' grid instead of appending to it.
            layoutBatches()

            count = 1
            While (reader.Read())
                ' Rows.Add fills cells by position, so this order must match the column order in
                ' layoutBatches; count numbers rows from 1 into the hidden No column.
                Dim entries() As String = New String() {count.ToString,
                                                        reader("balanceuuid").ToString,
                                                        reader("datereceive").ToString,
                                                        reader("initialqty").ToString,
                                                        reader("balance").ToString,
                                                        reader("itemcost").ToString,
                                                        reader("receive_tax").ToString,
                                                        reader("mfg_expiry_date").ToString,
                                                        reader("expiry_date").ToString,
                                                        reader("vendorcode").ToString,
                                                        reader("description").ToString
                                                        }
                count = count + 1

                dgwBatches.Rows.Add(entries)
            End While

            reader.Close()

            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' The column names set here are the keys selectBatch and recalculateCost use to read cells.
    ''' Total Cost is hidden without the cost permission but is still filled.
    ''' </summary>
    Private Sub layoutBatches()
        dgwBatches.Rows.Clear()
        dgwBatches.Columns.Clear()

        dgwBatches.Columns.Add("no", "No")
        dgwBatches.Columns("no").Width = 30
        dgwBatches.Columns("no").Visible = False

        dgwBatches.Columns.Add("balanceuuid", "balanceuuid")
        dgwBatches.Columns("balanceuuid").Visible = False

        dgwBatches.Columns.Add("datereceive", "Date Receive")
        dgwBatches.Columns("datereceive").Width = 120
        dgwBatches.Columns("datereceive").Visible = True

        dgwBatches.Columns.Add("initialqty", "Initial Qty")
        dgwBatches.Columns("initialqty").Width = 80
        dgwBatches.Columns("initialqty").Visible = True

        dgwBatches.Columns.Add("balance", "Balance")
        dgwBatches.Columns("balance").Width = 80
        dgwBatches.Columns("balance").Visible = True

        dgwBatches.Columns.Add("itemcost", "Total Cost")
        dgwBatches.Columns("itemcost").Width = 80
        dgwBatches.Columns("itemcost").Visible = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)

        dgwBatches.Columns.Add("receive_tax", "Total Tax")
        dgwBatches.Columns("receive_tax").Width = 80
        dgwBatches.Columns("receive_tax").Visible = True

        dgwBatches.Columns.Add("mfg_expiry_date", "Mfg Expiry")
        dgwBatches.Columns("mfg_expiry_date").Width = 120
        dgwBatches.Columns("mfg_expiry_date").Visible = True

        dgwBatches.Columns.Add("expiry_date", "Expiry")
        dgwBatches.Columns("expiry_date").Width = 120
        dgwBatches.Columns("expiry_date").Visible = True

        dgwBatches.Columns.Add("vendorcode", "Vendor")
        dgwBatches.Columns("vendorcode").Width = 150
        dgwBatches.Columns("vendorcode").Visible = True

        dgwBatches.Columns.Add("description", "Description")
        dgwBatches.Columns("description").Width = 150
        dgwBatches.Columns("description").Visible = True
    End Sub

    Private Sub selectBatch()
        ' Every cell holds the string written by populateBatches, so these copies are plain text.
        balanceuuid = dgwBatches.Item("balanceuuid", dgwBatches.CurrentRow.Index).Value.ToString
        txtRecvDate.Text = dgwBatches.Item("datereceive", dgwBatches.CurrentRow.Index).Value.ToString
        txtRecvQty.Text = dgwBatches.Item("initialqty", dgwBatches.CurrentRow.Index).Value.ToString
        txtRecvCost.Text = dgwBatches.Item("itemcost", dgwBatches.CurrentRow.Index).Value.ToString
        ' A date string the picker cannot take is ignored, and the picker keeps its earlier value,
        ' which btnUpdate then writes back.
        Try
            dtpMfgExpiry.Text = dgwBatches.Item("mfg_expiry_date", dgwBatches.CurrentRow.Index).Value.ToString
        Catch ex As Exception
        End Try
        Try
            dtpExpiry.Text = dgwBatches.Item("expiry_date", dgwBatches.CurrentRow.Index).Value.ToString
        Catch ex As Exception

        End Try

        ' The cost type comes from the form field, not from the row, so it is the same for every
        ' batch.
        txtRecvCostType.Text = costtype
        txtBalance.Text = dgwBatches.Item("balance", dgwBatches.CurrentRow.Index).Value.ToString

        ' Refreshes the current cost from the item that owns the newly selected batch.
        getCost()
    End Sub

    ''' <summary>
    ''' Fires on every cell entered, including by keyboard, so moving through the grid reselects
    ''' each time.
    ''' </summary>
    Private Sub dgwBatches_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwBatches.CellEnter
        selectBatch()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' Stops before any write to the database.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' Val turns blank or non-numeric text into 0, so an empty cost field passes 0.
        If txtRecvCostType.Text = "Average Cost" Then
            inventory3x_cls.modiAVGCost(balanceuuid, CDec(Val(txtRecvCost.Text)))
        Else
            inventory3x_cls.modiFixCost(balanceuuid, CDec(Val(txtRecvCost.Text)))
        End If

        Dim cmd As SqlCommand = getCmd()
        Dim rows As Integer

        cmd.Connection.Open()

        ' Writes the edited dates and balance and sets offline to '2' on the selected batch.
        cmd.CommandText = "update inventoryitem_balance " & _
            "set mfg_expiry_date = @mfg_expiry_date" & _
            ", expiry_date = @expiry_date" & _
            ", balance = @balance" & _
            ", " & _
            "offline = '2' " & _
            "where balanceuuid = @balanceuuid;"
        cmd.Parameters.AddWithValue("@mfg_expiry_date", dtpMfgExpiry.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@expiry_date", dtpExpiry.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@balance", CStr(Val(txtBalance.Text)))
        ' Passes an empty string when no batch has been selected yet.
        cmd.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
        rows = cmd.ExecuteNonQuery

        cmd.Connection.Close()

        ' Unchecking first makes the triggered recalculation a plain average, so a leftover target
        ' cannot redistribute cost again. The recalculate handler shows its own message and
        ' reloads, and the lines below reload again.
        chkSetCostTo.Checked = False
        btnReCalc.PerformClick()

        MsgBox("Cost modified")
        populateBatches()
        getCost()

    End Sub

    Private Sub btnReCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReCalc.Click
        If Not itemuuid = "" Then
            recalculateCost(itemuuid)
            MsgBox("Cost Re-Calculated")
            getCost()
            populateBatches()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the item through the selected batch rather than itemuuid, and reads the cost kind
    ''' that the item's cost type selects for the location WELSALIX3x.locuuid.
    ''' </summary>
    Private Sub getCost()
        Dim localitemuuid As String
        Dim curcost As Decimal

        localitemuuid = inventory3x_cls.getItemuuidViaBalanceuuid(balanceuuid)

        curcost = 0

        If inventory3x_cls.getCostType(localitemuuid, WELSALIX3x.locuuid) = "Average Cost" Then
            curcost = inventory3x_cls.getAverageCost(localitemuuid, WELSALIX3x.locuuid)
        Else
            curcost = inventory3x_cls.getFixCost(localitemuuid, WELSALIX3x.locuuid)
        End If

        txtCurrentCost.Text = curcost.ToString
    End Sub

    Private Sub btnSerialList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSerialList.Click
        frmItemSerialList.selectedItemuuid = itemuuid
        frmItemSerialList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Also called from btnUpdate through PerformClick.
    ''' </summary>
    Sub recalculateCost(ByVal itemuuid As String)
        Dim cmd As SqlCommand = getCmd()
        Dim reader As SqlDataReader
        Dim totalCost As Double
        Dim initialQty As Double
        Dim newCost As Double
        Dim i As Integer

        'This routine re-calculates costing on fix cost items
        cmd.Connection.Open()

        cmd.CommandText = "Select i.initialqty, i.itemcost " &
            "From inventoryitem_balance i " &
            "Where i.itemuuid = @itemuuid" &
            " and (i.offline is null or i.offline != '3')" &
            ";"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        reader = cmd.ExecuteReader

        totalCost = 0
        initialQty = 0

        While reader.Read
            totalCost = totalCost + Val(reader("itemcost").ToString)
            initialQty = initialQty + Val(reader("initialqty").ToString)
        End While
        reader.Close()

        ' With no quantity the divisor becomes 1, so newCost equals totalCost instead of dividing
        ' by zero.
        If initialQty = 0 Then
            initialQty = 1
        End If

        ' Example: batches with cost 100 for qty 10 and cost 60 for qty 5 give 160 / 15 ≈ 10.67
        ' per unit.
        newCost = totalCost / initialQty

        If chkSetCostTo.Checked = True And Val(txtSetCostTo.Text) > 0 Then
            Dim addVal As Double
            Dim totalQty As Double
            Dim addCost As Double

            addVal = 0

            ' Selecting the rows of any selected cells lets the loops below work on whole rows.
            For Each selectedRow As DataGridViewCell In dgwBatches.SelectedCells
                dgwBatches.Rows(selectedRow.RowIndex).Selected = True
            Next selectedRow

            ' Adds the initial quantities of the selected rows; this sum becomes totalQty.
            For i = 0 To dgwBatches.RowCount - 1
                If dgwBatches.Rows(i).Selected = True Then
                    addVal = addVal + dgwBatches.Item("initialqty", i).Value
                End If
            Next

            totalQty = addVal

            ' addVal is reused here for the per-unit gap between the target and the computed cost.
            addVal = Val(txtSetCostTo.Text) - newCost

            If Not addVal = 0 Then
                ' Scales the gap to all batches: with a target of 12 and an average of 10.67, the
                ' gap of 1.33 times 15 gives 20 of total cost to add.
                addCost = addVal * initialQty

                Dim cmd2 As SqlCommand = getCmd()
                Dim symbol As String

                cmd2.Connection.Open()

                symbol = ""
                ' The operator is spliced into the SQL, so a negative gap becomes "-" with
                ' positive amounts.
                If addVal > 0 Then
                    symbol = "+"
                Else
                    symbol = "-"
                    addVal = addVal * -1
                    addCost = addCost * -1
                End If

                For Each selectedRow As DataGridViewRow In dgwBatches.SelectedRows
                    cmd2.CommandText = "update inventoryitem_balance " &
                        "set itemcost = itemcost " & symbol & " @amount, " &
                        "offline = '2' " &
                        "where balanceuuid = @balanceuuid;"
                    cmd2.Parameters.Clear()
                    ' Each selected batch gets addCost in proportion to its quantity. With both
                    ' batches selected, qty 10 gets 20/15*10 = 13.33 and qty 5 gets 6.67. With
                    ' only the first selected, it gets all 20. Either way the total becomes 180
                    ' over 15 units, which is 12. Each amount is rounded to two decimals, so the
                    ' result can be off by cents.
                    cmd2.Parameters.AddWithValue("@amount", (addCost / totalQty * Val(dgwBatches.Item("initialqty", selectedRow.Index).Value)).ToString("0.00"))
                    cmd2.Parameters.AddWithValue("@balanceuuid", If(CStr(dgwBatches.Item("balanceuuid", selectedRow.Index).Value), ""))
                    cmd2.ExecuteNonQuery()
                Next

                cmd2.Connection.Close()
            End If
            ' The target itself, not the recomputed average, becomes the item cost.
            newCost = Val(txtSetCostTo.Text)
        End If

        ' newCost, either the average or the target, is then written as the item's cost.
        cmd.Connection.Close()

        'Take new cost to update item's cost
        invItem_dll.updateCost(itemuuid, newCost)
    End Sub

End Class
