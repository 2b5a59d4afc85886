' Windows form for maintaining item sets. A set is a named group of inventory items, optionally
' tied to a corresponding item and price and placed under a parent set. The upper grid lists every
' set of the current company. Clicking a row, or a preload when the form is shown, copies that row
' into the editors and the fields below and loads the set's member items into the lower grid.
' btnNew's caption acts as the mode switch between New, Save and Update. Deletion runs only after
' isSetTransacted clears the set.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports System.Data.SqlClient

Public Class frmItemSet3x
    Private selectedItemuuid As String = ""
    Private selectedItemcode As String = ""
    Private selectedItemPriceuuid As String = ""
    ''' <summary>
    ''' Key of the set being edited; empty means no set is loaded, so Update and Delete have nothing
    ''' to act on.
    ''' </summary>
    Private currentItemSetUUID As String = ""
    ''' <summary>
    ''' Replaced in Load by a table named item_set, which populateItemSetGrid swaps into the shared
    ''' dataset before filling it.
    ''' </summary>
    Private itemSetDT As New DataTable
    Private itemSetItemDT As New DataTable
    ''' <summary>
    ''' Set by the caller before the form is shown; the Shown handler looks for this key among the
    ''' grid rows and opens that set for editing.
    ''' </summary>
    Public preloadSetuuid As String
    Private Sub populateParent()
        Dim sDT As New DataTable
        ' Parent candidates are sets with an empty priceuuid and no member items; the left join
        ' leaves setitemcount null for sets with no item_set_item rows, which the OR accepts.
        Dim sAdp As SqlDataAdapter = getAdp("select s.itemsetuuid, s.setname from item_set s left join (select count(itemuuid) as setitemcount, itemsetuuid from item_set_item group by itemsetuuid) isi on isi.itemsetuuid = s.itemsetuuid where s.priceuuid = '' and (setitemcount = 0 or setitemcount is null);")
        sAdp.Fill(sDT)
        ' Values map by column order (itemsetuuid, setname), so this blank row lets the user pick
        ' "no parent" and matches a DBNull parent shown as "".
        sDT.Rows.Add("", "")
        cboSetParent.DataSource = sDT
        cboSetParent.DisplayMember = "setname"
        cboSetParent.ValueMember = "itemsetuuid"
        ' Starts with nothing selected so a parent is only stored when the user picks one.
        cboSetParent.SelectedIndex = -1
        cboSetParent.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    Private Sub btnItemList_Click(sender As Object, e As EventArgs) Handles btnItemList.Click

        ' Blocks until the picker closes, then reads the item, code and price key the picker
        ' exposes on its default instance.
        frmItemList3x.ShowDialog()
        selectedItemuuid = frmItemList3x.selectedItemuuid
        selectedItemcode = frmItemList3x.selectedItemcode
        selectedItemPriceuuid = frmItemList3x.selectedItemPriceuuid
        txtCorresItem.Text = selectedItemcode
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        ' The caption is the form's mode. New opens the editors and changes it to Save; Save
        ' inserts; Update is set by selecting a grid row. Both Save and Update return it to New
        ' and reload the grid and parent list.
        If btnNew.Text = "Save" Then
            inventory3x_cls.insertItemSet(txtSetName.Text, selectedItemuuid, selectedItemPriceuuid, cboSetStatus.Text, cboSetParent.SelectedValue, cboColour.Text, nudSequence.Value)
            MsgBox("New set saved")

            btnNew.Text = "New"
            txtSetName.ReadOnly = True
            txtCorresItem.ReadOnly = True
            btnItemList.Enabled = False
            txtSetName.text = ""
            txtCorresItem.text = ""
            cboColour.Text = ""
            nudSequence.Value = 0
            cboSetStatus.SelectedIndex = 0
            cboSetParent.SelectedIndex = -1
            currentItemSetUUID = ""
            populateItemSetGrid()
            populateParent()
        ElseIf btnNew.Text = "Update" Then
            ' Blocks a set from being chosen as its own parent before the update is written.
            If currentItemSetUUID = cboSetParent.SelectedValue Then MsgBox("Parent category should not be itself") : Exit Sub
            inventory3x_cls.updateItemSet(txtSetName.Text, currentItemSetUUID, selectedItemuuid, selectedItemPriceuuid, cboSetStatus.Text, cboSetParent.SelectedValue, cboColour.Text, nudSequence.Value)
            MsgBox("Set updated")

            btnNew.Text = "New"
            txtSetName.ReadOnly = True
            txtCorresItem.ReadOnly = True
            btnItemList.Enabled = False
            txtSetName.text = ""
            txtCorresItem.text = ""
            cboColour.Text = ""
            nudSequence.Value = 0
            cboSetStatus.SelectedIndex = 0
            cboSetParent.SelectedIndex = -1
            currentItemSetUUID = ""
            populateItemSetGrid()
            populateParent()
        ElseIf btnNew.Text = "New" Then
            txtSetName.ReadOnly = False
            txtCorresItem.ReadOnly = True
            btnItemList.Enabled = True
            txtSetName.text = ""
            txtCorresItem.text = ""
            cboColour.Text = ""
            cboSetStatus.SelectedIndex = 0
            currentItemSetUUID = ""
            btnNew.Text = "Save"
        End If
    End Sub


    Private Sub populateItemSetGrid()
        ' Unbinding and clearing columns first lets the grid regenerate columns from the freshly
        ' filled table.
        gcItemSet.DataSource = Nothing
        gvItemSet.Columns.Clear()
        ' The dataset may still hold an item_set table from an earlier instance of this form,
        ' because Load only adds when the name is absent; swapping it here makes the bound table
        ' this form's itemSetDT.
        If Welsalix3xDataSet.Tables.Contains("item_set") Then
            Welsalix3xDataSet.Tables.Remove("item_set")
            Welsalix3xDataSet.Tables.Add(itemSetDT)
        End If
        ' Left joins keep sets that have no item, price or parent; missing price and sequence come
        ' back as 0 and missing parent columns as DBNull.
        Dim query As String = "Select s.setname, s.itemsetuuid, s.itemuuid, s.priceuuid,s.status, COALESCE(p.price,0) as price, i.itemcode, its.setname as parentname, its.itemsetuuid as parentuuid, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From item_set s Left Join inventoryitem i On s.itemuuid = i.itemuuid Left Join itemprice p On s.priceuuid = p.priceuuid Left Join item_set its On its.itemsetuuid = s.parentuuid where s.companyid=@companyid order by s.setname"
        Dim iAdp As SqlDataAdapter = getAdp(query)
        iAdp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' Cleared before Fill so repeated refreshes replace rows instead of appending them.
        itemSetDT.Clear()
        iAdp.Fill(itemSetDT)


        gcItemSet.DataSource = Welsalix3xDataSet.Tables("item_set").DefaultView
        gcItemSet.RefreshDataSource()
        gvItemSet.RefreshData()
        gvItemSet.OptionsView.ShowAutoFilterRow = True

        ' Every column is hidden, then a fixed list is shown with captions. Key columns such as
        ' itemsetuuid, itemuuid, priceuuid and parentuuid stay hidden but remain in the rows that
        ' gvItemSet_Click reads.
        Dim c As GridColumn
        For Each c In gvItemSet.Columns
            c.Visible = False
            c.OptionsColumn.ShowInCustomizationForm = False
            Select Case c.FieldName
                Case "setname"
                    c.Visible = True
                    c.Caption = "Set Name"
                Case "status"
                    c.Visible = True
                    c.Caption = "Status"
                Case "price"
                    c.Visible = True
                    c.Caption = "Price"
                    c.DisplayFormat.FormatType = FormatType.Numeric
                    c.DisplayFormat.FormatString = "n2"
                Case "itemcode"
                    c.Visible = True
                    c.Caption = "itemcode"
                Case "parentname"
                    c.Visible = True
                    c.Caption = "Parent"
                Case "item_set_sequence"
                    c.Visible = True
                    c.Caption = "Sequence"
                Case "item_set_colour"
                    c.Visible = True
                    c.Caption = "Colour"
            End Select
        Next
    End Sub
    Private Sub gvItemSet_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvItemSet.CustomDrawCell
        ' Negative handles such as the auto-filter row are skipped. Color.FromName gives a colour
        ' with all ARGB parts zero when the name is not a known colour.
        If e.RowHandle >= 0 AndAlso e.Column.FieldName = "item_set_colour" AndAlso e.CellValue <> "" Then
            e.Appearance.BackColor = Color.FromName(e.CellValue)
        End If
    End Sub
    Private Sub gvItemSet_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvItemSet.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            ' Shows 1-based row numbers, so handle 0 displays as 1; negative handles keep the
            ' default text.
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    Private Sub gvItemSetItem_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvItemSetItem.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
    Private Sub frmItemSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        ' clear runs before the tables are created so the editors start in New mode with empty
        ' selection fields.
        clear()

        ' New tables are made on each load but only registered when the dataset lacks that name;
        ' the populate methods handle the other case by swapping.
        itemSetDT = New DataTable("item_set")
        If Not Welsalix3xDataSet.Tables.Contains("item_set") Then
            Welsalix3xDataSet.Tables.Add(itemSetDT)
        End If

        itemSetItemDT = New DataTable("item_set_item")
        If Not Welsalix3xDataSet.Tables.Contains("item_set_item") Then
            Welsalix3xDataSet.Tables.Add(itemSetItemDT)
        End If
        populateItemSetGrid()
        populateParent()
        populateColorCbo(cboColour)
        btnNew.Text = "New"
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    Private Sub gvItemSet_Click(sender As Object, e As EventArgs) Handles gvItemSet.Click
        Dim setName As String
        ' Reads the focused row, so the guard only checks that some row is selected before copying
        ' its values.
        If gvItemSet.SelectedRowsCount > 0 Then
            Dim selectedRow As DataRow = gvItemSet.GetDataRow(gvItemSet.FocusedRowHandle)
            'load item detail
            'basic info
            currentItemSetUUID = selectedRow("itemsetuuid")
            selectedItemuuid = selectedRow("itemuuid")
            selectedItemcode = inventory3x_cls.getItemCode(selectedItemuuid)
            txtSetName.Text = selectedRow("setname")
            selectedItemPriceuuid = selectedRow("priceuuid")
            cboColour.Text = selectedRow("item_set_colour")
            ' Converted from the sequence text, which the query coalesces to 0 when null.
            nudSequence.Value = selectedRow("item_set_sequence").ToString
            setName = selectedRow("status").tostring
            txtCorresItem.Text = selectedItemcode
            ' Any status other than "Active" maps to the second status entry.
            If setName = "Active" Then
                cboSetStatus.SelectedIndex = 0
            Else
                cboSetStatus.SelectedIndex = 1
            End If
            ' ToString turns a DBNull parent into "", which matches the blank row added in
            ' populateParent.
            cboSetParent.SelectedValue = selectedRow("parentuuid").ToString
            populateItemSetItem(currentItemSetUUID)
            btnItemList.Enabled = True
            txtSetName.ReadOnly = False
            btnDelete.Enabled = True
            btnNew.Text = "Update"
        End If

    End Sub
    ''' <summary>
    ''' Fills the lower grid with the member items of one set, reusing the table-swap pattern of
    ''' populateItemSetGrid.
    ''' </summary>
    Private Sub populateItemSetItem(ByVal setuuid As String)
        gcItemSetItem.DataSource = Nothing
        gvItemSetItem.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("item_set_item") Then
            Welsalix3xDataSet.Tables.Remove("item_set_item")
            Welsalix3xDataSet.Tables.Add(itemSetItemDT)
        End If
        Dim query As String = ""
        ' Rows with offline = 3 are left out, and the not-null test drops the join row of a set
        ' without members, so an empty set shows no rows; a null qty shows as 1.
        query = "Select i.itemcode, i.itemdesc, COALESCE(iseti.qty, 1) As qty" & _
            " From item_set iset Left Join item_set_item iseti On iset.itemsetuuid = iseti.itemsetuuid Left Join inventoryitem i On iseti.itemuuid = i.itemuuid" & _
            " where  iset.companyid=@companyid and iset.itemsetuuid=@setuuid and iseti.offline !=3 and i.itemuuid is not null"

        Dim iAdp As SqlDataAdapter = getAdp(query)
        iAdp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' A Nothing key is sent as "", which matches no set and leaves the grid empty.
        iAdp.SelectCommand.Parameters.AddWithValue("@setuuid", If(setuuid, ""))
        itemSetItemDT.Clear()
        iAdp.Fill(itemSetItemDT)
        gcItemSetItem.DataSource = Welsalix3xDataSet.Tables("item_set_item").DefaultView
        gcItemSetItem.RefreshDataSource()
        gvItemSetItem.RefreshData()
        gvItemSetItem.OptionsView.ShowAutoFilterRow = True

        Dim c As GridColumn
        For Each c In gvItemSetItem.Columns
            c.Visible = False
            c.OptionsColumn.ShowInCustomizationForm = False
            Select Case c.FieldName
                Case "itemcode"
                    c.Visible = True
                    c.Caption = "Item"
                Case "qty"
                    c.Visible = True
                    c.Caption = "qty"
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Returns the form to New mode and empties the selection fields; the status combo and member
    ''' grid keep their contents.
    ''' </summary>
    Private Sub clear()
        txtCorresItem.text = ""
        txtSetName.text = ""
        txtCorresItem.ReadOnly = True
        txtSetName.ReadOnly = True
        btnItemList.Enabled = False
        cboSetParent.SelectedIndex = -1
        selectedItemuuid = ""
        selectedItemcode = ""
        selectedItemPriceuuid = ""
        currentItemSetUUID = ""
        cboColour.Text = ""
        nudSequence.Value = 0
        btnNew.Text = "New"
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If selectedItemuuid <> "" Then
            ' The item editor is loaded with the item's selling price key before it opens, with
            ' its name and on-hand fields locked.
            Dim itemPriceuuid As String = inventory3x_cls.getSelllingPriceUUID(selectedItemuuid)
            frmItem3x.selectedItemPriceuuid = itemPriceuuid
            frmItem3x.loaditem(Nothing, selectedItemuuid, itemPriceuuid, Nothing)
            With frmItem3x
                .txtItemName.Enabled = False
                .txtItemName.ReadOnly = True
                .tsBtnSave.Enabled = True
                .txtonHand.ReadOnly = True
            End With
            frmItem3x.ShowDialog()
        Else
            MsgBox("No corresponding item selected")
        End If
    End Sub

    Private Sub cboColour_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboColour.DrawItem
        Dim g As Graphics = e.Graphics
        Dim rcItem As Rectangle = e.Bounds
        ' Index -1 is raised for the empty edit area and is skipped. DrawItem fires only when the
        ' combo uses an owner-draw mode.
        If e.Index >= 0 Then
            Dim colourStr As String = CType(sender, ComboBox).Items(e.Index).ToString
            Dim fnt As New Font("Arial", 9, FontStyle.Regular)
            Dim cl As Color = Color.FromName(colourStr)
            Dim sBrush As Brush = New SolidBrush(cl)
            g.DrawString(colourStr, fnt, Brushes.Black, rcItem.X, rcItem.Top)
            ' The swatch starts 110 pixels right of the item's left edge, leaving the colour name
            ' readable on the left.
            g.FillRectangle(sBrush, rcItem.X + 110, rcItem.Y + 5, rcItem.Width - 10, rcItem.Height - 10)
        End If
    End Sub


    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub

        If currentItemSetUUID <> "" Then
            Dim response As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected set.", MsgBoxStyle.YesNo)
            If response = MsgBoxResult.Yes Then
                ' Deletion goes ahead only if isSetTransacted returns False for the loaded set.
                If isSetTransacted(currentItemSetUUID) = False Then 'set not transacted or synced
                    Dim cmd As SqlCommand = getCmd()
                    cmd.Connection.Open()
                    ' Both deletes share one command and its parameter. The set row is removed
                    ' first, then its member rows.
                    cmd.Parameters.AddWithValue("@itemsetuuid", currentItemSetUUID)
                    Dim query As String = ""
                    query = "delete from item_set where itemsetuuid = @itemsetuuid;"
                    cmd.CommandText = query
                    cmd.ExecuteNonQuery()

                    query = "delete from item_set_item where itemsetuuid = @itemsetuuid;"
                    cmd.CommandText = query
                    cmd.ExecuteNonQuery()
                    cmd.Connection.Close()
                    ' The grid is refreshed before clear, so the deleted set is gone from the list
                    ' when the editors reset.
                    populateItemSetGrid()
                    MsgBox("Item set deleted successfully")
                    clear()
                Else
                    MsgBox("Item set transacted/synced cannot be deleted.")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the set must not be deleted. The set's offline flag must equal exactly 1;
    ''' null counts as 0, so 0, 2 or null all mark it transacted.
    ''' </summary>
    Private Function isSetTransacted(ByVal ItemSetUUID As String) As Boolean
        Dim transacted As Boolean = False
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim query As String = ""
        Dim offline As Integer
        query = "select Coalesce(offline,0) as offline from item_set where itemsetuuid = @itemsetuuid;"
        cmd.CommandText = query
        cmd.Parameters.AddWithValue("@itemsetuuid", If(ItemSetUUID, ""))
        ' Val turns the scalar into a number, so a flag of 1 passes and anything else sets
        ' transacted.
        offline = Val(cmd.ExecuteScalar)
        If offline <> 1 Then transacted = True
        ' The second check counts point-of-sale detail rows for the form's corresponding item that
        ' carry a set id above 0; it runs only when an item is selected.
        If transacted = False AndAlso selectedItemuuid <> "" Then
            query = "select count(posuuid) from posdetail where itemuuid = @itemuuid and setid > 0 ;"
            cmd.CommandText = query
            cmd.Parameters.AddWithValue("@itemuuid", selectedItemuuid)
            Dim transactedSet As Integer = 0
            ' If this count query throws, transactedSet stays 0, so only the offline flag decides
            ' the result.
            Try
                transactedSet = cmd.ExecuteScalar
            Catch ex As Exception

            End Try
            If transactedSet > 0 Then transacted = True 'set transactions exists
        End If
        cmd.Connection.Close()
        Return transacted
    End Function

    Private Sub btnAddItem_Click(sender As Object, e As EventArgs) Handles btnAddItem.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        ' Passes the corresponding item to the tool form. After it closes, the member grid is
        ' reloaded for the current set.
        frmItemSetTool.selectedItemuuid = selectedItemuuid
        frmItemSetTool.itemName = selectedItemcode
        frmItemSetTool.ShowDialog()
        populateItemSetItem(currentItemSetUUID)
    End Sub

    Private Sub gcItemSet_Click(sender As Object, e As EventArgs) Handles gcItemSet.Click

    End Sub

    Private Sub frmItemSet3x_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Runs on Shown, after Load has filled the grid. Rows are scanned in view order, the first
        ' match is focused and loaded like a grid click, with ToString applied so null columns
        ' become "".
        If preloadSetuuid <> "" Then
            For i = 0 To gvItemSet.RowCount - 1
                Dim selectedRow As DataRow = gvItemSet.GetDataRow(i)
                If selectedRow("itemsetuuid") = preloadSetuuid Then
                    gvItemSet.SelectRow(i)
                    gvItemSet.FocusedRowHandle = i
                    Dim setName As String
                    currentItemSetUUID = selectedRow("itemsetuuid").ToString
                    selectedItemuuid = selectedRow("itemuuid").ToString
                    selectedItemcode = inventory3x_cls.getItemCode(selectedItemuuid)
                    txtSetName.Text = selectedRow("setname").ToString
                    selectedItemPriceuuid = selectedRow("priceuuid").ToString
                    cboColour.Text = selectedRow("item_set_colour").ToString
                    nudSequence.Value = selectedRow("item_set_sequence").ToString
                    setName = selectedRow("status").ToString
                    txtCorresItem.Text = selectedItemcode
                    If setName = "Active" Then
                        cboSetStatus.SelectedIndex = 0
                    Else
                        cboSetStatus.SelectedIndex = 1
                    End If
                    cboSetParent.SelectedValue = selectedRow("parentuuid").ToString
                    populateItemSetItem(currentItemSetUUID)
                    btnItemList.Enabled = True
                    txtSetName.ReadOnly = False
                    btnDelete.Enabled = True
                    btnNew.Text = "Update"
                    ' Stops at the first matching row, so only one set is loaded even if the key
                    ' repeats.
                    Exit For
                End If
            Next
        End If
    End Sub
End Class
