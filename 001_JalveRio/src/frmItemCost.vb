' Lets the user attach, edit and soft-delete cost entries for each line of one receipt. Load fills
' the cost-type combo and the receipt-line grid for the receipt whose id is in posuuid. Clicking a
' receipt line loads its item_cost rows into the second grid, and clicking a cost row loads it
' into the editor and switches btnNew into update mode. After every save or delete the form asks
' pos_cls.updateReceiptItemCost to process the line, then reloads both grids. Rows are marked
' through the offline column: '1' on insert, '2' on update and '3' on delete, and '3' rows are
' filtered out of every query here.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Export.Pdf
Public Class frmItemCost
    ''' <summary>
    ''' Receipt whose lines are listed; the caller must set it before the form loads, because Load
    ''' queries with it at once.
    ''' </summary>
    Public posuuid As String = ""
    Private populatingStocks As Boolean = False
    ''' <summary>
    ''' Id of the cost row being edited; filled by a click on the cost grid and reset by clear(),
    ''' and used as the key for both update and delete.
    ''' </summary>
    Private selectedItemCostuuid As String = ""
    ''' <summary>
    ''' Receipt line picked in the first grid; it survives reloads so populateReceiptDetails can put
    ''' the cursor back on the same line.
    ''' </summary>
    Private selectedPosDetailuuid As String = ""
    Private Sub frmItemCost_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Takes the topmost setting from the shared admin value so this window follows the main
        ' window's stacking behaviour.
        TopMost = WELSALIXAdmin3x.varTopMost

        populateCostType(cboItemCostType)
        populateReceiptDetails()
    End Sub
    ''' <summary>
    ''' Rebuilds the receipt-line grid from scratch, with its columns and rows, for the current
    ''' posuuid, then moves the cursor back to the previously picked line.
    ''' </summary>
    Public Sub populateReceiptDetails()
        Dim sqlcmd1 As SqlClient.SqlCommand

        Dim RDR As SqlClient.SqlDataReader
        Dim strsql As String = ""
        Dim i, j As Integer

        Dim rec() As String

        populatingStocks = True
        'initialize receipt details grid
        dgwPosDetails.Columns.Clear()
        dgwPosDetails.Rows.Clear()
        ' The four id columns are hidden but must stay, because the click handlers and the save
        ' code read posuuid, posdetailuuid, itemuuid and itemid_drink back from the current row.
        dgwPosDetails.Columns.Add("posuuid", "")
        dgwPosDetails.Columns.Add("posdetailuuid", "")
        dgwPosDetails.Columns.Add("itemuuid", "")
        dgwPosDetails.Columns.Add("itemid_drink", "")
        dgwPosDetails.Columns.Add("transno", "")
        dgwPosDetails.Columns.Add("transdate", "")
        dgwPosDetails.Columns.Add("itemcode_receipt", "")
        dgwPosDetails.Columns.Add("itemcost", "")

        dgwPosDetails.Columns("posuuid").HeaderText = "posuuid"
        dgwPosDetails.Columns("posuuid").Visible = False

        dgwPosDetails.Columns("posdetailuuid").HeaderText = "posdetailuuid"
        dgwPosDetails.Columns("posdetailuuid").Visible = False

        dgwPosDetails.Columns("itemuuid").HeaderText = "itemuuid"
        dgwPosDetails.Columns("itemuuid").Visible = False

        dgwPosDetails.Columns("itemid_drink").HeaderText = "itemid_drink"
        dgwPosDetails.Columns("itemid_drink").Visible = False

        dgwPosDetails.Columns("transno").HeaderText = "Trans. No."
        dgwPosDetails.Columns("transno").Width = 70
        dgwPosDetails.Columns("transno").ReadOnly = True

        dgwPosDetails.Columns("transdate").HeaderText = "Trans Date"
        dgwPosDetails.Columns("transdate").Width = 130
        dgwPosDetails.Columns("transdate").ReadOnly = True

        dgwPosDetails.Columns("itemcode_receipt").HeaderText = "Name"
        dgwPosDetails.Columns("itemcode_receipt").Width = 130
        dgwPosDetails.Columns("itemcode_receipt").ReadOnly = True

        dgwPosDetails.Columns("itemcost").HeaderText = "Cost"
        dgwPosDetails.Columns("itemcost").Width = 50
        dgwPosDetails.Columns("itemcost").ReadOnly = True

        ' getCmd supplies a command whose connection is opened here and closed after the reader
        ' has been drained.
        sqlcmd1 = getCmd()
        sqlcmd1.Connection.Open()


        strsql = ""
        ' Left joins from pos mean that a receipt with no lines still returns one row, with empty
        ' line columns; rows with offline '3' are treated as deleted.
        strsql = "select p.posuuid, pd.posdetailuuid, i.itemuuid, p.transno, i.itemcode as itemcode_item" & _
                 ", pd.itemcode as itemcode_receipt, pd.itemcost, pd.itemqty" & _
                 ", pde.tax_amount, p.transdate, pde.tax_type, itemid_drink" & _
                 " from pos p" & _
                 " left join posdetail pd" & _
                 " on pd.posuuid = p.posuuid" & _
                 " left join inventoryitem i" & _
                 " on i.itemuuid = pd.itemuuid" & _
                 " left join pos_payment pp" & _
                 " on pp.posuuid = p.posuuid" & _
                 " left join pos_detail_ext pde" & _
                 " on pde.posdtluuid = posdetailuuid" & _
                 " where p.companyid = @companyid" & _
                 " and p.posuuid = @posuuid" & _
                 " and (p.offline <> '3' or p.offline is null);"

        sqlcmd1.CommandText = strsql
        ' If() swaps a Nothing company id or receipt id for an empty string, so the parameter
        ' always has a value.
        sqlcmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        sqlcmd1.Parameters.AddWithValue("@posuuid", If(posuuid, ""))

        RDR = sqlcmd1.ExecuteReader


        With RDR

            While .Read


                ' The eight-slot array matches the eight grid columns in order, so the slot index
                ' must follow the column order set up above.
                ReDim rec(7)
                rec(0) = .Item("posuuid").ToString
                rec(1) = .Item("posdetailuuid").ToString
                rec(2) = .Item("itemuuid").ToString
                rec(3) = .Item("itemid_drink").ToString
                rec(4) = .Item("transno").ToString
                rec(5) = .Item("transdate").ToString
                rec(6) = .Item("itemcode_receipt").ToString
                rec(7) = .Item("itemcost").ToString
                dgwPosDetails.Rows.Add(rec)

            End While
        End With

        RDR.Close()
        sqlcmd1.Connection.Close()

        ' Restores the earlier selection by comparing the trimmed hidden posdetailuuid with the
        ' stored one; if no row matches, the grid keeps its default current cell.
        If selectedPosDetailuuid <> "" Then
            For j = 0 To dgwPosDetails.RowCount - 1
                If Trim(dgwPosDetails("posdetailuuid", j).Value.ToString) = selectedPosDetailuuid Then
                    ' Cell 4 is transno, the first visible column; the current cell has to be a
                    ' visible one, so one of the hidden cells 0 to 3 cannot be used.
                    dgwPosDetails.CurrentCell = dgwPosDetails.Rows(j).Cells(4)
                    Exit For
                End If
            Next
        End If


        populatingStocks = False

    End Sub


    Private Sub dgwPosDetails_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwPosDetails.CellClick
        ' Remembers the clicked line, both for reselection after later reloads and as the key
        ' passed to updateReceiptItemCost.
        selectedPosDetailuuid = dgwPosDetails("posdetailuuid", dgwPosDetails.CurrentRow.Index).Value.ToString
        populateItemCostList()
    End Sub


    ''' <summary>
    ''' Lists the cost entries whose refuuid2 equals the current receipt line, then resets the
    ''' editor so no earlier cost row stays selected.
    ''' </summary>
    Private Sub populateItemCostList()
        'initialize item costs grid
        dgwPosDetailsCosts.Columns.Clear()
        dgwPosDetailsCosts.Rows.Clear()
        dgwPosDetailsCosts.Columns.Add("item_cost_uuid", "")
        dgwPosDetailsCosts.Columns.Add("costtypeuuid", "")
        dgwPosDetailsCosts.Columns.Add("costtypedesc", "")
        dgwPosDetailsCosts.Columns.Add("description", "")
        dgwPosDetailsCosts.Columns.Add("cost_price", "")
        dgwPosDetailsCosts.Columns("item_cost_uuid").HeaderText = "item_cost_uuid"
        dgwPosDetailsCosts.Columns("item_cost_uuid").Visible = False
        dgwPosDetailsCosts.Columns("costtypeuuid").HeaderText = "costtypeuuid"
        dgwPosDetailsCosts.Columns("costtypeuuid").Visible = False
        dgwPosDetailsCosts.Columns("costtypedesc").HeaderText = "Cost Type"
        dgwPosDetailsCosts.Columns("costtypedesc").Width = 100
        dgwPosDetailsCosts.Columns("costtypedesc").ReadOnly = True
        dgwPosDetailsCosts.Columns("description").HeaderText = "Desc"
        dgwPosDetailsCosts.Columns("description").Width = 130
        dgwPosDetailsCosts.Columns("description").ReadOnly = True
        dgwPosDetailsCosts.Columns("cost_price").HeaderText = "Cost"
        dgwPosDetailsCosts.Columns("cost_price").Width = 50
        dgwPosDetailsCosts.Columns("cost_price").ReadOnly = True

        Dim rec() As String
        Dim sqlcmd1 As SqlClient.SqlCommand
        Dim RDR As SqlClient.SqlDataReader
        Dim strsql As String = ""

        sqlcmd1 = getCmd()
        sqlcmd1.Connection.Open()


        strsql = ""

        strsql = "select item_cost_uuid, ic.costtypeuuid, coalesce(costtypedesc, '') as costtypedesc" & _
                 ", description, cost_price" & _
                 " from item_cost ic" & _
                 " left join item_cost_type ict" & _
                 " on ict.costtypeuuid = ic.costtypeuuid" & _
                 " where refuuid2 = @refuuid2" & _
                 " and (ic.offline <> '3' or ic.offline is null);"


        sqlcmd1.CommandText = strsql
        ' The line id is taken from the grid's current row, which the CellClick handler has just
        ' set, so it matches selectedPosDetailuuid.
        sqlcmd1.Parameters.AddWithValue("@refuuid2", dgwPosDetails("posdetailuuid", dgwPosDetails.CurrentRow.Index).Value.ToString)

        RDR = sqlcmd1.ExecuteReader


        With RDR

            While .Read


                ReDim rec(4)
                rec(0) = .Item("item_cost_uuid").ToString
                rec(1) = .Item("costtypeuuid").ToString
                rec(2) = .Item("costtypedesc").ToString
                rec(3) = .Item("description").ToString
                rec(4) = .Item("cost_price").ToString
                dgwPosDetailsCosts.Rows.Add(rec)

            End While
        End With

        RDR.Close()
        sqlcmd1.Connection.Close()


        clear()
    End Sub


    Private Sub dgwPosDetailsCosts_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwPosDetailsCosts.CellClick
        If dgwPosDetailsCosts.Rows.Count > 0 Then
            ' Setting SelectedValue raises SelectedIndexChanged, which writes the type's default
            ' cost into txtItemCost; txtItemCost is assigned afterwards so the stored cost of this
            ' row wins.
            cboItemCostType.SelectedValue = dgwPosDetailsCosts("costtypeuuid", dgwPosDetailsCosts.CurrentRow.Index).Value.ToString
            txtCostTypeDesc.Text = dgwPosDetailsCosts("description", dgwPosDetailsCosts.CurrentRow.Index).Value.ToString
            txtItemCost.Text = dgwPosDetailsCosts("cost_price", dgwPosDetailsCosts.CurrentRow.Index).Value.ToString
            selectedItemCostuuid = dgwPosDetailsCosts("item_cost_uuid", dgwPosDetailsCosts.CurrentRow.Index).Value.ToString
            ' The button caption doubles as the mode flag that btnNew_Click checks, so the exact
            ' text "Update" matters.
            btnNew.Text = "Update"
        End If

    End Sub

    ''' <summary>
    ''' True while the combo is being bound, so SelectedIndexChanged skips its lookup query during
    ''' binding.
    ''' </summary>
    Dim populatingCostType As Boolean = False
    ''' <summary>
    ''' Binds the combo to the cost types that are not deleted, sorted by description, and leaves
    ''' nothing selected so the user has to choose one.
    ''' </summary>
    Private Sub populateCostType(ByRef ctrl As ComboBox)


        populatingCostType = True

        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("select costtypeuuid, costtypedesc" & _
                                                    " from item_cost_type" & _
                                                    " where (offline <> '3' or offline is null)" & _
                                                    " order by costtypedesc")

        da.Fill(dt)
        ' Assigning DataSource can raise SelectedIndexChanged before the flag is cleared, which is
        ' why the flag is set first.
        ctrl.DataSource = dt
        ctrl.DisplayMember = "costtypedesc"
        ctrl.ValueMember = "costtypeuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems

        populatingCostType = False
    End Sub
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' Every write is blocked while the shared expired flag is set.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim strsql, posuuid As String
        Dim sqlcmd As SqlClient.SqlCommand

        sqlcmd = getCmd()
        sqlcmd.Connection.Open()

        strsql = ""

        ' This local posuuid hides the field of the same name and is read from the current receipt
        ' row, so a receipt line must be current before saving.
        posuuid = dgwPosDetails("posuuid", dgwPosDetails.CurrentRow.Index).Value.ToString


        If btnNew.Text = "Save" Then

            ' The new cost row gets a fresh GUID as its key, generated on the client.
            Dim UUID As String = Guid.NewGuid.ToString
            Dim ValueChk As String

            Dim posdetailuuid, itemid_drink, itemuuid As String
            posdetailuuid = dgwPosDetails("posdetailuuid", dgwPosDetails.CurrentRow.Index).Value.ToString
            itemuuid = dgwPosDetails("itemuuid", dgwPosDetails.CurrentRow.Index).Value.ToString
            itemid_drink = dgwPosDetails("itemid_drink", dgwPosDetails.CurrentRow.Index).Value.ToString
            ValueChk = Trim(txtItemCost.Text)

            sqlcmd.CommandText = "Insert into item_cost(item_cost_uuid, companyid, refuuid1, refuuid2, ref, itemuuid" & _
                                ", cost_price, costtypeuuid, description" & _
                                ", datecreation, created_by, offline)" & _
                                " values (@item_cost_uuid, @companyid, @refuuid1, @refuuid2, " & _
                                "@ref, " & _
                                "@itemuuid, @cost_price, @costtypeuuid, " & _
                                "@description, @datecreation" & _
                                ", @created_by, '1')"
            sqlcmd.Parameters.AddWithValue("@item_cost_uuid", UUID)
            sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            ' refuuid1 links the cost to the receipt and refuuid2 to the receipt line;
            ' populateItemCostList filters on refuuid2.
            sqlcmd.Parameters.AddWithValue("@refuuid1", posuuid)
            sqlcmd.Parameters.AddWithValue("@refuuid2", posdetailuuid)
            sqlcmd.Parameters.AddWithValue("@ref", itemid_drink)
            sqlcmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            ' Val reads only the leading numeric part of the text, so "12.5x" is stored as 12.5
            ' and non-numeric text such as "abc" is stored as 0.
            sqlcmd.Parameters.AddWithValue("@cost_price", CStr(Val(txtItemCost.Text)))
            sqlcmd.Parameters.AddWithValue("@costtypeuuid", Convert.ToString(cboItemCostType.SelectedValue))
            sqlcmd.Parameters.AddWithValue("@description", txtCostTypeDesc.Text)
            ' The creation time is sent as a local-time string in the fixed format yyyy-MM-dd
            ' HH:mm:ss, not as a DateTime value.
            sqlcmd.Parameters.AddWithValue("@datecreation", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            ' CInt throws if the current admin id cannot be converted to an integer, and the
            ' insert is then never run.
            sqlcmd.Parameters.AddWithValue("@created_by", CStr(CInt(WELSALIX3x.currentAdminID)))
            sqlcmd.ExecuteNonQuery()
            MsgBox("Cost type saved succesfully.")
        ElseIf btnNew.Text = "Update" Then
            ' The update marks the row with offline '2'; companyid, refuuid and creation fields
            ' are left as they were.
            sqlcmd.CommandText = "update item_cost set cost_price = @cost_price" & _
                                ", costtypeuuid = @costtypeuuid" & _
                                ", description = @description" & _
                                ", offline = '2' where item_cost_uuid = @item_cost_uuid;"
            sqlcmd.Parameters.AddWithValue("@cost_price", CStr(Val(txtItemCost.Text)))
            sqlcmd.Parameters.AddWithValue("@costtypeuuid", Convert.ToString(cboItemCostType.SelectedValue))
            sqlcmd.Parameters.AddWithValue("@description", txtCostTypeDesc.Text)
            sqlcmd.Parameters.AddWithValue("@item_cost_uuid", selectedItemCostuuid)
            sqlcmd.ExecuteNonQuery()
            MsgBox("Cost type updated succesfully.")
        End If

        sqlcmd.Connection.Close()
        ' Order matters: the cost list is refreshed first, then the receipt line is processed by
        ' updateReceiptItemCost, and only then is the receipt grid reloaded so its Cost column
        ' shows the result.
        populateItemCostList()
        pos_cls.updateReceiptItemCost(posuuid, selectedPosDetailuuid)
        populateReceiptDetails()

        ' Runs after populateItemCostList has already cleared the editor, so the form always ends
        ' in "Save" mode.
        clear()

    End Sub



    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim strsql, posuuid As String
        Dim sqlcmd As SqlClient.SqlCommand

        sqlcmd = getCmd()
        sqlcmd.Connection.Open()

        posuuid = dgwPosDetails("posuuid", dgwPosDetails.CurrentRow.Index).Value.ToString

        strsql = ""

        ' Deleting is a soft delete: the row stays but offline '3' hides it from the cost list
        ' query.
        strsql = "update item_cost set offline = '3' where item_cost_uuid = @item_cost_uuid;"

        sqlcmd.CommandText = strsql
        sqlcmd.Parameters.AddWithValue("@item_cost_uuid", selectedItemCostuuid)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Connection.Close()
        populateItemCostList()
        ' The receipt line is processed again after the delete, just as after a save, so its cost
        ' reflects the entries that remain.
        pos_cls.updateReceiptItemCost(posuuid, selectedPosDetailuuid)
        populateReceiptDetails()

        clear()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    ''' <summary>
    ''' Returns the editor to new-entry mode; clearing the combo empties its text, so the lookup in
    ''' SelectedIndexChanged is skipped.
    ''' </summary>
    Private Sub clear()
        cboItemCostType.SelectedIndex = -1
        txtCostTypeDesc.Text = ""
        ' The cost box is reset to "0" rather than emptied, so a save without an amount stores
        ' zero.
        txtItemCost.Text = "0"
        selectedItemCostuuid = ""
        btnNew.Text = "Save"
    End Sub

    Private Sub CostTypesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CostTypesToolStripMenuItem.Click
        ' The cost-type dialog is modal, and the combo is rebound afterwards so types added or
        ' changed there become selectable.
        frmItemCostType.ShowDialog()
        populateCostType(cboItemCostType)
    End Sub

    Private Sub cboItemCostType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboItemCostType.SelectedIndexChanged
        ' The lookup runs only for a real user selection: an empty combo text or an active binding
        ' skips it.
        If cboItemCostType.Text <> "" And populatingCostType = False Then



            Dim sqlcmd1 As SqlClient.SqlCommand
            Dim cost_value As Object
            Dim strsql As String = ""
            Dim typeuuid As String

            sqlcmd1 = getCmd()
            sqlcmd1.Connection.Open()

            typeuuid = cboItemCostType.SelectedValue.ToString


            strsql = ""
            strsql = "Select cost_value from item_cost_type where offline != '3' and costtypeuuid = @costtypeuuid;"

            sqlcmd1.CommandText = strsql
            sqlcmd1.Parameters.AddWithValue("@costtypeuuid", typeuuid)


            ' ExecuteScalar returns Nothing when no active type matches, and the box is then left
            ' unchanged; a NULL cost_value comes back as DBNull, passes the check and blanks the
            ' box.
            cost_value = sqlcmd1.ExecuteScalar


            If cost_value IsNot Nothing Then
                txtItemCost.Text = cost_value.ToString
            End If

            sqlcmd1.Connection.Close()


        End If
    End Sub


End Class
