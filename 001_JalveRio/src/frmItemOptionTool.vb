' Provides a form for maintaining item options (item_group rows) and assigning inventory items to
' them. Selecting an option in the options grid stores its uuid in selectedOptionuuid, which
' drives the two item grids: one lists active items not linked to the option and the other those
' linked through item_group_item. The arrow buttons insert or soft-delete links and then reload
' both grids, while New/Save/Update/Delete edit the option itself and reload the options grid.
' Throughout the form a row whose offline value is 3 counts as removed, and three DataTables are
' registered by name in Welsalix3xDataSet so the grids bind to them through the dataset. CSV
' import and export exchange option rows by name, price, sequence and category.
Imports ixlavel
Imports ixlavel.WelsalixOnline

Public Class frmItemOptionTool

    Dim populatingOptions As Boolean = False
    ''' <summary>
    ''' Uuid of the option being edited; empty means none, and both item-grid loaders and Delete
    ''' skip their work while it is empty.
    ''' </summary>
    Dim selectedOptionuuid As String = ""
    ''' <summary>
    ''' Optional category filter for the items-without grid; populateItemsWithoutOptionGV resets it
    ''' to empty after each load, so a filter applies to one refresh only.
    ''' </summary>
    Dim categoryuuid As String = ""
    ''' <summary>
    ''' Backing tables for the three grids; each is filled in place, and the same instance is kept
    ''' registered in Welsalix3xDataSet under its table name.
    ''' </summary>
    Private itemWithoutDT As New DataTable
    Private itemWithDT As New DataTable
    Private itemGroupDT As New DataTable

    Private Sub frmItemOptionTool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Each table is registered under its fixed name only if the dataset does not already hold
        ' one; when it does, the populate methods later swap in this form's instance.
        itemWithoutDT = New DataTable("itemWithout")
        If Not Welsalix3xDataSet.Tables.Contains("itemWithout") Then Welsalix3xDataSet.Tables.Add(itemWithoutDT)
        itemWithDT = New DataTable("itemWith")
        If Not Welsalix3xDataSet.Tables.Contains("itemWith") Then Welsalix3xDataSet.Tables.Add(itemWithDT)
        itemGroupDT = New DataTable("item_group")
        If Not Welsalix3xDataSet.Tables.Contains("item_group") Then Welsalix3xDataSet.Tables.Add(itemGroupDT)

        ' The category list is loaded before the options grid, so clicking an option can select
        ' its category in cboOptionCat.
        populateOptionCategory(cboOptionCat)
        populateOptionsDataGrid()

    End Sub

