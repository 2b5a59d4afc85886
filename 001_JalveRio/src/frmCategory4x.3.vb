' Loads option categories, options (item groups) and the items linked or not linked to the
' selected option from SQL Server into DevExpress grids and a category combo box. Each grid loader
' unbinds its grid, puts the form's DataTable field back into Welsalix3xDataSet under its table
' name, refills that table through getAdp, binds the grid to the table's DefaultView and then
' calls a matching layout method. loadOptionTab creates the DataTables that the item and option
' loaders fill, so it has to run before them. selectedOptionCategoryuuid and selectedOptionuuid
' carry the current selection, which is used to refocus rows after each reload.
Imports System.Data.SqlClient

Partial Public Class frmCategory4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads the option category grid for the current company and, if a category was selected,
    ''' moves focus back to its row.
    ''' </summary>
    Private Sub populateOptionCategory()

        ''gather the data
        gcOptionsCat.DataSource = Nothing
        ' Clearing the columns lets the grid build new columns from the rebound table, which
        ' layoutOptionCategory then hides or captions.
        gvOptionsCat.Columns.Clear()

        ' Remove ores from Prev
        If Welsalix3xDataSet.Tables.Contains("item_group_category") Then
            Welsalix3xDataSet.Tables.Remove("item_group_category")
            Welsalix3xDataSet.Tables.Add(optionCategoryDT)

        End If

        Dim sqlAdp As SqlDataAdapter
        ' The blank "no" column is a placeholder, a null limit comes back as 0, and rows whose
        ' offline flag is '3' are left out.
        Dim sql As String = "select '' as no, item_group_category_uuid, item_group_category_name, item_group_category_seq, item_group_category_enabled, coalesce(item_group_category_limit, 0) as item_group_category_limit from item_group_category where companyid = @companyid and (offline != '3' or offline is null);"

        sqlAdp = getAdp(sql)
        ' The If operator falls back to an empty string when the converted company id is Nothing,
        ' so the parameter always has a value.
        sqlAdp.SelectCommand.Parameters.AddWithValue("@companyid", If(CStr(WELSALIX3x.companyid), ""))
        optionCategoryDT.Clear()
        sqlAdp.Fill(optionCategoryDT)

        gcOptionsCat.DataSource = Welsalix3xDataSet.Tables("item_group_category").DefaultView

        '' refresh the datagrids
        gcOptionsCat.RefreshDataSource()
        gvOptionsCat.RefreshData()
        gvOptionsCat.OptionsView.ShowAutoFilterRow = True

        layoutOptionCategory()

        '' set focus to the selected category
        If selectedOptionCategoryuuid <> "" Then
            ' Walks the grid's row handles and focuses the first row whose trimmed uuid equals the
            ' stored one; if none matches, focus is left where the rebind put it.
            For i As Integer = 0 To gvOptionsCat.RowCount - 1
                If Trim(gvOptionsCat.GetDataRow(i).Item("item_group_category_uuid").ToString) = selectedOptionCategoryuuid Then
                    gvOptionsCat.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Hides every column, then shows and captions only name, sequence, enabled and limit, so the
    ''' uuid and placeholder columns stay out of view.
    ''' </summary>
    Private Sub layoutOptionCategory()
        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvOptionsCat.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False ' disable column customization form to remove the column in it
            Select Case gc.FieldName
                Case "item_group_category_name"
                    gc.Visible = True
                    gc.Caption = "Name"
                Case "item_group_category_seq"
                    gc.Visible = True
                    gc.Caption = "Sequence"


                Case "item_group_category_enabled"
                    gc.Visible = True
                    gc.Caption = "Enabled"
                Case "item_group_category_limit"
                    gc.Visible = True
                    gc.Caption = "Limit"

            End Select
        Next
    End Sub
    ''' <summary>
    ''' Resets the category edit fields and drops the selection, so the next reload of the category
    ''' grid focuses no particular row; enabled defaults to checked.
    ''' </summary>
    Private Sub optCategoryClear()
        selectedOptionCategoryuuid = ""
        txtOptionCatName.Text = ""
        nuOptionCategory.Value = 0
        chkOptionCategoryEnabled.Checked = True
    End Sub
    ''' <summary>
    ''' Creates fresh DataTables for the item lists and options, then fills the category combo and
    ''' the options grid.
    ''' </summary>
    Private Sub loadOptionTab()

        ''items without this option
        itemWithoutDT = New DataTable("itemWithout")
        ' Each table is added only if its name is not already in the dataset; otherwise the
        ' populate methods swap in the new object later.
        If Not Me.Welsalix3xDataSet.Tables.Contains("itemWithout") Then
            welsalix3xDataSet.Tables.Add(itemWithoutDT)
        End If

        ''items with this option
        itemWithDT = New DataTable("itemWith")
        If Not Me.Welsalix3xDataSet.Tables.Contains("itemWith") Then
            welsalix3xDataSet.Tables.Add(itemWithDT)
        End If
        ''options categories
        ''datatable
        itemGroupDT = New DataTable("item_group")
        If Not Me.Welsalix3xDataSet.Tables.Contains("item_group") Then
            welsalix3xDataSet.Tables.Add(itemGroupDT)
        End If

        ''populate Option Tyoe
        Me.populateOptionCategory(Me.cboOptionCat)

        ''populateOption
        populateOptionsDataGrid()

    End Sub
    ''' <summary>
    ''' Fills a combo box with every category whose offline flag is not '3', showing the name and
    ''' returning the uuid as the value.
    ''' </summary>
    Private Sub populateOptionCategory(ByRef ctrl As ComboBox)

        Dim LocDt As New DataTable
        Dim sqlAdp As SqlDataAdapter
        sqlAdp = getAdp("Select s.item_group_category_uuid, s.item_group_category_name From item_group_category s where (s.offline != '3' or s.offline is null);")
        sqlAdp.Fill(LocDt)
        ' The extra blank row lets the combo show no category; setting SelectedValue to "" selects
        ' that row.
        LocDt.Rows.Add("", "")
        ctrl.DataSource = LocDt
        ctrl.DisplayMember = "item_group_category_name"
        ctrl.ValueMember = "item_group_category_uuid"
        ctrl.SelectedValue = ""
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub
    ''' <summary>
    ''' Reloads the options grid, refocuses the selected option, and refreshes both item grids for
    ''' it.
    ''' </summary>
    Private Sub populateOptionsDataGrid()

        ''gather the data
        gcOptions.DataSource = Nothing
        gvOptions.Columns.Clear()

        ' Remove ores from Prev
        If Welsalix3xDataSet.Tables.Contains("item_group") Then
            Welsalix3xDataSet.Tables.Remove("item_group")
            Welsalix3xDataSet.Tables.Add(itemGroupDT)

        End If

        Dim sqlAdp As SqlDataAdapter
        Dim sql As String = ""
        ' The left join keeps options that have no category, and coalesce turns their missing
        ' category uuid and name into empty strings; rows are ordered by sequence, then name.
        sql = "Select '' as no, g.itemgroupuuid, g.groupname, g.price, '' as used, g.sequence, coalesce(g.item_group_category_uuid, '') as item_group_category_uuid, coalesce(igc.item_group_category_name, '') as item_group_category_name from item_group g left join item_group_category igc on igc.item_group_category_uuid = g.item_group_category_uuid where (g.offline !=3 or g.offline is null) order by g.sequence, g.groupname"

        sqlAdp = getAdp(sql)
        itemGroupDT.Clear()
        sqlAdp.Fill(itemGroupDT)

        gcOptions.DataSource = Welsalix3xDataSet.Tables("item_group").DefaultView

        '' refresh the datagrids
        gcOptions.RefreshDataSource()
        gvOptions.RefreshData()
        gvOptions.OptionsView.ShowAutoFilterRow = True

        layoutOptionsGV()

        '' set focus to the selected option
        If selectedOptionuuid <> "" Then
            For i As Integer = 0 To gvOptions.RowCount - 1
                If Trim(gvOptions.GetDataRow(i).Item("itemgroupuuid").ToString) = selectedOptionuuid Then
                    gvOptions.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If
        ''show alos the items with and without the option
        If selectedOptionuuid <> "" Then
            populateItemsWithoutOptionGV()
            populateItemsWithOptionGV()
        End If

    End Sub
    ''' <summary>
    ''' Shows name, price, used, sequence and category name, each with a Contains auto-filter so
    ''' typing part of a value matches.
    ''' </summary>
    Private Sub layoutOptionsGV()

        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvOptions.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False ' disable column customization form to remove the column in it
            Select Case gc.FieldName
                Case "groupname"
                    gc.Visible = True
                    gc.Caption = "Group Name"
                    gc.OptionsFilter.AutoFilterCondition() = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "price"
                    gc.Visible = True
                    gc.Caption = "Price"
                    gc.OptionsFilter.AutoFilterCondition() = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                    ' The "n2" format shows two decimals, so a price of 1234.5 displays as
                    ' 1,234.50 under a culture that groups with commas.
                    gc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    gc.DisplayFormat.FormatString = "n2"
                Case "used"
                    gc.Visible = True
                    gc.Width = 50
                    gc.Caption = "Used"
                    gc.OptionsFilter.AutoFilterCondition() = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "sequence"
                    gc.Visible = True
                    gc.Caption = "Seq"
                    gc.OptionsFilter.AutoFilterCondition() = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

                Case "item_group_category_name"
                    gc.Visible = True
                    gc.Caption = "Category"
                    gc.OptionsFilter.AutoFilterCondition() = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Fills the grid of active items linked to the selected option through item_group_item,
    ''' ignoring links and items whose offline flag is '3'.
    ''' </summary>
    Private Sub populateItemsWithOptionGV()
        If selectedOptionuuid <> "" Then

            ''gather the data
            gcItemsWith.DataSource = Nothing
            gvItemsWith.Columns.Clear()

            ' Remove ores from Prev
            If Welsalix3xDataSet.Tables.Contains("itemWith") Then
                Welsalix3xDataSet.Tables.Remove("itemWith")
                Welsalix3xDataSet.Tables.Add(itemWithDT)

            End If

            Dim sqlAdp As SqlDataAdapter
            Dim sql As String = ""
            ' The left join keeps linked items with no category; their category shows empty and,
            ' under the order by, they sort with other null categories.
            sql = "select i.itemuuid, i.itemcode, ic.category from inventoryitem i left join itemcategory ic on ic.categoryuuid = i.categoryuuid where i.itemuuid in " & _
               "(select itemuuid from item_group_item ig where item_groupuuid = @item_groupuuid and (ig.offline <> '3' or ig.offline is null)) and (i.offline <> '3' or i.offline is null) and i.status = 'Active' order by ic.category, i.itemcode ;"

            sqlAdp = getAdp(sql)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@item_groupuuid", selectedOptionuuid)
            itemWithDT.Clear()
            sqlAdp.Fill(itemWithDT)

            gcItemsWith.DataSource = Welsalix3xDataSet.Tables("itemWith").DefaultView

            '' refresh the datagrids
            gcItemsWith.RefreshDataSource()
            gvItemsWith.RefreshData()
            gvItemsWith.OptionsView.ShowAutoFilterRow = True

            layoutItemsWithOptionGV()
        End If
    End Sub

    ''' <summary>
    ''' Only the item code and category are shown; the item uuid stays hidden but remains in the row
    ''' data.
    ''' </summary>
    Private Sub layoutItemsWithOptionGV()
        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvItemsWith.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False ' disable column customization form to remove the column in it
            Select Case gc.FieldName
                Case "itemcode"
                    gc.Visible = True
                    gc.Caption = "Item"
                Case "category"
                    gc.Visible = True
                    gc.Caption = "Category"
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Fills the grid of active items not linked to the selected option, optionally narrowed to a
    ''' set of categories and their child categories.
    ''' </summary>
    Private Sub populateItemsWithoutOptionGV()
        Dim updateCond As String = ""
        If selectedOptionuuid <> "" Then
            ''gather the data
            gcItemsWithout.DataSource = Nothing
            gvItemsWithout.Columns.Clear()

            ' Remove ores from Prev
            If Welsalix3xDataSet.Tables.Contains("itemWithout") Then
                Welsalix3xDataSet.Tables.Remove("itemWithout")
                Welsalix3xDataSet.Tables.Add(itemWithoutDT)

            End If


            Dim sqlLoc As SqlClient.SqlCommand
            sqlLoc = getCmd()
            ' The connection opened here serves the child category lookups and is closed at the
            ' end, after the grid is filled.
            sqlLoc.Connection.Open()

            Dim itC As String()
            Dim itArC As New ArrayList
            Dim itS As String

            Dim sCat As String
            Dim sDat As String
            Dim sql As String


            ' updateCond is wrapped in quotes so the id can be spliced into the IN list and the
            ' parent_catuuid comparison.
            If updateCond <> "" Then
                itArC.Add("'" & updateCond & "'")
            End If


            For i As Integer = 0 To itArC.Count - 1
                ''check for child
                Dim sqlR As SqlClient.SqlDataReader
                ' Each category id in itArC is already quoted, so it drops straight into the WHERE
                ' clause; the child ids found are quoted and appended to the same list.
                itS = "Select categoryuuid from itemcategory ic where parent_catuuid = " & itArC(i)
                sqlLoc.CommandText = itS
                ''populate the datagride
                sqlR = sqlLoc.ExecuteReader
                While (sqlR.Read())
                    itArC.Add("'" & sqlR.Item("categoryuuid") & "'")
                End While
                sqlR.Close()
                i += 1
            Next

            ' Joins the quoted ids with commas, so two ids a and b give 'a','b' inside the IN
            ' list.
            sCat = String.Join(",", itArC.ToArray())

            sql = ""

            Dim sqlAdp As SqlDataAdapter
            Dim addCond As String
            addCond = "And ic.categoryuuid In (" & sCat & ")"


            ' The category condition is appended only when itArC has entries; with an empty list
            ' no category filter applies and sCat is not used.
            sql = "select i.itemuuid, i.itemcode, ic.category from inventoryitem i left join itemcategory ic on ic.categoryuuid = i.categoryuuid where i.itemuuid not in (select itemuuid from item_group_item ig where item_groupuuid = @item_groupuuid and (ig.offline <> '3' or ig.offline is null)) and (i.offline <> '3' or i.offline is null) " & If(itArC.Count <> 0, addCond, "") & " and i.status = 'Active' order by ic.category, i.itemcode ;"

            sqlAdp = getAdp(sql)
            sqlAdp.SelectCommand.Parameters.AddWithValue("@item_groupuuid", selectedOptionuuid)
            itemWithoutDT.Clear()
            sqlAdp.Fill(itemWithoutDT)

            gcItemsWithout.DataSource = Welsalix3xDataSet.Tables("itemWithout").DefaultView

            '' refresh the datagrids
            gcItemsWithout.RefreshDataSource()
            gvItemsWithout.RefreshData()
            gvItemsWithout.OptionsView.ShowAutoFilterRow = True

            layoutItemsWithoutOptionGV()

            sqlLoc.Connection.Close()
            updateCond = ""



        End If
    End Sub

    ''' <summary>
    ''' Shows the item code and category with Contains auto-filters so items can be found by partial
    ''' code or category.
    ''' </summary>
    Private Sub layoutItemsWithoutOptionGV()
        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvItemsWithout.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False ' disable column customization form to remove the column in it
            Select Case gc.FieldName
                Case "itemcode"
                    gc.Caption = "Item"
                    gc.Visible = True
                    gc.OptionsFilter.AutoFilterCondition() = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "category"
                    gc.Visible = True
                    gc.Caption = "Category"
                    gc.OptionsFilter.AutoFilterCondition() = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            End Select
        Next
    End Sub

End Class
