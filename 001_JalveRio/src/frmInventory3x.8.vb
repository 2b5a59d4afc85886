' Drives the inventory grid form's right-click menu and its toolbar menu handlers, which open
' receive, stock count, report, vendor, stock request/issue, sync and ingredient dialogs. Handlers
' that touch online data first check the shared expired flag and stop with a message when it is
' True. The receive handlers read serial_ctrl for the first selected row's itemuuid, then show a
' dialog and may repopulate the grid through populateStocksStr. The report handlers select every
' row when none is selected and pass getSelecteditemuuid to frmReportOption before showing it.
Imports ixlavel.WelsalixOnline
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Columns
Imports Microsoft.Win32.TaskScheduler

Partial Public Class frmInventory3x
    Inherits System.Windows.Forms.Form

    Public Delegate Sub delegateupdateGrid(tb As DataTable)

    ''' <summary>
    ''' A new ContextMenuStrip is built on every right-click, so the enabled state of each item
    ''' reflects the user's permissions at that moment.
    ''' </summary>
    Private Sub GridControl1_MouseClick(sender As Object, e As MouseEventArgs) Handles GridControl1.MouseClick
        If e.Button = MouseButtons.Right Then

            Dim strip As New ContextMenuStrip

            Dim edititem As ToolStripItem
            edititem = strip.Items.Add("Edit Item")
            edititem.Tag = "Edit Item"
            AddHandler edititem.Click, AddressOf rightclick_menu
            ' Edit and delete use disable flags, where True greys the item out, whereas the
            ' adjustment check below uses an enabling flag, which is why it is negated.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item) Then
                edititem.Enabled = False
            Else
                edititem.Enabled = True
            End If
            Dim deletItem As ToolStripItem
            deletItem = strip.Items.Add("Delete Item")
            deletItem.Tag = "Delete Item"
            AddHandler deletItem.Click, AddressOf DeleteItem_Click
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_item) Then
                deletItem.Enabled = False
            Else
                deletItem.Enabled = True
            End If
            strip.Items.Add(New ToolStripSeparator)
            Dim adj As ToolStripItem
            adj = strip.Items.Add("Stock Adjustment")
            adj.Tag = "Stock Adjustment"
            AddHandler adj.Click, AddressOf Adjustment_Click
            If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Adjustment_btn) Then
                adj.Enabled = False
            Else
                adj.Enabled = True
            End If
            ' Serial List, Repopulate On Hand, Batch, Transactions, Items In The Set, Activate and
            ' Reset Columns get no permission check here and are always enabled.
            Dim f11 As ToolStripItem
            f11 = strip.Items.Add("Serial List")
            f11.Tag = "Serial List"
            AddHandler f11.Click, AddressOf BarcodeList_Click
            Dim f12 As ToolStripItem
            f12 = strip.Items.Add("Repopulate On Hand")
            f12.Tag = "Repopulate On Hand"
            AddHandler f12.Click, AddressOf RepopulateOnHand_Click
            strip.Items.Add(New ToolStripSeparator)
            Dim f8 As ToolStripItem
            f8 = strip.Items.Add("Batch")
            f8.Tag = "Batch"
            AddHandler f8.Click, AddressOf Batch_Click
            Dim f10 As ToolStripItem
            f10 = strip.Items.Add("Transactions")
            f10.Tag = "Transactions"
            AddHandler f10.Click, AddressOf Transactions_Click
            Dim f9 As ToolStripItem
            f9 = strip.Items.Add("Items In The Set")
            f9.Tag = "Items In The Set"
            AddHandler f9.Click, AddressOf ItemsInThisSet_Click
            ' The deletItem variable is reused for Activate, and the Delete item already added
            ' keeps its own handler and enabled state because the variable only held a reference
            ' to it.
            deletItem = strip.Items.Add("Activate")
            deletItem.Tag = "Activate"
            AddHandler deletItem.Click, AddressOf ActivateItem_Click
            strip.Items.Add(New ToolStripSeparator)
            Dim f13 As ToolStripItem
            f13 = strip.Items.Add("Reset Columns")
            f13.Tag = "Reset Columns"
            ' resetColumns takes no parameters, and VB's relaxed delegate conversion still lets it
            ' handle the Click event.
            AddHandler f13.Click, AddressOf resetColumns

            ' The menu opens at the click point, using coordinates relative to the grid control.
            strip.Show(GridControl1, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' populatingStocks stays True while the saved layout is deleted and layoutInv2 rebuilds the
    ''' default columns.
    ''' </summary>
    Private Sub resetColumns()
        populatingStocks = True
        Dim layoutSetting As New clsLayoutSetting(SettingLoc)
        ' The string "5" is the key under which the inventory grid layout is stored.
        layoutSetting.deleteLayout(GridView1, CStr(5)) 'reset inventory grid layout
        layoutInv2()
        populatingStocks = False
    End Sub

    Private Sub ReceiveToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles ReceiveToolStripMenuItem2.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If GridView1.SelectedRowsCount > 0 Then
            ' Only the first selected row is used, even when several rows are selected.
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0))!itemuuid
            Dim sql As SqlClient.SqlCommand = getCmd()
            If itemuuid <> "" Then
                sql.Connection.Open()
                ' COALESCE turns a NULL flag into '', so only the exact value "1" marks a
                ' serial-controlled item. If no row matches, ExecuteScalar returns Nothing, which
                ' VB compares as unequal to "1".
                sql.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
                sql.Parameters.AddWithValue("@itemuuid", itemuuid)
                Dim serial_ctrl As String = sql.ExecuteScalar
                If serial_ctrl = "1" Then
                    frmInventoryReceive3x.isSerialCtrl = True
                Else
                    frmInventoryReceive3x.isSerialCtrl = False
                End If
                sql.Connection.Close()
                ' Values are set on the shared default instance before ShowDialog. The dialog is
                ' placed 300 px right of this form at y=200, so a form at X=100 puts it at (400,
                ' 200).
                frmInventoryReceive3x.sel_itemuuid = itemuuid
                frmInventoryReceive3x.Location = New Point(Location.X + 300, 200)
                frmInventoryReceive3x.lblReceiveQty.Text = "Receive Qty"
                frmInventoryReceive3x.ShowDialog()
                ' After the dialog closes, the grid reloads with all five filters empty, but only
                ' when varLoadInvAuto is on.
                If WELSALIXAdmin3x.varLoadInvAuto Then
                    populateStocksStr("", "", "", "", "")
                End If
            Else
                MsgBox("Please select an item", MsgBoxStyle.OkOnly, "Select item")

            End If
        Else
            clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Unlike Receive, this handler has no empty-itemuuid check, and afterwards it always
    ''' repopulates the grid.
    ''' </summary>
    Private Sub QuickReceiveToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles QuickReceiveToolStripMenuItem2.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0))!itemuuid
            Dim sql As SqlClient.SqlCommand = getCmd()
            sql.Connection.Open()
            sql.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
            sql.Parameters.AddWithValue("@itemuuid", itemuuid)
            Dim serial_ctrl As String = sql.ExecuteScalar
            ' Serial-controlled items are refused here. The connection is closed before the early
            ' exit so it is not left open.
            If serial_ctrl = "1" Then
                MsgBox("Item is a serial control item.Please receive it at online.")
                sql.Connection.Close()
                Exit Sub
            End If
            sql.Connection.Close()
            frmQuickReceive3x.Location = New Point(Location.X + 300, 200)
            ' clear() is called first because the default instance keeps its state between
            ' openings.
            frmQuickReceive3x.clear()
            frmQuickReceive3x.ShowDialog()

            populateStocksStr("", "", "", "", "")
        End If

    End Sub

    Private Sub StockCountToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles StockCountToolStripMenuItem1.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The stock count opens only when queryString is non-empty, and it receives that same
        ' query string.
        If queryString <> "" Then
            frmStockCount3x.queryString = queryString
            frmStockCount3x.ShowDialog()
        End If
    End Sub

    Private Sub PublisherToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles PublisherToolStripMenuItem1.Click
        frmPublishers3x.ShowDialog()
    End Sub

    Private Sub SetToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles SetToolStripMenuItem1.Click
        ' The button caption is reset to "New" before each opening, since the default instance
        ' keeps whatever text it had last.
        frmItemSet3x.btnNew.Text = "New"
        frmItemSet3x.ShowDialog()
    End Sub

    Private Sub ItemOptionToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ItemOptionToolStripMenuItem1.Click
        frmItemOptionTool.ShowDialog()
    End Sub


    Private Sub TransactionOnlyToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TransactionOnlyToolStripMenuItem.Click


        ' With nothing selected, SelectAll makes the report cover every visible row. The message
        ' below is reached only when the grid has no rows, because SelectAll then still selects
        ' zero.
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            ' Both date arguments are the current time.
            frmReportOption.loadReport(frmReportOption.reportName.item_transaction_history, True, Now, Now, "")
            Dim itemuuid As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid

            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub

    Private Sub WithBalanceAndReceiptRemarkToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WithBalanceAndReceiptRemarkToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            ' The report name is the only difference from the transaction-only handler above.
            frmReportOption.loadReport(frmReportOption.reportName.item_transaction_history_with_bal_and_remark, True, Now, Now, "")
            Dim itemuuid As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid

            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' selectMode is switched on only for this call and switched back off afterwards. The chosen
    ''' vendor's name goes into Text and its uuid into Tag for later use.
    ''' </summary>
    Private Sub btnSearchVendor_Click(sender As Object, e As EventArgs) Handles btnSearchVendor.Click
        frmVendorList.selectMode = True
        frmVendorList.ShowDialog()
        txtVendorName.Text = frmVendorList.selectedVendorname
        txtVendorName.Tag = frmVendorList.selectedVendoruuid
        frmVendorList.selectMode = False
    End Sub

    Private Sub DesignToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DesignToolStripMenuItem.Click
        ' The designer opens modelessly, so this form stays usable while it is open.
        frmReportDesigner.Show()

    End Sub

    Private Sub ListToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ListToolStripMenuItem1.Click
        Dim itemuuid As String = getSelecteditemuuid()

        ' The list opens modelessly, without being given the itemuuid read above.
        frmReportDevList.Show()
    End Sub

    Private Sub StockRequestToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StockRequestToolStripMenuItem.Click
        ' Stock request and stock issue are both gated by the same module key. When checkModule
        ' returns False, no form opens.
        If Not SN3x.checkModule("stock_issue_request", False) Then
            Exit Sub
        End If
        frmStockRequest.ShowDialog()
    End Sub

    Private Sub StockIssueToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StockIssueToolStripMenuItem.Click
        If Not SN3x.checkModule("stock_issue_request", False) Then
            Exit Sub
        End If
        frmStockIssue.ShowDialog()
    End Sub

    Private Sub OpenedByWithItemSalesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenedByWithItemSalesToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If


        ' This handler sets frmReportOption.itemuuid before calling loadReport, the reverse of the
        ' order used in the two handlers above.
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid
            frmReportOption.loadReport(frmReportOption.reportName.opened_by_with_item_sales, True, Now, Now, "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub SyncToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Sync history is gated by the expired flag like the receive actions.
        frmSyncHistory.ShowDialog()
    End Sub


    Private Sub IngredientsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IngredientsToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' A fresh frmGeneralTable is created for the ingredients table on every click, rather than
        ' reusing a default instance.
        Dim f As New frmGeneralTable(frmGeneralTable.table_available.ingre)
        f.ShowDialog()
    End Sub


End Class
