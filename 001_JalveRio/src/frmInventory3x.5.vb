' Runs the inventory form. On load it restores the saved window size and state from the
' frm_setting table, fills the location and search lists, and sets menu items from permission
' flags. On close it writes the size and state back. write_inv2 fills the on-hand and stock-value
' columns of the stock grid one row at a time, calling getonhand for each item. It moves itself to
' the UI thread and stops when populatingStocks is set. Menu handlers build report input from the
' selected grid rows, open dialogs, or delete items that isItemTransacted does not report as used.
Imports ixlavel.WelsalixOnline

Partial Public Class frmInventory3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the on-hand quantity of one item at the current location, or 0. The command's
    ''' connection is opened here and closed before returning.
    ''' </summary>
    Private Function getonhand(ByVal itemuuid As String) As Double
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim obj As Object
        Dim sql As String
        cmd.Connection.Open()
        ' Default result, kept when the query gives DBNull. When no row matches at all, the scalar
        ' result is Nothing, and assigning that to a Double also gives 0.
        getonhand = 0
        ' Inner query sums the cached on-hand rows for this location and item, and COALESCE turns
        ' "no cache rows" into 0. It also selects @itemuuid as a column so the outer query can
        ' join on it.
        sql = "Select @itemuuid as itemuuid, COALESCE(Sum(oh.onhand), 0) as onhand From inventoryitem_onhand_cache oh Where oh.locuuid = @locuuid and oh.itemuuid=@itemuuid"
        ' Keeps the item only if it belongs to the current company and has a price row for this
        ' location or all branches that is not marked offline '3'. The join to itemprice can
        ' repeat the item once per matching price row, each copy carrying the same total. max
        ' takes that total once, where sum would count it again: two price rows with a cached
        ' total of 5 give 5, not 10.
        sql = "Select COALESCE(max(on_q.onhand), 0) as onhand  From inventoryitem i left join (" & sql & ") as on_q on on_q.itemuuid= i.itemuuid  Left Join itemprice p On i.itemuuid = p.itemuuid  where i.companyid=@companyid and (p.locuuid=@locuuid or p.allbranch=1) and (p.offline <> '3' or p.offline is null) and i.itemuuid=@itemuuid group by i.itemuuid;"

        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        ' If(..., "") replaces a Nothing location or company with an empty string, so each
        ' parameter carries a string value.
        cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        obj = cmd.ExecuteScalar
        If Not IsDBNull(obj) Then
            getonhand = obj
        End If

        cmd.Connection.Close()

    End Function

    ''' <summary>
    ''' Fills onhand, and StockValue when chkStockValue is ticked, for each row of tb, then rebinds
    ''' the grid. If called from another thread, it re-enters itself on the form's thread through
    ''' Invoke and waits for it to finish.
    ''' </summary>
    Private Sub write_inv2(ByVal tb As DataTable)
        If Me.GridControl1.InvokeRequired Then
            Dim d As New delegateupdateGrid(AddressOf write_inv2)
            Me.Invoke(d, New Object() {tb})
        Else
            Try
                Dim i As Integer = 0
                Dim ln As Integer = tb.Rows.Count - 1
                Dim itemuuid As String
                i = 0

                For i = 0 To ln
                    ' Stops as soon as populatingStocks is set. Exit Sub leaves before the grid
                    ' rebinding below, so the grid is not refreshed on this path.
                    If populatingStocks = True Then Exit Sub
                    ' Pumps pending window messages so the form stays responsive during the loop.
                    ' This is also what lets populatingStocks change while the loop runs.
                    Application.DoEvents()

                    itemuuid = tb.Rows(i)("itemuuid")
                    ' The quantity passes through a two-decimal string and Val, so the stored
                    ' value is rounded to the two decimals shown.
                    tb.Rows(i)("onhand") = Val(getonhand(itemuuid).ToString("0.00"))
                    If chkStockValue.Checked = True Then
                        ' Stock value is the number from inventory3x_cls.getItemCost multiplied by
                        ' the row's own cost column. When the box is unticked, StockValue keeps
                        ' whatever it already held.
                        tb.Rows(i)("StockValue") = Val(inventory3x_cls.getItemCost(itemuuid)) * tb.Rows(i)("cost")
                    End If
                    ' One-based count of rows done so far, kept in a shared field outside this
                    ' method.
                    inv_t_itemcount = i + 1
                Next
            Catch ex As Exception
                ' An error shows its message and ends the loop, but the grid below is still
                ' rebound.
                MsgBox(ex.Message)
            End Try
            ' Binds the grid to sysDS's inventoryList table, whichever table was passed in as tb.
            GridControl1.DataSource = sysDS.Tables("inventoryList")
            GridControl1.RefreshDataSource()
            GridView1.RefreshData()
        End If
    End Sub

    ''' <summary>
    ''' Saves the form's window state, width and height under the name frmInventory3x. It updates
    ''' the existing frm_setting row, or inserts one when none exists.
    ''' </summary>
    Private Sub frmInventory3x_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        Dim frm_name As String
        Dim windows_state As Integer
        frm_name = "frmInventory3x"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader

        ' The row read here only decides between update and insert; windows_state is not used
        ' further.
        If dr.Read Then
            windows_state = dr.Item("windows_state")

            ' The reader must be closed before the same connection runs another command.
            dr.Close()

            ' WindowState is stored as its integer value, which the load handler assigns straight
            ' back to the enum.
            cmd.CommandText = "update frm_setting set windows_state='" & CInt(WindowState) & "', frm_width='" & Width & "', frm_height ='" & Height & "' where frm_name='" & frm_name & "'"
            cmd.ExecuteNonQuery()
        Else
            dr.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & frm_name & "','" & CInt(WindowState) & "','" & Width & "','" & Height & "')"
            cmd.ExecuteNonQuery()

        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Prepares the form. loadingForm stays True from here until the last line. Window size and
    ''' state come from the row saved on close; when no row exists, the designer defaults are kept.
    ''' </summary>
    Private Sub frmInventory3x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
        loadingForm = True
        SN3x.verifyDongle(useDongle)
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        Dim frm_name As String
        Dim windows_state As Integer
        frm_name = "frmInventory3x"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        If dr.Read Then
            windows_state = dr.Item("windows_state")
            Me.WindowState = windows_state
            Me.Width = dr.Item("frm_width")
            Me.Height = dr.Item("frm_height")
        End If
        ' Closed outside the If so the reader is released whether or not a row was found.
        dr.Close()
        cmd.Connection.Close()

        pos_cls.load_cache()
        itemChanged = False

        chkLoadInvAuto.Checked = WELSALIXAdmin3x.varLoadInvAuto

        invForm = New clsInvForm
        Dim prop As List(Of Integer)
        prop = inventory3x_cls.getProperties()
        ' The publisher menu item is shown only when the property list returned contains 1.
        If prop.Contains(1) Then
            PublisherToolStripMenuItem1.Visible = True
        End If

        cboSchConsign.SelectedIndex = 0

        Dim g_ds As genDS
        g_ds = New genDS(DB)
        ' The inventorylocation table must be loaded into sysDS before cboInvLoc is bound to it
        ' below.
        g_ds.loadTableTo(sysDS, genDS.databaseType.welsalix, "inventorylocation", False)

        cboInvLoc.DataSource = sysDS.Tables("inventorylocation")
        cboInvLoc.DisplayMember = "locname"
        cboInvLoc.ValueMember = "locuuid"
        ' Starts with no location selected, even though the list has been filled.
        cboInvLoc.SelectedIndex = -1
        cboInvLoc.AutoCompleteSource = AutoCompleteSource.ListItems

        g_ds.updatedTable(modGlobals.sysDS, Nothing, genDS.sysOp.openInventoryForm, "")

        invForm.populateProperties(cboPropertySearch)
        invForm.populateGroup(lstList)
        invForm.populateBookPublisher(cboSearchBookPublisher)
        invForm.populateBookLanguage(cboSearchBookLang)

        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_New_item) Then
            NewItemToolStripMenuItem.Enabled = False
        End If

        ' Each of these menu items is first enabled and then disabled if its permission check
        ' fails, so the final state depends only on the current permissions.
        VendorToolStripMenuItem1.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_edit_vendor) = False Then
            VendorToolStripMenuItem1.Enabled = False
        End If

        ReceiveToolStripMenuItem2.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_receive) Then
            ReceiveToolStripMenuItem2.Enabled = False
        End If
        QuickReceiveToolStripMenuItem2.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_quick_receive) Then
            QuickReceiveToolStripMenuItem2.Enabled = False
        End If
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) = False Then
            CostOfGoodsSoldToolStripMenuItem.Enabled = False
            ProfitAndCostOfOnHandItemsToolStripMenuItem.Enabled = False
        End If

        SyncToolStripMenuItem.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Sync_Button) = False Then
            SyncToolStripMenuItem.Enabled = False
        End If


        lblPopulatingOnHand.Text = ""
        invForm.populatePaymentType(cboRecurr)

        chkAllPrice.Checked = WELSALIXAdmin3x.varLoadInvShowAllPrice
        chkShowSetOnly.Checked = WELSALIXAdmin3x.varLoadInvShowSetOnly
        loadingForm = False
    End Sub
    ''' <summary>
    ''' Runs the same population call, with all-empty arguments, that the Shown handler makes when
    ''' automatic loading is on.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        populateStocksStr("", "", "", "", "")
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        clear()
    End Sub

    Private Sub frmInventory3x_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Loads the stock list only after the form is visible, and only when automatic inventory
    ''' loading is set.
    ''' </summary>
    Private Sub frmInventory3x_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If WELSALIXAdmin3x.varLoadInvAuto Then
            populateStocksStr("", "", "", "", "")
        End If
    End Sub

    ''' <summary>
    ''' Disables the four controls that enableAllbtn turns back on. The two are meant to be used as
    ''' a pair.
    ''' </summary>
    Private Sub disableAllbtn()
        MainMenuStrip.Enabled = False
        btnReset.Enabled = False
        btnSearch.Enabled = False
        tabInv.Enabled = False
    End Sub

    Private Sub enableAllbtn()
        MainMenuStrip.Enabled = True
        btnReset.Enabled = True
        btnSearch.Enabled = True
        tabInv.Enabled = True
    End Sub

    Private Sub ItemPrinterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPrinterToolStripMenuItem.Click
        frmItemPrinter3x.Location = New Point(Me.Location.X, 200)
        frmItemPrinter3x.ShowDialog()
    End Sub

    Private Sub AffiliateSettingsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AffiliateSettingsToolStripMenuItem1.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmAffiliateSettings3x.ShowDialog()
    End Sub

    Private Sub AffiliateModelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AffiliateModelToolStripMenuItem.Click
        frmAffiliate3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Prints a list of the selected items (all rows if none are selected) that had a receive or an
    ''' adjustment in the chosen date range. It exits when the date dialog is not submitted.
    ''' </summary>
    Private Sub ReceiveAdjustToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiveAdjustToolStripMenuItem.Click
        frmDateFilter.ShowDialog()
        If frmDateFilter.submitOrCancel = False Then Exit Sub
        Dim dtfrom As Date = frmDateFilter.dtfrom
        Dim dtto As Date = frmDateFilter.dtto
        ' Records items already added, so a row selected twice appears only once.
        Dim RCVAdjSubmitted As New Dictionary(Of String, Integer)

        If Me.GridView1.SelectedRowsCount = 0 Then
            Me.GridView1.SelectAll()
        End If

        Dim dt As New DataTable
        Dim row As DataRow
        Dim tb As DataTable

        Dim i As Integer
        Dim tempExist As Boolean
        Dim itemuuid As String

        Dim sql As String
        Dim dr As SqlClient.SqlDataReader

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        sql = ""
        Dim dicReceive As New Dictionary(Of String, Integer)
        ' Covers whole days, from 00:00:00 on the start date to 23:59:59 on the end date. GROUP BY
        ' keeps item ids unique, so Add below does not meet a duplicate key.
        sql = "select itemuuid from invreceive where datereceive >='" & dtfrom.ToString("yyyy-MM-dd") & " 00:00:00' and datereceive <='" & dtto.ToString("yyyy-MM-dd") & " 23:59:59' group by itemuuid;"
        cmd.CommandText = sql
        dr = cmd.ExecuteReader()
        While dr.Read
            dicReceive.Add(dr("itemuuid").ToString, 1)
        End While
        dr.Close()

        Dim dicAdjust As New Dictionary(Of String, Integer)
        ' The start date has no time part, so it compares as midnight of that day.
        sql = "select itemuuid from inventoryitem_transaction where transactiondate >='" & dtfrom.ToString("yyyy-MM-dd") & "' and transactiondate <='" & dtto.ToString("yyyy-MM-dd") & " 23:59:59' group by itemuuid;"
        cmd.CommandText = sql
        dr = cmd.ExecuteReader()
        While dr.Read
            dicAdjust.Add(dr("itemuuid").ToString, 1)
        End While
        dr.Close()
        cmd.Connection.Close()

        dt.Columns.Add("No")
        dt.Columns.Add("Item")
        dt.Columns.Add("Desc")
        dt.Columns.Add("Cat")
        dt.Columns.Add("MfgCode")
        dt.Columns.Add("itemuuid")
        dt.Columns.Add("Price")

        For i = 0 To Me.GridView1.SelectedRowsCount - 1
            tempExist = False
            itemuuid = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("itemuuid").ToString

            If RCVAdjSubmitted.ContainsKey(itemuuid) Then
                tempExist = True
            End If
            If tempExist = False Then
                If dicReceive.ContainsKey(itemuuid) Or dicAdjust.ContainsKey(itemuuid) Then
                    Dim itemcode As String = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("itemcode").ToString
                    Dim itemdesc As String = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("itemdesc").ToString
                    Dim cat As String = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("cat").ToString
                    Dim mfgcode As String = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("mfgcode").ToString
                    Dim price As String = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("price").ToString
                    tb = dt
                    row = tb.NewRow

                    ' The No column is the selection position plus 1, not a running count. If
                    ' selected rows 1 to 3 are listed and only 1 and 3 qualify, the report shows
                    ' No 1 and 3.
                    row.Item(0) = CStr((i + 1).ToString)
                    row.Item(1) = itemcode
                    row.Item(2) = itemdesc
                    row.Item(3) = cat
                    row.Item(4) = mfgcode
                    row.Item(5) = itemuuid
                    row.Item(6) = price
                    tb.Rows.Add(row)
                    RCVAdjSubmitted.Add(itemuuid, 1)
                End If
            End If
        Next
        Dim rptprtr As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)

        ' frmReportPrepare gets the dates, the report type and the table, and runs first. Its
        ' report type is cleared again once it closes.
        frmReportPrepare.dateFrom = dtfrom
        frmReportPrepare.dateTo = dtto
        frmReportPrepare.reportType = "receiveAdjustReport"
        frmReportPrepare.dt = dt
        frmReportPrepare.ShowDialog()
        frmReportPrepare.reportType = ""

        ' The print data is read from pos_cls.reportData after frmReportPrepare has closed.
        rptprtr.g_dataToPrint = pos_cls.reportData
        rptprtr.right_align_csv = "2,3,4"

        ' The preview form gets the same printer setting, data, alignment list and PrintDocument
        ' as the printer object before the preview is built and shown.
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = rptprtr.g_dataToPrint
        frmReportPreview.right_align_csv = rptprtr.right_align_csv
        frmReportPreview.prtPreview.Document = rptprtr.printDoc
        rptprtr.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the adjustment list for the first selected item. When that dialog closes, the row's
    ''' onhand is refreshed from inventory3x_cls.getOnHand.
    ''' </summary>
    Private Sub Adjustment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim itemuuid As String
        If Me.GridView1.SelectedRowsCount > 0 Then
            itemuuid = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(0)).Item("itemuuid")
            If itemuuid <> "" Then
                frmAdjustmentList3x.sel_itemuuid = itemuuid
                frmAdjustmentList3x.ShowDialog()
                Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(0)).Item("onhand") = Val(inventory3x_cls.getOnHand(itemuuid))
            End If
        End If

    End Sub

    Private Sub SetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Sets the dialog's button caption to "New" before showing it.
        frmItemSet3x.btnNew.Text = "New"
        frmItemSet3x.ShowDialog()

    End Sub

    Private Sub ItemReorderLevelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemReorderLevelToolStripMenuItem.Click
        ' Both report dates start as the current time. frmReportOption lets the user choose the
        ' rest.
        frmReportOption.loadReport(frmReportOption.reportName.item_approaching_reoder_level, False, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub ItemSellingPriceHistoryReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemSellingPriceHistoryReportToolStripMenuItem.Click
        ' Needs a selected row and reports only on the first one.
        If Me.GridView1.SelectedRowsCount > 0 Then

            frmReportOption.loadReport(frmReportOption.reportName.item_selling_price_history_report, False, Now, Now, "")
            Dim itemuuid As String = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString()
            frmReportOption.itemuuid = itemuuid
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected items that isItemTransacted does not report as used, after a Yes/No
    ''' confirmation.
    ''' </summary>
    Private Sub DeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Try
            If Me.GridView1.SelectedRowsCount > 0 Then

                Dim myvar As Microsoft.VisualBasic.MsgBoxResult
                myvar = MsgBox("Please confirm if you want to delete the selected items.", vbYesNo)

                If myvar = MsgBoxResult.Yes Then
                    Dim i As Integer
                    Dim itemuuid As String
                    Dim sql As String

                    ' Runs from the last selected row to the first, so removing a grid row does
                    ' not shift the positions of selected rows not yet visited.
                    For i = Me.GridView1.SelectedRowsCount - 1 To 0 Step -1

                        itemuuid = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("itemuuid").ToString

                        If Not isItemTransacted(itemuuid) Then

                            ' Each item gets its own command and connection. The item's rows are
                            ' removed from the balance, on-hand, transaction, cache, price, item
                            ' and group tables, in that order.
                            Dim cmd As SqlClient.SqlCommand
                            cmd = getCmd()
                            cmd.Connection.Open()
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                            sql = ""
                            sql = "delete from inventoryitem_balance where itemuuid = @itemuuid;"
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            sql = "delete from inventoryitem_onhand where itemuuid = @itemuuid;"
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            sql = "delete from inventoryitem_transaction where itemuuid = @itemuuid;"
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            sql = "delete from inventoryitem_onhand_cache where itemuuid = @itemuuid;"
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            sql = "delete from itemprice where itemuuid = @itemuuid;"
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            sql = "delete from inventoryitem where itemuuid = @itemuuid;"
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            sql = "delete from item_group_item where itemuuid = @itemuuid;"
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            cmd.Connection.Close()
                            ' The grid row is removed only after all its database deletes have
                            ' run.
                            Me.GridView1.DeleteRow(Me.GridView1.GetSelectedRows()(i))
                        Else
                            ' Used items stay in place, and the message names the item by its item
                            ' code.
                            MsgBox("Items transacted cannot be deleted, please edit and deactivate the item instead" & " - " & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("itemcode").ToString)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' An item counts as used unless its offline value is 1 and no posdetail rows refer to it. For
    ''' example, offline 1 with no sales returns False; offline 1 with three sales returns True;
    ''' offline 0 returns True without checking sales.
    ''' </summary>
    Private Function isItemTransacted(ByVal itemuuid As String) As Boolean
        Dim sqltransacted As Boolean = False

        Dim iv_offline As Integer
        Dim sql As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        sql = ""
        sql = "select offline from inventoryitem where itemuuid = @itemuuid;"
        cmd.CommandText = sql
        ' Val turns the scalar into a number, and any result other than 1 marks the item as used.
        iv_offline = Val(cmd.ExecuteScalar)
        If iv_offline <> 1 Then
            sqltransacted = True
        End If
        If sqltransacted = False Then
            sql = "select count(itemuuid) from posdetail where itemuuid = @itemuuid;"
            cmd.CommandText = sql
            Dim iv_count As Integer = 0
            ' If the count query fails, iv_count stays 0, so the item is not marked used by sales.
            Try
                iv_count = cmd.ExecuteScalar()
            Catch ex As Exception

            End Try
            If iv_count > 0 Then
                sqltransacted = True
            End If
        End If
        cmd.Connection.Close()

        Return sqltransacted
    End Function

    Private Sub ItemBatchExpirationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemBatchExpirationToolStripMenuItem.Click
        ' These report items do nothing while the grid has no rows.
        If Me.GridView1.RowCount <= 0 Then Exit Sub
        frmReportOption.loadReport(frmReportOption.reportName.item_batch_expiration, True, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub CostOfGoodsSoldToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CostOfGoodsSoldToolStripMenuItem.Click
        If Me.GridView1.RowCount <= 0 Then Exit Sub
        frmReportOption.loadReport(frmReportOption.reportName.cost_of_goods_sold, True, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub PurchaseItemHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PurchaseItemHistoryToolStripMenuItem.Click
        If Me.GridView1.RowCount <= 0 Then Exit Sub
        frmReportOption.loadReport(frmReportOption.reportName.item_purchase_history, True, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub OpeningAndClosingStockBalanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpeningAndClosingStockBalanceToolStripMenuItem.Click
        ' With no selection, every row is selected, so the else branch below is reached only when
        ' the grid is empty.
        If Me.GridView1.SelectedRowsCount = 0 Then
            Me.GridView1.SelectAll()
        End If

        If Me.GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = Me.getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid
            frmReportOption.loadReport(frmReportOption.reportName.stock_balance, True, Now, Now, "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

    End Sub

End Class
