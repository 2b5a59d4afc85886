' Loads an inventory grid, fills in each item's on-hand quantity and optional stock value, and
' runs menu actions for reports, stock adjustments and item deletion. Load restores the saved
' window layout from frm_setting, fills the lookup editors and enables menu items by permission;
' FormClosing writes the layout back. write_inv2 walks a table of items on the UI thread and calls
' getonhand, which opens its own connection for every item it queries. Menu handlers read the
' selected GridView1 rows and pass values to other forms by setting their fields before
' ShowDialog.
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel.frmItemPrinter3x
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports DevExpress.XtraZoom


Partial Public Class frmInventory4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the onhand column, and StockValue when barChkStockValue is checked, for every row of
    ''' tb. When called from another thread it re-invokes itself through delegateupdateGrid, so the
    ''' real work always runs on the thread that owns GridControl1.
    ''' </summary>
    Private Sub write_inv2(ByVal tb As DataTable)
        If Me.GridControl1.InvokeRequired Then
            Dim delupdate = New delegateupdateGrid(AddressOf write_inv2)
            Me.Invoke(delupdate, New Object() {tb})
        Else
            Try
                Dim i = 0
                Dim utf8_itemuuid As String
                For i = 0 To tb.Rows.Count - 1
                    ' populatingStocks is checked on every row, and DoEvents lets UI events run
                    ' between rows. If the flag becomes True, the whole sub returns at once, so
                    ' the grid is not rebound below.
                    If populatingStocks Then Exit Sub
                    Application.DoEvents()

                    utf8_itemuuid = tb.Rows(i).Item("itemuuid")
                    ' Rounds through text and back to a number, for example 3.456 formats as
                    ' "3.46" and Val gives 3.46.
                    tb.Rows(i).Item("onhand") = Val(getonhand(utf8_itemuuid).ToString("0.00"))
                    If Me.barChkStockValue.Checked = True Then
                        ' Multiplies the value from inventory3x_cls.getItemCost by the row's own
                        ' cost column.
                        tb.Rows(i).Item("StockValue") = Val(inventory3x_cls.getItemCost(utf8_itemuuid)) * tb.Rows(i).Item("cost")
                    End If
                    ' Counts the rows processed so far, for example 10 after row index 9.
                    inv_t_itemcount = i + 1
                Next

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The grid is bound to sysDS's inventoryList table, not to tb itself.
            GridControl1.DataSource = sysDS.Tables("inventoryList")
            GridControl1.RefreshDataSource()
            GridView1.RefreshData()
        End If

    End Sub

    ''' <summary>
    ''' Returns the on-hand quantity of one item at WELSALIX3x.locuuid for WELSALIX3x.companyid. It
    ''' opens and closes its own connection on each call, so write_inv2 makes one round trip per
    ''' row.
    ''' </summary>
    Private Function getonhand(itemuuid As String) As Double
        Dim scriptonhand As String
        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()
        cmd.Connection.Open()
        Dim onhand As Double = 0
        ' Inner query: adds up every cache row for the item at this location, and COALESCE turns
        ' "no rows" into 0. For example, rows of 5 and 3 give 8.
        scriptonhand = "Select @itemuuid as itemuuid, COALESCE(Sum(oh.onhand), 0) as onhand " &
                       "From inventoryitem_onhand_cache oh " &
                       "Where oh.locuuid = @locuuid and oh.itemuuid=@itemuuid"
        ' The outer query keeps the item only if it belongs to the company and has a price row for
        ' this location, or one marked allbranch, whose offline value is not '3'. Two matching
        ' price rows join the same sum twice, so MAX folds them back to one value, for example 8
        ' and 8 give 8.
        Dim script2 = "Select COALESCE(max(on_q.onhand), 0) as onhand  " &
                       "From inventoryitem i " &
                       "left join (" & scriptonhand & ") as on_q on on_q.itemuuid= i.itemuuid " &
                       " Left Join itemprice p On i.itemuuid = p.itemuuid " &
                       " where i.companyid=@companyid and (p.locuuid=@locuuid or p.allbranch=1) and (p.offline <> '3' or p.offline is null) and i.itemuuid=@itemuuid" &
                       " group by i.itemuuid;"

        cmd.CommandText = script2
        ' @itemuuid is used by both the inner and outer query, and this single parameter supplies
        ' both.
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' If the item has no qualifying price row, the query returns no rows and ExecuteScalar
        ' gives Nothing. IsDBNull(Nothing) is False, and CDbl(Nothing) is 0, so the result is 0.
        Dim output = cmd.ExecuteScalar
        If (IsDBNull(output) = False) Then onhand = CDbl(output)

        cmd.Connection.Close()
        Return onhand
    End Function

    ''' <summary>
    ''' Saves the window state, size and SplitContainer4 splitter position under frm_name
    ''' 'frmInventory4x'. It updates the row if one exists and inserts one otherwise.
    ''' </summary>
    Private Sub frmInventory4x_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim script As String
        Dim index As Integer

        Dim cmd As SqlClient.SqlCommand
        ' Uses DB.getlzcmd, the same source Load reads the layout from, not getCmd.
        cmd = DB.getlzcmd
        cmd.Connection.Open()

        script = "frmInventory4x"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & script & "'"
        Dim dtr As SqlClient.SqlDataReader
        dtr = cmd.ExecuteReader
        If dtr.Read Then
            index = CType(dtr("windows_state"), Integer)
            ' The reader is closed before ExecuteNonQuery because a connection cannot run another
            ' command while a data reader is open on it.
            dtr.Close()
            ' WindowState is stored as its integer enum value, and Width and Height are stored
            ' whatever that state is.
            cmd.CommandText = "update frm_setting set windows_state='" & CType(Me.WindowState, Integer) & "',spliter1='" & Me.SplitContainer4.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & script & "'"
            cmd.ExecuteNonQuery()

        Else
            dtr.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & script & "','" & CType(Me.WindowState, Integer) & "','" & Me.Width & "','" & Me.Height & "','" & Me.SplitContainer4.SplitterDistance.ToString & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

        ' Closes any DevExpress splash form still showing as the window closes.
        DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
    End Sub

    ''' <summary>
    ''' Restores the layout, fills the lookup editors and applies permissions. loadingForm is True
    ''' for the whole of Load and is reset at the end.
    ''' </summary>
    Private Sub frmInventory4x_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)

        loadingForm = True
        SN3x.verifyDongle(useDongle)

        'initialize the form and selection states
        Dim script As String
        Dim index As Integer

        Dim cmd As SqlClient.SqlCommand
        cmd = DB.getlzcmd
        cmd.Connection.Open()

        script = "frmInventory4x"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & script & "'"
        Dim dtr As SqlClient.SqlDataReader
        dtr = cmd.ExecuteReader
        If (dtr.Read) Then
            index = CType(dtr("windows_state"), Integer)
            ' The stored integer is cast back to FormWindowState, the reverse of the cast in
            ' FormClosing.
            Me.WindowState = CType(index, FormWindowState)
            Me.Width = dtr("frm_width")
            Me.Height = dtr("frm_height")

            If (Val(dtr("spliter1").ToString) > 0) Then
                Try

                Catch ex As Exception

                End Try
            End If
        End If
        dtr.Close()
        cmd.Connection.Close()

        Try

        Catch ex As Exception
        End Try

        ' pos_cls.load_cache is called before any lookup data is loaded.
        pos_cls.load_cache()
        Me.itemChanged = False
        Me.invForm = New clsInvForm

        Dim invProp As List(Of Integer) = inventory3x_cls.getProperties

        ' The Publisher menu appears only when inventory3x_cls.getProperties includes property 1.
        If invProp.Contains(1) Then Me.PublisherToolStripMenuItem1.Visible = True

        Dim invGenDS As New genDS(DB)
        ' Loads inventorylocation into sysDS, where the location lookup binds to it by name.
        invGenDS.loadTableTo(sysDS, genDS.databaseType.welsalix, "inventorylocation", False)
        Me.barCboInvLoc.DataSource = sysDS.Tables("inventorylocation")
        Me.barCboInvLoc.DisplayMember = "locname"
        Me.barCboInvLoc.ValueMember = "locuuid"
        ' PopulateColumns creates one column per field. The loop then hides all of them except
        ' locname, which is shown with the caption "Location".
        Me.barCboInvLoc.PopulateColumns()
        Dim col As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        For Each col In Me.barCboInvLoc.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "locname"
                    col.Caption = "Location"
                    col.Visible = True
            End Select
        Next

        Dim cmdAcc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        cmdAcc.populateVendor(Me.leVendor, "")
        Me.leVendor.DisplayMember = "vendorcode"

        invGenDS.updatedTable(sysDS, Nothing, genDS.sysOp.openInventoryForm, "")

        ''get company properties (brand, franchise etc...)

        Dim invProp_dt As New DataTable
        ' Lists the inventory property types linked to the current company, sorted by typename,
        ' for the property combo.
        Dim adp_invProp As SqlClient.SqlDataAdapter = getAdp("Select i.typename, i.typeid " &
                                                             "From company_prop c " &
                                                             "Inner Join inventoryProperties i On c.typeid = i.typeid " &
                                                             "where  c.companyid=@companyid order by typename ")
        adp_invProp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp_invProp.Fill(invProp_dt)
        Me.barcboProp.DataSource = invProp_dt
        Me.barcboProp.DisplayMember = "typename"
        Me.barcboProp.ValueMember = "typeid"


        ''get recurring chanrges types
        Dim cboRecurr_dt As New DataTable
        Dim adp_chargeTypes As SqlClient.SqlDataAdapter = getAdp("Select payment_type_id, name From payment_type")
        adp_chargeTypes.Fill(cboRecurr_dt)
        'add blank recurring type
        cboRecurr_dt.Rows.Add(New Object() {0, ""})
        Me.barCboRecurr.DataSource = cboRecurr_dt
        Me.barCboRecurr.DisplayMember = "name"
        Me.barCboRecurr.ValueMember = "payment_type_id"
        Me.barCboRecurr.PopulateColumns()

        Dim cell2 As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        For Each cell2 In Me.barCboRecurr.Columns
            cell2.Visible = False
            Select Case cell2.FieldName
                Case "name"
                    cell2.Caption = "Name"
                    cell2.Visible = True

            End Select
        Next

        Dim ds As New DataTable
        ' Lists category ids and descriptions for the company. Empty descriptions and rows with
        ' offline '3' are excluded, and the list is sorted by description.
        Dim sqlstring As String = "select * from (select category_uuid, CONVERT(nvarchar(200),category_desc) as category_desc " & vbNewLine &
        " from category_display where companyid = '" & WELSALIX3x.companyid & "' and CONVERT(nvarchar(200),category_desc) != '' and (offline != '3' or offline is null)) " &
                                  "category_display order by category_desc;"

        ' The query text is passed through tsql_mysql.t_my_select before it is executed.
        sqlstring = tsql_mysql.t_my_select(sqlstring)
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sqlstring)
        adp.Fill(ds)
        Me.RepositoryItemCheckedComboBoxEdit1.DataSource = ds
        Me.RepositoryItemCheckedComboBoxEdit1.DisplayMember = "category_desc"
        Me.RepositoryItemCheckedComboBoxEdit1.ValueMember = "category_uuid"
        Me.RepositoryItemCheckedComboBoxEdit1.IncrementalSearch = True


        ' The permissions work in two opposite ways. The Disable/disable ones turn a menu item off
        ' when granted, while allow_edit_vendor, Cost and Sync_Button turn items off when denied.
        ' Each item is first set to Enabled so the result depends only on the current permission.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_New_item) Then
            Me.NewItemToolStripMenuItem.Enabled = False
        End If

        Me.VendorToolStripMenuItem1.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_edit_vendor) = False Then
            Me.VendorToolStripMenuItem1.Enabled = False
        End If

        Me.ReceiveToolStripMenuItem2.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_receive) Then
            Me.ReceiveToolStripMenuItem2.Enabled = False
        End If

        Me.QuickReceiveToolStripMenuItem2.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_quick_receive) Then
            Me.QuickReceiveToolStripMenuItem2.Enabled = False
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) = False Then
            Me.CostOfGoodsSoldToolStripMenuItem.Enabled = False
            Me.ProfitAndCostOfOnHandItemsToolStripMenuItem.Enabled = False
        End If

        Me.SyncToolStripMenuItem.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Sync_Button) = False Then
            Me.SyncToolStripMenuItem.Enabled = False
        End If


        ' The all-price and set-only toggles start from the admin settings.
        Me.barShowAllPrice.EditValue = WELSALIXAdmin3x.varLoadInvShowAllPrice
        Me.barShowSetItemOnly.EditValue = WELSALIXAdmin3x.varLoadInvShowSetOnly

        itemExtraInfo()

        loadingForm = False
    End Sub

    Private Sub frmInventory4x_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Date edit masks are set once the form is on screen. Then, if varLoadInvAuto is set,
    ''' populateStocksStr runs with all five filters empty.
    ''' </summary>
    Private Sub frmInventory4x_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.bardtpMfgExDate.EditMask = "yyyy-MM-dd"
        Me.bardtpMfgExDate.EditFormat.FormatString = "yyyy-MM-dd"
        Me.bardtpCustomExDate.EditMask = "yyyy-MM-dd"
        Me.bardtpCustomExDate.EditFormat.FormatString = "yyyy-MM-dd"
        If WELSALIXAdmin3x.varLoadInvAuto Then populateStocksStr("", "", "", "", "")
    End Sub
    ''' <summary>
    ''' disableAllbtn and enableAllbtn switch the same three controls, the main menu, Reset and
    ''' Search, as a pair.
    ''' </summary>
    Private Sub disableAllbtn()
        Me.MainMenuStrip.Enabled = False
        Me.btnReset.Enabled = False
        Me.btnSearch.Enabled = False
    End Sub
    Private Sub enableAllbtn()
        Me.MainMenuStrip.Enabled = True
        Me.btnReset.Enabled = True
        Me.btnSearch.Enabled = True
    End Sub

    Private Sub ItemPrinterToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ItemPrinterToolStripMenuItem.Click
        ' Opens the item printer at this form's X position and a fixed Y of 200.
        frmItemPrinter3x.Location = New Point(Me.Location.X, 200)
        frmItemPrinter3x.ShowDialog()
    End Sub


    Private Sub AffiliateSettingsToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles AffiliateSettingsToolStripMenuItem1.Click
        ' When expired is True, a message is shown and the settings dialog is not opened.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmAffiliateSettings3x.ShowDialog()
    End Sub

    Private Sub AffiliateModelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AffiliateModelToolStripMenuItem.Click
        frmAffiliate3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a list of the selected items, or of every row when nothing is selected, that had a
    ''' receive or an inventory transaction inside a chosen date range. It then prepares and
    ''' previews a receive/adjust report over that range.
    ''' </summary>
    Private Sub ReceiveAdjustToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ReceiveAdjustToolStripMenuItem.Click
        frmDateFilter.ShowDialog()

        ' Leaves when the date filter was cancelled.
        If frmDateFilter.submitOrCancel = False Then
            Exit Sub
        End If

        Dim DateFrom As DateTime = frmDateFilter.dtfrom
        Dim DateTo As DateTime = frmDateFilter.dtto


        If (GridView1.SelectedRowsCount = 0) Then
            ' With no selection, every row is selected, which changes the grid's selection after
            ' the report.
            GridView1.SelectAll()
        End If

        Dim newtable As New DataTable
        Dim itemuuidExist As New Dictionary(Of String, Integer)
        Dim script As String

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        script = ""
        Dim transferItemHistory As New Dictionary(Of String, Integer)
        Dim itemuuidInSelectedDateRange As New Dictionary(Of String, Integer)
        Dim dr As SqlClient.SqlDataReader
        ' Receives are matched from 00:00:00 on the start date to 23:59:59 on the end date. GROUP
        ' BY returns each itemuuid once, so Dictionary.Add never sees a duplicate key.
        script = "select itemuuid from invreceive where datereceive >='" & DateFrom.ToString("yyyy-MM-dd") & " 00:00:00' and datereceive <='" & DateTo.ToString("yyyy-MM-dd") & " 23:59:59' group by itemuuid;"
        cmd.CommandText = script
        dr = cmd.ExecuteReader
        While dr.Read
            itemuuidInSelectedDateRange.Add(dr("itemuuid").ToString, 1)
        End While
        dr.Close()

        'transfer out
        script = "select itemuuid from inventoryitem_transaction where transactiondate >='" & DateFrom.ToString("yyyy-MM-dd") & "' and transactiondate <='" & DateTo.ToString("yyyy-MM-dd") & " 23:59:59' group by itemuuid;"
        cmd.CommandText = script
        dr = cmd.ExecuteReader
        While dr.Read
            transferItemHistory.Add(dr("itemuuid").ToString, 1)
        End While
        dr.Close()

        cmd.Connection.Close()

        newtable.Columns.Add("No")
        newtable.Columns.Add("Item")
        newtable.Columns.Add("Desc")
        newtable.Columns.Add("Cat")
        newtable.Columns.Add("MfgCode")
        newtable.Columns.Add("itemuuid")
        newtable.Columns.Add("Price")
        For i = 0 To GridView1.SelectedRowsCount - 1
            Dim itemuuid As String
            Dim itemcode As String
            Dim itemcat As String
            Dim itemdesc As String
            Dim mfgcode As String
            Dim price As String
            Dim itemExist As Boolean = False
            itemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemuuid").ToString
            ' itemuuidExist stops an item that appears in several selected rows from being listed
            ' twice.
            If itemuuidExist.ContainsKey(itemuuid) Then

                itemExist = True

            End If
            If itemExist = False Then
                If itemuuidInSelectedDateRange.ContainsKey(itemuuid) Or transferItemHistory.ContainsKey(itemuuid) Then

                    itemcode = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemcode").ToString
                    itemdesc = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemdesc").ToString
                    itemcat = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("cat").ToString()
                    mfgcode = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("mfgcode").ToString()
                    price = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("price").ToString()

                    Dim newrow() As String
                    ' "No" is the selection index plus one, so skipped rows leave gaps. For
                    ' example, if only selections 0 and 2 qualify, they are numbered 1 and 3.
                    newrow = {(i + 1).ToString, itemcode, itemdesc, itemcat, mfgcode, itemuuid, price}

                    newtable.Rows.Add(newrow)

                    itemuuidExist.Add(itemuuid, 1)
                End If
            End If
        Next

        Dim rpt_pr_cls As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)


        frmReportPrepare.dateFrom = DateFrom
        frmReportPrepare.dateTo = DateTo
        frmReportPrepare.reportType = "receiveAdjustReport"
        frmReportPrepare.dt = newtable
        frmReportPrepare.ShowDialog()
        ' reportType is cleared after the dialog closes.
        frmReportPrepare.reportType = ""

        ' The preview prints pos_cls.reportData, which is read after frmReportPrepare has closed,
        ' not newtable.
        rpt_pr_cls.g_dataToPrint = pos_cls.reportData
        ' The same column list "2,3,4" is passed to both the printer object and the preview form.
        rpt_pr_cls.right_align_csv = "2,3,4"
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = rpt_pr_cls.g_dataToPrint
        frmReportPreview.right_align_csv = rpt_pr_cls.right_align_csv
        frmReportPreview.prtPreview.Document = rpt_pr_cls.printDoc
        rpt_pr_cls.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the adjustment form for the first selected row only, then reloads that row's onhand
    ''' from inventory3x_cls.getOnHand.
    ''' </summary>
    Private Sub Adjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (GridView1.SelectedRowsCount > 0) Then
            Dim itemuuid As String
            itemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("itemuuid")
            If itemuuid <> "" Then
                frmAdjustment3x.itemuuid = itemuuid

                ' item_unituuid is given the same itemuuid as itemuuid.
                frmAdjustment3x.item_unituuid = itemuuid

                frmAdjustment3x.ShowDialog()

                GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("onhand") = Val(inventory3x_cls.getOnHand(itemuuid))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the adjustment list for the first selected item and then reloads its onhand the same
    ''' way as Adjust_Click.
    ''' </summary>
    Private Sub Adjustment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (GridView1.SelectedRowsCount > 0) Then
            Dim itemuuid As String
            itemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("itemuuid")
            If itemuuid <> "" Then
                frmAdjustmentList3x.sel_itemuuid = itemuuid
                frmAdjustmentList3x.ShowDialog()
                GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("onhand") = Val(inventory3x_cls.getOnHand(itemuuid))
            End If
        End If
    End Sub

    Private Sub SetToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        ' Resets the item set form's New button caption before showing it.
        frmItemSet3x.btnNew.Text = "New"
        frmItemSet3x.ShowDialog()
    End Sub


    Private Sub ItemReorderLevelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ItemReorderLevelToolStripMenuItem.Click
        ' Loads the reorder-level report with both dates set to now and no extra filter.
        frmReportOption.loadReport(frmReportOption.reportName.item_approaching_reoder_level, False, Now, Now, "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub ItemSellingPriceHistoryReportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ItemSellingPriceHistoryReportToolStripMenuItem.Click
        ' The selling price history report needs a selected item. Its itemuuid is set on the
        ' report form after loadReport and before the dialog.
        If GridView1.SelectedRowsCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.item_selling_price_history_report, False, Now, Now, "")
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("itemuuid").ToString()
            frmReportOption.itemuuid = itemuuid
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' After a Yes to the confirmation, deletes each selected item that isTransacted reports as
    ''' untouched. Transacted items are kept, and a message names each one by itemcode.
    ''' </summary>
    Private Sub DeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Try
            If (GridView1.SelectedRowsCount > 0) Then

                Dim msgboxResult As MsgBoxResult
                msgboxResult = MsgBox("Please confirm if you want to delete the selected items.", MsgBoxStyle.YesNo)

                If (msgboxResult = MsgBoxResult.Yes) Then
                    ' Works from the last selection to the first, so that removing a row does not
                    ' shift the positions of selections not yet processed.
                    For i = GridView1.SelectedRowsCount - 1 To 0 Step -1

                        Dim itemuuid As String
                        itemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemuuid").ToString()

                        If isItemTransacted(itemuuid) = False Then

                            Dim script As String

                            Dim cmd As SqlClient.SqlCommand
                            ' Each item gets a new command and connection. The single @itemuuid
                            ' parameter serves all seven deletes.
                            cmd = getCmd()
                            cmd.Connection.Open()
                            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)

                            script = ""

                            ' Rows in the balance, onhand, transaction, cache, price and group
                            ' tables are deleted. The inventoryitem row itself is removed second
                            ' to last, before the group links.
                            script = "delete from inventoryitem_balance where itemuuid = @itemuuid;"
                            cmd.CommandText = script
                            cmd.ExecuteNonQuery()

                            script = "delete from inventoryitem_onhand where itemuuid = @itemuuid;"

                            cmd.CommandText = script
                            cmd.ExecuteNonQuery()

                            script = "delete from inventoryitem_transaction where itemuuid = @itemuuid;"
                            cmd.CommandText = script
                            cmd.ExecuteNonQuery()

                            script = "delete from inventoryitem_onhand_cache where itemuuid = @itemuuid;"
                            cmd.CommandText = script
                            cmd.ExecuteNonQuery()

                            script = "delete from itemprice where itemuuid = @itemuuid;"
                            cmd.CommandText = script
                            cmd.ExecuteNonQuery()

                            script = "delete from inventoryitem where itemuuid = @itemuuid;"
                            cmd.CommandText = script
                            cmd.ExecuteNonQuery()

                            script = "delete from item_group_item where itemuuid = @itemuuid;"
                            cmd.CommandText = script
                            cmd.ExecuteNonQuery()

                            cmd.Connection.Close()

                            ' The grid row is removed only after every delete for that item has
                            ' run.
                            GridView1.DeleteRow(GridView1.GetSelectedRows(i))
                        Else
                            MsgBox("Items transacted cannot be deleted, please edit and deactivate the item instead - " & GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemcode").ToString)
                        End If
                    Next
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
