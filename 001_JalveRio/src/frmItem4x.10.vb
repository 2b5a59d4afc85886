' Supplies part of the item form: the Option region fills a searchable lookup of option groups,
' lays out the option grid gvopt, writes its rows to item_group_item and offers right-click menus
' for new rows and default options. The Price Page region loads an item's price rows into gvPrice,
' with lookup editors for member category and payment type. Text handlers keep txtProfit at price
' minus cost, and the account-code button reloads the GL lookups after its dialog closes. Every
' grid and lookup layout first hides all generated columns and then reshows known field names, so
' column setup must run after data binding.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports ixlavel.tsql_mysql

Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form


#Region "Option"
    ''' <summary>
    ''' Reloads the option grid for the selected item through loadOptionGrid, then rebuilds the
    ''' leOption lookup from the company's option groups, so calling it again refreshes both after a
    ''' database change.
    ''' </summary>
    Private Function optionPage(ByVal removeControls As Boolean)
        loadOptionGrid(selectedItemuuid)

        'create the columns
        Dim iExtra As DevExpress.XtraGrid.Columns.GridColumn
        Dim cmdTextExtra As String
        Dim dt2 As New DataTable
        ' The "is null" branch is needed because a NULL offline makes "!= '3'" unknown rather than
        ' true, and those rows would otherwise drop out; only rows flagged '3' are excluded. The
        ' sequence/name order is later overridden in the popup by the ascending sort set on
        ' groupname.
        cmdTextExtra = "Select ig.itemgroupuuid, ig.groupname, ig.price, ig.sequence, ig.item_group_category_uuid, c.item_group_category_name From item_group ig Left Join item_group_category c On c.item_group_category_uuid = ig.item_group_category_uuid where ig.companyid = '" & WELSALIX3x.companyid & "' and (ig.offline != '3' or ig.offline is null) order by ig.sequence, ig.groupname"
        ' The SQL text goes through t_my_select before it reaches the adapter, as every other
        ' statement in this form does before execution.
        cmdTextExtra = t_my_select(cmdTextExtra)
        Dim adpTextExtra As SqlClient.SqlDataAdapter = modGlobals.getAdp(cmdTextExtra)
        adpTextExtra.Fill(dt2)
        With leOption
            ' The lookup is detached before the new table is attached, so each call binds freshly
            ' to dt2.
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt2
            .Properties.DisplayMember = "groupname"
            .Properties.ValueMember = "itemgroupuuid"
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.PopupFormSize = New Size(500, 300)
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = TextEditStyles.Standard
            ' PopulateViewColumns builds the popup's columns from dt2; it must follow the
            ' DataSource assignment, or the loop below would find no columns to caption.
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            ' Typed text that matches no groupname is kept as the editor's value instead of being
            ' rejected.
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.View.OptionsView.ShowAutoFilterRow = True
        End With
        ' Every popup column starts hidden; only name, price and category name are shown, so
        ' itemgroupuuid stays as the hidden value member.
        For Each iExtra In leOption.Properties.View.Columns
            iExtra.Visible = False
            Select Case iExtra.FieldName
                Case "groupname"
                    iExtra.Caption = "Option Name"
                    iExtra.Visible = True
                    iExtra.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "price"
                    iExtra.Caption = "Price"
                    iExtra.Visible = True
                Case "item_group_category_name"
                    iExtra.Caption = "Option Category"
                    iExtra.Visible = True
            End Select
        Next

    End Function

    ''' <summary>
    ''' Applies the hide-then-show pattern to gvopt: unknown fields are hidden and kept out of the
    ''' column chooser, and six known fields get captions, with itemgroupuuid left hidden.
    ''' </summary>
    Private Sub layoutOptionsGV()
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        For Each col In gvopt.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "itemgroupuuid"
                    col.Visible = False
                    col.OptionsColumn.ShowInCustomizationForm = False
                Case "groupname"
                    col.Visible = True
                    col.Caption = "Group Name"
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "price"
                    col.Visible = True
                    col.Caption = "Price"
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    ' "n2" shows two decimals with group separators, e.g. a price of 1234.5
                    ' displays as 1,234.50.
                    col.DisplayFormat.FormatString = "n2"
                Case "used"
                    col.Visible = True
                    col.Caption = "Used"
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "sequence"
                    col.Visible = True
                    col.Caption = "Seq"
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "item_group_category_uuid"
                    col.Visible = True
                    col.Caption = "Category"
                    ' Category is visible but left out of the customization form, so users cannot
                    ' pick it back in from the column chooser if they hide it.
                    col.OptionsColumn.ShowInCustomizationForm = False
            End Select
        Next
    End Sub

    Private Sub btnNewOptions_Click(sender As Object, e As EventArgs)
        ' Takes the itemgroupuuid of the first selected gvopt row; a blank id marks a row not yet
        ' saved, which cannot be assigned to the item.
        Dim optionuuid As String = gvopt.GetDataRow(gvopt.GetSelectedRows(0))("itemgroupuuid").ToString
        If optionuuid = "" Then
            MsgBox("Please save this option before assignment")
            Exit Sub
        End If
        ' addItemOption's result is read as a flag: 1 means the option is already linked and
        ' nothing was added, and any other value is reported as success.
        Dim kq As Integer = inventory3x_cls.addItemOption(item.itemuuid, optionuuid)
        If kq = 1 Then
            MsgBox("Option exist, add failed.")
            Exit Sub
        Else
            MsgBox("Option added.")
        End If
        ' Controls.Find searches all nested children of the tab by name and the first match is
        ' refilled, so the list shows the new assignment.
        inv_frm_cls.populateOptionsDataGrid(tabItemInfoExtra.Controls.Find("dgwItemOptionsList", True)(0), item.itemuuid)
    End Sub

    Private Sub btnRemoveOption_Click(sender As Object, e As EventArgs)
        Dim itemOptionList As DataGridView = tabItemInfoExtra.Controls.Find("dgwItemOptionsList", True)(0)
        ' The link id is read by position from the fourth cell (index 3) of the current row, so
        ' that column order in dgwItemOptionsList must not change.
        Dim selectedoptionuuid As String = itemOptionList.Item(3, itemOptionList.CurrentRow.Index).Value.ToString
        If selectedoptionuuid <> "" Then
            inventory3x_cls.removeItemOption(selectedoptionuuid)
            MsgBox("Option removed.")
        End If

        ' The list is reloaded even when nothing was removed.
        inv_frm_cls.populateOptionsDataGrid(itemOptionList, item.itemuuid)
    End Sub

    Private Sub gvopt_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvopt.CustomDrawRowIndicator
        ' Data rows have handles from 0 upward and show 1-based numbers (handle 0 shows "1");
        ' group rows and the new-item row have negative handles and get no number.
        If e.RowHandle > -1 Then e.Info.DisplayText = e.RowHandle + 1
    End Sub

    ''' <summary>
    ''' Builds a new two-entry context menu on each right-click and shows it at the click point
    ''' relative to the clicked control.
    ''' </summary>
    Private Sub dgwOptionlist_MouseClick(sender As Object, e As MouseEventArgs)
        Dim menuitem As ToolStripItem
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim menuStrip As New ContextMenuStrip
            menuitem = menuStrip.Items.Add("Set as Default Option")
            menuitem.Tag = "Set as Default Option"
            AddHandler menuitem.Click, AddressOf btnSetDefaultOption_Click
            menuitem = menuStrip.Items.Add("Clear Default Option")
            menuitem.Tag = "Clear Default Option"
            AddHandler menuitem.Click, AddressOf le
            menuStrip.Show(sender, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Writes every gvopt row to item_group_item over one open command: rows with a blank
    ''' igroupuuid are inserted with a fresh GUID, and existing links only have their default flag
    ''' updated.
    ''' </summary>
    Private Sub updateOptionList()
        Dim MyCmd As SqlClient.SqlCommand = getCmd()
        MyCmd.Connection.Open()
        Dim cmdText As String
        Dim row As DataRow
        Dim i As Integer
        ' The loop index is passed as a row handle, which matches rows 0 to RowCount-1 while the
        ' view is not grouped.
        For i = 0 To gvopt.RowCount - 1
            row = gvopt.GetDataRow(i)
            ' Each row must carry igroupuuid, itemgroupuuid and default columns; a missing column
            ' makes the DataRow indexer throw.
            Dim igroupuuid As String = row("igroupuuid").ToString
            Dim itemgroupuuid As String = row("itemgroupuuid").ToString
            ' Only the exact text "Yes" becomes '1'; blank, "No" or anything else stores '0'.
            Dim default_option As String = If(row("default").ToString = "Yes", "1", "0")
            Dim itemuuid As String = selectedItemuuid
            cmdText = ""
            ' The same command object is reused for every row, so its parameters are cleared to
            ' stop earlier values from being added twice.
            MyCmd.Parameters.Clear()
            If igroupuuid = "" Then
                igroupuuid = Guid.NewGuid.ToString
                ' Inserted links are written with optional '1' and offline '1', and take itemuuid
                ' from selectedItemuuid rather than from the row. Example: a new row with default
                ' "Yes" is inserted under a new GUID with [default] = '1'.
                cmdText = "insert into item_group_item (companyid, itemuuid, igroupuuid, item_groupuuid, optional, [default], offline) values (" & WELSALIX3x.companyid & ", @itemuuid, @igroupuuid, @itemgroupuuid, '1', @default_option, '1')"
                MyCmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                MyCmd.Parameters.AddWithValue("@itemgroupuuid", itemgroupuuid)
            Else
                ' Updates set offline to '2' along with the new default flag.
                cmdText = "update item_group_item set [default] = @default_option, offline = '2' where igroupuuid = @igroupuuid;"
            End If
            ' Both statements use @igroupuuid and @default_option, so these are added after the
            ' branch; the insert-only parameters are added inside it.
            MyCmd.Parameters.AddWithValue("@igroupuuid", igroupuuid)
            MyCmd.Parameters.AddWithValue("@default_option", default_option)
            cmdText = t_my_insert(cmdText)
            MyCmd.CommandText = cmdText
            MyCmd.ExecuteNonQuery()
        Next
        MyCmd.Connection.Close()
    End Sub

    Private Sub btnSetDefaultOption_Click(sender As Object, e As EventArgs)
        ' Acts on the focused row; a row with no igroupuuid has no saved link, so no update runs
        ' for it.
        Dim igroupuuid As String = Convert.ToString(gvopt.GetFocusedRowCellValue("igroupuuid"))
        If igroupuuid <> "" Then
            Dim MyCmd As SqlClient.SqlCommand = getCmd()
            MyCmd.Connection.Open()
            ' Only this link's flag is set to '1'; other links of the same item keep their current
            ' default value.
            MyCmd.CommandText = "update item_group_item set [default] = '1', offline = '2' where igroupuuid = @igroupuuid;"
            MyCmd.CommandText = t_my_insert(MyCmd.CommandText)
            MyCmd.Parameters.AddWithValue("@igroupuuid", igroupuuid)
            MyCmd.ExecuteNonQuery()
            MyCmd.Connection.Close()
        End If
        ' The option page is reloaded whether or not an update ran.
        optionPage(False)
    End Sub

    Private Sub newOption_Click(sender As Object, e As EventArgs)
        ' The added row starts with a blank igroupuuid, which updateOptionList treats as an
        ' insert.
        gvopt.AddNewRow()
    End Sub

    ''' <summary>
    ''' Right-clicking the option grid shows a one-entry menu that adds a blank row to gvopt.
    ''' </summary>
    Private Sub gcopt_MouseClick(sender As Object, e As MouseEventArgs) Handles gcopt.MouseClick
        Dim menuitem As ToolStripItem
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim menuStrip As New ContextMenuStrip
            menuitem = menuStrip.Items.Add("New Option")
            menuitem.Tag = "New Option"
            AddHandler menuitem.Click, AddressOf newOption_Click

            menuStrip.Show(sender, e.X, e.Y)
        End If
    End Sub
#End Region

#Region "Add Account Code"
    ''' <summary>
    ''' Blocks creating an account code while the expired flag is set; otherwise shows the new-code
    ''' dialog and then reloads the four GL lookups so a code created there can be chosen.
    ''' </summary>
    Private Sub btnNewAccountCode_Click(sender As Object, e As EventArgs) Handles btnNewAccountCode.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' My.Forms returns a shared default instance whose fields persist between openings, so
        ' acccode is reset to Nothing before each showing.
        Dim account_frm As frmAccNewAccountCode = My.Forms.frmAccNewAccountCode
        account_frm.acccode = Nothing
        account_frm.ShowDialog()

        ' The accounting helper is built from the admin server settings only after the modal
        ' dialog has closed, so the reload sees what the dialog saved.
        Dim acccls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        acccls.populateGLAccLE(leSalesGL, "") 'populate the accounting
        acccls.populateGLAccLE(lePurchaseGL, "")
        acccls.populateGLAccLE(leCogGL, "")
        acccls.populateGLAccLE(gleTaxGL, "")
    End Sub
#End Region
#Region "Price textbox auto change to accounting.profit"
    ''' <summary>
    ''' Val reads the leading number and ignores the rest, so "abc" gives 0 and "12kg" gives 12. A
    ''' zero or blank cost clears the profit; otherwise price "12.5" and cost "8" give "4.50".
    ''' </summary>
    Private Sub txtcost_TextChanged(sender As Object, e As EventArgs) Handles txtcost.TextChanged
        If Val(txtcost.Text) = 0 Then
            txtProfit.Text = ""
        Else
            txtProfit.Text = (Val(txtItemPrice.Text) - Val(txtcost.Text)).ToString("0.00")
        End If
    End Sub

    ''' <summary>
    ''' Repeats the cost handler's calculation so editing either box refreshes the profit.
    ''' </summary>
    Private Sub txtItemPrice_TextChanged(sender As Object, e As EventArgs) Handles txtItemPrice.TextChanged
        If Val(txtcost.Text) = 0 Then
            txtProfit.Text = ""
        Else
            txtProfit.Text = (Val(txtItemPrice.Text) - Val(txtcost.Text)).ToString("0.00")
        End If
    End Sub
