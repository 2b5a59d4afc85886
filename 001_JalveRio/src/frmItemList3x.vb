' Item picker form that lists inventory items priced for the current location and hands the chosen
' row back to whoever opened it. Load restores the saved window size and splitter position from
' frm_setting, fills the category combo, then runs populateStocks, which builds one SQL query,
' fills inventoryitemDT and binds the grid to the inventoryitem table of Bmo3xDataSet. A caller
' can set the public search_ fields before showing the form to narrow the first load or to add its
' own join and where text. Clicking a row copies its item uuid, code, price uuid and price into
' the public selected fields and closes the form. Closing saves the window geometry back to
' frm_setting and, when itemChanged is True, rebuilds the POS screen's cache and item controls.
Imports System.Data.SqlClient

Public Class frmItemList3x

    Public populatingStocks As Boolean = False
    ''' <summary>
    ''' Filled by gvInventoryItem_Click just before the form closes. The load handler clears the
    ''' uuid and code, so a choice left over from an earlier opening is not read back.
    ''' </summary>
    Public selectedItemuuid As String = ""
    Public selectedItemcode As String = ""
    ''' <summary>
    ''' Price uuid and price text come from the same grid row as the item uuid and code.
    ''' </summary>
    Public selectedItemPriceuuid As String = ""
    Public selectedItemPrice As String = ""

    ''' <summary>
    ''' Set by the caller before the form loads. When the item code or mfg code is not empty, load
    ''' runs a filtered search and then clears both codes, so the next opening starts unfiltered
    ''' unless they are set again.
    ''' </summary>
    Public search_itemcode As String = ""
    Public search_mfgcode As String = ""
    Public search_additionalJoin As String = "" 'only use for holding additional string from other form in SQL select 
    ''' <summary>
    ''' The extra join and where text are never cleared here, so they also apply to every later
    ''' Search click. The where text is appended as it stands, so it must begin with its own " and
    ''' ".
    ''' </summary>
    Public search_additionalWhere As String = ""
    Public search_itemdesc As String = ""

    ''' <summary>
    ''' Replaced by a new table named inventoryitem on each load. populateStocks fills this object
    ''' but binds the grid through Bmo3xDataSet, so the dataset must hold this same instance.
    ''' </summary>
    Private inventoryitemDT As New DataTable
    ''' <summary>
    ''' True while the grid is being rebuilt, so the column-position events raised by clearing and
    ''' laying out columns do not save a half-built layout.
    ''' </summary>
    Dim isPopulating As Boolean = False
    Dim itemChanged As Boolean = False
    Private Sub frmItemList3x_FormClosed(sender As System.Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        reset()

        If itemChanged = True Then
            ' The cache is reloaded before the category buttons and the item suggestion list on
            ' frmPOS25x are rebuilt.
            pos_cls.load_cache()
            frmPOS25x.populateCategoryButton(getPOSfrm.populatingCategory, frmPOS25x.genPanel)
            pos_cls.populateItemCombo("", frmPOS25x.glueItemName_suggest, frmPOS25x.gvItemName_suggest)

        End If

    End Sub

    ''' <summary>
    ''' Saves the window state, width, height and splitter distance for this form. The select only
    ''' checks whether a row for this form name exists, choosing between an update and an insert.
    ''' </summary>
    Private Sub frmItemList3x_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim sql_con As SqlConnection
        Dim sql_cmd As SqlCommand
        sql_cmd = DB.getlzcmd
        Dim sql_read As SqlDataReader
        Dim sql As String
        sql_con = sql_cmd.Connection
        sql_con.Open()
        Dim frm_name As String = "frmItemList3x"
        sql = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        sql_cmd.CommandText = sql
        sql_read = sql_cmd.ExecuteReader
        If sql_read.Read = True Then
            Dim windows_state As Integer = sql_read("windows_state")
            ' The reader is closed before the same command and connection run the update, because
            ' an open reader blocks further commands on that connection.
            sql_read.Close()
            ' WindowState is written as its integer enum value, which the load handler casts back.
            sql_cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & Me.SplitContainer1.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            sql_cmd.ExecuteNonQuery()
        Else
            sql_read.Close()
            sql_cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & Me.SplitContainer1.SplitterDistance.ToString & "')"
            sql_cmd.ExecuteNonQuery()
        End If
        sql_con.Close()

    End Sub

    Private Sub frmItemList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim sql_con As SqlConnection
        Dim sql_cmd As SqlCommand
        sql_cmd = DB.getlzcmd
        Dim sql_read As SqlDataReader
        Dim sql As String
        sql_con = sql_cmd.Connection
        sql_con.Open()
        Dim frm_name As String = "frmItemList3x"
        sql = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        sql_cmd.CommandText = sql
        sql_read = sql_cmd.ExecuteReader
        If sql_read.Read = True Then
            Dim windows_state As Integer = sql_read("windows_state")
            ' The stored integer is converted back to a FormWindowState value.
            Me.WindowState = windows_state
            Me.Width = sql_read("frm_width")
            Me.Height = sql_read("frm_height")
            ' Val gives 0 for an empty or non-numeric value, so only a positive stored splitter
            ' distance replaces the designer default.
            If Val(sql_read("spliter1").ToString) > 0 Then Me.SplitContainer1.SplitterDistance = Val(sql_read("spliter1"))

        End If
        sql_read.Close()
        sql_con.Close()


        ' A fresh table is added to the dataset only when the dataset has none of that name.
        ' Otherwise populateStocks swaps the old table out for this one before binding.
        inventoryitemDT = New DataTable("inventoryitem")
        If Not Bmo3xDataSet.Tables.Contains("inventoryitem") Then
            Bmo3xDataSet.Tables.Add(inventoryitemDT)
        End If


        ' Both steps must run before populateStocks. It reads cboItemCategory.SelectedValue, which
        ' populateCategory leaves unselected, and filters i.status by cboStatus.Text.
        populateCategory()
        cboStatus.Text = "Active"

        'automatically populate stocks after select from frmitem4x
        If search_itemcode & "" <> "" Or search_mfgcode & "" <> "" Then
            ' search_itemdesc is passed along as well, but only the two code fields are cleared
            ' afterwards.
            populateStocks(search_itemcode, search_mfgcode, search_itemdesc, search_additionalJoin, search_additionalWhere)
            search_itemcode = ""
            search_mfgcode = ""
        Else
            'populate all stocks
            populateStocks("", "", "", search_additionalJoin, search_additionalWhere)
        End If

        selectedItemuuid = ""
        selectedItemcode = ""

    End Sub
    ''' <summary>
    ''' Loads this company's categories, skipping online-only ones, ones marked offline '3', and
    ''' ones whose datedelete is set to 2010-01-01 or later. If the query fails, a message is shown
    ''' and the combo is bound to the empty table.
    ''' </summary>
    Private Sub populateCategory()
        Dim dtcategory As New DataTable
        Dim sql As String = ""
        sql = "Select categoryuuid, category, companyid From itemcategory where  companyid=" &
            WELSALIX3x.companyid & " AND (online_only = 0 or online_only is null) AND (datedelete is null or datedelete ='' or datedelete<'2010-01-01 00:00:00') and (offline != '3' or offline is null) order by category "
        Dim adp As SqlDataAdapter = getAdp(sql)
        Try
            adp.Fill(dtcategory)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cboItemCategory.DataSource = dtcategory
        cboItemCategory.DisplayMember = "category"
        cboItemCategory.ValueMember = "categoryuuid"
        ' No category is preselected, so the first item load is not narrowed by category.
        cboItemCategory.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' Builds a single SELECT of items with their price, category, GL accounts, unit, type, option
    ''' and set counts, barcode setting and on-hand cache for the current location. Each non-empty
    ''' argument adds one condition. It then refills inventoryitemDT, rebinds the grid and reapplies
    ''' the column layout.
    ''' </summary>
    Sub populateStocks(Optional itemcode As String = "",
                       Optional mfgcode As String = "",
                       Optional itemdesc As String = "",
                       Optional ByVal additionalJoin As String = "",
                       Optional ByVal additionalWhere As String = "")

        isPopulating = True
        ' The grid is unbound and its columns are cleared so that binding regenerates columns from
        ' the table's schema, ready for layoutInventoryItem to hide and caption them.
        gcInventoryItem.DataSource = Nothing
        gvInventoryItem.Columns.Clear()

        ' Whatever table named inventoryitem is in the dataset is replaced with inventoryitemDT,
        ' so the binding below points at the table this method fills.
        If Bmo3xDataSet.Tables.Contains("inventoryitem") Then
            Bmo3xDataSet.Tables.Remove("inventoryitem")
            Bmo3xDataSet.Tables.Add(inventoryitemDT)
        End If


        Dim sql_component As String = "SELECT ic.itemuuid, count(ic.itemuuid) as comp from inventoryitem_component ic group by ic.itemuuid"

        ' Counts option group rows per item, ignoring rows marked offline 3. Items with no rows
        ' get a null option_count through the left join.
        Dim sql_optionGroup As String = "select gi.itemuuid, count(gi.itemuuid) as option_count from item_group_item gi where (gi.offline!=3 or gi.offline is null) group by gi.itemuuid"
        Dim sql_initiate_actuuid As String = "Select priceuuid,max(sc.initiate_actuuid) as initiate_actuuid from schedule_pay_date sc group by sc.priceuuid"
        Dim sql_expired_actuuid As String = "Select priceuuid,max(sc.expired_actuuid) as expired_actuuid from schedule_pay_date sc group by sc.priceuuid"
        Dim sql_membercat As String = "Select priceuuid,max(sc.membercat_uuid) as membercat_uuid from schedule_pay_date sc group by sc.priceuuid"
        ' Counts item_set rows per item and is joined as set_q. Items with no set rows get a null
        ' set_count.
        Dim sql_set_count As String = "SELECT s.itemuuid, count(s.itemuuid) as set_count from item_set s group by s.itemuuid"


        ' comp, initiate_actuuid, expired_actuuid and membercat_uuid are returned as empty strings
        ' so the table still has those columns. Null effective dates fall back to fixed text, and
        ' CONVERT style 23 returns them as yyyy-mm-dd text.
        Dim sql_select As String = "i.itemcode, i.itemdesc, COALESCE(c.category,'') as cat, p.price, " &
                "g1.glaccuuid as salesglaccuuid, g1.GLacc as salesgl, " &
                "g2.glaccuuid as purchaseglaccuuid, g2.GLacc as purchasegl, " &
                "g3.glaccuuid as cogsglaccuuid, g3.GLacc as cogsgl, " &
                "i.itemuuid, p.priceuuid, coalesce(ioc.onhand, 0) as onhand, i.mfgcode, i.physicalcheck, " &
                "i.serial_ctrl, i.usageunituuid, unit.unitname, c.categoryuuid, '' as comp, p.costtype, p.cost, opt_q.option_count, " &
                "i.display, i.inv_imagepath, i.pos_sequence, p.pricechangeable, " &
                "CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & Date.Now.ToString("1999-01-01") & "'),23) as efr, " &
                "CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & Date.Now.ToString("2999-01-01") & "'),23) as eto, " &
                "i.tax_amount,i.tax_type, i.typenote, t.typename, i.inventory, p.price_title, p.payment_type_id, '' as initiate_actuuid, '' as expired_actuuid, '' as membercat_uuid, " &
                "i.consignment, abs.barcode_set_name, abs.barcodeuuid, p.allcategory, p.allbranch, p.sales_agent_comm_entitle, " &
                "i.standard_price, i.redeemable, i.affiliate_model, i.propertiesid, set_q.set_count"

        sql_select = ixlavel.tsql_mysql.t_my_select(sql_select)

        Dim sql_where As String = ""
        Dim sql_additionalJoin As String = ""
        Dim sql_additionalWhere As String = ""
        Dim sql As String = ""
        Dim locuuid As String = WELSALIX3x.locuuid
        Dim price_str As String = "p.price"

        ' The item code is matched with LIKE and ESCAPE '\', and its parameter is wrapped in %
        ' after escapeLikeValue, so % or _ typed by the user match literally. For example, A_1
        ' becomes %A\_1%.
        If itemcode & "" <> "" Then
            sql_where = " and i.itemcode like @itemcode ESCAPE '\' "
        End If
        ' The mfg code must match exactly.
        If mfgcode & "" <> "" Then
            sql_where = sql_where & " and i.mfgcode=@mfgcode"
        End If

        If cboItemCategory.SelectedValue <> "" Then
            sql_where = sql_where & " and c.categoryuuid='" & cboItemCategory.SelectedValue & "'"
        End If

        ' The description is wrapped in % without escaping, so % or _ in the text act as
        ' wildcards.
        If itemdesc & "" <> "" Then
            sql_where = sql_where & " and i.itemdesc like @itemdesc"
        End If

        If additionalWhere & "" <> "" Then
            sql_where = sql_where & additionalWhere
        End If

        ' The caller's join text is placed after the on-hand cache join and before the where
        ' clause.
        If additionalJoin & "" <> "" Then
            sql_additionalJoin = sql_additionalJoin & " " & additionalJoin
        End If
        If additionalJoin.Contains("vendor_item") Then
            price_str = " vi.price as price "
        End If

        ' When the redemption and prepaid item uuids from pos_cls are set, those items are left
        ' out of the list.
        Dim dic_redemption_item As String = pos_cls.dic_redemption_item
        Dim dic_prepaid_item As String = pos_cls.dic_prepaid_item
        If dic_redemption_item & "" <> "" Then
            sql_where = sql_where & " and i.itemuuid <> '" & dic_redemption_item & "' "
        End If
        If dic_prepaid_item & "" <> "" Then
            sql_where = sql_where & " and i.itemuuid <> '" & dic_prepaid_item & "' "
        End If
        ' Although price and location are left joins, the where clause needs a price row at this
        ' location or one flagged allbranch. Items without such a price drop out, and an item with
        ' several qualifying price rows appears once per price. On-hand stock comes from the cache
        ' row for this location and defaults to 0.
        sql = "Select " & sql_select & " From inventoryitem i " &
            "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
            "left join glacc g1 on g1.glaccuuid = i.salesgl  " &
            "left join glacc g2 on g2.glaccuuid = i.purchasegl " &
            "left join glacc g3 on g3.glaccuuid = i.cogsgl " &
            "Left Join  itemprice p On i.itemuuid = p.itemuuid " &
            "Left Join inventorylocation L On p.locuuid = L.locuuid " &
            "Left Join  unit On i.usageunituuid = unit.unituuid " &
            "Left Join itemtype t On i.inventory = t.typeuuid " &
            " left join (" & sql_optionGroup & ") as opt_q on opt_q.itemuuid= i.itemuuid " &
            " left join (" & sql_set_count & ") as set_q on set_q.itemuuid= i.itemuuid " &
            " Left Join a_barcode_setting abs On abs.barcodeuuid = i.usage5unituuid " &
            " left join inventoryitem_onhand_cache ioc on ioc.itemuuid = i.itemuuid and ioc.locuuid = '" & locuuid & "' " &
            sql_additionalJoin &
            " where i.companyid=" & WELSALIX3x.companyid & " and (L.locuuid='" & locuuid & "' or p.allbranch=1) and (p.offline <> '3' or p.offline is null)" &
            " and i.status = '" & cboStatus.Text & "' " &
            sql_where &
            sql_additionalWhere &
            " order by i.itemcode;"


        Dim adp As SqlDataAdapter = getAdp(sql)
        ' Allows the query up to 600 seconds.
        adp.SelectCommand.CommandTimeout = 600
        ' Each parameter is added under the same test that added its condition, so the
        ' placeholders in the SQL and the parameters stay paired.
        If itemcode & "" <> "" Then adp.SelectCommand.Parameters.AddWithValue("@itemcode", "%" & escapeLikeValue(itemcode) & "%")
        If mfgcode & "" <> "" Then adp.SelectCommand.Parameters.AddWithValue("@mfgcode", mfgcode)
        If itemdesc & "" <> "" Then adp.SelectCommand.Parameters.AddWithValue("@itemdesc", "%" & itemdesc & "%")
        ' Fill adds rows to the existing table, so it is cleared first. If the fill fails, a
        ' message is shown and the grid shows an empty table.
        inventoryitemDT.Clear()
        Try
            adp.Fill(inventoryitemDT)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' This is the same table object as inventoryitemDT because of the swap at the top of the
        ' method.
        gcInventoryItem.DataSource = Bmo3xDataSet.Tables("inventoryitem").DefaultView

        gcInventoryItem.RefreshDataSource()
        gvInventoryItem.RefreshData()
        gvInventoryItem.OptionsView.ShowAutoFilterRow = True
        'layout columns
        layoutInventoryItem()

        ' auto select the first row
        If sql_where & "" <> "" Then
            ' The first row is focused only when some condition went into sql_where, which
            ' includes the category, redemption and prepaid filters. A load with none of these
            ' keeps the grid's default focus.
            If gvInventoryItem.RowCount > 0 Then
                gvInventoryItem.FocusedRowHandle = 0

            End If
        End If
        isPopulating = False

    End Sub
    ''' <summary>
    ''' Backslashes are doubled first so the escapes added by the later replaces are not escaped
    ''' again. For example, 50%_[x becomes 50\%\_\[x.
    ''' </summary>
    Private Function escapeLikeValue(value As String) As String
        Return value.Replace("\", "\\").Replace("%", "\%").Replace("_", "\_").Replace("[", "\[")
    End Function

    ''' <summary>
    ''' Hides every column, then shows and captions a fixed set of them with a Contains auto-filter.
    ''' Any saved user layout is loaded on top of these defaults.
    ''' </summary>
    Private Sub layoutInventoryItem()
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        For Each col In gvInventoryItem.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "itemcode"
                    col.Caption = "Item"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "itemdesc"
                    col.Caption = "Desc"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "cat"
                    col.Caption = "Category"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "price"
                    col.Caption = "Price"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "salesgl"
                    col.Caption = "Sales GL"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "purchasegl"
                    col.Caption = "Purchase GL"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "cogsgl"
                    col.Caption = "Cost GL"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "onhand"
                    col.Caption = "Balance"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "mfgcode"
                    col.Caption = "Mfgcode"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "physicalcheck"
                    col.Caption = "phy."
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "serial_ctrl"
                    col.Caption = "Serial"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "onhand"
                    col.Caption = "Balance"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "option_count"
                    col.Caption = "Opt"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "efr"
                    col.Caption = "Effective From"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "eto"
                    col.Caption = "Effective To"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "tax_amount"
                    col.Caption = "Tax Amount"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "tax_type"
                    col.Caption = "Tax Type"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "set_count"
                    col.Caption = "set"
                    col.Visible = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            End Select
        Next
        ' Loading after the defaults lets the user's saved order, width and visibility win.
        Dim ls_trader As New clsLayoutSetting(SettingLoc)
        ls_trader.loadSetting(gvInventoryItem, clsLayoutSetting.GridName.ItemList)

        ' With this permission set, users cannot show or hide any column through the column
        ' chooser.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each col In gvInventoryItem.Columns
                col.OptionsColumn.AllowShowHide = False
            Next
        End If

    End Sub
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        ' Uses the text boxes together with the caller's preset join and where text.
        populateStocks(txtItemCode.Text, txtMfgCode.Text, txtItemDesc.Text, search_additionalJoin, search_additionalWhere)
    End Sub

    Private Sub txtItemCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtItemCode.KeyDown
        ' Pressing Enter in the item code box runs the same search as the button.
        If e.KeyCode = Keys.Enter Then
            btnSearch.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Called from FormClosed, so the next opening starts with empty search boxes and no category
    ''' selected.
    ''' </summary>
    Private Sub reset()
        txtItemCode.Text = ""
        txtItemDesc.Text = ""
        txtMfgCode.Text = ""
        cboItemCategory.SelectedIndex = -1
    End Sub

    Private Sub gvInventoryItem_ColumnPositionChanged(sender As System.Object, e As System.EventArgs) Handles gvInventoryItem.ColumnPositionChanged
        ' Skipped during population and column resets, so the layout is saved only for moves the
        ' user makes.
        If isPopulating Then Return
        Dim ls_trader As New clsLayoutSetting(SettingLoc)

        ' Saves the current column layout for this grid through clsLayoutSetting.
        ls_trader.saveLayout(gvInventoryItem, clsLayoutSetting.GridName.ItemList)
    End Sub

    ''' <summary>
    ''' Takes the first selected row only. A click with nothing selected leaves the selected fields
    ''' unchanged and the form open.
    ''' </summary>
    Private Sub gvInventoryItem_Click(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles gvInventoryItem.Click
        If gvInventoryItem.SelectedRowsCount > 0 Then
            selectedItemuuid = gvInventoryItem.GetDataRow(gvInventoryItem.GetSelectedRows()(0)).Item("itemuuid").ToString()
            selectedItemcode = gvInventoryItem.GetDataRow(gvInventoryItem.GetSelectedRows()(0)).Item("itemcode").ToString()

            selectedItemPriceuuid = gvInventoryItem.GetDataRow(gvInventoryItem.GetSelectedRows()(0)).Item("priceuuid").ToString()
            selectedItemPrice = gvInventoryItem.GetDataRow(gvInventoryItem.GetSelectedRows()(0)).Item("price").ToString()
            ' Close raises FormClosing, which saves the geometry, and then FormClosed, which
            ' clears the search boxes. The public selected fields survive for the caller.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Prepares frmItem4x for entering a new item: it clears its fields, enables the name and cost
    ''' type, sets on hand to a read-only 0, applies the admin tax defaults and disables saving,
    ''' then shows it and loads an empty item.
    ''' </summary>
    Private Sub tsInventory_Click(sender As System.Object, e As System.EventArgs) Handles tsInventory.Click
        frmItem4x.clearTextBox()

        frmItem4x.txtItemName.Enabled = True
        frmItem4x.txtItemName.ReadOnly = False
        frmItem4x.cbocosttype.Enabled = True
        frmItem4x.txtcost.Text = ""
        frmItem4x.txtMfgCode.Text = ""
        frmItem4x.txtonHand.Text = "0"
        frmItem4x.cboProp.Enabled = True
        frmItem4x.removeAllProp()
        frmItem4x.tsBtnSave.Enabled = False
        frmItem4x.txtonHand.ReadOnly = True
        frmItem4x.cboTaxType.SelectedValue = WELSALIXAdmin3x.varTaxType
        frmItem4x.txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount.ToString
        frmItem4x.chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled
        frmItem4x.cboColour.SelectedIndex = -1
        frmItem4x.Show()
        frmItem4x.loaditem("", "", Nothing)
    End Sub

    Private Sub gvInventoryItem_ColumnWidthChanged(sender As System.Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvInventoryItem.ColumnWidthChanged
        ' Every column width change writes the layout through clsLayoutSetting.
        Dim ls_trader As New clsLayoutSetting(SettingLoc)

        ls_trader.saveLayout(gvInventoryItem, clsLayoutSetting.GridName.ItemList)
    End Sub

    ''' <summary>
    ''' Deletes the saved layout and re-runs the default layout. The isPopulating flag keeps the
    ''' position events raised meanwhile from saving again.
    ''' </summary>
    Private Sub resetColumns()
        isPopulating = True
        Dim ls_trader As New clsLayoutSetting(SettingLoc)
        ls_trader.deleteLayout(gvInventoryItem, clsLayoutSetting.GridName.ItemList)
        layoutInventoryItem()
        isPopulating = False
    End Sub

    ''' <summary>
    ''' A right-click builds a new context menu each time, with one Reset Columns item wired to
    ''' resetColumns at the click point.
    ''' </summary>
    Private Sub gcInventoryItem_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles gcInventoryItem.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cm As New ContextMenuStrip
            Dim itm As ToolStripItem
            itm = cm.Items.Add("Reset Columns")
            itm.Tag = "Reset Columns"
            AddHandler itm.Click, AddressOf resetColumns

            cm.Show(gcInventoryItem, e.X, e.Y)
        End If
    End Sub

    Private Sub gcInventoryItem_Click(sender As System.Object, e As System.EventArgs) Handles gcInventoryItem.Click

    End Sub
End Class
