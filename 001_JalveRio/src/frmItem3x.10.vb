' Partial form code for maintaining an inventory item's set contents, its option groups and
' related price, profit and account fields. The toolbar combo and arrow buttons step through item
' entries and reload the form. The set section lists, adds and deletes the components of the
' item's set. The Options tab is built once at run time: the first visit fills it with a group
' grid, a per-item option list and buttons, and later visits reuse those controls. Option handlers
' change data through inventory3x_cls, then re-cache the item-to-option dictionary and redraw the
' list from the form's item.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel.tsql_mysql

Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

#Region "Set"

    ''' <summary>
    ''' The selected value must hold an item id and a price id joined by "~". Without a "~",
    ''' strOUT(1) is out of range and the handler throws. The price id is stored before loaditem
    ''' runs.
    ''' </summary>
    Private Sub tsItemList_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Dim str As String = tsItemList.ComboBox.SelectedValue.ToString
        Dim strOUT As String()
        Dim itemuuid As String
        Dim uuid As String
        strOUT = str.Split("~"c)
        itemuuid = strOUT(0)
        uuid = strOUT(1)
        selectedItemPriceuuid = uuid
        loaditem(Nothing, itemuuid, uuid, Nothing)
    End Sub

    Private Sub tsbtnPrev_Click(sender As System.Object, e As System.EventArgs) Handles tsbtnPrev.Click
        ' Index 0 is the first entry, so nothing happens when it is already selected.
        If tsItemList.SelectedIndex > 0 And tsItemList.Items.Count > 0 Then
            tsItemList.SelectedIndex = tsItemList.SelectedIndex - 1
        End If
    End Sub

    Private Sub tsBtnNext_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnNext.Click
        ' The test still passes while the last entry is selected, because the index is then Count
        ' - 1. Assigning Count is out of range, and the empty Catch leaves the selection where it
        ' was.
        If tsItemList.SelectedIndex < tsItemList.Items.Count And tsItemList.Items.Count > 0 Then
            Try
                tsItemList.SelectedIndex = tsItemList.SelectedIndex + 1
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub populateItemSetItem(setuuid As String)
        ' The old source and columns are removed first, so the grid builds new columns from the
        ' new table. The column setup below relies on the names from this query.
        Me.gcItemSetItem.DataSource = Nothing
        gvItemSetItem.Columns.Clear()
        Dim sql As String
        ' qty defaults to 1 when a component row has none. The WHERE filters on the joined tables,
        ' so sets without live components return no rows. Rows whose offline value is NULL also
        ' drop out, because a comparison with NULL is not true.
        sql = "Select i.itemcode, i.itemdesc, COALESCE(iseti.qty, 1) As qty " &
        "From item_set iset " &
        "Left Join item_set_item iseti On iset.itemsetuuid = iseti.itemsetuuid " &
        "Left Join inventoryitem i On iseti.itemuuid = i.itemuuid " &
        "where  iset.companyid=@companyid and iset.itemsetuuid=@setuuid and iseti.offline !=3 and i.itemuuid is not null"
        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        ' Nothing is replaced by an empty string, so each parameter always carries a string value.
        da.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        da.SelectCommand.Parameters.AddWithValue("@setuuid", If(setuuid, ""))
        Dim dt As New DataTable
        da.Fill(dt)
        gcItemSetItem.DataSource = dt
        gvItemSetItem.RefreshData()

        gvItemSetItem.OptionsView.ShowAutoFilterRow = True
        Me.gvItemSetItem.Columns("itemcode").Width = 200
        Me.gvItemSetItem.Columns("itemcode").Caption = "Item"
        Me.gvItemSetItem.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItemSetItem.Columns("itemdesc").Visible = False
        gvItemSetItem.Columns("itemdesc").OptionsColumn.ShowInCustomizationForm = False

        Me.gvItemSetItem.Columns("qty").Width = 30
        Me.gvItemSetItem.Columns("qty").Caption = "Qty"
        Me.gvItemSetItem.Columns("qty").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    Private Sub btnAddItem_Click(sender As System.Object, e As System.EventArgs) Handles btnAddItem.Click
        If expired Then MsgBox("Your online account may be expired") : Return
        ' An empty itemsetuuid means the item has no saved set yet. The tool dialog is modal, and
        ' the grid reloads after it closes so changes made there appear.
        If item.itemsetuuid <> "" Then
            With frmItemSetTool
                .selectedItemuuid = item.itemuuid
                .itemName = item.name
                .ShowDialog()
            End With
            populateItemSetItem(item.itemsetuuid)
        Else
            MsgBox("Please save this item to insert item")
        End If
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        If expired Then MsgBox("Your online account may be expired") : Return
        If item.itemsetuuid <> "" Then
            Dim rst As MsgBoxResult
            rst = MsgBox("Please confirm if you want to delete the selected set.", MsgBoxStyle.YesNo)
            If rst = MsgBoxResult.Yes Then
                ' A set that isTransacted reports as used is kept, and only a message is shown.
                If inventory3x_cls.isSetTransacted(item.itemsetuuid, item.itemuuid) = False Then

                    Dim cmd As SqlClient.SqlCommand = getCmd()

                    cmd.Connection.Open()
                    Dim sql As String = ""
                    ' The parameter is added once and reused by both statements on the same open
                    ' command. The set row is deleted first, then its component rows.
                    cmd.Parameters.AddWithValue("@itemsetuuid", item.itemsetuuid)

                    sql = "delete from item_set where itemsetuuid = @itemsetuuid;"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = "delete from item_set_item where itemsetuuid = @itemsetuuid;"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    cmd.Connection.Close()

                    gcItemSetItem.DataSource = Nothing
                    gcItemSetItem.Refresh()
                    txtSetName.Text = ""
                    ' After the id is cleared, Add and Delete both act as if no set exists until
                    ' the item is saved again.
                    item.itemsetuuid = ""
                    MsgBox("Item set deleted successfully")
                Else
                    MsgBox("Item set transacted/synced cannot be deleted.")
                End If
            End If
        End If
    End Sub

#End Region

#Region "Option"

    Private Sub TabControl1_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
        ' If Find returns an empty array, taking index 0 throws. The exception is swallowed and
        ' the list stays Nothing, which marks a first visit: the page is then built from scratch,
        ' and on later visits the existing controls are reused.
        If e.TabPage Is tOptions Then
            Dim dgwItemOptionsList As DataGridView = Nothing
            Try
                dgwItemOptionsList = tOptions.Controls.Find("dgwItemOptionsList", True)(0)
            Catch ex As Exception

            End Try
            If dgwItemOptionsList Is Nothing Then
                optionPage(True)
            Else
                optionPage(False)
            End If
        End If
    End Sub

    Private Function loadOptionGrid()
        gcopt.DataSource = Nothing
        Dim dt = New DataTable
        ' used counts, for each group, the links whose inventory item still exists. Groups with no
        ' such links get NULL. Groups marked offline 3 are hidden, and NULL offline counts as
        ' visible. Rows sort by sequence, then by name.
        Dim sql As String = "Select g.itemgroupuuid, g.groupname, g.price, gi.used, g.sequence, coalesce(g.item_group_category_uuid, '') as item_group_category_uuid, coalesce(igc.item_group_category_name, '') as item_group_category_name from item_group g " &
        "left join (select count(igroupuuid) as used, item_groupuuid From item_group_item left join inventoryitem ii on ii.itemuuid = item_group_item.itemuuid Where ii.itemuuid is not null group by item_groupuuid) as gi on gi.item_groupuuid = g.itemgroupuuid " &
        "left join item_group_category igc on igc.item_group_category_uuid = g.item_group_category_uuid where (g.offline !=3 or g.offline is null) order by g.sequence, g.groupname"
        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        da.Fill(dt)
        gcopt.DataSource = dt
        gvopt.RefreshData()
        gvopt.OptionsView.ShowAutoFilterRow = False
        layoutOptionsGV()
    End Function

    Private Function optionPage(removeControls As Boolean)
        ' On the first visit the page's designer controls are removed and only gcopt is put back.
        ' The buttons and list are then added below.
        If removeControls Then tOptions.Controls.Clear()
        If removeControls Then tOptions.Controls.Add(gcopt)
        loadOptionGrid()
        Dim dgwOptions As DataGridView
        'load rich edit control (category)
        Dim dt As DataTable
        Dim sql As String
        dt = New DataTable
        sql = "select item_group_category_uuid, item_group_category_name, item_group_category_seq, item_group_category_enabled from item_group_category where companyid = @companyid and (offline != '3' or offline is null);"
        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        da.Fill(dt)

        ' This lookup makes the category id column show category names and offer only this
        ' company's categories that are not marked offline 3.
        Dim rslCategory As New RepositoryItemLookUpEdit
        rslCategory.DisplayMember = "item_group_category_name"
        rslCategory.ValueMember = "item_group_category_uuid"
        rslCategory.Columns.Add(New LookUpColumnInfo("item_group_category_name", 0, "Option Category"))
        rslCategory.DataSource = dt
        gvopt.Columns("item_group_category_uuid").ColumnEdit = rslCategory

        If removeControls Then
            'top on left (add new category button)
            Dim newOptionCategoryBtn As New Button
            With newOptionCategoryBtn
                .Width = 200
                .Height = 50
                .Text = "New Option Category"
                .Location = New Point(10, 20)
                AddHandler .Click, AddressOf btnNewOptionCategory_Click
            End With

            ' Controls are placed relative to each other. The category button sits at (10,20) with
            ' height 50, so the grid starts at y 80 and is 400 high. ">>" sits at x 10+450+10 =
            ' 470, y 130, and "<<" at y 130+40+10 = 180. The list sits at x 470+60+10 = 540, y 80.
            ' The bottom buttons sit at y 80+400+10 = 490.
            gcopt.Location = New Point(newOptionCategoryBtn.Location.X, newOptionCategoryBtn.Location.Y + newOptionCategoryBtn.Height + 10)
            gcopt.Width = 450
            gcopt.Height = 400

            'top in middle (add button)
            Dim btnNewOptions As New Button
            With btnNewOptions
                .Width = 60
                .Height = 40
                .Text = ">>"
                .Location = New Point(gcopt.Location.X + gcopt.Width + 10, gcopt.Location.Y + 50)
                AddHandler .Click, AddressOf btnNewOptions_Click
            End With

            'below the add button (remove button)
            Dim btnRemoveOption As New Button
            With btnRemoveOption
                .Width = 60
                .Height = 40
                .Text = "<<"
                .Location = New Point(btnNewOptions.Location.X, btnNewOptions.Location.Y + btnNewOptions.Height + 10)
                AddHandler .Click, AddressOf btnRemoveOption_Click
            End With

            'item list
            dgwOptions = New DataGridView
            With dgwOptions
                ' The other handlers find this list through this name, so renaming it breaks them.
                .Name = "dgwItemOptionsList"
                .Width = 400
                .Height = gcopt.Height
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .Location = New Point(btnNewOptions.Location.X + btnNewOptions.Width + 10, gcopt.Location.Y)
                AddHandler .MouseClick, AddressOf dgwOptionlist_MouseClick
            End With

            'bottom left (new option)
            Dim btnOptionNew As New Button
            With btnOptionNew
                .Width = 150
                .Height = 50
                .Text = "New Option"
                .Location = New Point(gcopt.Location.X, gcopt.Location.Y + gcopt.Height + 10)
                AddHandler .Click, AddressOf btnOptionNew_Click
            End With

            'bottom middle (save option)
            Dim btnOptionUpdate As New Button
            With btnOptionUpdate
                .Width = 150
                .Height = 50
                .Text = "Update Option"
                .Location = New Point(btnOptionNew.Location.X + btnOptionNew.Width + 10, btnOptionNew.Location.Y)
                AddHandler .Click, AddressOf updateOptionList
            End With

            tOptions.Controls.Add(newOptionCategoryBtn)
            tOptions.Controls.Add(btnNewOptions)
            tOptions.Controls.Add(btnRemoveOption)
            tOptions.Controls.Add(dgwOptions)
            tOptions.Controls.Add(btnOptionNew)
            tOptions.Controls.Add(btnOptionUpdate)
        Else
            dgwOptions = tOptions.Controls.Find("dgwItemOptionsList", True)(0)
        End If
        ' The per-item list is filled only for a saved item.
        If item.itemuuid <> "" Then inv_frm_cls.populateOptionsDataGrid(dgwOptions, item.itemuuid)
    End Function

    Private Sub layoutOptionsGV()
        ' The wide indicator column leaves room for the row numbers drawn in
        ' gvopt_CustomDrawRowIndicator.
        gvopt.IndicatorWidth = 50
        gvopt.Columns("itemgroupuuid").Visible = False
        gvopt.Columns("itemgroupuuid").OptionsColumn.ShowInCustomizationForm = False

        gvopt.Columns("groupname").Width = 100
        gvopt.Columns("groupname").Caption = "Group Name"
        gvopt.Columns("groupname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvopt.Columns("price").Width = 100
        gvopt.Columns("price").Caption = "Price"
        gvopt.Columns("price").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvopt.Columns("price").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvopt.Columns("price").DisplayFormat.FormatString = "n2"

        gvopt.Columns("used").Width = 50
        gvopt.Columns("used").Caption = "Used"
        gvopt.Columns("used").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvopt.Columns("sequence").Width = 70
        gvopt.Columns("sequence").Caption = "Sequence"
        gvopt.Columns("sequence").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The id column is the visible category column because the lookup from optionPage shows it
        ' as a name. The name column stays hidden.
        gvopt.Columns("item_group_category_uuid").Width = 70
        gvopt.Columns("item_group_category_uuid").Caption = "Category"
        gvopt.Columns("item_group_category_uuid").Visible = True
        gvopt.Columns("item_group_category_uuid").OptionsColumn.ShowInCustomizationForm = False

        gvopt.Columns("item_group_category_name").Visible = False
        gvopt.Columns("item_group_category_name").Width = 70
        gvopt.Columns("item_group_category_name").Caption = "Category"
        gvopt.Columns("item_group_category_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    Private Sub btnNewOptions_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim itemgroupuuid As String
        ' Only the first selected grid row is used. A row added through the context menu has no
        ' itemgroupuuid until Update Option saves it.
        itemgroupuuid = gvopt.GetDataRow((gvopt.GetSelectedRows()(0)))("itemgroupuuid").ToString

        If itemgroupuuid <> "" Then
            Dim intRet As Integer
            intRet = inventory3x_cls.addItemOption(item.itemuuid, itemgroupuuid)
            ' A return value of 1 means this item already has the group. Otherwise the list is
            ' redrawn and the cached dictionary is rebuilt. pos_cls and invItem_dll then share
            ' that one dictionary instance.
            If intRet = 1 Then
                MsgBox("Option exist, add failed.")
            Else
                inv_frm_cls.populateOptionsDataGrid(tOptions.Controls.Find("dgwItemOptionsList", True)(0), item.itemuuid)
                pos_cls.dic_itemuuid_group_option = inventory3x_cls.cache_itemuuid_group_option()
                invItem_dll.dic_itemuuid_group_option = pos_cls.dic_itemuuid_group_option
                MsgBox("Option added.")
            End If

        Else
            MsgBox("Please save this option before assignment")
        End If
    End Sub

    Private Sub btnRemoveOption_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dgwOptions As DataGridView = tOptions.Controls.Find("dgwItemOptionsList", True)(0)
        Dim igroupuuid As String
        ' Column index 3 of the per-item list is read as the link id, so this depends on the
        ' column order that populateOptionsDataGrid produces.
        igroupuuid = dgwOptions.Item(3, dgwOptions.CurrentRow.Index).Value.ToString

        If igroupuuid <> "" Then
            inventory3x_cls.removeItemOption(igroupuuid)
            pos_cls.dic_itemuuid_group_option = inventory3x_cls.cache_itemuuid_group_option()
            invItem_dll.dic_itemuuid_group_option = pos_cls.dic_itemuuid_group_option
            MsgBox("Option removed.")
        End If
        ' The list is redrawn even when the id is empty.
        inv_frm_cls.populateOptionsDataGrid(dgwOptions, item.itemuuid)
    End Sub

    Private Sub gvopt_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvopt.CustomDrawRowIndicator
        ' Only data rows get a number. Negative handles are not numbered, so handle 0 shows "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub

    Private Sub dgwOptionlist_MouseClick(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim m As New ContextMenuStrip
            ' Inside this method, item is the menu entry, not the form's item field.
            Dim item As ToolStripItem

            item = m.Items.Add("Set as Default Option")
            item.Tag = "Set as Default Option"
            AddHandler item.Click, AddressOf btnSetDefaultOption_Click

            item = m.Items.Add("Clear Default Option")
            item.Tag = "Clear Default Option"
            AddHandler item.Click, AddressOf btnClearDefaultOption_Click

            ' The menu opens at the click point, in coordinates relative to the list control.
            m.Show(sender, e.X, e.Y)
        End If
    End Sub

    Private Sub updateOptionList(ByVal sender As Object, ByVal e As EventArgs)
        Dim igroupuuid As String
        Dim i As Integer
        Dim dr As DataRow
        Dim groupname As String
        Dim price As String
        Dim sequence As String
        Dim category As String
        ' Every grid row is written back, changed or not. Rows without an id are inserted, and the
        ' rest are updated. All values are passed as text from the row.
        For i = 0 To gvopt.RowCount - 1
            dr = gvopt.GetDataRow(i)
            igroupuuid = dr("itemgroupuuid").ToString
            groupname = dr("groupname").ToString
            price = dr("price").ToString
            sequence = dr("sequence").ToString
            category = dr("item_group_category_uuid").ToString
            If igroupuuid = "" Then
                inventory3x_cls.addItemGroup(groupname, price, sequence, category)
            Else
                inventory3x_cls.updateItemGroup(igroupuuid, groupname, price, sequence, category)
            End If
        Next
        ' The grid reloads so newly inserted groups get their ids and the server's ordering.
        loadOptionGrid()
        MsgBox("Options updated")
    End Sub

    Private Sub btnSetDefaultOption_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dgwOptions As DataGridView = tOptions.Controls.Find("dgwItemOptionsList", True)(0)
        Dim igroupuuid As String
        ' The row is identified by column index 3, as in btnRemoveOption_Click.
        igroupuuid = dgwOptions.Item(3, dgwOptions.CurrentRow.Index).Value.ToString

        If igroupuuid <> "" Then
            ' clearOptionDefaults runs before the chosen link is marked.
            clearOptionDefaults()
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            ' default is a reserved word in T-SQL, which is why the column name is bracketed. The
            ' text passes through t_my_insert before the parameter is added.
            cmd.CommandText = "update item_group_item set [default] = '1' where igroupuuid = @igroupuuid;"
            cmd.CommandText = t_my_insert(cmd.CommandText)
            cmd.Parameters.AddWithValue("@igroupuuid", igroupuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
        inv_frm_cls.populateOptionsDataGrid(dgwOptions, item.itemuuid)
    End Sub

    Private Sub newOption_Click(sender As Object, e As EventArgs)
        ' The new row has an empty itemgroupuuid, which makes updateOptionList insert it rather
        ' than update it.
        gvopt.AddNewRow()
    End Sub

    Private Sub gcopt_MouseClick(sender As Object, e As MouseEventArgs) Handles gcopt.MouseClick
        If e.Button = MouseButtons.Right Then
            Dim m As New ContextMenuStrip
            Dim item As ToolStripItem

            item = m.Items.Add("New Option")
            item.Tag = "New Option"
            AddHandler item.Click, AddressOf newOption_Click

            m.Show(sender, e.X, e.Y)
        End If
    End Sub

#End Region

    Private Sub btnNewAccountCode_Click(sender As System.Object, e As System.EventArgs) Handles btnNewAccountCode.Click
        If expired Then MsgBox("Your online account may be expired") : Return
        With frmAccNewAccountCode
            ' acccode is set to Nothing before the dialog opens, and the dialog is modal.
            .acccode = Nothing
            .ShowDialog()
        End With

        ' After the dialog closes, all four GL lookups are refilled, so an account created there
        ' can be chosen at once.
        Dim acc_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        With acc_cls
            .populateGLAccLE(leSalesGL, "")
            .populateGLAccLE(lePurchaseGL, "")
            .populateGLAccLE(leCogGL, "")
            .populateGLAccLE(gleTaxGL, "")
        End With
    End Sub

    Private Sub txtcost_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtcost.TextChanged
        ' Val reads the leading number and gives 0 for text that does not start with one. A cost
        ' of zero therefore blanks the profit field.
        If Val(txtcost.Text) = 0 Then
            txtProfit.Text = ""
            Return
        End If
        ' For example, price 12.5 and cost 7.25 give "5.25".
        txtProfit.Text = (Val(txtItemPrice.Text) - Val(txtcost.Text)).ToString("0.00")
    End Sub

    Private Sub txtItemPrice_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtItemPrice.TextChanged
        ' This repeats the cost handler, so profit updates when either field changes.
        If Val(txtcost.Text) = 0 Then
            txtProfit.Text = ""
            Return
        End If
        txtProfit.Text = (Val(txtItemPrice.Text) - Val(txtcost.Text)).ToString("0.00")
    End Sub

End Class