#End Region

#Region "Price Page"
    ''' <summary>
    ''' Loads the item's price rows into the read-only gvPrice and attaches lookup and time editors
    ''' to their columns; prices are edited elsewhere, as the view caption tells the user.
    ''' </summary>
    Private Sub populatePricesGV(ByVal itemuuid As String, ByVal locuuid As String, ByVal selectedItemPriceuuid As String)
        Dim defRepItemLE As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Dim clCol As LookUpColumnInfo
        Dim col As GridColumn
        Dim cmdText As String
        Dim dtm As DataTable
        Dim adpm As SqlClient.SqlDataAdapter
        Dim dtmem As DataTable

        ' unit_price: when qty is below qtyto the price is kept, else a qty above 1 divides it,
        ' else it is kept. Example: price 30 with qty 3 and qtyto 0 gives 10; qty 1 and qtyto 5
        ' gives 30. Null effective dates fall back to the literal text 1999-01-01, because digits
        ' and hyphens are not date specifiers in ToString; CONVERT style 20 returns yyyy-mm-dd
        ' hh:mi:ss text. Left joins keep prices that lack a member category, unit, currency,
        ' schedule or location, and rows with an empty or null offline are kept.
        cmdText = "Select m.category_desc, price_title, coalesce(pricecode, '') as pricecode,  p.allcategory, p.priceuuid, p.itemuuid, c.code, p.price, p.cost, p.average_cost, p.selling_unit, p.qty, p.qtyto, p.pricechangeable, case when p.qty < p.qtyto then p.price " & _
        " when p.qty > 1 then p.price / p.qty " & _
        " else p.price end as unit_price, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.membership_category_uuid, p.allbranch, il.locname, p.costtype, CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & Date.Now.ToString("1999-01-01") & "'),20) as effective_fr," & _
        "CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & Date.Now.ToString("1999-01-01") & "'),20) as effective_to, p.sales_agent_comm_entitle, unit.unitname, p.locuuid, coalesce(p.min_qty, 0) as min_qty, p.qty_change, coalesce(p.time_from, '1900-01-01 00:00:00') as time_from, coalesce(p.time_to, '1900-01-01 00:00:00') as time_to, COALESCE(p.promo_time_type, '') as promo_time_type, membership_fixprice, membership_fixprice_enable, coalesce(effective_weekdays, '') as effective_weekdays, coalesce(spd.payment_type_id, 0) as payment_type_id, coalesce(spd.initiate_actuuid, '') as initiate_actuuid, coalesce(expired_actuuid, '') as expired_actuuid, coalesce(spd.day, 0) as recurday, coalesce(spd.month, 0) as recurmonth " & _
        "From itemprice p Left Join membership_category m On p.membership_category_uuid = m.membership_category_uuid Left Join unit On p.selling_unit = unit.unituuid Left Join currencies c On p.currency = c.currencies_id left join schedule_pay_date spd on spd.priceuuid = p.priceuuid left join inventorylocation il on p.locuuid = il.locuuid where p.itemuuid=@itemuuid" & _
        " and (p.offline !=3 or p.offline='' or p.offline is null);"
        cmdText = t_my_select(cmdText)
        dtm = New DataTable
        adpm = getAdp(cmdText)
        adpm.SelectCommand.Parameters.AddWithValue("@itemuuid", itemuuid)
        adpm.Fill(dtm)
        ' Binding the DefaultView and then refreshing both control and view makes a reload replace
        ' the rows already shown.
        gcPrice.DataSource = dtm.DefaultView
        gcPrice.RefreshDataSource()
        gvPrice.RefreshData()
        gcPrice.UseEmbeddedNavigator = True
        With gvPrice
            .OptionsBehavior.AllowAddRows = False
            .OptionsBehavior.AllowDeleteRows = False
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "(Select a price to edit properties.)"
            ' Adding, deleting and in-grid editing are all switched off, so the grid only displays
            ' and selects prices.
            .OptionsBehavior.Editable = False
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With

        ' Payment types become the lookup editor for payment_type_id, showing the name while the
        ' cell holds the numeric id.
        cmdText = "Select payment_type_id, [name] from payment_type order by [name]"
        cmdText = t_my_select(cmdText)
        dtmem = New DataTable
        adpm = getAdp(cmdText)
        adpm.Fill(dtmem)
        dtmem.TableName = "payment_type"
        Dim defRepItemLE3 As New RepositoryItemLookUpEdit
        With defRepItemLE3
            .DataSource = dtmem
            .DisplayMember = "name"
            .ValueMember = "payment_type_id"
            ' PopulateColumns must come after DataSource so the loop below has columns to hide and
            ' caption.
            .PopulateColumns()
            .NullText = ""
            For Each clCol In (.Columns)
                clCol.Visible = False
                Select Case clCol.FieldName
                    Case "name"
                        clCol.Visible = True
                        clCol.Caption = "Payment Type"
                    Case "payment_type_id"
                        clCol.Visible = False
                        clCol.Caption = "payment_type_id"
                End Select
            Next

            .PopupWidth = 300
        End With

        ' Membership categories become the lookup for membership_category_uuid, showing
        ' category_desc while the cell holds the uuid.
        cmdText = "Select membership_category_uuid, category_desc From membership_category order by category_desc"
        dtmem = New DataTable
        adpm = getAdp(cmdText)
        adpm.Fill(dtmem)
        dtmem.TableName = "membership_category"
        defRepItemLE = New RepositoryItemLookUpEdit
        With defRepItemLE
            .DataSource = dtmem
            .DisplayMember = "category_desc"
            .ValueMember = "membership_category_uuid"
            .PopulateColumns()
            .NullText = ""
            For Each clCol In (.Columns)
                clCol.Visible = False
                Select Case clCol.FieldName
                    Case "category_desc"
                        clCol.Visible = True
                        clCol.Caption = "category_desc"
                    Case "membership_category_uuid"
                        clCol.Visible = False
                        clCol.Caption = "membership_category_uuid"
                End Select
            Next

            .PopupWidth = 300
        End With

        ' Time columns use separate 12-hour editors; with the mask also used as display format, a
        ' stored 14:05 shows as "02:05 PM".
        Dim repItemTime3_timeFr = New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit

        repItemTime3_timeFr.Mask.EditMask = "hh:mm tt"
        repItemTime3_timeFr.Mask.UseMaskAsDisplayFormat = True
        Dim repItemTime3_timeTo = New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit

        repItemTime3_timeTo.Mask.EditMask = "hh:mm tt"
        repItemTime3_timeTo.Mask.UseMaskAsDisplayFormat = True

        ' Unknown fields are hidden and kept out of the chooser, and listed fields stay
        ' selectable. VisibleIndex 0 to 5 orders the visible ones as Member, Unit Price, Time
        ' Type, From, To, Changable.
        For Each col In gvPrice.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "membership_category_uuid"
                    col.Visible = True
                    col.Caption = "Member"
                    ' A lookup is registered with gcPrice and attached only when its column exists
                    ' in the loaded table.
                    gcPrice.RepositoryItems.Add(defRepItemLE)
                    col.ColumnEdit = defRepItemLE
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.VisibleIndex = 0
                Case "price_title"
                    col.Visible = False
                    col.Caption = "Title"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "pricecode"
                    col.Visible = False
                    col.Caption = "Price Code"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "unit_price"
                    col.Visible = True
                    col.Caption = "Unit Price"
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    col.DisplayFormat.FormatString = "n2"
                    col.VisibleIndex = 1
                Case "up_net"
                    col.Visible = False
                    col.Caption = "Net"
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    col.DisplayFormat.FormatString = "n2"
                Case "promo_time_type"
                    col.Visible = True
                    col.Caption = "Time Type"
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.VisibleIndex = 2
                Case "effective_fr"
                    col.Visible = True
                    col.Caption = "From"
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.VisibleIndex = 3
                Case "effective_to"
                    col.Visible = True
                    col.Caption = "To"
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.VisibleIndex = 4
                Case "time_from"
                    col.Visible = False
                    col.Caption = "Time Fr"
                    col.ColumnEdit = repItemTime3_timeFr
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "time_to"
                    col.Visible = False
                    col.Caption = "Time To"
                    col.ColumnEdit = repItemTime3_timeTo
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "payment_type_id"
                    col.Visible = False
                    col.Caption = "Recurrence Type"
                    gcPrice.RepositoryItems.Add(defRepItemLE3)
                    col.ColumnEdit = defRepItemLE3
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "pricechangeable"
                    col.Visible = True
                    col.Caption = "Changable"
                    col.VisibleIndex = 5
            End Select
        Next

        ' The saved layout is applied after the defaults above, so whatever it restores replaces
        ' them.
        Dim cls As New clsLayoutSetting(SettingLoc)
        cls.loadSetting(gvPrice, clsLayoutSetting.GridName.ItemPrice)

        ' When this permission is granted, no column can be shown or hidden by the user, including
        ' those left selectable above.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each col In gvPrice.Columns
                col.OptionsColumn.AllowShowHide = False
            Next
        End If

    End Sub
#End Region

End Class
