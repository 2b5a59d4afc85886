' Lists purchase orders in a DevExpress master-detail grid, with each order's item lines as the
' detail level, and starts editing, receiving, voiding, invoice and DO number updates, printing
' and an Excel export from that grid. A search builds two SQL queries in populatePOtoGV on a
' background thread and fills fresh PO and PODtl tables inside the shared Welsalix3xDataSet.
' Meanwhile the tPopulatePO timer waits for the shared fillingPO flag to drop, then adds the PODtl
' relation, binds the grid and lays out its columns. With the invoice/DO option on, master rows
' split per invoice or delivery order number, and the relation matches on both pouuid and
' invoiceuuid. Column order, widths and SQL fragments come from dictionaries built from
' defaultfield and defaultFieldSql, and window size, state and splitters are restored from and
' saved to frm_setting.
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Public Class frmPOList
    ''' <summary>
    ''' Holds the PO being exported while the export loop builds its per-PO query; nothing else in
    ''' this form reads it.
    ''' </summary>
    Dim selectedPouuid As String = ""
    ''' <summary>
    ''' PODT and PODtlDT are replaced with new instances on every search, so code that keeps a
    ''' reference across a search must fetch the table again from Welsalix3xDataSet.
    ''' </summary>
    Dim PODT As New DataTable
    Dim PODtlDT As New DataTable

    Dim poReceived As New Dictionary(Of String, Double)
    ''' <summary>
    ''' Keyed by vendoruuid and filled once at load; the "adds" cell of each master row is filled
    ''' from it when the cell's editor is requested, because the SQL only returns an empty string
    ''' for that column.
    ''' </summary>
    Dim dic_vendor_adds As New Dictionary(Of String, String)
    ''' <summary>
    ''' Cleared and refilled on each population but never reassigned, so the lookup bound to it in
    ''' loadrepository keeps seeing the current rows.
    ''' </summary>
    Dim poReceived_dt As New DataTable
    Dim po_cls As New clsPO
    ''' <summary>
    ''' Turns a tax code uuid stored in a detail row into its readable tax code when shown in the
    ''' grid.
    ''' </summary>
    Dim taxcode_riLookup As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    ''' <summary>
    ''' Uses podtluuid as value and received as display, so a detail cell holding a podtluuid shows
    ''' the received text from poReceived_dt.
    ''' </summary>
    Dim poReceived_riLookup As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Dim adds_repository As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Dim vendor_cls As New ixlavel.clsVendor(WELSALIX3x, db_conn)
    ''' <summary>
    ''' True while the worker thread fills tables and while the timer binds and lays out the grid;
    ''' the timer treats False as "population finished", and the layout-saving handlers skip their
    ''' work while it is True.
    ''' </summary>
    Dim fillingPO As Boolean = False
    Dim quotation_cls As New ixlavel.clsQuotation(WELSALIX3x, db_conn)

    ''' <summary>
    ''' These three dictionaries are filled by listCtrl_cls from defaultfield; populatePOtoGV builds
    ''' the master select list from them, and layoutPOGV reads column visibility from dic_colSqc.
    ''' </summary>
    Dim dic_colSqc As New Dictionary(Of String, Integer)
    Dim dic_colWidth As New Dictionary(Of String, Double)
    Dim dic_colField As New Dictionary(Of String, String)
    ''' <summary>
    ''' Each of these 23 names is the column name the master grid uses; layoutPOGV and the editors
    ''' look columns up by these exact strings.
    ''' </summary>
    Dim defaultfield As String = "pouuid,pono,podate,vendoruuid,vendorcode,adds,locuuid,locname,totalamount,totaltaxamount,insertby,username,statusuuid,status,invoiceno,invoicedate,dono,dodate,invAmt,invTax,invNetAmt,invoiceuuid,statushidden"
    ''' <summary>
    ''' Holds one SQL expression per name in defaultfield, in the same order and separated by "~~";
    ''' for example the sixth entry, '' as adds, goes with adds, the sixth name. Entries such as
    ''' invoiceno and ttlamount only resolve when the invoice/DO join is part of the query.
    ''' </summary>
    Dim defaultFieldSql As String = "po.pouuid~~po.pono~~po.podate~~po.vendoruuid~~v.vendorcode~~'' as adds~~il.locuuid~~il.locname~~po.totalamount AS totalamount~~z.ttlitemsales AS totaltaxamount~~ po.insertby~~a.username~~po.statusuuid~~coalesce(pos.statusname, '') as status~~invoiceno~~invoicedate~~dono~~dodate~~ttlamount as invAmt~~ttltax as invTax~~(ttlamount-ttltax) as invNetAmt~~CASE WHEN (r.invoiceno = '' or r.invoiceno is null) and (r.dono = '' or r.dono is null) THEN '1' WHEN (r.invoiceno != '' or r.invoiceno != null) THEN r.invoiceno WHEN (r.dono != '' or r.dono != null) THEN r.dono END AS invoiceuuid~~pos.statusname as statushidden "

    ''' <summary>
    ''' Default column sequence; the -1 entries fall at the positions of pouuid, vendoruuid,
    ''' locuuid, insertby, statusuuid and invoiceuuid, the columns layoutPOGV always hides, while
    ''' pono gets 1, podate 2 and vendorcode 3.
    ''' </summary>
    Dim ColSqc As String = "-1,1,2,-1,3,4,-1,5,6,7,-1,8,-1,9,10,11,12,13,14,15,16,-1"
    Dim listCtrl_cls As New clsListControl
    Dim ld As New clsLoading

    ''' <summary>
    ''' Saves the window state, size and both splitter distances to frm_setting under this form's
    ''' name, updating the row if one exists and inserting it otherwise, then detaches this form's
    ''' tables from the shared data set.
    ''' </summary>
    Private Sub frmPOList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim SQLcommand As SqlClient.SqlCommand = DB.getlzcmd
        SQLcommand.Connection.Open()
        Dim frm_Name As String = "frmPOList"
        Dim isMax As Integer
        SQLcommand.CommandText = "Select windows_state from frm_setting where frm_name='" + frm_Name + "'"
        Dim SQLReader As SqlClient.SqlDataReader = SQLcommand.ExecuteReader
        ' The reader is closed before the update or insert runs, because the same connection
        ' cannot execute another command while a reader on it is still open.
        If SQLReader.Read Then
            isMax = SQLReader("windows_state")
            SQLReader.Close()
            SQLcommand.CommandText = "update frm_setting set windows_state='" + CInt(Me.WindowState).ToString + "',spliter1='" + SplitContainer1.SplitterDistance.ToString + "', spliter2='" + SplitContainer2.SplitterDistance.ToString + "', frm_width='" + Me.Width.ToString + "', frm_height ='" + Me.Height.ToString + "' where frm_name='" + frm_Name + "'"
            SQLcommand.ExecuteNonQuery()
        Else
            SQLReader.Close()  'insert
            SQLcommand.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" + frm_Name + "','" + CInt(Me.WindowState).ToString + "','" + Me.Width.ToString + "','" + Me.Height.ToString + "','" + SplitContainer1.SplitterDistance.ToString + "', '" + SplitContainer2.SplitterDistance.ToString + "')"
            SQLcommand.ExecuteNonQuery()
        End If
        SQLcommand.Connection.Close()
        ' Stopping the timer first keeps a late tick from binding the grid to tables that are
        ' about to be removed.
        tPopulatePO.Stop()
        ' Relations are removed before tables because a DataTable that still takes part in a
        ' relation cannot be removed from its DataSet; Clear drops every relation in the shared
        ' set, not only PODtl. Removing the tables lets the next opening of the form add new
        ' tables under the same names.
        If Welsalix3xDataSet.Relations.Contains("PODtl") Then
            Welsalix3xDataSet.Relations.Clear()
        End If
        If Welsalix3xDataSet.Tables.Contains("PODtl") Then
            Welsalix3xDataSet.Tables("PODtl").Constraints.Clear()
            Welsalix3xDataSet.Tables.Remove("PODtl")
        End If
        If Welsalix3xDataSet.Tables.Contains("PO") Then
            Welsalix3xDataSet.Tables.Remove("PO")
        End If
    End Sub
    ''' <summary>
    ''' Restores saved window geometry, prepares column dictionaries, lookups and the branch filter,
    ''' adds empty PO and PODtl tables to the shared data set, registers the detail level and starts
    ''' the first search.
    ''' </summary>
    Private Sub frmPOList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim SQLcommand As SqlClient.SqlCommand = DB.getlzcmd
        SQLcommand.Connection.Open()
        Dim frm_Name As String = "frmPOList"
        Dim isMax As Integer
        SQLcommand.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" + frm_Name + "'"
        Dim SQLReader As SqlClient.SqlDataReader = SQLcommand.ExecuteReader
        If SQLReader.Read Then
            isMax = SQLReader("windows_state")
            ' The stored integer is used directly as a FormWindowState, so 0 gives Normal, 1
            ' Minimized and 2 Maximized.
            Me.WindowState = isMax
            Me.Width = SQLReader("frm_width")
            Me.Height = SQLReader("frm_height")
            ' A stored 0 or empty value leaves the designer's splitter distance in place, because
            ' Val of an empty string is 0.
            If Val(SQLReader("spliter1").ToString) > 0 Then
                SplitContainer1.SplitterDistance = Val(SQLReader("spliter1"))
            End If
            If Val(SQLReader("spliter2").ToString) > 0 Then
                SplitContainer2.SplitterDistance = Val(SQLReader("spliter2"))
            End If
        End If
        SQLReader.Close()
        SQLcommand.Connection.Close()


        ' An empty saved sequence falls back to ColSqc, so a first run shows the default column
        ' order.
        If WELSALIXAdmin3x.varPOListColSqc = "" Then : WELSALIXAdmin3x.varPOListColSqc = ColSqc : End If
        listCtrl_cls.loadFieldPosition(defaultfield, dic_colSqc, dic_colWidth, WELSALIXAdmin3x.varPOListColSqc)
        listCtrl_cls.loadField(defaultfield, defaultFieldSql, dic_colField)

        vendor_cls.loadVendorsAdds(dic_vendor_adds)
        quotation_cls.populateBranch(cboBranch)
        cboBranch.SelectedValue = WELSALIX3x.currentBranchUUID
        ' fillingPO is raised while the checkbox is set so that chkShowInvDo_CheckedChanged
        ' returns before touching gvPOList columns, which do not exist before the first binding.
        ' The handler still saves the setting, reloads the dictionaries and syncs chkDate.
        fillingPO = True
        chkShowInvDo.Checked = WELSALIXAdmin3x.varShowInvDono
        fillingPO = False

        ' Invoice/DO mode and the date filter start in the same state, matching what
        ' chkShowInvDo_CheckedChanged enforces when the checkbox is toggled later.
        chkDate.Checked = WELSALIXAdmin3x.varShowInvDono
        loadrepository()
        ' Named tables are required: the worker and the timer look them up by the names "PO" and
        ' "PODtl" in Welsalix3xDataSet.
        PODT = New DataTable("PO")
        PODtlDT = New DataTable("PODtl")

        Welsalix3xDataSet.Tables.Add(PODT)
        Welsalix3xDataSet.Tables.Add(PODtlDT)

        ' The node name must equal the relation name the timer creates, "PODtl", so that gvPODtl
        ' serves as the pattern view for each expanded detail.
        gcPOList.LevelTree.Nodes.Add("PODtl", gvPODtl)

        search()
    End Sub
    ''' <summary>
    ''' Opens the selected PO in frmPONew for editing unless it is voided, or completed and fully
    ''' received; a Completed PO that is not fully received can still be opened.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        If SN3x.checkModule("purchase_order", False) = False Then : Exit Sub : End If
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If gvPOList.RowCount > 0 And gvPOList.GetSelectedRows.Length <> 0 Then

            ' po_cls.fullReceived is only consulted when the hidden status is "Completed", because
            ' And evaluates both sides but the result only matters for that case.
            If gvPOList.GetRowCellValue(gvPOList.GetSelectedRows()(0), "statushidden") = "Completed" And po_cls.fullReceived(gvPOList.GetRowCellValue(gvPOList.GetSelectedRows()(0), "pouuid")) Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Completed PO cannot be edited", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf gvPOList.GetRowCellValue(gvPOList.GetSelectedRows()(0), "statushidden") = "Void" Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Voided PO cannot be edited", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' frmPONew is used through its shared default instance, so the uuid must be set
                ' before ShowDialog, and the list is searched again afterwards to show any change.
                frmPONew.selectedPOuuid = gvPOList.GetRowCellValue(gvPOList.GetSelectedRows()(0), "pouuid")
                frmPONew.ShowDialog()
                btnSearch.PerformClick()
            End If


        End If

    End Sub
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        search()
    End Sub
    ''' <summary>
    ''' Starts an asynchronous population: it resets the grid and tables on the UI thread, then
    ''' hands the filter values to populatePOtoGV on a new thread; the tPopulatePO timer completes
    ''' the binding once the worker clears fillingPO.
    ''' </summary>
    Private Sub search()
        lblPopulatingPO.Visible = True
        frmReportPrepare.dateFrom = dtpPOFrom.Value
        frmReportPrepare.dateTo = dtpPOTo.Value
        frmReportPrepare.reportType = "poList"
        ' frmReportPrepare is shown modally with the same date range, so it finishes before the PO
        ' query starts.
        frmReportPrepare.ShowDialog()

        lblPopulatingPO.Text = "Populating Purchase Order."
        ' The timer polls fillingPO; until the worker finishes it only animates the "Populating"
        ' label.
        tPopulatePO.Enabled = True

        ' The old relation must go before the worker swaps in new tables, and its removal also
        ' lets the timer add a fresh relation, since the timer only adds one when none exists.
        If Welsalix3xDataSet.Relations.Contains("PODtl") Then
            Welsalix3xDataSet.Relations.Remove("PODtl")
        End If
        ' These new, empty tables are not yet in the data set; populatePOtoGV replaces the old
        ' tables of the same names with them.
        PODT = New DataTable("PO")
        PODtlDT = New DataTable("PODtl")

        ' Unbinding and clearing columns lets the grid regenerate columns from the new table's
        ' schema, which changes with the invoice/DO option.
        gcPOList.DataSource = Nothing
        gvPOList.Columns.Clear()
        gvPODtl.Columns.Clear()

        ' The branch is read into a local before the thread starts; an empty value means no branch
        ' filter in populatePOtoGV.
        Dim varSearchBranchUUID As String = cboBranch.SelectedValue
        Dim th As New Threading.Thread(Sub() populatePOtoGV(dtpPOFrom.Value, dtpPOTo.Value, txtPONo.Text, txtVendor.Text, varSearchBranchUUID, chkShowInvDo.Checked))
        th.Start()

    End Sub
    ''' <summary>
    ''' Only resets the filter controls; no search runs until the user asks for one.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtPONo.Text = "" : dtpPOFrom.Value = Date.Now : dtpPOTo.Value = Date.Now : chkPaidFull.Checked = False : chkUnpaid.Checked = False : txtVendor.Text = ""
        cboBranch.SelectedValue = WELSALIX3x.currentBranchUUID

    End Sub
    Private Sub NewVendorBillToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorBillToolStripMenuItem.Click
        If SN3x.checkModule("purchase_order", False) = False Then : Exit Sub : End If
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Clearing the uuid and the receive flag matters because frmPONew is a shared default
        ' instance that other buttons leave configured for a specific PO.
        frmPONew.selectedPOuuid = ""
        frmPONew.receive = False
        frmPONew.ShowDialog()
        btnSearch.PerformClick()
    End Sub
    ''' <summary>
    ''' Opens frmPONew in receive mode for the selected PO, allowed only when its visible status is
    ''' "Pending".
    ''' </summary>
    Private Sub btnReceive_Click(sender As Object, e As EventArgs) Handles btnReceive.Click
        If SN3x.checkModule("purchase_order", False) = False Then : Exit Sub : End If
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If gvPOList.RowCount > 0 Then
            If gvPOList.GetRowCellValue(gvPOList.GetSelectedRows()(0), "status") = "Pending" Then
                frmPONew.selectedPOuuid = gvPOList.GetRowCellValue(gvPOList.GetSelectedRows()(0), "pouuid")
                frmPONew.receive = True
                frmPONew.ShowDialog()
                ' The receive flag is reset right after the dialog closes so that later opens of
                ' the shared frmPONew do not start in receive mode.
                frmPONew.receive = False
                btnSearch.PerformClick()
            Else
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please choose a pending PO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Configures captions, widths, formats, filters, summaries and visibility of the master
    ''' columns after the grid has generated them from the PO table, then applies the saved layout
    ''' on top.
    ''' </summary>
    Private Sub layoutPOGV()
        gvPOList.Columns("pouuid").Visible = False
        gvPOList.Columns("pouuid").OptionsColumn.ShowInCustomizationForm = gvPOList.Columns("pouuid").Visible

        gvPOList.Columns("pono").Caption = "PO No."
        gvPOList.Columns("pono").Width = 100
        gvPOList.Columns("pono").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("pono").OptionsColumn.AllowEdit = False
        ' checkShow decides visibility from dic_colSqc, so a column given -1 in the sequence stays
        ' hidden.
        gvPOList.Columns("pono").Visible = listCtrl_cls.checkShow(dic_colSqc, "pono")

        gvPOList.Columns("podate").Caption = "PO Date"
        gvPOList.Columns("podate").Width = 200
        gvPOList.Columns("podate").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        ' Uses the 12-hour clock with an AM/PM marker; the same format is repeated for the invoice
        ' and DO dates.
        gvPOList.Columns("podate").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        gvPOList.Columns("podate").OptionsColumn.AllowEdit = False
        gvPOList.Columns("podate").Visible = listCtrl_cls.checkShow(dic_colSqc, "podate")

        gvPOList.Columns("vendoruuid").Visible = False
        gvPOList.Columns("vendoruuid").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("vendorcode").Caption = "Vendor Code"
        gvPOList.Columns("vendorcode").Width = 200
        gvPOList.Columns("vendorcode").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("vendorcode").OptionsColumn.AllowEdit = False
        gvPOList.Columns("vendorcode").Visible = listCtrl_cls.checkShow(dic_colSqc, "vendorcode")

        gvPOList.Columns("adds").Caption = "Address"
        gvPOList.Columns("adds").Width = 200
        gvPOList.Columns("adds").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("adds").OptionsColumn.AllowEdit = False
        gvPOList.Columns("adds").Visible = listCtrl_cls.checkShow(dic_colSqc, "adds")

        gvPOList.Columns("locuuid").Visible = False
        gvPOList.Columns("locuuid").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("locname").Caption = "Ship to"
        gvPOList.Columns("locname").Width = 150
        gvPOList.Columns("locname").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("locname").OptionsColumn.AllowEdit = False
        gvPOList.Columns("locname").Visible = listCtrl_cls.checkShow(dic_colSqc, "locname")

        gvPOList.Columns("totalamount").Caption = "PO Amount"
        gvPOList.Columns("totalamount").Width = 120
        gvPOList.Columns("totalamount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOList.Columns("totalamount").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("totalamount").Summary.Clear()
        ' PO totals are only summed outside invoice/DO mode, because the invoice join gives one
        ' master row per invoice or DO number and the same PO total would be counted on each row;
        ' a PO with two invoices would add its amount twice.
        If chkShowInvDo.Checked = False Then : gvPOList.Columns("totalamount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totalamount", "{0:n2}") : End If
        gvPOList.Columns("totalamount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("totalamount").OptionsColumn.AllowEdit = False
        gvPOList.Columns("totalamount").Visible = listCtrl_cls.checkShow(dic_colSqc, "totalamount")

        gvPOList.Columns("totaltaxamount").Caption = "PO Tax(Date Filter Required)"
        gvPOList.Columns("totaltaxamount").Width = 120
        gvPOList.Columns("totaltaxamount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOList.Columns("totaltaxamount").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("totaltaxamount").Summary.Clear()
        If chkShowInvDo.Checked = False Then : gvPOList.Columns("totaltaxamount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totaltaxamount", "{0:n2}") : End If
        gvPOList.Columns("totaltaxamount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("totaltaxamount").OptionsColumn.AllowEdit = False
        gvPOList.Columns("totaltaxamount").Visible = listCtrl_cls.checkShow(dic_colSqc, "totaltaxamount")

        gvPOList.Columns("insertby").Visible = False
        gvPOList.Columns("insertby").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("username").Caption = "Issued By"
        gvPOList.Columns("username").Width = 80
        gvPOList.Columns("username").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("username").OptionsColumn.AllowEdit = False
        gvPOList.Columns("username").Visible = listCtrl_cls.checkShow(dic_colSqc, "username")

        gvPOList.Columns("statusuuid").Visible = False
        gvPOList.Columns("statusuuid").OptionsColumn.ShowInCustomizationForm = False

        ' Status is left editable so the void button editor placed on completed rows can be
        ' clicked.
        gvPOList.Columns("status").Caption = "Status"
        gvPOList.Columns("status").Width = 150
        gvPOList.Columns("status").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("status").Visible = listCtrl_cls.checkShow(dic_colSqc, "status")

        gvPOList.Columns("invoiceno").Caption = "Inv No."
        gvPOList.Columns("invoiceno").Width = 100
        gvPOList.Columns("invoiceno").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        ' The invoice and DO columns follow the checkbox directly rather than the saved sequence,
        ' and stay editable so their ellipsis buttons work.
        gvPOList.Columns("invoiceno").Visible = chkShowInvDo.Checked

        gvPOList.Columns("invoicedate").Caption = "Inv Date"
        gvPOList.Columns("invoicedate").Width = 200
        gvPOList.Columns("invoicedate").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvPOList.Columns("invoicedate").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        gvPOList.Columns("invoicedate").Visible = chkShowInvDo.Checked

        gvPOList.Columns("dono").Caption = "DO No."
        gvPOList.Columns("dono").Width = 100
        gvPOList.Columns("dono").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("dono").Visible = chkShowInvDo.Checked

        gvPOList.Columns("dodate").Caption = "DO Date"
        gvPOList.Columns("dodate").Width = 200
        gvPOList.Columns("dodate").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvPOList.Columns("dodate").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        gvPOList.Columns("dodate").Visible = chkShowInvDo.Checked

        gvPOList.Columns("invNetAmt").Caption = "Invoice Net Amount"
        gvPOList.Columns("invNetAmt").Width = 120
        gvPOList.Columns("invNetAmt").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOList.Columns("invNetAmt").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("invNetAmt").Summary.Clear()
        ' The invoice amount sums stay on in both modes; outside invoice/DO mode these columns
        ' hold empty strings and are hidden.
        gvPOList.Columns("invNetAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "invNetAmt", "{0:n2}")
        gvPOList.Columns("invNetAmt").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("invNetAmt").OptionsColumn.AllowEdit = False
        gvPOList.Columns("invNetAmt").Visible = chkShowInvDo.Checked

        gvPOList.Columns("invAmt").Caption = "Invoice Amount"
        gvPOList.Columns("invAmt").Width = 120
        gvPOList.Columns("invAmt").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOList.Columns("invAmt").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("invAmt").Summary.Clear()
        gvPOList.Columns("invAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "invAmt", "{0:n2}")
        gvPOList.Columns("invAmt").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("invAmt").OptionsColumn.AllowEdit = False
        gvPOList.Columns("invAmt").Visible = chkShowInvDo.Checked

        gvPOList.Columns("invTax").Caption = "Invoice Tax"
        gvPOList.Columns("invTax").Width = 120
        gvPOList.Columns("invTax").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOList.Columns("invTax").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("invTax").Summary.Clear()
        gvPOList.Columns("invTax").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "invTax", "{0:n2}")
        gvPOList.Columns("invTax").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("invTax").OptionsColumn.AllowEdit = False
        gvPOList.Columns("invTax").Visible = chkShowInvDo.Checked

        gvPOList.Columns("invoiceuuid").Visible = False
        gvPOList.Columns("invoiceuuid").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("statushidden").Visible = False
        gvPOList.Columns("statushidden").OptionsColumn.ShowInCustomizationForm = False

        ' The saved grid layout is applied last, so widths and positions stored by the user
        ' override the defaults set above.
        Dim layout_cls As New clsLayoutSetting(SettingLoc)
        layout_cls.loadSetting(gvPOList, clsLayoutSetting.GridName.PurchaseOrder)
    End Sub
    ''' <summary>
    ''' Runs on a worker thread. It builds a detail query and a master query from the filters and
    ''' the invoice/DO option, swaps the new PO and PODtl tables into Welsalix3xDataSet, fills them
    ''' and refreshes poReceived_dt. It does nothing when fillingPO is already set, and it clears
    ''' the flag on both success and error so the timer can finish.
    ''' </summary>
    Private Sub populatePOtoGV(dateFrom As Date, dateTo As Date, poNo As String, vendor As String, branchuuid As String, showInvDo As Boolean)
        If fillingPO = False Then
            fillingPO = True
            Dim whereStr As String = ""
            Dim invJoin As String = ""
            Dim dtlSelect As String = ""
            Dim dtlJoin As String = ""
            ' Outside invoice/DO mode the detail "received" column carries the podtluuid itself,
            ' which poReceived_riLookup turns into the received text for display.
            Dim receivedStr As String = ", podtl.podtluuid as received"

            ' The range covers whole days: a from and to of the same day selects rows from
            ' 00:00:00 through 23:59:59 of that day.
            If chkDate.Checked Then
                whereStr = whereStr + " and podate >= '" + dateFrom.ToString("yyyy-MM-dd") + " 00:00:00' "
                whereStr = whereStr + " and podate <= '" + dateTo.ToString("yyyy-MM-dd") + " 23:59:59' "
            End If
            ' Single quotes are doubled so a quote typed in the PO number or vendor filter stays
            ' inside the LIKE pattern; both filters match anywhere in the value.
            If poNo <> "" Then
                whereStr = whereStr + " and po.pono like '%" + poNo.Replace("'", "''") + "%' "
            End If
            If vendor <> "" Then
                whereStr = whereStr + " and v.vendorcode like '%" + vendor.Replace("'", "''") + "%' "
            End If
            If branchuuid <> "" Then
                whereStr = whereStr + " and po.branchuuid = '" + branchuuid.Replace("'", "''") + "' "
            End If

            ' Builds a derived table of receipts per PO in three parts joined by Union: lines
            ' grouped by invoice number, lines grouped by DO number, and lines with neither.
            ' ttltax adds each line's share of the tax by received over ordered quantity, so
            ' ordering 10, receiving 4 with tax_value 5 gives 2. For Percentage lines ttlamount
            ' adds that share to itemcost, so itemcost 100 becomes 102. Its date bounds always
            ' come from the two date pickers, whatever chkDate says.
            If showInvDo Then
                invJoin = invJoin + "left join (select  max(r.pouuid) as pouuid,r.invoiceno as invoiceno,max(r.invoicedate) as invoicedate,max(r.dono) as dono,max(r.dodate) as dodate,sum(case when pd.tax_type = 'Percentage' then r.itemcost + ((r.itemqty / pd.itemqty) * pd.tax_value) else r.itemcost end) AS ttlamount,sum((r.itemqty/pd.itemqty)*pd.tax_value) as ttltax from po left join invreceive2 r on po.pouuid = r.pouuid left join invpodetail  pd on pd.podtluuid = r.invpodetailuuid and r.itemuuid=pd.itemuuid where (r.pouuid is not null and r.pouuid != 'RECV' and r.pouuid != '') and r.invoiceno <> '' and podate >= '" +
                    dtpPOFrom.Value.ToString("yyyy-MM-dd") + " 00:00:00' and podate <= '" + dtpPOTo.Value.ToString("yyyy-MM-dd") +
                    " 23:59:59' group by r.invoiceno,r.pouuid Union select  max(r.pouuid) as pouuid,max(r.invoiceno) as invoiceno,max(r.invoicedate) as invoicedate,r.dono as dono,max(r.dodate) as dodate,sum(case when pd.tax_type = 'Percentage' then r.itemcost + ((r.itemqty / pd.itemqty) * pd.tax_value) else r.itemcost end) AS ttlamount,sum((r.itemqty/pd.itemqty)*pd.tax_value) as ttltax from po left join invreceive2 r on po.pouuid = r.pouuid left join invpodetail  pd on pd.podtluuid = r.invpodetailuuid and r.itemuuid=pd.itemuuid where (r.pouuid is not null and r.pouuid != 'RECV' and r.pouuid != '') and r.dono <> '' and podate >= '" +
                    dtpPOFrom.Value.ToString("yyyy-MM-dd") + " 00:00:00' and podate <= '" + dtpPOTo.Value.ToString("yyyy-MM-dd") +
                    " 23:59:59' group by r.dono,r.pouuid Union select  max(r.pouuid) as pouuid,max(r.invoiceno) as invoiceno,max(r.invoicedate) as invoicedate,max(r.dono) as dono,max(r.dodate) as dodate,sum(case when pd.tax_type = 'Percentage' then r.itemcost + ((r.itemqty / pd.itemqty) * pd.tax_value) else r.itemcost end) AS ttlamount,sum((r.itemqty/pd.itemqty)*pd.tax_value) as ttltax from po left join invreceive2 r on po.pouuid = r.pouuid left join invpodetail  pd on pd.podtluuid = r.invpodetailuuid and r.itemuuid=pd.itemuuid where (r.pouuid is not null and r.pouuid != 'RECV' and r.pouuid != '') and r.dono = '' and r.invoiceno = '' and podate >= '" +
                    dtpPOFrom.Value.ToString("yyyy-MM-dd") + " 00:00:00' and podate <= '" + dtpPOTo.Value.ToString("yyyy-MM-dd") +
                    " 23:59:59' group by r.pouuid ) r on r.pouuid=po.pouuid "
                ' In invoice/DO mode the received column shows the received quantity as text, and
                ' the expression is passed through ixlavel.tsql_mysql.t_my_select before use.
                receivedStr = ",CONVERT(nvarchar(50), r.itemqty) AS received"
                receivedStr = ixlavel.tsql_mysql.t_my_select(receivedStr)
                ' Uses the same CASE as the master invoiceuuid so both sides of the relation
                ' produce equal keys: a receipt with an invoice number yields that number, one
                ' with only a DO number yields the DO number, and one with neither, or no receipt
                ' at all, yields '1'.
                dtlSelect += ",CASE WHEN (r.invoiceno = '' or r.invoiceno is null) and (r.dono = '' or r.dono is null) THEN '1' WHEN (r.invoiceno != '' or r.invoiceno != null) THEN r.invoiceno WHEN (r.dono != '' or r.dono != null) THEN r.dono END AS invoiceuuid,receiveuuid "
                ' Each receipt line of an ordered item becomes its own detail row, and receipts
                ' whose offline value is 3 are left out.
                dtlJoin += "left join invreceive2 r on r.invpodetailuuid = podtl.podtluuid and r.itemuuid=podtl.itemuuid and (r.offline is null or r.offline <> 3) "
            Else
                ' Without the invoice join these fields have no source, so their SQL is replaced
                ' with empty literals; the replacements stay in dic_colField until loadField
                ' reloads it in chkShowInvDo_CheckedChanged or btnResetColumn_Click.
                dic_colField("invoiceno") = "'' as invoiceno"
                dic_colField("invoicedate") = "'' as invoicedate"
                dic_colField("dono") = "'' as dono"
                dic_colField("dodate") = "'' as dodate"
                dic_colField("invAmt") = "'' as invAmt"
                dic_colField("invTax") = "'' as invTax"
                dic_colField("invNetAmt") = "'' as invNetAmt"
                dic_colField("invoiceuuid") = "'' as invoiceuuid"
            End If

            ' The detail query reuses whereStr, so it applies the same date, PO number, vendor and
            ' branch filters as the master, and also limits rows to the current company and drops
            ' PO and line rows whose offline value is 3.
            Dim sqlStr As String = "Select i.itemuuid,i.itemcode, podtl.itemqty, podtl.podtluuid,podtl.tax_type, podtl.tax_code,  podtl.tax_amount, podtl.tax_value" + receivedStr + ",po.pouuid " + dtlSelect +
                " From po  Left Join invpodetail podtl on podtl.pouuid = po.pouuid  " + dtlJoin +
                " Left Join inventoryitem i On podtl.itemuuid = i.itemuuid LEFT JOIN vendor v ON v.vendor_uuid = po.vendoruuid  Where podtl.companyid = '" + WELSALIX3x.companyid +
                "' and (po.offline <> 3 or po.offline is null) and (podtl.offline != '3' or podtl.offline is null) " + whereStr +
                If(WELSALIXAdmin3x.varShowInvDono, " and invoiceuuid is not null ", "") + ";"
            ' The detail adapter is prepared here but only filled after the master query has
            ' returned rows.
            Dim podtl_da As SqlClient.SqlDataAdapter = getAdp(sqlStr)

            ' The field sequence is settled before the select list is built, so the master query's
            ' columns follow the order held in dic_colSqc.
            listCtrl_cls.reposition(dic_colSqc)
            Dim selectStr As String = listCtrl_cls.builtSelectStr(dic_colField, dic_colSqc)
            ' invJoin is empty outside invoice/DO mode, so the master query then has one row per
            ' PO; with it, a PO appears once per invoice, DO, or unnumbered receipt group.
            sqlStr = "Select " + selectStr + " FROM po  " + invJoin +
                "LEFT JOIN vendor v ON v.vendor_uuid = po.vendoruuid LEFT JOIN inventorylocation il ON il.locuuid = po.locuuid LEFT JOIN shipping_method sm ON sm.shipping_uuid = po.shippingmethoduuid LEFT JOIN currencies c ON c.currencies_id = po.currency_id LEFT JOIN admin a ON a.admin_id = po.insertby LEFT JOIN postatus pos ON po.statusuuid = pos.statusuuid LEFT JOIN pos_total_sales_temp z ON z.zposuuid = po.pouuid  where (po.offline <> 3 or po.offline is null) " + whereStr
            ' The newest POs come first; rows with the same date are ordered by PO number, highest
            ' first.
            sqlStr += " order by po.podate desc, po.pono desc"
            Dim po_da As SqlClient.SqlDataAdapter = getAdp(sqlStr)

            Try
                ' The tables added at load or by the previous search are replaced by the new
                ' instances created in search(), keeping the names the timer and the grid look up;
                ' clearing constraints first lets the old table be removed.
                If Welsalix3xDataSet.Tables.Contains("PODtl") Then
                    Welsalix3xDataSet.Tables("PODtl").Constraints.Clear()
                    Welsalix3xDataSet.Tables.Remove("PODtl")
                    Welsalix3xDataSet.Tables.Add(PODtlDT)
                End If
                If Welsalix3xDataSet.Tables.Contains("PO") Then
                    Welsalix3xDataSet.Tables("PO").Constraints.Clear()
                    Welsalix3xDataSet.Tables.Remove("PO")
                    Welsalix3xDataSet.Tables.Add(PODT)
                End If
                ' When no PO matches, the detail query is skipped and PODtlDT stays empty, and the
                ' timer then adds no relation.
                po_da.Fill(PODT)
                If PODT.Rows.Count > 0 Then
                    podtl_da.Fill(PODtlDT)
                End If
                ' One getReceived_dt call per PO row refills the table behind poReceived_riLookup;
                ' with 50 POs that is 50 calls.
                poReceived_dt.Clear()
                For Each row As DataRow In PODT.Rows
                    po_cls.getReceived_dt(CStr(row("pouuid")), poReceived_dt)
                Next
                ' fillingPO is cleared in both paths because the timer waits on it; a failure is
                ' reported in a message box and leaves whatever rows were filled.
                fillingPO = False
            Catch ex As Exception
                MsgBox(ex.Message)
                fillingPO = False
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Configures a detail view clone on each expansion: checkbox row selection for choosing lines
    ''' to update, hidden key columns, and captions that gvPODtl_CustomRowCellEdit matches on. The
    ''' parameter shadows the gvPODtl field, so changes go to the clone that was passed.
    ''' </summary>
    Private Sub layoutPODetailsGV(ByRef gvPODtl As DevExpress.XtraGrid.Views.Grid.GridView)
        ' Multi-select with checkboxes lets the invoice and DO update handlers act on chosen
        ' receipt lines; with none checked they select all.
        gvPODtl.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        gvPODtl.OptionsSelection.MultiSelect = True
        gvPODtl.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        gvPODtl.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[True]

        gvPODtl.Columns("pouuid").Visible = False

        gvPODtl.Columns("podtluuid").Caption = "podtluuid"
        gvPODtl.Columns("podtluuid").Visible = False
        gvPODtl.Columns("podtluuid").OptionsColumn.ShowInCustomizationForm = False

        gvPODtl.Columns("itemuuid").Caption = "itemuuid"
        gvPODtl.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False
        gvPODtl.Columns("itemuuid").Visible = False

        gvPODtl.Columns("itemcode").Caption = "Item"
        gvPODtl.Columns("itemcode").Width = 150

        gvPODtl.Columns("itemqty").Caption = "Qty"
        gvPODtl.Columns("itemqty").Width = 150

        gvPODtl.Columns("tax_type").Caption = "Tax Type"
        gvPODtl.Columns("tax_type").Width = 150

        gvPODtl.Columns("tax_code").Caption = "Tax Code"
        gvPODtl.Columns("tax_code").Width = 50

        gvPODtl.Columns("tax_value").Caption = "Tax Value"
        gvPODtl.Columns("tax_value").Width = 50
        gvPODtl.Columns("tax_value").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("tax_value").DisplayFormat.FormatString = "0.00"

        gvPODtl.Columns("tax_amount").Caption = "Tax Amount"
        gvPODtl.Columns("tax_amount").Width = 50
        gvPODtl.Columns("tax_amount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("tax_amount").DisplayFormat.FormatString = "0.00"

        ' The caption "Received" is what gvPODtl_CustomRowCellEdit matches to attach the lookup
        ' editor.
        gvPODtl.Columns("received").Caption = "Received"
        gvPODtl.Columns("received").Width = 50
        gvPODtl.Columns("received").UnboundType = DevExpress.Data.UnboundColumnType.String

        ' invoiceuuid and receiveuuid only exist in the detail table when the invoice/DO join was
        ' used, so they are configured only in that mode.
        If chkShowInvDo.Checked Then
            gvPODtl.Columns("invoiceuuid").Caption = "invoiceuuid"
            gvPODtl.Columns("invoiceuuid").Visible = False
            gvPODtl.Columns("invoiceuuid").OptionsColumn.ShowInCustomizationForm = False

            gvPODtl.Columns("receiveuuid").Caption = "receiveuuid"
            gvPODtl.Columns("receiveuuid").Visible = False
            gvPODtl.Columns("receiveuuid").OptionsColumn.ShowInCustomizationForm = False
        End If
    End Sub
    ''' <summary>
    ''' Width changes are saved as the user's layout, except while fillingPO is set, so widths
    ''' applied by layoutPOGV during binding are not written back.
    ''' </summary>
    Private Sub gvPOList_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvPOList.ColumnWidthChanged
        If fillingPO = True Then : Exit Sub : End If
        Dim layout_cls As New clsLayoutSetting(SettingLoc)
        layout_cls.saveLayout(gvPOList, clsLayoutSetting.GridName.PurchaseOrder)
    End Sub
    ''' <summary>
    ''' Row handles start at 0, so the first data row is labelled 1; negative handles, used for
    ''' non-data rows, keep their default text.
    ''' </summary>
    Private Sub gvPOList_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvPOList.CustomDrawRowIndicator
        If gvPOList.RowCount > -1 And e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub
    ''' <summary>
    ''' The detail view exists only once its master row is expanded, so layout and event handlers
    ''' are attached here to that clone.
    ''' </summary>
    Private Sub gvPOList_MasterRowExpanded(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventArgs) Handles gvPOList.MasterRowExpanded

        Dim View As DevExpress.XtraGrid.Views.Grid.GridView = gvPOList.GetDetailView(e.RowHandle, e.RelationIndex)
        View.IndicatorWidth = 45
        Me.layoutPODetailsGV(View)
        AddHandler View.CustomDrawRowIndicator, AddressOf gvPODtl_CustomDrawRowIndicator
        AddHandler View.CustomRowCellEdit, AddressOf Me.gvPODtl_CustomRowCellEdit
    End Sub
    Private Sub gvPODtl_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs)
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub
    ''' <summary>
    ''' Expanding each master row first makes the print preview include every PO's detail lines;
    ''' tsBtnPrintList_Click collapses them for a list-only printout.
    ''' </summary>
    Private Sub tsBtnPrintDtl_Click(sender As Object, e As EventArgs) Handles tsBtnPrintDtl.Click
        For i As Integer = 0 To gvPOList.RowCount - 1
            gvPOList.ExpandMasterRow(i)
        Next
        gvPOList.ShowPrintPreview()
    End Sub
    ''' <summary>
    ''' Picks editors for detail cells by column caption, so the captions set in layoutPODetailsGV
    ''' must stay as they are.
    ''' </summary>
    Private Sub gvPODtl_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        Dim temp As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If e.RowHandle < 0 Then
            Exit Sub
        End If
        Select Case e.Column.Caption
            Case "Received"
                ' In invoice/DO mode the received cell already holds a quantity, so the lookup
                ' that maps podtluuid to received text is not used.
                If chkShowInvDo.Checked = True Then : Return : End If
                e.RepositoryItem = poReceived_riLookup
            Case "Tax Code"
                Dim taxcode As String = CType(e.CellValue, String)
                ' The lookup editor is only used when the stored value is a known tax code uuid;
                ' any other value is shown as stored.
                If pos_cls.dic_taxcodeuuid_taxcode.ContainsKey(taxcode) Then
                    e.RepositoryItem = taxcode_riLookup
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Builds the two lookup editors used in the detail grid: tax code uuid to code from the
    ''' taxcode table, and podtluuid to received text from poReceived_dt.
    ''' </summary>
    Private Sub loadrepository()

        Dim taxcode_sql As String
        taxcode_sql = "Select  t.taxcodeuuid, t.taxcode From taxcode t order by taxcode"
        Dim taxcodeDT As New DataTable
        Dim taxcode_da As SqlClient.SqlDataAdapter = getAdp(taxcode_sql)
        taxcode_da.Fill(taxcodeDT)
        taxcode_riLookup.DataSource = taxcodeDT
        taxcode_riLookup.ValueMember = "taxcodeuuid"
        taxcode_riLookup.DisplayMember = "taxcode"
        taxcode_riLookup.PopulateColumns()
        taxcode_riLookup.Columns("taxcodeuuid").Visible = False
        taxcode_riLookup.NullText = ""

        ' Bound once to poReceived_dt, which populatePOtoGV clears and refills in place, so the
        ' lookup always reflects the latest search without rebinding.
        poReceived_riLookup.DataSource = poReceived_dt
        poReceived_riLookup.ValueMember = "podtluuid"
        poReceived_riLookup.DisplayMember = "received"
        poReceived_riLookup.PopulateColumns()
        poReceived_riLookup.NullText = ""

    End Sub

    Private Sub tsBtnPrintList_Click(sender As Object, e As EventArgs) Handles tsBtnPrintList.Click
        For i As Integer = 0 To gvPOList.RowCount - 1
            gvPOList.CollapseMasterRow(i)
        Next
        gvPOList.ShowPrintPreview()
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmPurchaseOrderSetting.ShowDialog()
    End Sub
    Private Sub VendorTermsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorTermsToolStripMenuItem.Click
        frmVendorTerms.ShowDialog()
    End Sub
    Private Sub ShippingMethodsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShippingMethodsToolStripMenuItem.Click
        ' Opens the general table editor on the shipping method table, whose rows the master query
        ' joins on shippingmethoduuid.
        Dim frmGeneralTable As New frmGeneralTable(frmGeneralTable.table_available.Shipping_method)
        frmGeneralTable.ShowDialog()
    End Sub
    Private Sub PODetailReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PODetailReportToolStripMenuItem.Click
        ' The range runs from the first of this month to the first of next month; taking both year
        ' and month from Now.AddMonths(1) makes December roll to January of the following year.
        frmReportOption.loadReport(frmReportOption.reportName.PODetailReport, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub
    Private Sub POByTaxCodeReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles POByTaxCodeReportToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.POByTaxCodeReport, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub
    ''' <summary>
    ''' Supplies per-cell editors for the master grid: a one-line vendor address, ellipsis buttons
    ''' that copy invoice or DO numbers to receipt lines, and a void button on completed POs outside
    ''' invoice/DO mode.
    ''' </summary>
    Private Sub gvPOList_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvPOList.CustomRowCellEdit
        If e.RowHandle <= -1 Then : Exit Sub : End If

        Select Case e.Column.FieldName
            Case "adds"
                Dim vendor_cls As New ixlavel.clsVendor(WELSALIX3x, db_conn)
                Dim adds As String
                ' The address comes from dic_vendor_adds with line breaks replaced by spaces so it
                ' fits one cell, and it is written into the row because the query only returns an
                ' empty string; a vendoruuid missing from the dictionary makes the indexer throw.
                adds = dic_vendor_adds(gvPOList.GetRowCellValue(e.RowHandle, "vendoruuid")).Replace(vbCrLf, " ")
                gvPOList.SetRowCellValue(e.RowHandle, "adds", adds)
                e.RepositoryItem = adds_repository
            Case "invoiceno"
                ' A new button editor is created on each request, and its ButtonClick is bound to
                ' a parameterless handler, which Visual Basic allows through relaxed delegate
                ' conversion.
                Dim updateInvoiceNo_repository = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
                updateInvoiceNo_repository.Buttons(0).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis
                updateInvoiceNo_repository.Buttons(0).Width = 25
                updateInvoiceNo_repository.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                e.RepositoryItem = updateInvoiceNo_repository
                AddHandler updateInvoiceNo_repository.ButtonClick, AddressOf updateInvoiceNo_repository_buttonClick
            Case "dono"
                Dim updateDONo_repository = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
                updateDONo_repository.Buttons(0).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis
                updateDONo_repository.Buttons(0).Width = 25
                updateDONo_repository.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                AddHandler updateDONo_repository.ButtonClick, AddressOf updateDONo_repository_buttonClick
                e.RepositoryItem = updateDONo_repository
            Case "status"
                ' Only completed POs outside invoice/DO mode get the void button, since in that
                ' mode a PO can span several rows.
                If e.CellValue = "Completed" And chkShowInvDo.Checked = False Then
                    Dim void_repository = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
                    void_repository.Buttons(0).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Delete
                    void_repository.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                    void_repository.Buttons(0).Width = 25
                    void_repository.Buttons(0).ToolTip = "Void"
                    e.RepositoryItem = void_repository
                    AddHandler void_repository.ButtonClick, AddressOf void_repository_buttonClick

                End If
        End Select
    End Sub
    ''' <summary>
    ''' Saves the invoice/DO preference, reloads the column dictionaries so any empty-literal
    ''' replacements made by populatePOtoGV are undone, and ties the date filter to the option. The
    ''' new SQL only takes effect on the next search.
    ''' </summary>
    Private Sub chkShowInvDo_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowInvDo.CheckedChanged
        WELSALIXAdmin3x.varShowInvDono = chkShowInvDo.Checked

        ' The setting is saved as soon as the checkbox changes, so the next opening of the form
        ' starts in the same mode.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        listCtrl_cls.loadFieldPosition(defaultfield, dic_colSqc, dic_colWidth, WELSALIXAdmin3x.varPOListColSqc)
        listCtrl_cls.loadField(defaultfield, defaultFieldSql, dic_colField)

        ' Invoice/DO mode turns the date filter on, and leaving it turns the filter off.
        chkDate.Checked = chkShowInvDo.Checked
        ' During load, or while a population is running, the grid columns may not exist yet, so
        ' the method stops before touching them.
        If fillingPO = True Then : Exit Sub : End If

        ' Only the four number and date columns are toggled here; the invoice amount columns and
        ' their visibility are handled by layoutPOGV on the next binding.
        gvPOList.Columns("invoiceno").OptionsColumn.ShowInCustomizationForm = chkShowInvDo.Checked
        gvPOList.Columns("invoiceno").Visible = chkShowInvDo.Checked

        gvPOList.Columns("invoicedate").OptionsColumn.ShowInCustomizationForm = chkShowInvDo.Checked
        gvPOList.Columns("invoicedate").Visible = chkShowInvDo.Checked

        gvPOList.Columns("dono").OptionsColumn.ShowInCustomizationForm = chkShowInvDo.Checked
        gvPOList.Columns("dono").Visible = chkShowInvDo.Checked

        gvPOList.Columns("dodate").OptionsColumn.ShowInCustomizationForm = chkShowInvDo.Checked
        gvPOList.Columns("dodate").Visible = chkShowInvDo.Checked

        Dim layout_cls As New clsLayoutSetting(SettingLoc)
        layout_cls.saveLayout(gvPOList, clsLayoutSetting.GridName.PurchaseOrder)

    End Sub

    ''' <summary>
    ''' Completes a search once the worker has cleared fillingPO: adds the relation, binds the grid
    ''' and lays out columns, with fillingPO raised meanwhile so layout events are not saved. While
    ''' the worker runs, it only animates the label.
    ''' </summary>
    Private Sub tPopulatePO_Tick(sender As Object, e As EventArgs) Handles tPopulatePO.Tick
        If fillingPO = False Then
            lblPopulatingPO.Visible = False
            tPopulatePO.Enabled = False
            fillingPO = True

            ' A relation is only built when there are PO rows and none exists yet; search()
            ' removed the previous one.
            If PODT.Rows.Count <> 0 And Welsalix3xDataSet.Relations.Contains("PODtl") = False Then
                Try
                    If chkShowInvDo.Checked Then
                        ' In invoice/DO mode a PO spans several master rows, so the relation
                        ' matches on pouuid and invoiceuuid. For example PO A with invoices INV1
                        ' and INV2 gives master rows (A, INV1) and (A, INV2), and each receipt
                        ' line attaches only to the row with its own invoice number.
                        Dim matchPOColumn(1), matchPODtlColumn(1) As DataColumn

                        matchPOColumn(0) = PODT.Columns("pouuid")
                        matchPOColumn(1) = PODT.Columns("invoiceuuid")

                        matchPODtlColumn(0) = PODtlDT.Columns("pouuid")
                        matchPODtlColumn(1) = PODtlDT.Columns("invoiceuuid")

                        Welsalix3xDataSet.Relations.Add("PODtl", matchPOColumn, matchPODtlColumn)
                    Else
                        ' Relations.Add creates constraints by default, so PO pouuid values must
                        ' be unique and each detail pouuid must have a parent; any failure is
                        ' swallowed, leaving the grid bound without a detail level.
                        Welsalix3xDataSet.Relations.Add("PODtl", Welsalix3xDataSet.Tables("PO").Columns("pouuid"), Welsalix3xDataSet.Tables("PODtl").Columns("pouuid"))
                    End If
                Catch ex As Exception
                End Try
            End If
            ' The grid is bound to whatever table now carries the name "PO", which is the instance
            ' the worker swapped in and filled.
            gcPOList.DataSource = Welsalix3xDataSet.Tables("PO")
            gcPOList.RefreshDataSource()
            gvPOList.RefreshData()
            layoutPOGV()

            fillingPO = False
        Else
            ' Cycles the label through one, two and three dots; "..." is tested first because a
            ' text with three dots also contains two and one.
            Dim tempStr As String = lblPopulatingPO.Text
            If tempStr.Contains("...") Then
                tempStr = "Populating Purchase Order."
            ElseIf tempStr.Contains("..") Then
                tempStr = "Populating Purchase Order..."
            ElseIf tempStr.Contains(".") Then
                tempStr = "Populating Purchase Order.."
            End If
            lblPopulatingPO.Text = tempStr

        End If
    End Sub

    ''' <summary>
    ''' Copies the focused master row's invoice number and date onto receipt lines after
    ''' confirmation. If the detail is collapsed, every PODtlDT row with the same pouuid and
    ''' invoiceuuid that has a receiveuuid is updated; otherwise only the checked detail lines, or
    ''' all of them when none are checked. A new search then shows the result.
    ''' </summary>
    Private Sub updateInvoiceNo_repository_buttonClick()
        ' Closing the editor commits the typed invoice number into the row before it is read
        ' below.
        gvPOList.CloseEditor()

        Dim msg_frm As New frmTopMsgBox
        msg_frm.Label1.Text = "Are You sure to update invoice no. with these items?"
        msg_frm.Label1.Visible = True
        msg_frm.Button1.Text = "No"
        msg_frm.Button1.Visible = True
        msg_frm.Button2.Text = "Yes"
        msg_frm.Button2.Visible = True
        msg_frm.Timer_autooff.Enabled = False
        msg_frm.ShowDialog()
        ' frmTopMsgBox reports 2 for its second button, labelled "Yes" here.
        If msg_frm.clicked = 2 Then
            Dim detail_gv As DevExpress.XtraGrid.Views.Grid.GridView = gvPOList.GetDetailView(gvPOList.FocusedRowHandle, 0)
            Dim invoiceno As String = ""
            If IsDBNull(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoiceno")) = False Then
                invoiceno = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoiceno")
            End If
            ' When the invoice date cell is empty, the current time is used.
            Dim invoicedate As Date = Date.Now
            If IsDBNull(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoicedate")) = False Then
                invoicedate = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoicedate")
            End If
            ' GetDetailView returns Nothing when the focused row has not been expanded, which
            ' selects the table-based update path.
            If IsNothing(detail_gv) Then
                Dim invuuid As Object = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoiceuuid")
                Dim pouuid As Object = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "pouuid")
                For Each row As DataRow In PODtlDT.Rows
                    If row("invoiceuuid") = invuuid And row("pouuid") = pouuid And IsDBNull(row("receiveuuid")) = False Then
                        inventory3x_cls.updateInvoiceNo(row("receiveuuid"), invoiceno, invoicedate)
                    End If
                Next
            Else
                ' With no checkbox ticked, every detail line is selected so the update covers the
                ' whole invoice group.
                If detail_gv.SelectedRowsCount = 0 Then : detail_gv.SelectAll() : End If
                For i As Integer = 0 To detail_gv.SelectedRowsCount - 1
                    Dim receiveuuid As String = detail_gv.GetRowCellValue(detail_gv.GetSelectedRows()(i), "receiveuuid")
                    If IsDBNull(receiveuuid) = False Then
                        inventory3x_cls.updateInvoiceNo(receiveuuid, invoiceno, invoicedate)
                    End If
                Next
            End If

            MsgBox("Invoice No updated.")
            btnSearch.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the invoice number update for DO numbers and dates, using the same confirmation, row
    ''' selection rules and new search afterwards.
    ''' </summary>
    Private Sub updateDONo_repository_buttonClick()
        gvPOList.CloseEditor()

        Dim msg_frm As New frmTopMsgBox
        msg_frm.Label1.Text = "Are You sure to update delivery order no. with these items?"
        msg_frm.Label1.Visible = True
        msg_frm.Button1.Text = "No"
        msg_frm.Button1.Visible = True
        msg_frm.Button2.Text = "Yes"
        msg_frm.Button2.Visible = True
        msg_frm.Timer_autooff.Enabled = False
        msg_frm.ShowDialog()
        If msg_frm.clicked = 2 Then
            Dim detail_gv As DevExpress.XtraGrid.Views.Grid.GridView = gvPOList.GetDetailView(gvPOList.FocusedRowHandle, 0)
            Dim dono As String = ""
            If IsDBNull(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "dono")) = False Then
                dono = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "dono")
            End If
            Dim dodate As Date = Date.Now
            If IsDBNull(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "dodate")) = False Then
                dodate = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "dodate")
            End If
            If IsNothing(detail_gv) Then
                Dim invuuid As Object = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoiceuuid")
                Dim pouuid As Object = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "pouuid")
                For Each row As DataRow In PODtlDT.Rows
                    If row("invoiceuuid") = invuuid And row("pouuid") = pouuid And IsDBNull(row("receiveuuid")) = False Then
                        inventory3x_cls.updateDoNo(row("receiveuuid"), dono, dodate)
                    End If
                Next
            Else
                If detail_gv.SelectedRowsCount = 0 Then : detail_gv.SelectAll() : End If
                For i As Integer = 0 To detail_gv.SelectedRowsCount - 1
                    Dim receiveuuid As String = detail_gv.GetRowCellValue(detail_gv.GetSelectedRows()(i), "receiveuuid")
                    If IsDBNull(receiveuuid) = False Then
                        inventory3x_cls.updateDoNo(receiveuuid, dono, dodate)
                    End If
                Next
            End If

            MsgBox("Delivery Order No. updated.")
            btnSearch.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Stops the user from ticking a detail line whose received value reads as 0 and explains why;
    ''' deselecting is not checked.
    ''' </summary>
    Private Sub gvPODtl_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvPODtl.SelectionChanged
        Dim detail_gv As DevExpress.XtraGrid.Views.Grid.GridView = sender
        Dim received As Integer = detail_gv.GetRowCellValue(detail_gv.FocusedRowHandle, "received")
        If received = 0 And e.Action = ComponentModel.CollectionChangeAction.Add Then
            MsgBox("Please reveice the stock first.")
            detail_gv.UnselectRow(detail_gv.FocusedRowHandle)
        End If

    End Sub

    ''' <summary>
    ''' Voids a fully received PO by returning every received quantity to the vendor and then
    ''' marking the PO void, after the user confirms. Stock for every line is checked before
    ''' anything is returned, so one line short of stock stops the void with no returns made. A PO
    ''' that is not fully received only gets an auto-closing notice.
    ''' </summary>
    Private Sub void_repository_buttonClick()
        If po_cls.fullReceived(gvPOList.GetRowCellValue(gvPOList.GetSelectedRows()(0), "pouuid")) Then
            ' Expanding the focused row creates its detail view, which the loops below read
            ' through GetDetailView.
            gvPOList.ExpandMasterRow(gvPOList.FocusedRowHandle)
            gvPOList.CloseEditor()
            Dim msg_frm As New frmTopMsgBox
            msg_frm.Label1.Text = "Are You sure to void this completed PO? All the quantity will be deducted from stock."
            msg_frm.Label1.Visible = True
            msg_frm.Button1.Text = "No"
            msg_frm.Button1.Visible = True
            msg_frm.Button2.Text = "Yes"
            msg_frm.Button2.Visible = True
            msg_frm.Timer_autooff.Enabled = False
            msg_frm.ShowDialog()
            If msg_frm.clicked = 2 Then
                Dim detail_gv As DevExpress.XtraGrid.Views.Grid.GridView = gvPOList.GetDetailView(gvPOList.FocusedRowHandle, 0)
                ' This first pass only checks stock for each line, so the return pass below never
                ' starts for a PO that would fail partway.
                For i As Integer = 0 To detail_gv.RowCount - 1
                    If po_cls.isFullItemBatch(detail_gv.GetRowCellValue(i, "podtluuid")) = False Then
                        MsgBox(detail_gv.GetRowCellValue(i, "itemcode") + " do not have enough balance to return." + vbCrLf + "Please make sure all items have enough stock to return.", MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                Next
                For i As Integer = 0 To detail_gv.RowCount - 1
                    Dim itemuuid As String = detail_gv.GetRowCellValue(i, "itemuuid")
                    Dim receiveuuid As String = po_cls.getReceiveuuid(detail_gv.GetRowCellValue(i, "podtluuid"))
                    Dim balanceuuid = po_cls.getBalanceuuid(receiveuuid)
                    Dim vendoruuid As String = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "vendoruuid")
                    ' A line can have several receipts; receive and balance uuids come back
                    ' comma-separated and are paired by position, so "R1,R2" with "B1,B2" returns
                    ' R1 with B1, then R2 with B2. Both lists must have the same order and count.
                    Dim receiveuuids() = receiveuuid.Split(",")
                    Dim balanceuuids() = balanceuuid.Split(",")
                    For j As Integer = 0 To receiveuuids.Count - 1

                        ' Each return uses that receipt's own quantity and cost, plus the vendor
                        ' and PO number of the focused master row.
                        po_cls.returnItem(itemuuid, po_cls.getReceivedQty(receiveuuids(j)), receiveuuids(j), balanceuuids(j), vendoruuid, po_cls.getReceivedCost(receiveuuids(j)), gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "pono"))
                    Next

                Next
                ' The status changes only after every line has been returned.
                po_cls.voidpo(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "pouuid"))
                MsgBox("Successfully voided PO.")
                btnSearch.PerformClick()
            End If
        Else
            Dim msg_frm As New frmTopMsgBox
            msg_frm.Label1.Text = "The PO have not been fully received and cannot be voided."
            msg_frm.Label1.Visible = True
            msg_frm.Button2.Text = "OK"
            msg_frm.Button2.Visible = True
            ' The notice closes itself after 3000 milliseconds; the string is converted to the
            ' integer Interval expects.
            msg_frm.Timer_autooff.Enabled = True
            msg_frm.Timer_autooff.Interval = "3000"
            msg_frm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' A column move saves the new sequence through listCtrl_cls under the "po list" key and the
    ''' grid layout; moves made while binding are skipped.
    ''' </summary>
    Private Sub gvPOList_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvPOList.ColumnPositionChanged
        If fillingPO = True Then : Exit Sub : End If
        listCtrl_cls.savePosition("po list", defaultfield, dic_colSqc, dic_colWidth, dic_colField, gvPOList)
        Dim layout_cls As New clsLayoutSetting(SettingLoc)
        layout_cls.saveLayout(gvPOList, clsLayoutSetting.GridName.PurchaseOrder)
    End Sub

    Private Sub btnResetColumn_Click(sender As Object, e As EventArgs) Handles btnResetColumn.Click
        Dim msg_frm As New frmTopMsgBox
        msg_frm.Label1.Text = "Are you sure to reset columns?"
        msg_frm.Label1.Visible = True
        msg_frm.Button1.Text = "No"
        msg_frm.Button1.Visible = True
        msg_frm.Button2.Text = "Yes"
        msg_frm.Button2.Visible = True
        msg_frm.Timer_autooff.Enabled = False
        msg_frm.ShowDialog()
        ' Restoring ColSqc and reloading both dictionaries brings back the default order and the
        ' real invoice field SQL, and the new search rebuilds columns from them.
        If msg_frm.clicked = "2" Then
            WELSALIXAdmin3x.varPOListColSqc = ColSqc
            listCtrl_cls.loadFieldPosition(defaultfield, dic_colSqc, dic_colWidth, WELSALIXAdmin3x.varPOListColSqc)
            listCtrl_cls.loadField(defaultfield, defaultFieldSql, dic_colField)

            btnSearch.PerformClick()
        End If

    End Sub

    Private Sub POInvoiceSummaryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles POInvoiceSummaryToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.POInvoiceSummary, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Replaces every postatus row with a fixed set of six statuses: Pending, Void, Completed,
    ''' Issued, Received and Pending Approval. The status names matter elsewhere, since this form
    ''' compares status text with "Pending", "Completed" and "Void".
    ''' </summary>
    Private Sub StatusSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatusSettingToolStripMenuItem.Click
        Dim inscmd As SqlClient.SqlCommand, str As String, strAry() As String
        str = "INSERT INTO [postatus] ([id],[statusuuid],[statusname],[companyid],[insertby],[datecreation],[datedelete],[offline]) VALUES (1,'6738d12a-0a9f-11e1-9563-001560093268','Pending','0','0','2011-11-09 14:52:34','1900-01-01 00:00:00',0);INSERT INTO [postatus] ([id],[statusuuid],[statusname],[companyid],[insertby],[datecreation],[datedelete],[offline]) VALUES (2,'80e8c300-0a9f-11e1-9563-001560093268','Void','0','0','2011-11-09 14:53:17','1900-01-01 00:00:00',0);INSERT INTO [postatus] ([id],[statusuuid],[statusname],[companyid],[insertby],[datecreation],[datedelete],[offline]) VALUES (3,'89449790-0a9f-11e1-9563-001560093268','Completed','0','0','2011-11-09 14:53:31','1900-01-01 00:00:00',0);INSERT INTO [postatus] ([id],[statusuuid],[statusname],[companyid],[insertby],[datecreation],[datedelete],[offline]) VALUES (4,'1f2527d8-13ed-11e1-9563-001560093268','Issued','0','0','2011-11-21 10:59:47','1900-01-01 00:00:00',0);INSERT INTO [postatus] ([id],[statusuuid],[statusname],[companyid],[insertby],[datecreation],[datedelete],[offline]) VALUES (5,'1940d62e-6c15-11e2-be7b-504f9a18aa0f','Received','0','0','2013-02-01 10:14:32','1900-01-01 00:00:00',0);INSERT INTO [postatus] ([id],[statusuuid],[statusname],[companyid],[insertby],[datecreation],[datedelete],[offline]) VALUES (19,'d43c0dc4-5472-11e6-8d8d-c81f66cd03af','Pending Approval','0','0','2016-07-28 11:24:44','1900-01-01 00:00:00',0);"
        ' Splitting on ";" leaves an empty entry after the last statement, which the loop skips.
        strAry = str.Split(";")
        inscmd = getCmd()
        inscmd.Connection.Open()
        ' All existing status rows are deleted first, so running this twice still leaves exactly
        ' the six rows.
        inscmd.CommandText = "delete from postatus"
        inscmd.ExecuteNonQuery()
        For Each ln As String In strAry
            ' Each insert is passed through ixlavel.tsql_mysql.t_my_insert before it runs.
            If ln <> "" Then : ln = ixlavel.tsql_mysql.t_my_insert(ln) : inscmd.CommandText = ln : inscmd.ExecuteNonQuery() : End If
        Next
        inscmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Exports every PO row currently in the grid, one spreadsheet row per PO line, to an .xls file
    ''' in a folder the user picks, then opens the file.
    ''' </summary>
    Private Sub tsExportSQLAccounting_Click(sender As System.Object, e As System.EventArgs) Handles tsExportSQLAccounting.Click
        If SN3x.checkModule("post_sql_accounting", False) = False Then : Exit Sub : End If
        If gvPOList.RowCount > 0 Then
            If folderDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The timestamp in the name keeps repeated exports from overwriting each other.
                Dim fname As String = folderDlg.SelectedPath & "\purchaseorder_" & Date.Now.ToString("yyyyMMddHHmmss") & ".xls"
                Dim dt As New DataTable

                ' The 73 columns are added in the exact order of the new_items array built below:
                ' index 0 fills DOCNO, 5 CODE, 51 ITEMCODE, 59 QTY and 72 CompanyItemCode.
                dt.Columns.Add("DOCNO")
                dt.Columns.Add("DOCNOEX")
                dt.Columns.Add("DOCDATE")
                dt.Columns.Add("POSTDATE")
                dt.Columns.Add("TAXDATE")
                dt.Columns.Add("CODE")
                dt.Columns.Add("COMPANYNAME")
                dt.Columns.Add("ADDRESS1")
                dt.Columns.Add("ADDRESS2")
                dt.Columns.Add("ADDRESS3")
                dt.Columns.Add("ADDRESS4")
                dt.Columns.Add("PHONE1")
                dt.Columns.Add("FAX1")
                dt.Columns.Add("ATTENTION")
                dt.Columns.Add("AREA")
                dt.Columns.Add("AGENT")
                dt.Columns.Add("PROJECT")
                dt.Columns.Add("TERMS")
                dt.Columns.Add("CURRENCYRATE")
                dt.Columns.Add("SHIPPER")
                dt.Columns.Add("DESCRIPTION")
                dt.Columns.Add("CANCELLED")
                dt.Columns.Add("DOCAMT")
                dt.Columns.Add("D_DOCNO")
                dt.Columns.Add("D_PAYMENTMETHOD")
                dt.Columns.Add("D_CHEQUENUMBER")
                dt.Columns.Add("D_PAYMENTPROJECT")
                dt.Columns.Add("D_BANKCHARGE")
                dt.Columns.Add("D_AMOUNT")
                dt.Columns.Add("VALIDITY")
                dt.Columns.Add("DELIVERYTERM")
                dt.Columns.Add("CC")
                dt.Columns.Add("DOCREF1")
                dt.Columns.Add("DOCREF2")
                dt.Columns.Add("DOCREF3")
                dt.Columns.Add("DOCREF4")
                dt.Columns.Add("BRANCHNAME")
                dt.Columns.Add("DADDRESS1")
                dt.Columns.Add("DADDRESS2")
                dt.Columns.Add("DADDRESS3")
                dt.Columns.Add("DADDRESS4")
                dt.Columns.Add("DATTENTION")
                dt.Columns.Add("DPHONE1")
                dt.Columns.Add("DFAX1")
                dt.Columns.Add("ATTACHMENTS")
                dt.Columns.Add("NOTE")
                dt.Columns.Add("TRANSFERABLE")
                dt.Columns.Add("PRINTCOUNT")
                dt.Columns.Add("SEQ")
                dt.Columns.Add("STYLEID")
                dt.Columns.Add("NUMBER")
                dt.Columns.Add("ITEMCODE")
                dt.Columns.Add("LOCATION")
                dt.Columns.Add("BATCH")
                dt.Columns.Add("PROJECT1")
                dt.Columns.Add("DESCRIPTION1")
                dt.Columns.Add("DESCRIPTION2")
                dt.Columns.Add("DESCRIPTION3")
                dt.Columns.Add("PERMITNO")
                dt.Columns.Add("QTY")
                dt.Columns.Add("UOM")
                dt.Columns.Add("UNITPRICE")
                dt.Columns.Add("DELIVERYDATE")
                dt.Columns.Add("DISC")
                dt.Columns.Add("TAX")
                dt.Columns.Add("TAXAMT")
                dt.Columns.Add("TAXINCLUSIVE")
                dt.Columns.Add("AMOUNT")
                dt.Columns.Add("PRINTABLE")
                dt.Columns.Add("TRANSFERABLE1")
                dt.Columns.Add("REMARK1")
                dt.Columns.Add("REMARK2")
                dt.Columns.Add("CompanyItemCode")

                ld.Showloading()
                ' Rows are read by visible index, so the export follows the grid's current sort
                ' and filter, and invoice/DO mode can list the same PO more than once.
                For i As Integer = 0 To gvPOList.RowCount - 1
                    ld.display = "Processing purchase order " + (i + 1).ToString + " of " + gvPOList.RowCount.ToString
                    ' Progress is the share of POs done, rounded down, and forced to 100 on the
                    ' last row; with 3 rows it shows 33, 66, then 100.
                    Dim vara As Integer = CType(Math.Floor((i + 1) * 100 / gvPOList.RowCount), Integer)
                    If gvPOList.RowCount = i + 1 Then : vara = 100 : End If
                    ld.ValueProgBetween1to100 = vara

                    selectedPouuid = gvPOList.GetRowCellValue(i, "pouuid")
                    Dim SQLcommand As SqlClient.SqlCommand = getCmd()
                    SQLcommand.Connection.Open()
                    ' Grouping by podtluuid gives one row per PO line; max() collapses the joined
                    ' header values, which are the same within a line. A missing currency gives
                    ' code "" and rate 1.
                    SQLcommand.CommandText = "SELECT max(po.pono) as pono, max(po.podate) AS podate, max(v.glaccuuid) as glaccuuid, max(v.vendorcode) as vendorcode, coalesce(max(c.code), '') as code, coalesce(max(c.rate), 1) as rate, max(po.status) as status, max(po.totalamount) as totalamount, max(podtl.tax_type) as tax_type, max(i.itemcode) as itemcode, max(podtl.itemqty) as itemqty, coalesce(max(unit.unitname), '') as unitname, coalesce(max(taxcode.taxcode), '') as taxcode, max(itemprice) as itemprice FROM invpodetail podtl LEFT JOIN po ON po.pouuid=podtl.pouuid LEFT JOIN unit ON podtl.unituuid = unit.unituuid LEFT JOIN inventoryitem i ON podtl.itemuuid = i.itemuuid LEFT JOIN glacc g ON i.salesgl = g.glaccuuid Left Join taxcode On podtl.tax_code = taxcode.taxcodeuuid left join vendor v on v.vendor_uuid = po.vendoruuid left join currencies c on c.currencies_uuid = po.currency_uuid where podtl.pouuid = '" & selectedPouuid.Replace("'", "''") & "' group by podtl.podtluuid;"

                    Dim SQLreader As SqlClient.SqlDataReader = SQLcommand.ExecuteReader

                    Dim counT As Integer = 0
                    While SQLreader.Read
                        Dim pono As String = SQLreader("pono").ToString
                        Dim pono1 As String = ""
                        Dim docdate As Date = CDate(SQLreader("podate").ToString)
                        Dim postdate As Date = CDate(SQLreader("podate").ToString)
                        Dim taxdate As Date = CDate(SQLreader("podate").ToString)
                        Dim aObj As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
                        Dim glacc As String = aObj.getGLAccViaUUID(SQLreader("glaccuuid").ToString)
                        Dim vendor As String = SQLreader("vendorcode").ToString
                        Dim currencyrate As String = CStr(SQLreader("rate"))
                        ' A voided PO is marked "T" in CANCELLED, any other status "F".
                        Dim cancelled As String = If(SQLreader("status") = "Void", "T", "F")
                        Dim docamt As String = CStr(SQLreader("totalamount"))
                        Dim taxinclusive As Integer = CInt(If(SQLreader("tax_type").ToString.Contains("Inclusive"), "1", "0"))
                        Dim seq As String = CStr(counT + 1)
                        Dim itemcode As String = CStr(SQLreader("itemcode"))
                        Dim itemdesp As String = CStr(SQLreader("itemcode"))
                        Dim itemqty As String = CStr(SQLreader("itemqty"))
                        ' An empty unit name is exported as "UNIT"; other unit names are
                        ' upper-cased.
                        Dim itemunit As String = If(SQLreader("unitname") = "", "UNIT", SQLreader("unitname").ToString.ToUpper)
                        Dim unitprice As String = Val(SQLreader("itemprice")).ToString
                        Dim disc As String = "0"
                        Dim tax_code As String = CStr(SQLreader("taxcode"))
                        Dim taxamt As String = "0"
                        ' Discount is always "0", so the amount is quantity times unit price; 3
                        ' units at 12.5 give 37.5.
                        Dim amount As String = (Val(itemqty) * Val(unitprice) - Val(disc)).ToString

                        ' Index 72 declares 73 elements, one per column added above, so
                        ' DataRowCollection.Add places each value in the matching column.
                        Dim new_items(72) As String
                        new_items(0) = pono : new_items(1) = pono1 : new_items(2) = CStr(docdate) : new_items(3) = CStr(postdate) : new_items(4) = CStr(taxdate) : new_items(5) = glacc : new_items(6) = vendor
                        new_items(7) = "" : new_items(8) = "" : new_items(9) = "" : new_items(10) = "" : new_items(11) = "" : new_items(12) = "" : new_items(13) = ""
                        new_items(14) = "----" : new_items(15) = "----" : new_items(16) = "----" : new_items(17) = "C.O.D." : new_items(18) = currencyrate : new_items(19) = "----" : new_items(20) = ""
                        new_items(21) = cancelled : new_items(22) = docamt
                        new_items(23) = "" : new_items(24) = "" : new_items(25) = "" : new_items(26) = "" : new_items(27) = "" : new_items(28) = "0" : new_items(29) = "" : new_items(30) = ""
                        new_items(31) = "" : new_items(32) = "" : new_items(33) = "" : new_items(34) = "" : new_items(35) = "" : new_items(36) = "" : new_items(37) = "" : new_items(38) = ""
                        new_items(39) = "" : new_items(40) = "" : new_items(41) = "" : new_items(42) = "" : new_items(43) = "" : new_items(44) = "" : new_items(45) = ""
                        new_items(46) = "T" : new_items(47) = "0" : new_items(48) = seq : new_items(49) = "" : new_items(50) = "" : new_items(51) = itemcode : new_items(52) = "" : new_items(53) = ""
                        new_items(54) = "----" : new_items(55) = itemdesp : new_items(56) = "" : new_items(57) = "" : new_items(58) = "" : new_items(59) = itemqty : new_items(60) = itemunit
                        new_items(61) = unitprice : new_items(62) = "" : new_items(63) = disc : new_items(64) = tax_code : new_items(65) = taxamt : new_items(66) = CStr(taxinclusive)
                        new_items(67) = amount : new_items(68) = "T" : new_items(69) = "T" : new_items(70) = "" : new_items(71) = "" : new_items(72) = ""
                        dt.Rows.Add(new_items)
                        counT += 1
                    End While
                    SQLreader.Close()
                    SQLcommand.Connection.Close()
                Next
                ' The loading display is stopped before the export dialog opens.
                ld.running = False

                frmExportXLS.externalDataDT = dt
                frmExportXLS.fname = fname
                frmExportXLS.ShowDialog()

                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Operation Completed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Process.Start opens the file with whatever program the system associates with
                ' .xls.
                Process.Start(fname)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Previews the single-PO report for the first selected row, with the report's data source
    ''' filtered to that pouuid.
    ''' </summary>
    Private Sub PrintPOToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPOToolStripMenuItem.Click
        If gvPOList.SelectedRowsCount > 0 Then
            Dim drow As DataRow = gvPOList.GetDataRow(gvPOList.GetSelectedRows(0))
            Dim pouuid As String = drow("pouuid").ToString
            If pouuid <> "" Then
                Dim rptdb As New clsReportDB
                ' The report layout is read from the xreports folder under SettingLoc.
                Dim rptobj As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\PurchaseOrderSingle.repx", True)
                rptdb.setReportDataSource(rptobj, " and po.pouuid = '" & pouuid.Replace("'", "''") & "' ", "", Nothing, "")

                Dim preview As New DevExpress.XtraReports.UI.ReportPrintTool(rptobj)
                preview.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
            End If
        Else
            MsgBox("Please select a PO to print.")
        End If
    End Sub

    ''' <summary>
    ''' Opens the report designer on the same single-PO layout and PO filter that printing uses.
    ''' </summary>
    Private Sub LayoutSharedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If gvPOList.SelectedRowsCount > 0 Then
            Dim drow As DataRow = gvPOList.GetDataRow(gvPOList.GetSelectedRows(0))
            Dim pouuid As String = drow("pouuid").ToString
            If pouuid <> "" Then
                frmReportDesigner.autoLoadReport = SettingLoc & "xreports\PurchaseOrderSingle.repx"
                frmReportDesigner.autoConnDetails = " and po.pouuid = '" & pouuid.Replace("'", "''") & "' "
                frmReportDesigner.Show()
            End If
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select/create a PO.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Starts a vendor bill from the selected PO, refusing when a vendor bill not marked offline 3
    ''' already points at this PO.
    ''' </summary>
    Private Sub btnCreateVendorBill_Click(sender As Object, e As EventArgs) Handles btnCreateVendorBill.Click
        If gvPOList.SelectedRowsCount > 0 Then
            Dim drow As DataRow = gvPOList.GetDataRow(gvPOList.GetSelectedRows(0))
            Dim pouuid As String = drow("pouuid").ToString
            Dim findvbc As SqlClient.SqlCommand = getCmd()
            findvbc.Connection.Open()
            ' Counting existing bills for the PO keeps a PO from being copied to a second vendor
            ' bill; the count is converted to Integer for the check.
            findvbc.CommandText = "select count(pouuid) from vendorbill where pouuid = '" & pouuid.Replace("'", "''") & "' and (offline != '3' or offline is null);"
            Dim billno As Integer = findvbc.ExecuteScalar
            findvbc.Connection.Close()
            If billno > 0 Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "PO have already been copied to vendor invoice before.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            frmVendorBill_new.currentPOuuid = pouuid
            frmVendorBill_new.currentvendoruuid = drow("vendoruuid").ToString
            frmVendorBill_new.ShowDialog()
        End If
    End Sub
End Class