#Region "Items without/with option"

    Private Sub populateItemsWithoutOptionGV()
        If selectedOptionuuid <> "" Then
            gcItemsWithout.DataSource = Nothing
            gvItemsWithout.Columns.Clear()
            ' Replaces whatever table is registered as itemWithout with this form's own instance,
            ' so the grid bound through the dataset below shows the rows filled into
            ' itemWithoutDT.
            If Welsalix3xDataSet.Tables.Contains("itemWithout") Then
                Welsalix3xDataSet.Tables.Remove("itemWithout")
                Welsalix3xDataSet.Tables.Add(itemWithoutDT)
            End If

            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()

            ' Collects quoted category uuids for the SQL IN list: the chosen category, then the
            ' subcategories read from itemcategory by parent_catuuid. Single quotes are doubled
            ' because the values are concatenated into the SQL text.
            Dim myarraylist = New ArrayList
            If categoryuuid <> "" Then
                myarraylist.Add("'" & categoryuuid.Replace("'", "''") & "'")
            End If

            For i = 0 To myarraylist.Count - 1 Step +1
                Dim getsubcategorysql As String = "Select categoryuuid from itemcategory ic where parent_catuuid = " & myarraylist(i)
                cmd.CommandText = getsubcategorysql
                Dim dr = cmd.ExecuteReader
                While dr.Read
                    myarraylist.Add("'" & dr("categoryuuid").ToString().Replace("'", "''") & "'")
                End While
                dr.Close()
                i += 1
            Next

            Dim str2 As String = String.Join(",", myarraylist.ToArray())
            Dim SQL As String = ""
            Dim catSQL = ""

            ' Example: category A with child categories B and C gives "And ic.categoryuuid In
            ' ('A','B','C')".
            catSQL = "And ic.categoryuuid In (" & str2 & ")"

            ' The category clause is appended only when the list has entries, so with no category
            ' chosen every active item not linked to the option is listed. Items whose link has
            ' offline 3 count as unlinked, so they reappear here after btnToLeft_Click.
            SQL = "select i.itemuuid, i.itemcode, ic.category from inventoryitem i left join itemcategory ic on ic.categoryuuid = i.categoryuuid where i.itemuuid not in (select itemuuid from item_group_item ig where item_groupuuid = @item_groupuuid and (ig.offline <> '3' or ig.offline is null)) and (i.offline <> '3' or i.offline is null) " & If(myarraylist.Count <> 0, catSQL, "") & " and i.status = 'Active' order by ic.category, i.itemcode ;"

            Dim daItemsWithout As SqlClient.SqlDataAdapter
            daItemsWithout = getAdp(SQL)
            daItemsWithout.SelectCommand.Parameters.AddWithValue("@item_groupuuid", selectedOptionuuid)
            itemWithoutDT.Clear()
            daItemsWithout.Fill(itemWithoutDT)
            gcItemsWithout.DataSource = Welsalix3xDataSet.Tables("itemWithout").DefaultView
            gcItemsWithout.RefreshDataSource()
            gvItemsWithout.RefreshData()
            gvItemsWithout.OptionsView.ShowAutoFilterRow = True
            layoutItemsWithoutOptionGV()
            cmd.Connection.Close()
            categoryuuid = ""
        End If
    End Sub

    ''' <summary>
    ''' Hides the uuid key, which the move buttons still read from the data row, and sets captions
    ''' and contains-style auto filters; the names must match the query aliases because the columns
    ''' are generated from the bound table.
    ''' </summary>
    Private Sub layoutItemsWithoutOptionGV()
        gvItemsWithout.Columns("itemuuid").Visible = False
        gvItemsWithout.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False
        gvItemsWithout.Columns("itemcode").Width = 200
        gvItemsWithout.Columns("itemcode").Caption = "Item"
        gvItemsWithout.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvItemsWithout.Columns("category").Width = 100
        gvItemsWithout.Columns("category").Caption = "Category"
        gvItemsWithout.Columns("category").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    ''' <summary>
    ''' Loads the active items that have a non-removed link to the selected option, the complement
    ''' of the items-without grid, using the same dataset swap and binding steps.
    ''' </summary>
    Private Sub populateItemsWithOptionGV()
        If selectedOptionuuid <> "" Then
            gcItemsWith.DataSource = Nothing
            gvItemsWith.Columns.Clear()
            If Welsalix3xDataSet.Tables.Contains("itemWith") Then
                Welsalix3xDataSet.Tables.Remove("itemWith")
                Welsalix3xDataSet.Tables.Add(itemWithDT)
            End If
            Dim SQL As String = ""
            SQL = "select i.itemuuid, i.itemcode, ic.category from inventoryitem i left join itemcategory ic on ic.categoryuuid = i.categoryuuid where i.itemuuid in (select itemuuid from item_group_item ig where item_groupuuid = @item_groupuuid and (ig.offline <> '3' or ig.offline is null)) and (i.offline <> '3' or i.offline is null) and i.status = 'Active' order by ic.category, i.itemcode ;"
            Dim daItemsWith As SqlClient.SqlDataAdapter
            daItemsWith = getAdp(SQL)
            daItemsWith.SelectCommand.Parameters.AddWithValue("@item_groupuuid", selectedOptionuuid)
            itemWithDT.Clear()
            daItemsWith.Fill(itemWithDT)
            gcItemsWith.DataSource = Welsalix3xDataSet.Tables("itemWith").DefaultView
            gcItemsWith.RefreshDataSource()
            gvItemsWith.RefreshData()
            gvItemsWith.OptionsView.ShowAutoFilterRow = True
            layoutItemsWithOptionGV()
        End If
    End Sub

    Private Sub layoutItemsWithOptionGV()
        gvItemsWith.Columns("itemuuid").Visible = False
        gvItemsWith.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False
        gvItemsWith.Columns("itemcode").Width = 200
        gvItemsWith.Columns("itemcode").Caption = "Item"
        gvItemsWith.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvItemsWith.Columns("category").Width = 100
        gvItemsWith.Columns("category").Caption = "Category"
        gvItemsWith.Columns("category").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    ''' <summary>
    ''' Creates one item_group_item link per selected row in the items-without grid, each with a
    ''' fresh igroupuuid, optional '1', default '0' and offline '1', then reloads both grids so the
    ''' moved items change sides.
    ''' </summary>
    Private Sub btnToRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToRight.Click
        If gvItemsWithout.SelectedRowsCount > 0 Then
            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()
            Dim item_groupuuid As String = selectedOptionuuid
            Dim SQL As String = ""
            For i As Integer = 0 To gvItemsWithout.SelectedRowsCount - 1
                ' GetSelectedRows maps the i-th selection to a row handle, and GetDataRow returns
                ' the underlying row so the hidden itemuuid column can be read.
                Dim itemuuid As String = gvItemsWithout.GetDataRow(gvItemsWithout.GetSelectedRows(i))("itemuuid")
                Dim igroupuuid As String = Guid.NewGuid.ToString()
                SQL = "insert into item_group_item(companyid, item_groupuuid, itemuuid, optional, igroupuuid, [default], offline) values('" & WELSALIX3x.companyid & "', '" & item_groupuuid & "', '" & itemuuid & "', '1', '" & igroupuuid & "', '0', '1');"
                SQL = tsql_mysql.t_my_select(SQL)
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
            populateItemsWithoutOptionGV()
            populateItemsWithOptionGV()
        End If
    End Sub

    ''' <summary>
    ''' Removes links by setting offline to '3' rather than deleting rows; the grid queries treat
    ''' such links as absent, so the items move back to the items-without list.
    ''' </summary>
    Private Sub btnToLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToLeft.Click
        If gvItemsWith.SelectedRowsCount > 0 Then
            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()
            Dim item_groupuuid As String = selectedOptionuuid
            Dim SQL As String = ""
            For i As Integer = 0 To gvItemsWith.SelectedRowsCount - 1
                Dim itemuuid As String = gvItemsWith.GetDataRow(gvItemsWith.GetSelectedRows(i))("itemuuid")
                SQL = "update item_group_item set offline = '3' where itemuuid = @itemuuid and item_groupuuid = @item_groupuuid;"
                cmd.CommandText = SQL
                ' The same command object serves every row, so the previous iteration's parameters
                ' are cleared before new ones are added.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd.Parameters.AddWithValue("@item_groupuuid", item_groupuuid)
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
            populateItemsWithoutOptionGV()
            populateItemsWithOptionGV()
        End If
    End Sub

    ''' <summary>
    ''' Toggles selection on every row handle from 0 to RowCount - 1, so selected rows become
    ''' unselected and the rest become selected.
    ''' </summary>
    Private Sub btnInvertSelectionWithout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInvertSelectionWithout.Click
        For i As Integer = 0 To gvItemsWithout.RowCount - 1 Step +1
            gvItemsWithout.InvertRowSelection(i)
        Next
    End Sub

    Private Sub btnInvertSelectionWith_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInvertSelectionWith.Click
        For i As Integer = 0 To gvItemsWith.RowCount - 1 Step +1
            gvItemsWith.InvertRowSelection(i)
        Next
    End Sub
