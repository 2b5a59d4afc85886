' Event handlers for an inventory grid form built on a DevExpress GridView (GridView1), where most
' actions work on the selected rows' itemuuid values. A right-click on the grid builds a new
' permission-aware context menu that sends each choice to a separate click handler. Menu and
' toolbar handlers open other dialogs or reports, often after checking the shared expired flag or
' the current selection. When a dialog closes, several handlers call populateStocksStr with five
' empty strings to reload the grid. itemExtraInfo builds an info panel in code, stacking labels
' and grids in SplitContainer4.Panel2.
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraEditors
Imports ixlavel.WelsalixOnline
Imports System.Drawing.Printing
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Partial Public Class frmInventory4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recalculates the grid's summaries on every selection change, so the summary values follow
    ''' the rows the user has picked.
    ''' </summary>
    Private Sub gvContact_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles GridView1.SelectionChanged
        GridView1.UpdateSummary()
    End Sub
    ''' <summary>
    ''' Shared click target for context-menu items that route by Tag rather than by handler; of the
    ''' items built here, only "Edit Item" points at it, and it calls editItem.
    ''' </summary>
    Private Sub rightclick_menu(sender As Object, e As EventArgs)
        Dim tag = DirectCast(sender, ToolStripItem).Tag

        If tag = "Edit Item" Then editItem()
    End Sub

    ''' <summary>
    ''' Builds a new ContextMenuStrip on every right-click, so handlers are attached to new items
    ''' each time rather than piling up on old ones. Items are shown at the click point relative to
    ''' GridControl1.
    ''' </summary>
    Private Sub GridControl1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GridControl1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim contextMenuStrip1 As New ContextMenuStrip()

            Dim EditItem = contextMenuStrip1.Items.Add("Edit Item")
            EditItem.Tag = "Edit Item"
            AddHandler EditItem.Click, AddressOf rightclick_menu
            ' Edit and Delete use "disable" permissions, so a True result greys the item out.
            ' Adjust and Stock Adjustment below use positive permissions, where False greys it
            ' out.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item) Then EditItem.Enabled = False Else EditItem.Enabled = True

            Dim DeleteItem = contextMenuStrip1.Items.Add("Delete Item")
            DeleteItem.Tag = "Delete Item"
            AddHandler DeleteItem.Click, AddressOf DeleteItem_Click
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_item) Then DeleteItem.Enabled = False Else DeleteItem.Enabled = True

            contextMenuStrip1.Items.Add(New ToolStripSeparator)

            Dim Adjust = contextMenuStrip1.Items.Add("Adjust")
            Adjust.Tag = "Adjust"
            AddHandler Adjust.Click, AddressOf Adjust_Click
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Adjustment) = False Then Adjust.Enabled = False Else Adjust.Enabled = True

            Dim StockAdjustment = contextMenuStrip1.Items.Add("Stock Adjustment")
            StockAdjustment.Tag = "Stock Adjustment"
            AddHandler StockAdjustment.Click, AddressOf Adjustment_Click
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Adjustment_btn) = False Then StockAdjustment.Enabled = False Else StockAdjustment.Enabled = True

            ' Serial List, Repopulate On Hand, Batch, Transactions, Items In The Set, Activate and
            ' Reset Columns have no permission check and are always enabled.
            Dim Serial = contextMenuStrip1.Items.Add("Serial List")
            Serial.Tag = "Serial List"
            AddHandler Serial.Click, AddressOf BarcodeList_Click

            Dim repop = contextMenuStrip1.Items.Add("Repopulate On Hand")
            repop.Tag = "Repopulate On Hand"
            AddHandler repop.Click, AddressOf RepopulateOnHand_Click

            contextMenuStrip1.Items.Add(New ToolStripSeparator)

            Dim Batch = contextMenuStrip1.Items.Add("Batch")
            Batch.Tag = "Batch"
            AddHandler Batch.Click, AddressOf Batch_Click

            Dim iTransactions = contextMenuStrip1.Items.Add("Transactions")
            iTransactions.Tag = "Transactions"
            AddHandler iTransactions.Click, AddressOf Transactions_Click

            Dim ItemsInTheSet = contextMenuStrip1.Items.Add("Items In The Set")
            ItemsInTheSet.Tag = "Items In The Set"
            AddHandler ItemsInTheSet.Click, AddressOf ItemsInThisSet_Click

            Dim activate = contextMenuStrip1.Items.Add("Activate")
            activate.Tag = "Activate"
            AddHandler activate.Click, AddressOf ActivateItem_Click

            contextMenuStrip1.Items.Add(New ToolStripSeparator)
            Dim resetColumns = contextMenuStrip1.Items.Add("Reset Columns")
            resetColumns.Tag = "Reset Columns"
            AddHandler resetColumns.Click, AddressOf resetColumns_Click

            contextMenuStrip1.Show(GridControl1, e.X, e.Y)
        End If
    End Sub
    ''' <summary>
    ''' Raises populatingStocks while the saved grid layout is deleted and rebuilt, so code that
    ''' checks this flag can tell a reload is in progress. The flag is cleared only if layoutInv2
    ''' returns normally.
    ''' </summary>
    Private Sub resetColumns()
        populatingStocks = True
        Dim layout = New clsLayoutSetting(SettingLoc)
        layout.deleteLayout(GridView1, 5)
        layoutInv2()
        populatingStocks = False
    End Sub

    ''' <summary>
    ''' Opens the receive dialog for the first selected row after reading that item's serial-control
    ''' setting.
    ''' </summary>
    Private Sub ReceiveToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiveToolStripMenuItem2.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If [GridView1].SelectedRowsCount > 0 Then
            ' Only the first selected row is used, even when several rows are selected.
            Dim itemuuid As String = [GridView1].GetDataRow([GridView1].GetSelectedRows()(0))("itemuuid")
            Dim cmd As SqlClient.SqlCommand = getCmd()
            If itemuuid <> "" Then
                cmd.Connection.Open()
                ' COALESCE turns a NULL serial_ctrl into an empty string, so ExecuteScalar returns
                ' "" and the item is treated as not serial-controlled. Only the exact value "1"
                ' sets isSerialCtrl True.
                cmd.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                Dim serialControl As String = cmd.ExecuteScalar
                If serialControl = "1" Then
                    frmInventoryReceive3x.isSerialCtrl = True
                Else
                    frmInventoryReceive3x.isSerialCtrl = False
                End If
                cmd.Connection.Close()
                ' The dialog's fields are set on its default instance before ShowDialog, so they
                ' must be set first for the dialog to see them. It opens 300 px right of this form
                ' at a fixed Y of 200.
                frmInventoryReceive3x.sel_itemuuid = itemuuid
                frmInventoryReceive3x.Location = New Point(Me.Location.X + 300, 200)
                frmInventoryReceive3x.lblReceiveQty.Text = "Receive Qty"
                frmInventoryReceive3x.ShowDialog()
                ' The grid reloads after receiving only when the varLoadInvAuto setting is on.
                If WELSALIXAdmin3x.varLoadInvAuto Then populateStocksStr("", "", "", "", "")
            Else
                MsgBox("Please select an item", , "Select item")
            End If
        Else
            clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub
    ''' <summary>
    ''' Like Receive, but it stops when the item is serial-controlled ("1"), closing the connection
    ''' before it leaves. It has no empty-itemuuid check, and after the dialog it always reloads the
    ''' grid.
    ''' </summary>
    Private Sub QuickReceiveToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickReceiveToolStripMenuItem2.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If [GridView1].SelectedRowsCount > 0 Then
            Dim itemuuid As String = [GridView1].GetDataRow([GridView1].GetSelectedRows()(0))("itemuuid")
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            Dim serialControl As String = cmd.ExecuteScalar
            If serialControl = "1" Then
                MsgBox("Item is a serial control item.Please receive it at online.")
                cmd.Connection.Close()
                Exit Sub
            End If
            cmd.Connection.Close()
            frmQuickReceive3x.Location = New Point(Me.Location.X + 300, 200)
            frmQuickReceive3x.clear()
            frmQuickReceive3x.ShowDialog()
            populateStocksStr("", "", "", "", "")
        End If
    End Sub
    ''' <summary>
    ''' Needs a non-empty queryString, the query behind the current grid. It passes that query to
    ''' the stock count form, which opens without blocking this form.
    ''' </summary>
    Private Sub StockCountToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles StockCountToolStripMenuItem1.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If queryString = "" Then
            Exit Sub
        End If
        frmStockCount3x.queryString = queryString
        frmStockCount3x.Show()

    End Sub
    Private Sub PublisherToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PublisherToolStripMenuItem1.Click
        frmPublishers3x.ShowDialog()
    End Sub
    Private Sub SetToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SetToolStripMenuItem1.Click
        frmItemSet3x.btnNew.Text = "New"
        frmItemSet3x.ShowDialog()
    End Sub
    Private Sub ItemOptionToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        frmItemOptionTool.ShowDialog()
    End Sub
    ''' <summary>
    ''' With nothing selected, every row is selected first. So the "select at least 1 item" message
    ''' shows only when the grid has no rows. Both dates passed to loadReport are the current time.
    ''' </summary>
    Private Sub TransactionOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransactionOnlyToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If

        If [GridView1].SelectedRowsCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.item_transaction_history, True, Now, Now, "")
            ' getSelecteditemuuid gathers the selected items; whatever it returns is given to the
            ' report form as its itemuuid filter.
            Dim itemuuid As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the transaction-only report, but it loads the history report that includes
    ''' balance and receipt remark.
    ''' </summary>
    Private Sub WithBalanceAndReceiptRemarkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WithBalanceAndReceiptRemarkToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If

        If [GridView1].SelectedRowsCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.item_transaction_history_with_bal_and_remark, True, Now, Now, "")
            Dim itemuuid As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub
    Private Sub DesignToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesignToolStripMenuItem.Click
        frmReportDesigner.Show()
    End Sub
    Private Sub ListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem1.Click
        Dim itemuuid As String = getSelecteditemuuid()
        frmReportDevList.Show()
    End Sub
    ''' <summary>
    ''' Opens only when SN3x.checkModule returns True for "stock_issue_request".
    ''' </summary>
    Private Sub StockRequestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StockRequestToolStripMenuItem.Click
        If Not SN3x.checkModule("stock_issue_request", False) Then Exit Sub
        frmStockRequest.ShowDialog()
    End Sub
    ''' <summary>
    ''' Gated by the same "stock_issue_request" check as the stock request dialog.
    ''' </summary>
    Private Sub StockIssueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StockIssueToolStripMenuItem.Click
        If Not SN3x.checkModule("stock_issue_request", False) Then Exit Sub
        frmStockIssue.ShowDialog()
    End Sub
    ''' <summary>
    ''' Selects all rows when none are selected, as the other report handlers do. Here itemuuid is
    ''' assigned before loadReport is called.
    ''' </summary>
    Private Sub OpenedByWithItemSalesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenedByWithItemSalesToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If

        If [GridView1].SelectedRowsCount > 0 Then
            Dim itemuuid As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid
            frmReportOption.loadReport(frmReportOption.reportName.opened_by_with_item_sales, True, Now, Now, "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub
    ''' <summary>
    ''' Sync history is blocked once the online account is flagged as expired.
    ''' </summary>
    Private Sub SyncToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmSyncHistory.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the general table editor set to its ingredients table.
    ''' </summary>
    Private Sub IngredientsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim frmfav = New frmGeneralTable(frmGeneralTable.table_available.ingre)
        frmfav.ShowDialog()
    End Sub

    Private Sub barPrint_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barPrint.ItemClick
        GridControl1.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' BarButtonItem1, BarButtonItem8 and BarButtonItem2 each open DevExpress's custom filter
    ''' dialog already set to one column: onhand, maxlevel or reorderlevel.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        GridView1.ShowCustomFilterDialog(GridView1.Columns("onhand"))
    End Sub

    Private Sub BarButtonItem8_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem8.ItemClick
        GridView1.ShowCustomFilterDialog(GridView1.Columns("maxlevel"))
    End Sub

    ''' <summary>
    ''' Both search buttons run the same reload, with all five populateStocksStr filter arguments
    ''' left empty.
    ''' </summary>
    Private Sub BarButtonItem9_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSearch.ItemClick
        populateStocksStr("", "", "", "", "")
    End Sub

    Private Sub BarButtonItem10_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReset.ItemClick
        clear()
    End Sub


    ''' <summary>
    ''' Shows each search editor's current value in its own message box, skipping any editor whose
    ''' value is Nothing.
    ''' </summary>
    Private Sub BarButtonItem3_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        If find_item.EditValue IsNot Nothing Then
            MsgBox(find_item.EditValue.ToString)
        End If
        If find_item_options.EditValue IsNot Nothing Then
            MsgBox(find_item_options.EditValue.ToString)
        End If
    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        GridView1.ShowCustomFilterDialog(GridView1.Columns("reorderlevel"))
    End Sub

    Private Sub btnSearch2_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSearch2.ItemClick
        populateStocksStr("", "", "", "", "")
    End Sub
    ''' <summary>
    ''' Splits the hard-coded string on "(^v^)". Piece 0 is split again on "~~" into a user code and
    ''' an adminuuid, and each later piece is inserted as one stock_count_temp row under that pair.
    ''' For example, "u~~id(^v^)A(^v^)B" gives two rows with mfgcode A and B.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim mfg As String = "a~~ae6b03bf-df0a-4e5a-971d-94a47dc59f8a(^v^)501"
        Dim sd() As String = Split(mfg, "(^v^)")
        Dim user As String = ""
        Dim adminuuid As String = ""

        For i As Integer = 0 To sd.Count - 1
            Dim ss As String = sd(i)

            If i = 0 Then
                Dim s() As String = Split(sd(i), "~~")
                user = s(0)
                adminuuid = s(1)
            Else
                ' A new command and connection are opened and closed for each inserted row. Each
                ' row gets a new GUID key and a local timestamp written as text in yyyy-MM-dd
                ' HH:mm:ss form.
                Dim cmd As SqlClient.SqlCommand = modGlobals.DB.getlzcmd
                cmd.Connection.Open()
                cmd.CommandText = "insert into stock_count_temp(stock_count_tempuuid, usercode, adminuuid, mfgcode, inserton) values(@stock_count_tempuuid, @usercode, @adminuuid, @mfgcode, @inserton);"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@stock_count_tempuuid", System.Guid.NewGuid.ToString)
                cmd.Parameters.AddWithValue("@usercode", user)
                cmd.Parameters.AddWithValue("@adminuuid", adminuuid)
                cmd.Parameters.AddWithValue("@mfgcode", ss)
                cmd.Parameters.AddWithValue("@inserton", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()
            End If
        Next

    End Sub

    Private Sub MachineLearningToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MachineLearningToolStripMenuItem.Click
        ' Starts ml2.exe from the ml2 folder under the application's startup path without waiting
        ' for it. The returned Process is not used after that.
        Dim activeApp1 = Process.Start(Application.StartupPath & "\ml2\ml2.exe", "")
    End Sub

    ''' <summary>
    ''' Builds the item info panel in code and adds it to SplitContainer4.Panel2. Each call adds
    ''' another full set of controls under the same names.
    ''' </summary>
    Private Sub itemExtraInfo()
        Dim weeklyAvg As New Label
        Dim monthlyAvg As New Label
        Dim batchExpiry As New Label
        Dim btnInfo As New Button

        With btnInfo
            .Width = 120
            .Text = "Info"
            .Location = New Point(10, 10)
            AddHandler .Click, AddressOf btnInfoclick
        End With

        With weeklyAvg
            .Name = "lblWeeklyAvg"
            .Width = 160
            .Text = "Weekly average"
            ' Each label sits 10 px below the bottom of the control above it (Y + Height + 10),
            ' and each grid sits right under its label with no gap. The whole stack hangs from the
            ' Info button at (10, 10).
            .Location = New Point(btnInfo.Location.X, btnInfo.Location.Y + btnInfo.Height + 10)
        End With

        Dim weeklygrid As New DataGridView
        With weeklygrid
            .Name = "weeklygrid"
            .Width = 160
            .Height = 100
            .Location = New Point(weeklyAvg.Location.X, weeklyAvg.Location.Y + weeklyAvg.Height)
            .RowHeadersVisible = False
        End With

        With monthlyAvg
            .Name = "lblMonthlyAvg"
            .Width = 160
            .Text = "Monthly average"
            .Location = New Point(weeklygrid.Location.X, weeklygrid.Location.Y + weeklygrid.Height + 10)
        End With

        Dim monthlygrid As New DataGridView
        With monthlygrid
            .Name = "monthlygrid"
            .Width = 160
            .Height = 100
            .Location = New Point(monthlyAvg.Location.X, monthlyAvg.Location.Y + monthlyAvg.Height)
            .RowHeadersVisible = False
        End With

        With batchExpiry
            .Name = "lblBatchExpiry"
            .Width = 160
            .Text = "Batch Expiry"
            .Location = New Point(monthlygrid.Location.X, monthlygrid.Location.Y + monthlygrid.Height + 10)
        End With

        Dim gcBatchExpiry As New DevExpress.XtraGrid.GridControl
        Dim gvBatchExpiry As New DevExpress.XtraGrid.Views.Grid.GridView

        With gcBatchExpiry
            .Name = "gcBatchExpiry"
            ' The width leaves a 10 px margin on each side, given the 10 px left edge. With a
            ' Panel2 width of 300, the grid is 280 wide and spans x = 10 to 290.
            .Width = SplitContainer4.Panel2.Width - 20
            .Height = 100
            .Location = New Point(batchExpiry.Location.X, batchExpiry.Location.Y + batchExpiry.Height)
            ' The grid control and its view point at each other (MainView, ViewCollection and
            ' GridControl) so the view renders inside this control.
            .MainView = gvBatchExpiry
            .ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {gvBatchExpiry})
        End With
        With gvBatchExpiry
            .GridControl = gcBatchExpiry
            .Name = "gvBatchExpiry"
            .OptionsView.ShowAutoFilterRow = False
            .OptionsView.ShowGroupPanel = False
            ' The batch expiry view is read-only, with no auto-filter row and no group panel.
            .OptionsBehavior.Editable = False
        End With

        ' Controls are added in stacking order, but their positions come from the Location values
        ' set above, not from this order.
        With SplitContainer4.Panel2.Controls
            .Add(btnInfo)
            .Add(weeklyAvg)
            .Add(weeklygrid)
            .Add(monthlyAvg)
            .Add(monthlygrid)
            .Add(batchExpiry)
            .Add(gcBatchExpiry)
        End With
    End Sub
End Class
