' Maintains three kinds of records from one form: option groups, option categories and item sets.
' Grid click and focus handlers copy the chosen row into editor controls and form-level fields
' such as selectedOptionCategoryuuid and currentItemSetUUID, and the save, update and delete
' handlers then read those fields. Most writes go through inventory3x_cls, and each handler
' reloads its grid afterwards. A few handlers run SQL directly through getAdp or getCmd. Option
' groups and categories can be exported to CSV and imported back; an import matches each CSV row
' by name, updating a record that has that name or inserting a new one.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports DevExpress.XtraSplashScreen
Imports System.Data.SqlClient
Imports ixlavel
Partial Public Class frmCategory4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills two computed columns. "no" shows a 1-based row number, so handle 0 displays "1".
    ''' "used" shows how many items belong to the row's group.
    ''' </summary>
    Private Sub gvOptions_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvOptions.CustomDrawCell
        ' Negative handles belong to DevExpress service rows, such as group rows, which have no
        ' data row to number or count.
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString()
            ElseIf e.Column.FieldName = "used" Then
                ' Queries only when the cell has no text. The computed text is not stored, so each
                ' repaint of an empty "used" cell runs the query again.
                If e.DisplayText = "" Then
                    Dim view = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
                    ' The group key is read from the display text of the "itemgroupuuid" column,
                    ' so that column must exist in the view even if it is hidden.
                    Dim itemgroupuuid = view.GetRowCellDisplayText(e.RowHandle, view.Columns("itemgroupuuid"))
                    Dim sqlstring = ""
                    ' The left join plus "ii.itemuuid is not null" keeps only links whose item
                    ' still exists in inventoryitem. Links whose offline is '3' are excluded.
                    ' Because of the group by, a group with no qualifying links returns no row at
                    ' all rather than a row containing 0.
                    sqlstring = "select count(igroupuuid) as used From item_group_item igi left join inventoryitem ii on ii.itemuuid = igi.itemuuid Where ii.itemuuid is not null and item_groupuuid = @itemgroupuuid and (igi.offline <> '3' or igi.offline is null) group by item_groupuuid"
                    Dim itemgroupadp = getAdp(sqlstring)
                    itemgroupadp.SelectCommand.Parameters.AddWithValue("@itemgroupuuid", itemgroupuuid)
                    Dim itemgroupdt = New DataTable()
                    itemgroupadp.Fill(itemgroupdt)
                    ' The no-row case is shown as 0.
                    If itemgroupdt.Rows.Count > 0 Then
                        e.DisplayText = itemgroupdt(0).Item("used")
                    Else
                        e.DisplayText = CInt(0)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hides the computed "no" and "used" columns so that the CSV holds only stored fields, then
    ''' shows them again. The option import reads fields by position and skips a header whose first
    ''' two fields are "Group Name" and "Price".
    ''' </summary>
    Private Sub btnOptionExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptionExport.Click
        gvOptions.Columns("no").Visible = False
        gvOptions.Columns("used").Visible = False
        ' The file name is appended directly to SettingLoc, so SettingLoc must already end with a
        ' path separator. UTF-16 (Encoding.Unicode) is the same encoding the import parser uses.
        gvOptions.ExportToCsv(SettingLoc & "itemOptions.csv", New CsvExportOptions(",", Encoding.Unicode))
        gvOptions.Columns("no").Visible = True
        gvOptions.Columns("used").Visible = True
        MsgBox("Successfully exported to itemOption.csv in welsalix folder.")
    End Sub

    ''' <summary>
    ''' Imports option groups from a CSV file. Field 0 is the group name, fields 1 and 2 are numbers
    ''' passed through Val, and field 3 is a category name. Each row updates the group with that
    ''' name if one exists and otherwise inserts a new group.
    ''' </summary>
    Private Sub btnOptionImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptionImport.Click
        Dim OpenFileDialog1 = New OpenFileDialog()
        Dim Fileline As String
        Dim MalformedLineRecord As Integer
        'For Import USER csv file
        OpenFileDialog1.Filter = "supported files|*.csv"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            ' The wait form opens before the Try block. Every exception is caught, so CloseForm
            ' below always runs and the grid is always reloaded.
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            Try
                If OpenFileDialog1.FileName <> "" And File.Exists(OpenFileDialog1.FileName) Then
                    Fileline = ","
                    ' The file is read as UTF-16 to match the export.
                    Using MyReader As New TextFieldParser(OpenFileDialog1.FileName, System.Text.Encoding.Unicode)
                        MyReader.TextFieldType = FieldType.Delimited
                        MyReader.SetDelimiters(Fileline)
                        ' Quoted-field parsing is switched on only when the admin text delimiter
                        ' setting is non-empty; otherwise the parser's own setting is left
                        ' unchanged.
                        If WELSALIXAdmin3x.varTextDelimiter <> "" Then
                            MyReader.HasFieldsEnclosedInQuotes = True
                        End If
                        Dim currentRow As String()
                        MalformedLineRecord = 1
                        ''Loop through all fields in the file.   
                        'Even if lines of data are too long, the TextFieldParser can parse the data in full, so we do not need to read extra lines of data ourselves
                        While Not MyReader.EndOfData
                            Try
                                ' A line the parser cannot split raises MalformedLineException.
                                ' That exception is caught at the end of the loop body, so the
                                ' line is skipped and the import goes on.
                                currentRow = MyReader.ReadFields()
                                Dim objArray(currentRow.Count()) As Object
                                Dim itemgroupcategoryuuid As String
                                Dim itemgroupuuid As String
                                ' A row with fewer than two fields throws IndexOutOfRangeException
                                ' here. That is not a MalformedLineException, so it reaches the
                                ' outer Catch and stops the whole import.
                                If (currentRow(0) = "Group Name" And currentRow(1) = "Price") Then
                                    'skip the header in csv file
                                    Continue While
                                Else
                                    SplashScreenManager.Default.SetWaitFormDescription("Importing " & currentRow(0))
                                    ' Both lookups go by name. An empty group uuid means the group
                                    ' is new. The category uuid is passed on as returned, even
                                    ' when it is empty.
                                    itemgroupuuid = inventory3x_cls.checkItemOptionsName(currentRow(0))
                                    itemgroupcategoryuuid = inventory3x_cls.checkOptionCategoryName(currentRow(3))
                                    'check if options name exist if not exist then insert
                                    If itemgroupuuid = "" Then
                                        ' Val reads only the leading number: "12.50" gives 12.5,
                                        ' "abc" gives 0.
                                        inventory3x_cls.addItemGroup(currentRow(0), Val(currentRow(1)), Val(currentRow(2)), itemgroupcategoryuuid)
                                    Else
                                        ' Because the name acts as the key, importing the same
                                        ' file twice updates the existing groups instead of
                                        ' creating duplicates.
                                        inventory3x_cls.updateItemGroup(itemgroupuuid, currentRow(0), Val(currentRow(1)), Val(currentRow(2)), itemgroupcategoryuuid)
                                    End If

                                End If
                            Catch mlf As MalformedLineException
                            End Try
                        End While
                    End Using
                End If
            Catch ex As Exception
                ' Rows written before the failure were saved by separate calls and are not undone
                ' here.
                MsgBox(ex.Message)
            End Try
            SplashScreenManager.CloseForm(False)
            populateOptionsDataGrid()
        End If
    End Sub
    Private Sub btnOptionCategoryRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptionCategoryRefresh.Click
        populateOptionCategory(cboOptionCat)
    End Sub

    ''' <summary>
    ''' Inserts a new category from the editor fields. The enabled check box is sent as 1 or 0.
    ''' </summary>
    Private Sub btnOptCategorySave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptCategorySave.Click
        Dim optiondict As Integer = 0
        Dim categoryuuid As String
        If chkOptionCategoryEnabled.Checked Then
            optiondict = 1
        End If
        ' Val turns the spin editor's Decimal into a Double. An empty return uuid is treated as a
        ' failed insert.
        categoryuuid = inventory3x_cls.insertOptionCategory(txtOptionCatName.Text, Val(nuSequence.Value), optiondict, Convert.ToInt32(nuOptionCategoryLimit.Value))
        If categoryuuid = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Option category insert failed", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Option category inserted", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' The uuid is stored even when the insert fails. In that case it is empty, so Update and
        ' Delete do nothing until another row is clicked.
        selectedOptionCategoryuuid = categoryuuid
        populateOptionCategory()

    End Sub

    ''' <summary>
    ''' Only "no" is hidden. The category import skips a header whose first two fields are "Name"
    ''' and "Sequence", so the grid's column order has to match that layout.
    ''' </summary>
    Private Sub btnOptCategoryExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptCategoryExport.Click
        gvOptionsCat.Columns("no").Visible = False
        gvOptionsCat.ExportToCsv(SettingLoc & "itemOptionCategory.csv", New CsvExportOptions(",", Encoding.Unicode))
        gvOptionsCat.Columns("no").Visible = True
        MsgBox("Successfully exported to itemOptionCategory.csv in welsalix folder.")
    End Sub

    ''' <summary>
    ''' Works on the category chosen by a grid click or by the last save. With no category chosen,
    ''' nothing happens and no message appears.
    ''' </summary>
    Private Sub btnOptCategoryUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptCategoryUpdate.Click
        If selectedOptionCategoryuuid = "" Then
        Else
            Dim optiondict As Integer = 0
            Dim result As Boolean
            If chkOptionCategoryEnabled.Checked Then
                optiondict = 1
            End If
            ' Uses the same argument mapping as the insert in the save handler, so fields edited
            ' here land in the same columns.
            result = inventory3x_cls.updateOptionCategory(selectedOptionCategoryuuid, txtOptionCatName.Text, Val(nuSequence.Value), optiondict, Convert.ToInt32(nuOptionCategoryLimit.Value))
            If result Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "Option category updated", MessageBoxButtons.OK, MessageBoxIcon.Information)
                populateOptionCategory()
            Else
                WelsalixOnline.clsTopMostMessageBox.Show("", "Option category update failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Private Sub btnOptCategoryDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptCategoryDelete.Click
        If selectedOptionCategoryuuid = "" Then
        Else
            Dim cmd = getCmd()
            cmd.Connection.Open()
            cmd.Parameters.AddWithValue("@categoryuuid", selectedOptionCategoryuuid)
            Dim SQLstr = ""
            Dim itemused As Integer
            ' Counts groups that point to this category, leaving out groups whose offline is '3'.
            SQLstr = "select count(item_group_category_uuid) from item_group where item_group_category_uuid = @categoryuuid and (offline != '3' or offline is null);"
            cmd.CommandText = SQLstr
            ' ExecuteScalar returns an Object that is converted implicitly to Integer. A count
            ' query always returns one row, so an unused category gives 0.
            itemused = cmd.ExecuteScalar
            If itemused > 0 Then
                MsgBox("Option category is in use and cannot be deleted")
            Else
                ' The row is kept and marked offline '3', which is the value the counting queries
                ' in this form exclude.
                SQLstr = "update item_group_category set offline = '3' where item_group_category_uuid = @categoryuuid;"
                cmd.CommandText = SQLstr
                Try
                    cmd.ExecuteNonQuery()
                    MsgBox("Option category deleted")
                    populateOptionCategory()
                    txtOptionCatName.Text = ""
                Catch ex As Exception
                    MsgBox("Option category delete failed")
                End Try
            End If

            cmd.Connection.Close()

        End If
    End Sub


    ''' <summary>
    ''' The handler name does not match the grid it handles, gvOptionsCat. It copies the first
    ''' selected row into the category editor and stores the key that Update and Delete use.
    ''' </summary>
    Private Sub gvServiceHistClient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvOptionsCat.Click
        If gvOptionsCat.SelectedRowsCount > 0 Then
            selectedOptionCategoryuuid = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows(0))("item_group_category_uuid").ToString()
            txtOptionCatName.Text = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows(0))("item_group_category_name").ToString()
            ' The string values are converted implicitly to Decimal for the spin editors and to
            ' Boolean for the check box. "1" and "True" both become True. An empty or non-numeric
            ' value throws.
            nuOptionCategory.Value = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows(0))("item_group_category_seq").ToString()
            chkOptionCategoryEnabled.Checked = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows(0))("item_group_category_enabled").ToString()
            nuOptionCategoryLimit.Value = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows(0))("item_group_category_limit").ToString()
        End If
    End Sub

    ''' <summary>
    ''' Numbers the row indicator from 1; handle 2 shows "3". Negative service-row handles keep
    ''' their default text.
    ''' </summary>
    Private Sub gvOptionsCat_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvOptionsCat.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub

    ''' <summary>
    ''' Category import. Field 0 is the name, 1 the sequence, 2 the enabled flag and 3 the limit. As
    ''' in the option import, rows are matched by name, and malformed lines are skipped.
    ''' </summary>
    Private Sub btnOptCategoryImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptCategoryImport.Click
        Dim OpenFileDialog1 = New OpenFileDialog()
        Dim Fileline As String
        Dim MalformedLineRecord As Integer
        'For Import USER csv file
        OpenFileDialog1.Filter = "supported files|*.csv"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            Try
                If OpenFileDialog1.FileName <> "" And File.Exists(OpenFileDialog1.FileName) Then
                    Fileline = ","
                    Using MyReader As New TextFieldParser(OpenFileDialog1.FileName, System.Text.Encoding.Unicode)
                        MyReader.TextFieldType = FieldType.Delimited
                        MyReader.SetDelimiters(Fileline)
                        If WELSALIXAdmin3x.varTextDelimiter <> "" Then
                            MyReader.HasFieldsEnclosedInQuotes = True
                        End If
                        Dim currentRow As String()
                        MalformedLineRecord = 1
                        ''Loop through all fields in the file.   
                        'Even if lines of data are too long, the TextFieldParser can parse the data in full, so we do not need to read extra lines of data ourselves
                        While Not MyReader.EndOfData
                            Try
                                currentRow = MyReader.ReadFields()
                                Dim objArray(currentRow.Count()) As Object
                                Dim itemgroupcategoryuuid As String
                                ' A row with fewer than two fields throws and ends the import
                                ' through the outer Catch.
                                If (currentRow(0) = "Name" And currentRow(1) = "Sequence") Then
                                    'skip the header in csv file
                                    Continue While
                                Else
                                    SplashScreenManager.Default.SetWaitFormDescription("Importing " & currentRow(0))

                                    itemgroupcategoryuuid = inventory3x_cls.checkOptionCategoryName(currentRow(0))
                                    'check if options category name exist if not exist then insert
                                    If itemgroupcategoryuuid = "" Then
                                        ' Each numeric field goes through Val, so an enabled field
                                        ' of "1" gives 1, while text such as "Yes" gives 0.
                                        inventory3x_cls.insertOptionCategory(currentRow(0), Val(currentRow(1)), Val(currentRow(2)), Val(currentRow(3)))
                                    Else
                                        ' An existing name is updated in place, so the name works
                                        ' as the import key.
                                        inventory3x_cls.updateOptionCategory(itemgroupcategoryuuid, currentRow(0), Val(currentRow(1)), Val(currentRow(2)), Val(currentRow(3)))
                                    End If

                                End If
                            Catch mlf As MalformedLineException
                            End Try
                        End While
                    End Using
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            SplashScreenManager.CloseForm(False)
            populateOptionCategory()
        End If
    End Sub

    Private Sub btnCollapse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCollapse.Click
        Me.treeCategory.CollapseAll()
    End Sub

    Private Sub gcItemSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gcItemSet.Click
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the set grid's indicator column.
    ''' </summary>
    Private Sub gvItemSet_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvItemSet.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub
    ''' <summary>
    ''' Shows 1-based row numbers in the set-item grid's indicator column.
    ''' </summary>
    Private Sub gvItemSetItem_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvItemSetItem.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub
    ''' <summary>
    ''' Reloads the item list for one set. The binding is dropped and the columns are cleared first,
    ''' so that the columns are rebuilt from the new data.
    ''' </summary>
    Private Sub populateItemSetItem(setuuid As String)
        gcItemSetItem.DataSource = Nothing
        gvItemSetItem.Columns.Clear()
        ' The binding below looks the table up by the name "item_set_item", so a table with that
        ' name must be in the dataset by then. This branch swaps whatever table holds that name
        ' for itemSetItemDT.
        If Welsalix3xDataSet.Tables.Contains("item_set_item") Then
            Welsalix3xDataSet.Tables.Remove("item_set_item")
            Welsalix3xDataSet.Tables.Add(itemSetItemDT)
        End If

        ' Returns the set's items for the current company, with a missing quantity shown as 1.
        ' Because the filters on iseti and i sit in the WHERE clause, a set with no items returns
        ' no rows. A NULL offline also fails "!= 3", so those rows are excluded as well.
        Dim sqlstr As String = "Select i.itemcode, i.itemdesc, COALESCE(iseti.qty, 1) As qty " &
            "From item_set iset Left Join item_set_item iseti On iset.itemsetuuid = iseti.itemsetuuid " &
            "Left Join inventoryitem i On iseti.itemuuid = i.itemuuid " &
            "where  iset.companyid=@companyid and iset.itemsetuuid=@setuuid" &
            " and iseti.offline !=3 and i.itemuuid is not null"

        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.SelectCommand.Parameters.AddWithValue("@setuuid", setuuid)
        ' Fill adds rows to an existing table, so the table is cleared first; otherwise rows from
        ' the previously viewed set would remain.
        itemSetItemDT.Clear()
        adp.Fill(itemSetItemDT)
        gcItemSetItem.DataSource = Welsalix3xDataSet.Tables("item_set_item").DefaultView
        gcItemSetItem.RefreshDataSource()
        gvItemSetItem.RefreshData()
        gvItemSetItem.OptionsView.ShowAutoFilterRow = True
        ' Hides every column and removes it from the customization form, then shows only item code
        ' and quantity. Users therefore cannot bring back itemdesc or any other column.
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gvItemSetItem.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            Select Case column.FieldName
                Case "itemcode"
                    column.Visible = True
                    column.Caption = "Item"
                Case "qty"
                    column.Visible = True
                    column.Caption = "qty"
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Loads the focused set into the set editor, stores its keys in form-level fields and fills
    ''' the item list beside it.
    ''' </summary>
    Private Sub gvItemSet_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gvItemSet.FocusedRowChanged
        ' Focus changes while shown_bool is False are ignored.
        If shown_bool = False Then
            Exit Sub
        End If

        Dim row As DataRow = gvItemSet.GetDataRow(gvItemSet.FocusedRowHandle)
        ' GetDataRow returns Nothing for handles that have no data row, such as a group row or an
        ' empty grid.
        If row Is Nothing Then
            Exit Sub
        End If
        ' These fields are assigned without ToString, so they need non-null values. The fields
        ' that use ToString turn a DBNull into "".
        currentItemSetUUID = row("itemsetuuid")
        selectedSetItemuuid = row("itemuuid")
        selectedSetItemcode = row("itemcode").ToString

        txtSetName.Text = row("setname")
        selectedSetItemPriceuuid = row("priceuuid").ToString
        cboSetColour.Text = (row("item_set_colour"))
        nuSetSequence.Value = Val(row("item_set_sequence").ToString)
        Dim status As String = row("status").ToString
        txtCorresItem.Text = selectedSetItemcode
        ' Any status other than "Active" selects index 1, so the combo box must list "Active"
        ' first.
        If status = "Active" Then
            Me.cboSetStatus.SelectedIndex = 0
        Else
            Me.cboSetStatus.SelectedIndex = 1
        End If
        cboSetParent.SelectedValue = row("parentuuid").ToString

        ' Runs after the keys are stored, because the item list is loaded for currentItemSetUUID.
        populateItemSetItem(currentItemSetUUID)
        btnSetItemList.Enabled = True
        txtSetName.ReadOnly = False
        btnSetDelete.Enabled = True
    End Sub


    ''' <summary>
    ''' Resets the editor and all selected-set keys. Afterwards Delete does nothing, because
    ''' currentItemSetUUID is empty.
    ''' </summary>
    Private Sub Setclear()
        txtCorresItem.Text = ""
        txtSetName.Text = ""
        cboSetParent.SelectedIndex = -1
        selectedSetItemuuid = ""
        selectedSetItemcode = ""
        selectedSetItemPriceuuid = ""
        currentItemSetUUID = ""
        cboSetColour.Text = ""
        nuSetSequence.Value = 0
    End Sub
    ''' <summary>
    ''' Saves a new set, clears the editor, reloads the grid and the parent list, then focuses the
    ''' new row.
    ''' </summary>
    Private Sub btnSetNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetNew.Click
        Dim setid As String = inventory3x_cls.insertItemSet(txtSetName.Text, selectedSetItemuuid, selectedSetItemPriceuuid, cboSetStatus.Text, cboSetParent.SelectedValue, cboSetColour.Text, Convert.ToInt32(nuSetSequence.Value))
        MsgBox("New set saved")

        txtSetName.Text = ""
        txtCorresItem.Text = ""
        cboColour.Text = ""
        nuSetSequence.Value = 0
        cboSetStatus.SelectedIndex = 0
        cboSetParent.SelectedIndex = -1

        currentItemSetUUID = ""
        ' The grid is reloaded before the search below, so the new row can be found.
        populateItemSetGrid()
        populateSetParent()

        ' Checks visible rows from handle 0 to RowCount-1. Setting FocusedRowHandle raises
        ' FocusedRowChanged, which refills the editor with the saved set. If the row is filtered
        ' out, the editor stays cleared.
        For rowIndex As Integer = 0 To gvItemSet.RowCount - 1
            Dim row As DataRow = gvItemSet.GetDataRow(rowIndex)
            If row("itemsetuuid") = setid Then
                gvItemSet.FocusedRowHandle = rowIndex
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves edits to the current set and then refocuses it, the same way a new save does.
    ''' </summary>
    Private Sub btnSetUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetUpdate.Click
        ' Stops a set from being made its own parent before anything is written.
        If currentItemSetUUID = cboSetParent.SelectedValue Then
            MsgBox("Parent category should not be itself")
            Exit Sub
        End If
        ' The returned id is used for the refocus search below.
        Dim setid As String = inventory3x_cls.updateItemSet(txtSetName.Text, currentItemSetUUID, selectedSetItemuuid, selectedSetItemPriceuuid, cboSetStatus.Text, cboSetParent.SelectedValue, cboSetColour.Text, Convert.ToInt32(nuSetSequence.Value))
        MsgBox("Set updated")

        txtSetName.Text = ""
        txtCorresItem.Text = ""
        cboColour.Text = ""
        nuSetSequence.Value = 0
        cboSetStatus.SelectedIndex = 0
        cboSetParent.SelectedIndex = -1

        currentItemSetUUID = ""
        populateItemSetGrid()
        populateSetParent()

        For rowIndex As Integer = 0 To gvItemSet.RowCount - 1
            Dim row As DataRow = gvItemSet.GetDataRow(rowIndex)
            If row("itemsetuuid") = setid Then
                gvItemSet.FocusedRowHandle = rowIndex
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Opens the item picker as a modal dialog, then copies the picker's item key, code and price
    ''' key into the fields that insertItemSet and updateItemSet receive. The values are read
    ''' whether or not an item was chosen.
    ''' </summary>
    Private Sub btnSetItemList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetItemList.Click
        frmItemList3x.ShowDialog()
        selectedSetItemuuid = frmItemList3x.selectedItemuuid
        selectedSetItemcode = frmItemList3x.selectedItemcode
        selectedSetItemPriceuuid = frmItemList3x.selectedItemPriceuuid
        txtCorresItem.Text = selectedSetItemcode
    End Sub

    Private Sub btnSetCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetCancel.Click
        Setclear()

    End Sub

    ''' <summary>
    ''' Owner-draws each colour entry: the name is drawn at the left and a swatch painted with
    ''' Color.FromName(name) at the right. A name that Color.FromName does not know gives a fully
    ''' transparent swatch.
    ''' </summary>
    Private Sub cboSetColour_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cboSetColour.DrawItem
        Dim g As Graphics = e.Graphics
        Dim rect As Rectangle = e.Bounds
        Dim text As String
        If (e.Index >= 0) Then
            'get the text of the item
            text = CType(sender, ComboBox).Items(e.Index).ToString()
            ' A new Font and SolidBrush are created for every item drawn.
            Dim font As Font = New Font("Arial", CType(9, Single), FontStyle.Regular)
            ' Get the System.Drawing.Color structure that is used to paint the label.
            Dim color_ As Color = Color.FromName(text)
            ' Get the brush used to paint the color at the left of the color name.
            Dim brush As SolidBrush = New SolidBrush(color_)
            ' draw the text
            g.DrawString(text, font, Brushes.Black, CType(rect.X, Single), CType(rect.Top, Single))
            ' The swatch starts 110 px in, with a 5 px inset at top and bottom. For bounds at x=0,
            ' y=0 of 200×20, the rectangle starts at (110, 5), is 190 wide and 10 high, and the
            ' part past the item's edge is clipped.
            g.FillRectangle(brush, rect.X + 110, rect.Y + 5, rect.Width - 10, rect.Height - 10)
        End If
    End Sub
    ''' <summary>
    ''' Permanently deletes the current set after the user confirms, but only if isSetTransacted
    ''' reports that the set has not been transacted.
    ''' </summary>
    Private Sub btnSetDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetDelete.Click
        If currentItemSetUUID = "" Then
        Else
            Dim answer As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected set.", MsgBoxStyle.YesNo)
            If answer = MsgBoxResult.Yes Then
                If isSetTransacted(currentItemSetUUID) = False Then
                    Dim sqlstring As String
                    Dim cmd = getCmd()
                    cmd.Connection.Open()
                    ' Both deletes use this one parameter and connection.
                    cmd.Parameters.AddWithValue("@itemsetuuid", currentItemSetUUID)
                    sqlstring = ""

                    'delete set from item_set table
                    sqlstring = "delete from item_set where itemsetuuid = @itemsetuuid;"
                    cmd.CommandText = sqlstring
                    cmd.ExecuteNonQuery()

                    'delete set item
                    sqlstring = "delete from item_set_item where itemsetuuid = @itemsetuuid;"
                    cmd.CommandText = sqlstring
                    cmd.ExecuteNonQuery()
                    cmd.Connection.Close()

                    ' The grid is reloaded and the editor is cleared, so no deleted key is left
                    ' selected.
                    populateItemSetGrid()
                    Setclear()

                Else
                    MsgBox("Item set transacted/synced cannot be deleted.")
                End If

            End If
        End If
    End Sub

End Class