#End Region

#Region "Options"
    ' populate the options
    Private Sub populateOptionsDataGrid()
        ' Reloads the options grid from non-removed item_group rows ordered by sequence and then
        ' name, then refocuses the option in selectedOptionuuid and reloads its item grids.
        gcOptions.DataSource = Nothing
        gvOptions.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("item_group") Then
            Welsalix3xDataSet.Tables.Remove("item_group")
            Welsalix3xDataSet.Tables.Add(itemGroupDT)
        End If
        Dim SQL As String = ""
        ' The no and used columns are selected as empty placeholders that gvOptions_CustomDrawCell
        ' fills when cells are drawn. Null categories become empty strings so they match the blank
        ' entry in cboOptionCat.
        SQL = "Select '' as no, g.itemgroupuuid, g.groupname, g.price, '' as used, g.sequence, coalesce(g.item_group_category_uuid, '') as item_group_category_uuid, coalesce(igc.item_group_category_name, '') as item_group_category_name from item_group g left join item_group_category igc on igc.item_group_category_uuid = g.item_group_category_uuid where (g.offline !=3 or g.offline is null) order by g.sequence, g.groupname"
        Dim daItemGroup As SqlClient.SqlDataAdapter
        daItemGroup = getAdp(SQL)
        itemGroupDT.Clear()
        daItemGroup.Fill(itemGroupDT)
        gcOptions.DataSource = Welsalix3xDataSet.Tables("item_group").DefaultView
        gcOptions.RefreshDataSource()
        Me.gvOptions.RefreshData()

        gvOptions.OptionsView.ShowAutoFilterRow = True

        layoutOptionsGV()

        ' Finds the row whose trimmed itemgroupuuid matches the remembered option and focuses it,
        ' so after a save or update the edited option stays highlighted.
        If selectedOptionuuid <> "" Then
            For i As Integer = 0 To gvOptions.RowCount - 1 Step +1
                If Trim(gvOptions.GetDataRow(i)("itemgroupuuid").ToString) = selectedOptionuuid Then
                    gvOptions.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If

        If selectedOptionuuid <> "" Then
            populateItemsWithoutOptionGV()
            populateItemsWithOptionGV()
        End If

    End Sub

    Private Sub layoutOptionsGV()
        gvOptions.Columns("no").Width = 40
        gvOptions.Columns("no").Caption = "No."
        gvOptions.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvOptions.Columns("itemgroupuuid").Visible = False
        gvOptions.Columns("itemgroupuuid").OptionsColumn.ShowInCustomizationForm = False

        gvOptions.Columns("groupname").Width = 100
        gvOptions.Columns("groupname").Caption = "Group Name"
        gvOptions.Columns("groupname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvOptions.Columns("price").Width = 100
        gvOptions.Columns("price").Caption = "Price"
        gvOptions.Columns("price").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' Price is shown with two decimals, so 3.5 appears as 3.50.
        gvOptions.Columns("price").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvOptions.Columns("price").DisplayFormat.FormatString = "n2"

        gvOptions.Columns("used").Width = 50
        gvOptions.Columns("used").Caption = "Used"
        gvOptions.Columns("used").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvOptions.Columns("sequence").Width = 70
        gvOptions.Columns("sequence").Caption = "Sequence"
        gvOptions.Columns("sequence").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvOptions.Columns("item_group_category_uuid").Visible = False
        gvOptions.Columns("item_group_category_uuid").OptionsColumn.ShowInCustomizationForm = False
        gvOptions.Columns("item_group_category_name").Width = 70
        gvOptions.Columns("item_group_category_name").Caption = "Category"
        gvOptions.Columns("item_group_category_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub


    ' New/Save/Update options
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' The button caption acts as the editing mode: New unlocks empty fields and switches to
        ' Save, Save adds an option, and Update, set by gvOptions_Click, writes back the selected
        ' option.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If btnNew.Text = "Save" Then
            ' Val reads the leading number of the text and yields 0 for empty or non-numeric text;
            ' for example "12.5x" gives 12.5.
            Dim price As Double = Val(txtPrice.Text)
            Dim sequence As Double = Val(nudSequence.Value)
            ' Keeping the returned uuid lets populateOptionsDataGrid focus the new option and load
            ' its item grids.
            selectedOptionuuid = inventory3x_cls.addItemGroup(txtOption.Text, price, sequence, cboOptionCat.SelectedValue)
            clsTopMostMessageBox.Show("", "New option saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf btnNew.Text = "Update" Then
            Dim price As Double = Val(txtPrice.Text)
            Dim sequence As Double = Val(nudSequence.Value)
            inventory3x_cls.updateItemGroup(selectedOptionuuid, txtOption.Text, price, sequence, cboOptionCat.SelectedValue)
            clsTopMostMessageBox.Show("", "Option updated", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf btnNew.Text = "New" Then
            txtOption.ReadOnly = False
            txtPrice.ReadOnly = False
            txtOption.Text = ""
            txtPrice.Text = ""
            btnNew.Text = "Save"
        End If
        ' Runs in every mode, including New, so the grid is reloaded even when nothing was
        ' written.
        populateOptionsDataGrid()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    ''' <summary>
    ''' Returns the editor to its idle state; clearing selectedOptionuuid stops later refreshes from
    ''' reloading the item grids and stops Delete from acting.
    ''' </summary>
    Private Sub clear()
        txtOption.Text = ""
        txtPrice.Text = ""
        txtOption.ReadOnly = True
        txtPrice.ReadOnly = True
        selectedOptionuuid = ""
        btnNew.Text = "New"
    End Sub


    ' Update options
    Private Sub gvOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvOptions.Click
        ' Copies the first selected option into the editors and switches the button to Update, so
        ' the next press writes back to this uuid.
        If gvOptions.SelectedRowsCount > 0 Then
            selectedOptionuuid = gvOptions.GetDataRow(gvOptions.GetSelectedRows(0))("itemgroupuuid").ToString
            txtOption.Text = gvOptions.GetDataRow(gvOptions.GetSelectedRows(0))("groupname").ToString
            txtPrice.Text = gvOptions.GetDataRow(gvOptions.GetSelectedRows(0))("price").ToString
            nudSequence.Value = gvOptions.GetDataRow(gvOptions.GetSelectedRows(0))("sequence").ToString
            ' Options without a category carry an empty string, which selects the blank entry
            ' added by populateOptionCategory.
            cboOptionCat.SelectedValue = gvOptions.GetDataRow(gvOptions.GetSelectedRows(0))("item_group_category_uuid").ToString
            txtOption.ReadOnly = False
            txtPrice.ReadOnly = False
            btnNew.Text = "Update"
            populateItemsWithoutOptionGV()
            populateItemsWithOptionGV()
        End If
    End Sub

    ''' <summary>
    ''' Soft-deletes the selected option only when it has no non-removed item links; otherwise the
    ''' user is told it is in use.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If selectedOptionuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()
            Dim SQL As String = ""

            SQL = "select count(item_groupuuid) from item_group_item where item_groupuuid = @item_groupuuid and (offline <> '3' or offline is null);"
            cmd.CommandText = SQL
            ' This parameter also serves the update statement below, because the command and its
            ' parameter collection are reused.
            cmd.Parameters.AddWithValue("@item_groupuuid", selectedOptionuuid)
            Dim ct As Integer = 0
            Try
                ct = cmd.ExecuteScalar
            Catch ex As Exception
            End Try

            If ct = 0 Then
                SQL = "update item_group set offline = '3' where itemgroupuuid = @item_groupuuid;"
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                clsTopMostMessageBox.Show("", "Option successfully deleted.", MessageBoxButtons.OK, MessageBoxIcon.Information)

                clear()
                populateOptionsDataGrid()
            Else
                clsTopMostMessageBox.Show("", "Option is in use and cannot be deleted.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the placeholder columns at draw time: no shows the row handle plus one (handle 0 shows
    ''' 1), and used shows how many linked items still exist in inventoryitem.
    ''' </summary>
    Private Sub gvOptions_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvOptions.CustomDrawCell
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString
            ElseIf e.Column.FieldName = "used" AndAlso e.DisplayText = "" Then
                Dim View As DevExpress.XtraGrid.Views.Grid.GridView = DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
                Dim itemgroupuuid = View.GetRowCellDisplayText(e.RowHandle, View.Columns("itemgroupuuid"))

                Dim daItemUsed As SqlClient.SqlDataAdapter
                Dim dtItemUsed As DataTable
                Dim SQL_Used = ""
                ' The left join with "ii.itemuuid is not null" skips links whose item no longer
                ' exists, and the group by returns no row when the option has no live links, which
                ' is why the else branch shows 0.
                SQL_Used = "select count(igroupuuid) as used From item_group_item igi left join inventoryitem ii on ii.itemuuid = igi.itemuuid Where ii.itemuuid is not null and item_groupuuid = @item_groupuuid and (igi.offline <> '3' or igi.offline is null) group by item_groupuuid"
                daItemUsed = getAdp(SQL_Used)
                daItemUsed.SelectCommand.Parameters.AddWithValue("@item_groupuuid", itemgroupuuid)
                dtItemUsed = New DataTable
                daItemUsed.Fill(dtItemUsed)
                If dtItemUsed.Rows.Count > 0 Then
                    e.DisplayText = dtItemUsed(0)("used")
                Else
                    e.DisplayText = 0
                End If

            End If
        End If
    End Sub
#End Region

#Region "Categorys"

    ''' <summary>
    ''' Binds a combo box to non-removed option categories, with the uuid as value and the name as
    ''' display text, and adds a blank row so an empty string can stand for no category.
    ''' </summary>
    Private Sub populateOptionCategory(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter
        Dim SQL As String = ""
        SQL = "Select s.item_group_category_uuid, s.item_group_category_name From item_group_category s where (s.offline != '3' or s.offline is null);"
        da = getAdp(SQL)
        da.Fill(dt)
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "item_group_category_name"
        ctrl.ValueMember = "item_group_category_uuid"
        ' Starting on the blank entry gives a new option an empty category unless the user picks
        ' one.
        ctrl.SelectedValue = ""
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    Private Sub btnOptionCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptionCategory.Click
        frmCategory4x.ShowDialog()
    End Sub

#End Region

    ''' <summary>
    ''' Imports options from a Unicode CSV whose columns are name, price, sequence and category
    ''' name; each row updates the option with the same name or else adds a new one.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        OpenFileDlg.Filter = "supported files|*.csv"
        If OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True)
            Try
                ' import from selected file
                If OpenFileDlg.FileName <> "" And System.IO.File.Exists(OpenFileDlg.FileName) = True Then

                    Dim delimiter As String = ","
                    Using MyReader As New FileIO.TextFieldParser(OpenFileDlg.FileName, System.Text.Encoding.Unicode)
                        MyReader.TextFieldType = FileIO.FieldType.Delimited
                        MyReader.SetDelimiters(delimiter)

                        ' Quoted fields are honoured only when a text delimiter setting is
                        ' configured.
                        If WELSALIXAdmin3x.varTextDelimiter <> "" Then
                            MyReader.HasFieldsEnclosedInQuotes = True
                        End If

                        Dim index As Integer = 1
                        Dim currentRow As String()

                        While Not MyReader.EndOfData
                            ' A line the parser cannot split is skipped and reading continues; any
                            ' other error ends the import and is shown by the outer handler.
                            Try
                                currentRow = MyReader.ReadFields()
                                Dim currentField As String
                                Dim temparr(currentRow.Count) As Object
                                ' A header row beginning with Group Name and Price, matching the
                                ' captions btnExport_Click writes, is skipped.
                                If currentRow(0) = "Group Name" And currentRow(1) = "Price" Then
                                    Continue While
                                End If
                                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Importing " & currentRow(0))

                                ' Existing ids are looked up by name: an empty option id means the
                                ' row is new, and the category id is passed to add or update as
                                ' returned.
                                Dim optionuuid As String = inventory3x_cls.checkItemOptionsName(currentRow(0))
                                Dim categoryuuid As String = inventory3x_cls.checkOptionCategoryName(currentRow(3))

                                If optionuuid = "" Then
                                    inventory3x_cls.addItemGroup(currentRow(0), Val(currentRow(1)), Val(currentRow(2)), categoryuuid)
                                Else
                                    inventory3x_cls.updateItemGroup(optionuuid, currentRow(0), Val(currentRow(1)), Val(currentRow(2)), categoryuuid)
                                End If

                            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                            End Try
                        End While
                    End Using
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The wait form is closed and the grid reloaded after both success and failure.
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            populateOptionsDataGrid()
        End If
    End Sub

    ''' <summary>
    ''' Hides the computed no and used columns during export, leaving Group Name, Price, Sequence
    ''' and Category in the order btnImport_Click reads them, and restores them afterwards; Unicode
    ''' encoding matches what the import expects.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        gvOptions.Columns("no").Visible = False
        gvOptions.Columns("used").Visible = False
        gvOptions.ExportToCsv(SettingLoc & "itemOptions.csv", New DevExpress.XtraPrinting.CsvExportOptions(",", System.Text.Encoding.Unicode))
        gvOptions.Columns("no").Visible = True
        gvOptions.Columns("used").Visible = True
        MsgBox("Successfully exported to itemOptions.csv in welsalix folder.")
    End Sub


End Class
