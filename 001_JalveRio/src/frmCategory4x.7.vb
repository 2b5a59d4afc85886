' Maintains item types, the items priced under each type, and options (item groups) with the items
' linked to them, and refreshes the inventory, ingredient and category-tree data the form draws
' from. Clicking a row in gvItemType or gvOptions stores selectedTypeuuid or selectedOptionuuid,
' fills the editor fields and reloads the dependent grids; later button handlers act on those
' stored keys. The New, Save and Update modes share one button per section, chosen by its caption.
' Repricing computes weight in grams × base price + workmanship, previewed while cells draw and
' written to itemprice on confirm. Option links and options are removed by setting offline to '3'
' rather than deleting rows.
Imports ixlavel.BmoOnline
Imports ixlavel

Partial Public Class frmCategory4x
    Inherits System.Windows.Forms.Form

    '----------------------------------------------
    'Item type
    '----------------------------------------------
    Private Sub btnCatRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnCatRefresh.Click
        ' genDS wraps DB; inside the With block it only serves the inventory load, while
        ' ingredients go through a separate SqlCommand below.
        Dim myDSbmoNewDB As New genDS(DB)
        Dim qstr As String

        With myDSbmoNewDB
            'populate inventory
            qstr = "Select i.itemcode, i.itemuuid, i.categoryuuid, i.status, i.offline, i.pos_sequence, i.inventory, t.typename From inventoryitem i Left Join itemtype t On t.typeuuid = i.inventory order by i.pos_sequence, i.itemcode"
            ' The left join on itemtype keeps items whose inventory column matches no type, with a
            ' null typename; rows are sorted by pos_sequence, then itemcode.
            .loadTableSQL(sysDS, genDS.databaseType.bmo, qstr, "inventoryitem_list_sorted", True)
            'end - populate inventory

            'populate ingredient
            qstr = "Select ingredtl.ingredtluuid, ingredtl.itemuuid, ingredtl.ingreuuid, ingredtl.[usage], ingredtl.unituuid, ingredtl.remark,i.itemcode, ingre.ingrename, u.unitname From ingredtl " & _
                  "Left Join inventoryitem i On i.itemuuid = ingredtl.itemuuid " & _
                  "Inner Join ingre On ingre.ingreuuid = ingredtl.ingreuuid " & _
                  "Inner Join unit u On u.unituuid = ingredtl.unituuid where (ingredtl.offline <> '3' or ingredtl.offline is null) and ingredtl.companyid='" & WELSALIX3x.companyid & "' order by i.itemcode"

            ' Ingredient lines marked offline '3' are left out, null offline is kept, and the
            ' inner joins drop any line whose ingredient or unit row is missing; the text run is
            ' whatever tsql_mysql.t_my_select returns for it.
            qstr = tsql_mysql.t_my_select(qstr)
            Dim dbCmd As Data.SqlClient.SqlCommand = getCmd()
            Dim rs As Data.SqlClient.SqlDataReader = Nothing
            dbCmd.Connection.Open()

            dbCmd.CommandText = qstr
            rs = dbCmd.ExecuteReader
            ' DataTable.Load adds to what dtIngre already holds instead of clearing it first.
            dtIngre.Load(rs)

            dbCmd.Connection.Close()
            'end - populate ingredient

            Dim clsCat As New clsCategory
            ' CatArr must be filled before populateTreeCat(True, CatArr) consumes it, and
            ' treeCatPreload must be set before populateTreeCat(True) redraws the tree.
            CatArr = clsCat.populateTreeCatArr(#1/1/1900#, #1/1/1900#)
            treeCatPreload = clsCat.populateTreeCat(True, CatArr)
            populateTreeCat(True)

        End With
    End Sub
    ''' <summary>
    ''' Searches each root in turn, depth first, and selects and focuses the first node whose Name
    ''' equals refuuid_to_find; layout is resumed on both the found and not-found paths, and if
    ''' nothing matches the selection is left unchanged.
    ''' </summary>
    Public Function findnode(ByRef t As TreeView, ByVal refuuid_to_find As String)
        t.SuspendLayout()
        Dim rNode As TreeNode
        For Each rNode In t.Nodes
            Dim UnloadedNode As TreeNode
            UnloadedNode = findNodesRecursive(refuuid_to_find, rNode)
            If UnloadedNode IsNot Nothing Then
                t.SelectedNode = UnloadedNode
                t.ResumeLayout()
                t.Focus()
                Exit Function
            End If
        Next
        t.ResumeLayout()
    End Function
    ''' <summary>
    ''' Checks the node itself before its children, so an ancestor wins over a descendant with the
    ''' same Name; returns Nothing when no node matches. Example: root A with children B and C,
    ''' where B holds D; searching "D" visits A, B, D and returns D without visiting C.
    ''' </summary>
    Public Function findNodesRecursive(ByVal refuuid As String, ByRef n As TreeNode) As TreeNode
        Dim rNode As TreeNode
        If n.Name = refuuid Then
            Return n
        End If
        For Each rNode In n.Nodes
            Dim UnloadedNode As TreeNode
            UnloadedNode = findNodesRecursive(refuuid, rNode)
            If UnloadedNode IsNot Nothing Then
                Return UnloadedNode
            End If
        Next rNode
    End Function
    ''' <summary>
    ''' The caption drives the mode: New unlocks the name box and becomes Save; Save inserts and
    ''' Update rewrites the selectedTypeuuid row, both then returning to New and reloading the type
    ''' grid. Captions are compared as exact strings, so any caption set elsewhere must use these
    ''' same words.
    ''' </summary>
    Private Sub btnTypeNew_Click(sender As System.Object, e As System.EventArgs) Handles btnTypeNew.Click
        If btnTypeNew.Text = "Save" Then
            inventory3x_cls.insertItemType(txtTypeName.Text, cboTypeColor.Text)
            MsgBox("New item type saved")
            btnTypeNew.Text = "New"
            txtTypeName.ReadOnly = True
            txtTypeName.Text = ""
            cboTypeColor.Text = ""
            populateItemType()

        ElseIf btnTypeNew.Text = "Update" Then
            ' selectedTypeuuid is the key stored by gvItemType_Click, the only handler here that
            ' sets the Update caption.
            inventory3x_cls.updateItemType(txtTypeName.Text, selectedTypeuuid, cboTypeColor.Text)
            MsgBox("Item type updated")
            btnTypeNew.Text = "New"
            txtTypeName.ReadOnly = True
            txtTypeName.Text = ""
            cboTypeColor.Text = ""
            populateItemType()
        ElseIf btnTypeNew.Text = "New" Then
            txtTypeName.ReadOnly = False
            txtTypeName.Text = ""
            cboTypeColor.Text = ""
            btnTypeNew.Text = "Save"
        End If
    End Sub
    ''' <summary>
    ''' Does nothing while no type is selected; the itemtype row is deleted outright, but only after
    ''' a Yes answer and only when isTypeTransacted reports False.
    ''' </summary>
    Private Sub btnTypeDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnTypeDelete.Click
        If Not selectedTypeuuid = "" Then
            Dim msg As String
            msg = "Please confirm if you want to delete the selected type."
            Dim msgresult As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo)

            If msgresult = MsgBoxResult.Yes Then
                If Not isTypeTransacted(selectedTypeuuid) Then
                    Dim qstr As String
                    Dim sqldbCmd As Data.SqlClient.SqlCommand = getCmd()
                    sqldbCmd.Connection.Open()

                    qstr = "delete from itemtype where typeuuid = @typeuuid;"
                    sqldbCmd.CommandText = qstr
                    sqldbCmd.Parameters.AddWithValue("@typeuuid", selectedTypeuuid)
                    sqldbCmd.ExecuteNonQuery()

                    sqldbCmd.Connection.Close()
                    ' The grid is reloaded before clearItemType resets the editor.
                    populateItemType()
                    clsTopMostMessageBox.Show("", "Item type deleted successfully.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    clearItemType()
                Else
                    clsTopMostMessageBox.Show("", "Item type transacted/synced cannot be deleted.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads only the first selected row; negative row handles belong to grid service rows such as
    ''' the auto-filter row and are skipped. The base price is reset to 0 before loading the type's
    ''' items, so New Price at first shows just the workmanship until a base price is typed.
    ''' </summary>
    Private Sub gvItemType_Click(sender As Object, e As System.EventArgs) Handles gvItemType.Click
        If gvItemType.SelectedRowsCount > 0 Then
            If gvItemType.GetSelectedRows()(0) >= 0 Then
                selectedTypeuuid = gvItemType.GetDataRow(gvItemType.GetSelectedRows()(0))("typeuuid").ToString
                txtTypeName.Text = gvItemType.GetDataRow(gvItemType.GetSelectedRows()(0))("typename").ToString
                cboTypeColor.Text = gvItemType.GetDataRow(gvItemType.GetSelectedRows()(0))("item_type_colour").ToString
                btnTypeNew.Text = "Update"
                txtTypeName.ReadOnly = False
                btnTypeDelete.Enabled = True
                txtBasePrice.Text = 0
                populateItems(selectedTypeuuid)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Every column is hidden first and only six are shown with captions; a column added to the
    ''' populateItems query stays hidden unless listed here. itemuuid and priceuuid stay in the data
    ''' source, hidden and kept out of the customization form, because btnConfirm_Click reads them.
    ''' </summary>
    Private Sub layoutItems()
        For Each i As DevExpress.XtraGrid.Columns.GridColumn In gvItems.Columns
            i.Visible = False
            i.OptionsColumn.ShowInCustomizationForm = False
            Select Case i.FieldName
                Case "itemuuid"
                    i.Visible = False
                    i.OptionsColumn.ShowInCustomizationForm = False
                Case "priceuuid"
                    i.Visible = False
                    i.OptionsColumn.ShowInCustomizationForm = False
                Case "itemcode"
                    i.Visible = True
                    i.Caption = "Item"
                Case "price_title"
                    i.Visible = True
                    i.Caption = "Price Title"
                Case "price"
                    i.Visible = True
                    i.Caption = "Current Price"
                Case "weight_g"
                    i.Visible = True
                    i.Caption = "Weight(g)"
                Case "workmanship"
                    i.Visible = True
                    i.Caption = "Workmanship"
                Case "new_price"
                    i.Visible = True
                    i.Caption = "New Price"
            End Select
        Next
        gvItems.BestFitColumns(True)
    End Sub

    ''' <summary>
    ''' The "no" column shows the 1-based row position instead of its stored value, and the colour
    ''' column's background is painted from the colour name in the cell; Color.FromName gives a
    ''' colour with ARGB 0 for a name it does not know.
    ''' </summary>
    Private Sub gvItemType_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvItemType.CustomDrawCell
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString
            ElseIf e.Column.FieldName = "item_type_colour" Then
                If e.CellValue <> "" Then
                    e.Appearance.BackColor = Color.FromName(e.CellValue)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Numbers the indicator from 1, so row handle 0 shows "1"; negative handles are left alone.
    ''' </summary>
    Private Sub gvItemType_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvItemType.CustomDrawRowIndicator
        If e.RowHandle > -1 Then e.Info.DisplayText = CStr(e.RowHandle + 1)
    End Sub

    Private Sub btnTypeCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnTypeCancel.Click
        clearItemType()
    End Sub
    ''' <summary>
    ''' Returns True when the type's offline value is anything other than 1 (a null counts as 0, so
    ''' as transacted) or when any inventoryitem refers to it in its inventory column. Example:
    ''' offline 1 and no items gives False, so the type may be deleted; offline 2 gives True.
    ''' </summary>
    Private Function isTypeTransacted(ByVal typeuuid As String) As Boolean
        Dim result As Integer
        Dim q As String
        isTypeTransacted = False
        Dim sqldbCmd As Data.SqlClient.SqlCommand = getCmd()
        sqldbCmd.Connection.Open()

        q = ""
        q = "select Coalesce(offline,0) as offline from itemtype where typeuuid = @typeuuid;"
        sqldbCmd.CommandText = q
        sqldbCmd.Parameters.AddWithValue("@typeuuid", typeuuid)
        result = Val(sqldbCmd.ExecuteScalar)
        If result <> 1 Then isTypeTransacted = True

        'inventory type is stored in inventoryitem. if item is used, it cant be deleted.
        If Not isTypeTransacted Then
            ' The same command is reused, so the @typeuuid parameter added for the first query
            ' still serves this one; if the count fails, i stays 0 and the type counts as unused.
            q = "select count(inventory) from inventoryitem where inventory = @typeuuid;"
            sqldbCmd.CommandText = q
            Dim i As Integer = 0
            Try
                i = CInt(sqldbCmd.ExecuteScalar)
            Catch ex As Exception

            End Try
            If i > 0 Then isTypeTransacted = True
        End If


        sqldbCmd.Connection.Close()
    End Function
    ''' <summary>
    ''' Only the shown text changes; the underlying new_price stays the 0.00 placeholder from the
    ''' query. Example: weight 12.5 g, base price 200 and workmanship 30 give 12.5 × 200 + 30 =
    ''' 2530.00. Val reads only the leading numeric part of each display text, so those columns must
    ''' display plain numbers for the result to match.
    ''' </summary>
    Private Sub gvItems_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvItems.CustomDrawCell
        If e.RowHandle >= 0 Then
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = sender
            Dim calculatedPrice As Double
            Select Case e.Column.FieldName
                Case "new_price"
                    If Not IsDBNull(e.CellValue) Then
                        calculatedPrice = Val(view.GetRowCellDisplayText(e.RowHandle, view.Columns("weight_g"))) * Val(txtBasePrice.Text) + Val(view.GetRowCellDisplayText(e.RowHandle, view.Columns("workmanship")))
                        e.DisplayText = calculatedPrice.ToString("0.00")
                    End If
            End Select

        End If
    End Sub

    Private Sub gvItems_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvItems.CustomDrawRowIndicator
        If e.RowHandle > -1 Then e.Info.DisplayText = CStr(e.RowHandle + 1)
    End Sub

    ''' <summary>
    ''' Refreshing the data makes the grid redraw its cells, so gvItems_CustomDrawCell recomputes
    ''' New Price from the current base price.
    ''' </summary>
    Private Sub btnTypePreview_Click(sender As System.Object, e As System.EventArgs) Handles btnTypePreview.Click
        gvItems.RefreshData()
    End Sub

    ''' <summary>
    ''' A clicked value of 1 from the dialog aborts; otherwise each grid row that has a price row
    ''' gets the computed price, and both its itemprice and inventoryitem rows are marked offline
    ''' '2'.
    ''' </summary>
    Private Sub btnConfirm_Click(sender As System.Object, e As System.EventArgs) Handles btnConfirm.Click
        Dim fClick As New frmTopMsgBox
        fClick.Label1.Text = "Confirm update price? Please make sure weight is more than 0."
        fClick.Label1.Visible = True
        fClick.Button1.Visible = True
        fClick.Button1.Text = "No"
        fClick.Button2.Visible = True
        fClick.Button2.Text = "Yes"
        fClick.Button2.Select()
        fClick.Timer_autooff.Interval = 1500
        fClick.Timer_autooff.Enabled = False
        fClick.ShowDialog()
        If fClick.clicked = 1 Then Exit Sub

        ' This exit comes before the splash form opens, so an empty grid never leaves it showing.
        If Not gvItems.RowCount > 0 Then Exit Sub
        DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        Dim dt As DataRow
        Dim sqldbCmd As Data.SqlClient.SqlCommand = getCmd()
        sqldbCmd.Connection.Open()

        For ii = 0 To gvItems.RowCount - 1
            dt = gvItems.GetDataRow(ii)

            Dim priceUUID As String = dt("priceuuid").ToString()
            Dim itemUUID As String = dt("itemuuid").ToString()

            ' An empty priceuuid comes from the coalesce in populateItems for an item with no
            ' itemprice row, so there is nothing to update.
            If priceUUID = "" Then
                Continue For
            End If

            ' The same formula as the preview, but read from the data row values rather than
            ' display text.
            Dim calculatedPrice As Double = Val(dt("weight_g").ToString) * Val(txtBasePrice.Text) + Val(dt("workmanship").ToString)
            ' Rounds by formatting to two decimals and converting back, e.g. 2530.456 becomes
            ' "2530.46" and then 2530.46.
            Dim bmopro_price As Double = calculatedPrice.ToString("0.00")
            Dim itemcode As String = dt("itemcode").ToString
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Updating item " & itemcode & "...")

            Dim q As String = ""
            q = "update itemprice set price = '" & bmopro_price & "', offline = '2' where priceuuid = @priceuuid;"
            ' The command is reused across rows, so the parameters are cleared before AddWithValue
            ' adds the same names again.
            sqldbCmd.Parameters.Clear()
            sqldbCmd.Parameters.AddWithValue("@priceuuid", priceUUID)
            ' @itemuuid is unused by the price update; it is added here so the inventoryitem
            ' update below, which keeps the same parameter collection, can use it.
            sqldbCmd.Parameters.AddWithValue("@itemuuid", itemUUID)
            sqldbCmd.CommandText = q
            sqldbCmd.ExecuteNonQuery()

            q = "update inventoryitem set offline = '2' where itemuuid = @itemuuid;"
            sqldbCmd.CommandText = q
            sqldbCmd.ExecuteNonQuery()
        Next
        sqldbCmd.Connection.Close()

        alert_dll.insertAlert("", "", "", "Price of items of type " & txtTypeName.Text & " updated using base price of " & txtBasePrice.Text & ".", clsAlert3x.alertType.updatePrice, WELSALIX3x.currentAdminUUID, "", 1, False)
        DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)

        ' Resetting the base price and reloading shows the newly stored prices with a zero-based
        ' preview.
        txtBasePrice.Text = 0
        populateItems(selectedTypeuuid)

    End Sub
    ''' <summary>
    ''' The left join lists items with no price row, showing an empty priceuuid and price 0, and an
    ''' item with several live price rows appears once per row. weight_kg × 1000 gives grams, e.g.
    ''' 0.0125 kg shows as 12.5 g. The offline filter in the WHERE clause drops offline '3' prices,
    ''' so an item whose only price rows are offline '3' disappears.
    ''' </summary>
    Private Sub populateItems(ByVal typeuuid As String)
        Dim qstr As String = ""
        qstr = "select i.itemuuid, coalesce(p.priceuuid, '') as priceuuid, i.itemcode, coalesce(p.price_title, '') as price_title, coalesce(p.price, 0) as price, coalesce(i.weight_kg, 0) * 1000 as weight_g, coalesce(i.workmanship, 0) as workmanship, 0.00 as new_price from inventoryitem i left join itemprice p on p.itemuuid = i.itemuuid where i.companyid = @companyid and (p.offline != '3' or p.offline is null) and i.inventory = @typeuuid;"
        Dim sqldbAdp As Data.SqlClient.SqlDataAdapter = getAdp(qstr)
        sqldbAdp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        sqldbAdp.SelectCommand.Parameters.AddWithValue("@typeuuid", typeuuid)
        Dim dt As New DataTable

        sqldbAdp.Fill(dt)
        gcItems.DataSource = dt.DefaultView
        gcItems.RefreshDataSource()
        gvItems.RefreshData()
        gvItems.OptionsView.ShowAutoFilterRow = True
        ' Columns come from the bound table, so layoutItems must run after DataSource is set.
        layoutItems()
    End Sub

    '----------------------------------------------
    'Options
    '----------------------------------------------
    Private Sub btnToRight_Click(sender As System.Object, e As System.EventArgs) Handles btnToRight.Click
        ' Adds one item_group_item link per selected row to selectedOptionuuid, each with a new
        ' GUID, optional '1', default '0' and offline '1', then reloads both membership grids.
        ' selectedOptionuuid is used as it stands; gvOptions_Click sets it and optionclear empties
        ' it.
        If gvItemsWithout.SelectedRowsCount <= 0 Then Exit Sub

        Dim sqldbCmd As Data.SqlClient.SqlCommand = getCmd()
        sqldbCmd.Connection.Open()


        Dim itemGUID As String = selectedOptionuuid
        Dim itemgroupItemUUID As String
        Dim q As String = ""

        For i As Integer = 0 To gvItemsWithout.SelectedRowsCount - 1
            ' Selected rows are read by position while the grid is unchanged; both grids are only
            ' reloaded after the loop.
            Dim itemUUID As String = gvItemsWithout.GetDataRow(gvItemsWithout.GetSelectedRows()(i))("itemuuid")

            itemgroupItemUUID = Guid.NewGuid.ToString
            q = "insert into item_group_item(companyid, item_groupuuid, itemuuid, optional, igroupuuid, [default], offline) values('" & WELSALIX3x.companyid & "', '" & itemGUID & "', '" & itemUUID & "', '1', '" & itemgroupItemUUID & "', '0', '1');"
            ' The values are concatenated into the text, and whatever tsql_mysql.t_my_select
            ' returns for it is executed.
            q = ixlavel.tsql_mysql.t_my_select(q)
            sqldbCmd.CommandText = q
            sqldbCmd.ExecuteNonQuery()
        Next

        sqldbCmd.Connection.Close()

        populateItemsWithoutOptionGV()
        populateItemsWithOptionGV()

        ' pos_cls and invItem_dll are both set from the value read from
        ' inventory3x_cls.cache_itemuuid_group_option after the grids reload.
        pos_cls.dic_itemuuid_group_option = inventory3x_cls.cache_itemuuid_group_option
        'in case not updated from another section
        invItem_dll.dic_itemuuid_group_option = pos_cls.dic_itemuuid_group_option
    End Sub

    ''' <summary>
    ''' Marks links offline '3' instead of deleting them; every link row matching both the item and
    ''' the option is marked.
    ''' </summary>
    Private Sub btnToLeft_Click(sender As System.Object, e As System.EventArgs) Handles btnToLeft.Click
        If gvItemsWith.SelectedRowsCount <= 0 Then Exit Sub

        Dim sqldbCmd As Data.SqlClient.SqlCommand = getCmd()
        sqldbCmd.Connection.Open()

        Dim itemGUID As String = selectedOptionuuid
        Dim q As String = ""

        For i As Integer = 0 To gvItemsWith.SelectedRowsCount - 1
            Dim itemUUID As String = gvItemsWith.GetDataRow(gvItemsWith.GetSelectedRows()(i))("itemuuid")

            q = "update item_group_item set offline = '3' where itemuuid = @itemuuid and item_groupuuid = @item_groupuuid;"
            sqldbCmd.Parameters.Clear()
            sqldbCmd.Parameters.AddWithValue("@itemuuid", itemUUID)
            sqldbCmd.Parameters.AddWithValue("@item_groupuuid", itemGUID)
            sqldbCmd.CommandText = q
            sqldbCmd.ExecuteNonQuery()
        Next

        sqldbCmd.Connection.Close()

        populateItemsWithoutOptionGV()
        populateItemsWithOptionGV()

        pos_cls.dic_itemuuid_group_option = inventory3x_cls.cache_itemuuid_group_option
        'in case not updated from another section
        invItem_dll.dic_itemuuid_group_option = pos_cls.dic_itemuuid_group_option
    End Sub

    ''' <summary>
    ''' Toggles each row handle from 0 to RowCount - 1, so selected rows become unselected and the
    ''' rest become selected.
    ''' </summary>
    Private Sub btnInvertSelectionWithout_Click(sender As System.Object, e As System.EventArgs) Handles btnInvertSelectionWithout.Click
        For i As Integer = 0 To gvItemsWithout.RowCount - 1
            gvItemsWithout.InvertRowSelection(i)
        Next
    End Sub
    Private Sub btnInvertSelectionWith_Click(sender As System.Object, e As System.EventArgs) Handles btnInvertSelectionWith.Click
        For i As Integer = 0 To gvItemsWith.RowCount - 1
            gvItemsWith.InvertRowSelection(i)
        Next
    End Sub
    ''' <summary>
    ''' The expiry check runs before any mode is handled; populateOptionsDataGrid runs after each
    ''' branch, New included.
    ''' </summary>
    Private Sub btnOptionNew_Click(sender As System.Object, e As System.EventArgs) Handles btnOptionNew.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If btnOptionNew.Text = "Save" Then
            Dim price, sequence As Double
            price = Val(txtPrice.Text)
            sequence = Val(nudSequence.Value)

            ' selectedOptionuuid takes the key returned for the new group.
            selectedOptionuuid = inventory3x_cls.addItemGroup(txtOption.Text, price, sequence, cboOptionCat.SelectedValue)
            clsTopMostMessageBox.Show("", "New option saved", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        ElseIf btnOptionNew.Text = "Update" Then
            Dim price, sequence As Double
            price = Val(txtPrice.Text)
            sequence = Val(nudSequence.Value)

            inventory3x_cls.updateItemGroup(selectedOptionuuid, txtOption.Text, price, sequence, cboOptionCat.SelectedValue)
            clsTopMostMessageBox.Show("", "Option updated", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        ElseIf btnOptionNew.Text = "New" Then
            txtOption.ReadOnly = False
            txtPrice.ReadOnly = False
            txtOption.Text = ""
            txtPrice.Text = ""
            btnOptionNew.Text = "Save"
        End If
        populateOptionsDataGrid()
    End Sub
    ''' <summary>
    ''' Clearing selectedOptionuuid makes btnOptionDelete_Click do nothing until another option is
    ''' clicked.
    ''' </summary>
    Private Sub optionclear()
        txtOption.Text = ""
        txtPrice.Text = ""
        txtOption.ReadOnly = True
        txtPrice.ReadOnly = True
        selectedOptionuuid = ""
        btnOptionNew.Text = "New"
    End Sub
    Private Sub btnOptionCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnOptionCancel.Click
        optionclear()
    End Sub
    ''' <summary>
    ''' Loads the first selected option into the editor, switches to Update mode and reloads both
    ''' membership grids for it.
    ''' </summary>
    Private Sub gvOptions_Click(sender As Object, e As System.EventArgs) Handles gvOptions.Click
        If gvOptions.SelectedRowsCount > 0 Then
            selectedOptionuuid = gvOptions.GetDataRow(gvOptions.GetSelectedRows()(0))("itemgroupuuid").ToString
            txtOption.Text = gvOptions.GetDataRow(gvOptions.GetSelectedRows()(0))("groupname").ToString
            txtPrice.Text = gvOptions.GetDataRow(gvOptions.GetSelectedRows()(0))("price").ToString
            nudSequence.Value = gvOptions.GetDataRow(gvOptions.GetSelectedRows()(0))("sequence").ToString
            cboOptionCat.SelectedValue = gvOptions.GetDataRow(gvOptions.GetSelectedRows()(0))("item_group_category_uuid").ToString
            txtOption.ReadOnly = False
            txtPrice.ReadOnly = False
            btnOptionNew.Text = "Update"
            populateItemsWithoutOptionGV()
            populateItemsWithOptionGV()
        End If
    End Sub
    ''' <summary>
    ''' The option is marked offline '3' only when no live link (offline not '3' or null) uses it;
    ''' e.g. an option whose two links are both offline '3' counts 0 and is removed. A failed count
    ''' also leaves i at 0, which allows the removal.
    ''' </summary>
    Private Sub btnOptionDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnOptionDelete.Click
        If Not selectedOptionuuid = "" Then
            Dim sqldbCmd As Data.SqlClient.SqlCommand = getCmd()
            sqldbCmd.Connection.Open()

            Dim q As String = ""
            q = "select count(item_groupuuid) from item_group_item where item_groupuuid = @optionuuid and (offline <> '3' or offline is null);"
            sqldbCmd.CommandText = q
            sqldbCmd.Parameters.AddWithValue("@optionuuid", selectedOptionuuid)
            Dim i As Integer = 0
            Try
                i = CInt(sqldbCmd.ExecuteScalar)
            Catch ex As Exception

            End Try
            If i = 0 Then
                q = "update item_group set offline = '3' where itemgroupuuid = @optionuuid;"
                sqldbCmd.CommandText = q
                sqldbCmd.ExecuteNonQuery()
                clsTopMostMessageBox.Show("", "Option successfully deleted.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                optionclear()
                populateOptionsDataGrid()
            Else
                clsTopMostMessageBox.Show("", "Option is in use and cannot be deleted.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            sqldbCmd.Connection.Close()

        End If
    End Sub


End Class
