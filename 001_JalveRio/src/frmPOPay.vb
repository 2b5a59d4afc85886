' Lists purchase orders in a master-detail grid and lets the user attach payment records to a
' chosen PO, copy a PO's invoice or delivery-order number onto its received lines, and void a
' completed PO. Load restores the saved layout and column setup, builds the lookup editors, adds
' the PO and PODtl tables to the shared dataset and calls search. search clears the grid and
' starts a thread that fills both tables. The timer tPopulatePO polls the shared fillingPO flag;
' once filling ends, it links the tables on pouuid, binds the grid and lays out the columns.
' Clicking a PO row stores its id in lblSelectedPO.Tag, which the attachment buttons rely on, and
' puts the PO amount not yet covered by attachments into nuAmt.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports System.Drawing.Printing
Imports System.IO
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports ixlavel
Imports System.Threading.Thread

Public Class frmPOPay
    Dim selectedPouuid As String = ""
    ''' <summary>
    ''' Master and detail tables. search swaps in fresh instances, and populatePOtoGV places them in
    ''' Welsalix3xDataSet under the names "PO" and "PODtl". The timer then joins them through the
    ''' relation "PODtl" on pouuid.
    ''' </summary>
    Private PODT As New DataTable
    Private PODtlDT As New DataTable
    Private poReceived As New Dictionary(Of String, Double)
    ''' <summary>
    ''' Maps vendoruuid to the vendor's address text. It is filled once at load and read when the
    ''' grid draws each "adds" cell. Every vendoruuid shown in the list must be a key here, or the
    ''' dictionary indexer throws.
    ''' </summary>
    Dim dic_vendor_adds As New Dictionary(Of String, String)
    ''' <summary>
    ''' Kept as one instance for the life of the form. Each search clears it and refills it, one PO
    ''' at a time. It is also the data source bound once to poReceived_riLookup, so it is cleared
    ''' rather than replaced.
    ''' </summary>
    Private poReceived_dt As New DataTable
    Dim po_cls As New clsPO
    Dim taxcode_riLookup As New RepositoryItemLookUpEdit()
    Dim poReceived_riLookup As New RepositoryItemLookUpEdit()
    Dim adds_repository As New RepositoryItemTextEdit
    Dim vendor_cls As New clsVendor(WELSALIX3x, db_conn)
    ''' <summary>
    ''' Shared between the filling thread and the UI. populatePOtoGV sets it while it queries, and
    ''' the timer waits for it to drop before binding. The timer also raises it while binding so
    ''' that column-position saving is skipped during layout. A second populate call made while it
    ''' is set does nothing.
    ''' </summary>
    Dim fillingPO As Boolean = False
    Dim quotation_cls As New clsQuotation(WELSALIX3x, db_conn)
    ''' <summary>
    ''' Filled at load by listCtrl_cls from defaultfield and the saved order. dic_colSqc holds each
    ''' field's position, and dic_colField maps each field name to the SQL expression used to build
    ''' the master SELECT list.
    ''' </summary>
    Dim dic_colSqc As New Dictionary(Of String, Integer)
    Dim dic_colWidth As New Dictionary(Of String, Double)
    Dim dic_colField As New Dictionary(Of String, String)
    ''' <summary>
    ''' defaultfield, defaultFieldSql and ColSqc are matched by position, with 22 entries each;
    ''' fields are split by commas, SQL expressions by "~~" and positions by commas. Adding a column
    ''' means adding an entry to all three at the same place. In defaultFieldSql, invoiceuuid yields
    ''' '1' when both the invoice and DO numbers are empty or null, otherwise the invoice number,
    ''' falling back to the DO number. For example, invoiceno '' with dono 'D5' gives 'D5'.
    ''' </summary>
    Dim defaultfield As String = "pouuid,pono,podate,vendoruuid,vendorcode,adds,locuuid,locname,totalamount,insertby,username,statusuuid,status,invoiceno,invoicedate,dono,dodate,invAmt,invTax,invNetAmt,invoiceuuid,statushidden"
    Dim defaultFieldSql As String = "po.pouuid~~po.pono~~po.podate~~po.vendoruuid~~v.vendorcode~~'' as adds~~il.locuuid~~il.locname~~po.totalamount AS totalamount~~ po.insertby~~a.username~~po.statusuuid~~coalesce(pos.statusname, '') as status~~invoiceno~~invoicedate~~dono~~dodate~~ttlamount as invAmt~~ttltax as invTax~~(ttlamount-ttltax) as invNetAmt~~CASE WHEN (r.invoiceno = '' or r.invoiceno is null) and (r.dono = '' or r.dono is null) THEN '1' WHEN (r.invoiceno != '' or r.invoiceno != null) THEN r.invoiceno WHEN (r.dono != '' or r.dono != null) THEN r.dono END AS invoiceuuid~~pos.statusname as statushidden "
    Dim ColSqc As String = "-1,1,2,-1,3,4,-1,5,6,7,-1,8,-1,9,10,11,12,13,14,15,16,-1"
    Dim listCtrl_cls As New clsListControl
    Dim ld As New clsLoading
    ''' <summary>
    ''' Saves the window state, size and both splitter distances to frm_setting under "frmPOPay": it
    ''' updates the row if one exists, or inserts one. It then stops the timer and takes the PO
    ''' tables back out of the shared dataset, so the next opening of the form can add tables with
    ''' the same names without a duplicate-name error.
    ''' </summary>
    Private Sub frmPOList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cmd As SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        Dim frm_name As String = "frmPOPay"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim drec As SqlDataReader
        drec = cmd.ExecuteReader()
        If drec.Read Then
            Dim winstate As Integer = CType(drec.Item("windows_state"), Integer)
            drec.Close()
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "', spliter2='" & SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            cmd.ExecuteNonQuery()
        Else
            drec.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & SplitContainer1.SplitterDistance.ToString & "', '" & SplitContainer2.SplitterDistance.ToString & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

        tPopulatePO.Stop()
        ' Relations and constraints are cleared before the tables are removed, because a DataSet
        ' refuses to remove a table that still takes part in a relation or a foreign-key
        ' constraint.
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
    ''' Restores the saved window layout and prepares the column configuration, vendor addresses,
    ''' branch list and lookup editors. It then registers both empty tables and runs the first
    ''' search. Only splitter values above zero are applied, so a missing or zero setting keeps the
    ''' designer default.
    ''' </summary>
    Private Sub frmPOList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim cmd As SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        Dim frm_name As String = "frmPOList"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        Dim drec As SqlDataReader
        drec = cmd.ExecuteReader()
        If drec.Read Then
            Dim winstate As Integer = CType(drec.Item("windows_state"), Integer)
            Me.WindowState = winstate
            Me.Width = CType(drec.Item("frm_width"), Integer)
            Me.Height = CType(drec.Item("frm_height"), Integer)

            If Val(drec("spliter1").ToString) > 0 Then
                SplitContainer1.SplitterDistance = Val(drec("spliter1"))
            End If
            If Val(drec("spliter2").ToString) > 0 Then
                SplitContainer2.SplitterDistance = Val(drec("spliter2"))
            End If
        End If
        drec.Close()
        cmd.Connection.Close()

        ' When no user column order is stored globally, the default ColSqc is written back into
        ' the shared setting so that later readers see the same order.
        If WELSALIXAdmin3x.varPOListColSqc = "" Then
            WELSALIXAdmin3x.varPOListColSqc = ColSqc
        End If
        ' The positions must be loaded before loadField builds dic_colField, since populatePOtoGV
        ' builds the SELECT from both dictionaries.
        listCtrl_cls.loadFieldPosition(defaultfield, dic_colSqc, dic_colWidth, WELSALIXAdmin3x.varPOListColSqc)
        listCtrl_cls.loadField(defaultfield, defaultFieldSql, dic_colField)

        vendor_cls.loadVendorsAdds(dic_vendor_adds)

        quotation_cls.populateBranch(cboBranch)
        cboBranch.SelectedValue = WELSALIX3x.currentBranchUUID

        loadrepository()

        PODT = New DataTable("PO")
        PODtlDT = New DataTable("PODtl")
        Welsalix3xDataSet.Tables.Add(PODT)
        Welsalix3xDataSet.Tables.Add(PODtlDT)
        ' The level name must equal the relation name "PODtl", so that gvPODtl serves as the
        ' pattern for the detail rows the timer links later.
        gcPOList.LevelTree.Nodes.Add("PODtl", gvPODtl)
        search()
    End Sub

    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        search()
    End Sub

    ''' <summary>
    ''' Resets the grid and selection, then fetches POs in the background. The relation is removed
    ''' and the grid unbound first, so that populatePOtoGV can swap the tables without touching a
    ''' bound or related table. Clearing the columns lets the next binding generate fresh columns
    ''' for layoutPOGV. Passing False for showInvDo leaves the invoice and DO columns as empty
    ''' values.
    ''' </summary>
    Private Sub search()
        lblPopulatingPO.Visible = True
        lblPopulatingPO.Text = "Populating Purchase Order."
        tPopulatePO.Enabled = True
        If Welsalix3xDataSet.Relations.Contains("PODtl") Then
            Welsalix3xDataSet.Relations.Remove("PODtl")
        End If
        PODT = New DataTable("PO")
        PODtlDT = New DataTable("PODtl")
        gcPOList.DataSource = Nothing
        gvPOList.Columns.Clear()
        gvPODtl.Columns.Clear()


        lblSelectedPO.Text = "No PO Selected"
        ' An empty Tag makes btnInsert ignore clicks until a PO row is clicked again.
        lblSelectedPO.Tag = ""

        clearAttach()

        ' The branch is read on the UI thread and passed in, while the other filter values are
        ' captured when the lambda is built.
        Dim branchuuid As String = cboBranch.SelectedValue
        Dim pothread As New System.Threading.Thread(Sub() populatePOtoGV(dtpPOFrom.Value, dtpPOTo.Value, txtPONo.Text, txtVendor.Text, branchuuid, False))
        pothread.Start()

    End Sub

    ''' <summary>
    ''' Restores the filter controls to today and the current branch without running a new search.
    ''' </summary>
    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        txtPONo.Text = ""
        dtpPOFrom.Value = Date.Now
        dtpPOTo.Value = Date.Now
        txtVendor.Text = ""
        cboBranch.SelectedValue = WELSALIX3x.currentBranchUUID
    End Sub


    Private Sub NewVendorBillToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewVendorBillToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Sets captions, widths, formats and visibility on the automatically generated PO columns
    ''' after each binding. It assumes every field in defaultfield exists in the bound table.
    ''' User-arrangeable columns take their visibility from listCtrl_cls.checkShow against
    ''' dic_colSqc. Id columns and all invoice and DO columns stay hidden and are removed from the
    ''' customization form.
    ''' </summary>
    Private Sub layoutPOGV()
        gvPOList.Columns("pouuid").Visible = False
        gvPOList.Columns("pouuid").OptionsColumn.ShowInCustomizationForm = False
        gvPOList.Columns("pono").Caption = "PO No."
        gvPOList.Columns("pono").Width = 100
        gvPOList.Columns("pono").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("pono").OptionsColumn.AllowEdit = False
        gvPOList.Columns("pono").Visible = listCtrl_cls.checkShow(dic_colSqc, "pono")


        gvPOList.Columns("podate").Caption = "PO Date"
        gvPOList.Columns("podate").Width = 200
        gvPOList.Columns("podate").DisplayFormat.FormatType = FormatType.DateTime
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
        gvPOList.Columns("totalamount").DisplayFormat.FormatType = FormatType.Numeric
        gvPOList.Columns("totalamount").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("totalamount").Summary.Clear()
        ' The footer shows the sum of the visible rows with two decimals and thousands separators,
        ' for example 1234.5 shows as 1,234.50.
        gvPOList.Columns("totalamount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totalamount", "{0:n2}")
        gvPOList.Columns("totalamount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("totalamount").OptionsColumn.AllowEdit = False
        gvPOList.Columns("totalamount").Visible = listCtrl_cls.checkShow(dic_colSqc, "totalamount")

        gvPOList.Columns("insertby").Visible = False
        gvPOList.Columns("insertby").OptionsColumn.ShowInCustomizationForm = False
        gvPOList.Columns("username").Caption = "Issued By"
        gvPOList.Columns("username").Width = 80
        gvPOList.Columns("username").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("username").OptionsColumn.AllowEdit = False
        gvPOList.Columns("username").Visible = listCtrl_cls.checkShow(dic_colSqc, "username")

        gvPOList.Columns("statusuuid").Visible = False
        gvPOList.Columns("statusuuid").OptionsColumn.ShowInCustomizationForm = False
        gvPOList.Columns("status").Caption = "Status"
        gvPOList.Columns("status").Width = 150
        gvPOList.Columns("status").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("status").Visible = listCtrl_cls.checkShow(dic_colSqc, "status")

        gvPOList.Columns("invoiceno").Caption = "Inv No."
        gvPOList.Columns("invoiceno").Width = 100
        gvPOList.Columns("invoiceno").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("invoiceno").Visible = False
        gvPOList.Columns("invoiceno").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("invoicedate").Caption = "Inv Date"
        gvPOList.Columns("invoicedate").Width = 200
        gvPOList.Columns("invoicedate").DisplayFormat.FormatType = FormatType.DateTime
        gvPOList.Columns("invoicedate").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        gvPOList.Columns("invoicedate").Visible = False
        gvPOList.Columns("invoicedate").OptionsColumn.ShowInCustomizationForm = False


        gvPOList.Columns("dono").Caption = "DO No."
        gvPOList.Columns("dono").Width = 100
        gvPOList.Columns("dono").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("dono").Visible = False
        gvPOList.Columns("dono").OptionsColumn.ShowInCustomizationForm = False


        gvPOList.Columns("dodate").Caption = "DO Date"
        gvPOList.Columns("dodate").Width = 200
        gvPOList.Columns("dodate").DisplayFormat.FormatType = FormatType.DateTime
        gvPOList.Columns("dodate").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        gvPOList.Columns("dodate").Visible = False
        gvPOList.Columns("dodate").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("invNetAmt").Caption = "Invoice Net Amount"
        gvPOList.Columns("invNetAmt").Width = 120
        gvPOList.Columns("invNetAmt").DisplayFormat.FormatType = FormatType.Numeric
        gvPOList.Columns("invNetAmt").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("invNetAmt").Summary.Clear()
        gvPOList.Columns("invNetAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "invNetAmt", "{0:n2}")
        gvPOList.Columns("invNetAmt").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("invNetAmt").OptionsColumn.AllowEdit = False
        gvPOList.Columns("invNetAmt").Visible = False
        gvPOList.Columns("invNetAmt").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("invAmt").Caption = "Invoice Amount"
        gvPOList.Columns("invAmt").Width = 120
        gvPOList.Columns("invAmt").DisplayFormat.FormatType = FormatType.Numeric
        gvPOList.Columns("invAmt").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("invAmt").Summary.Clear()
        gvPOList.Columns("invAmt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "invAmt", "{0:n2}")
        gvPOList.Columns("invAmt").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("invAmt").OptionsColumn.AllowEdit = False
        gvPOList.Columns("invAmt").Visible = False
        gvPOList.Columns("invAmt").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("invTax").Caption = "Invoice Tax"
        gvPOList.Columns("invTax").Width = 120
        gvPOList.Columns("invTax").DisplayFormat.FormatType = FormatType.Numeric
        gvPOList.Columns("invTax").DisplayFormat.FormatString = "0.00"
        gvPOList.Columns("invTax").Summary.Clear()
        gvPOList.Columns("invTax").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "invTax", "{0:n2}")
        gvPOList.Columns("invTax").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvPOList.Columns("invTax").OptionsColumn.AllowEdit = False
        gvPOList.Columns("invTax").Visible = False
        gvPOList.Columns("invTax").OptionsColumn.ShowInCustomizationForm = False

        gvPOList.Columns("invoiceuuid").Visible = False
        gvPOList.Columns("invoiceuuid").OptionsColumn.ShowInCustomizationForm = False
        gvPOList.Columns("statushidden").Visible = False
        gvPOList.Columns("statushidden").OptionsColumn.ShowInCustomizationForm = False


    End Sub

    ''' <summary>
    ''' Builds and runs two queries: one for the PO header rows in PODT, and one for the PO line
    ''' items in PODtlDT. Both share the same WHERE fragment wdate, so both adapters need the same
    ''' parameters. It runs on a worker thread and only signals completion through fillingPO,
    ''' leaving all binding to the timer.
    ''' </summary>
    Private Sub populatePOtoGV(dateFrom As Date, dateTo As Date, poNo As String, vendor As String, branchuuid As String, showInvDo As Boolean)
        If fillingPO = False Then

            fillingPO = True
            Dim wdate As String = ""
            Dim LJ As String = ""
            Dim wData As String = ""
            Dim dbField As String = ""
            Dim JD As String = ""
            Dim Received As String = ", podtl.podtluuid as received"

            ' Dates are written inline in a fixed yyyy-MM-dd form covering whole days. For
            ' example, 5 to 7 March becomes 00:00:00 on the 5th through 23:59:59 on the 7th. The
            ' text filters use parameters that addPOFilterParameters must add in step with these
            ' conditions.
            If chkDate.Checked = True Then
                wdate = wdate + " and podate >= '" & dateFrom.ToString("yyyy-MM-dd") & " 00:00:00' "
                wdate = wdate + " and podate <= '" & dateTo.ToString("yyyy-MM-dd") & " 23:59:59' "
            End If
            If poNo <> "" Then
                wdate = wdate + " and po.pono like @pono "
            End If
            If vendor <> "" Then
                wdate = wdate + " and v.vendorcode like @vendorcode "
            End If
            If branchuuid <> "" Then
                wdate = wdate + " and po.branchuuid = @branchuuid "
            End If


            ' LJ joins one summary row per group of received lines: lines grouped by invoice
            ' number, lines grouped by DO number, and lines with neither. For Percentage tax, the
            ' amount is itemcost plus the tax prorated by received over ordered quantity. For
            ' example, 4 of 10 received with tax_value 6 and itemcost 100 gives tax 2.4 and amount
            ' 102.4.
            If showInvDo = True Then
                LJ += "left join (select  max(r.pouuid) as pouuid,r.invoiceno as invoiceno,max(r.invoicedate) as invoicedate,max(r.dono) as dono,max(r.dodate) as dodate,sum(case when pd.tax_type = 'Percentage' then r.itemcost + ((r.itemqty / pd.itemqty) * pd.tax_value) else r.itemcost end) AS ttlamount,sum((r.itemqty/pd.itemqty)*pd.tax_value) as ttltax " &
                "from po left join invreceive2 r on po.pouuid = r.pouuid left join invpodetail  pd on pd.podtluuid = r.invpodetailuuid and r.itemuuid=pd.itemuuid where (r.pouuid is not null and r.pouuid != 'RECV' and r.pouuid != '') and r.invoiceno <> '' and podate >= '" & dtpPOFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' and podate <= '" & dtpPOTo.Value.ToString("yyyy-MM-dd") & " 23:59:59' " &
                "group by r.invoiceno,r.pouuid " &
                "Union " &
                "select  max(r.pouuid) as pouuid,max(r.invoiceno) as invoiceno,max(r.invoicedate) as invoicedate,r.dono as dono,max(r.dodate) as dodate,sum(case when pd.tax_type = 'Percentage' then r.itemcost + ((r.itemqty / pd.itemqty) * pd.tax_value) else r.itemcost end) AS ttlamount,sum((r.itemqty/pd.itemqty)*pd.tax_value) as ttltax " &
                "from po left join invreceive2 r on po.pouuid = r.pouuid left join invpodetail  pd on pd.podtluuid = r.invpodetailuuid and r.itemuuid=pd.itemuuid where (r.pouuid is not null and r.pouuid != 'RECV' and r.pouuid != '') and r.dono <> '' and podate >= '" & dtpPOFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' and podate <= '" & dtpPOTo.Value.ToString("yyyy-MM-dd") & " 23:59:59' " &
                "group by r.dono,r.pouuid " &
                "Union " &
                "select  max(r.pouuid) as pouuid,max(r.invoiceno) as invoiceno,max(r.invoicedate) as invoicedate,max(r.dono) as dono,max(r.dodate) as dodate,sum(case when pd.tax_type = 'Percentage' then r.itemcost + ((r.itemqty / pd.itemqty) * pd.tax_value) else r.itemcost end) AS ttlamount,sum((r.itemqty/pd.itemqty)*pd.tax_value) as ttltax " &
                "from po left join invreceive2 r on po.pouuid = r.pouuid left join invpodetail  pd on pd.podtluuid = r.invpodetailuuid and r.itemuuid=pd.itemuuid where (r.pouuid is not null and r.pouuid != 'RECV' and r.pouuid != '') and r.dono = '' and r.invoiceno = '' and podate >= '" & dtpPOFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' and podate <= '" & dtpPOTo.Value.ToString("yyyy-MM-dd") & " 23:59:59' " &
                "group by r.pouuid ) r on r.pouuid=po.pouuid "

                Received = ",CONVERT(nvarchar(50), r.itemqty) AS received"
                Received = tsql_mysql.t_my_select(Received)

                dbField += ",CASE WHEN (r.invoiceno = '' or r.invoiceno is null) and (r.dono = '' or r.dono is null) THEN '1' WHEN (r.invoiceno != '' or r.invoiceno != null) THEN r.invoiceno WHEN (r.dono != '' or r.dono != null) THEN r.dono END AS invoiceuuid,receiveuuid "

                JD += "left join invreceive2 r on r.invpodetailuuid = podtl.podtluuid and r.itemuuid=podtl.itemuuid and (r.offline is null or r.offline <> 3) "
            Else
                ' Without the join, the invoice and DO fields are replaced by empty literals so
                ' the master SELECT never refers to the alias r. These entries stay replaced in
                ' dic_colField for the rest of the form's life.
                dic_colField("invoiceno") = "'' as invoiceno"
                dic_colField("invoicedate") = "'' as invoicedate"
                dic_colField("dono") = "'' as dono"
                dic_colField("dodate") = "'' as dodate"
                dic_colField("invAmt") = "'' as invAmt"
                dic_colField("invTax") = "'' as invTax"
                dic_colField("invNetAmt") = "'' as invNetAmt"
                dic_colField("invoiceuuid") = "'' as invoiceuuid"
            End If


            ' The detail query returns pouuid on every line so the relation can match lines to
            ' their PO. Lines whose offline value is 3 are excluded, as are those of other
            ' companies.
            Dim sql As String = "Select i.itemuuid,i.itemcode, podtl.itemqty, podtl.podtluuid,podtl.tax_type, podtl.tax_code, " &
                                " podtl.tax_amount, podtl.tax_value" & Received & ",po.pouuid " & dbField & " From po  Left Join invpodetail podtl on podtl.pouuid = po.pouuid  " & JD & " Left Join inventoryitem i On podtl.itemuuid = i.itemuuid " &
                                        "LEFT JOIN vendor v ON v.vendor_uuid = po.vendoruuid  Where podtl.companyid = " & "'" & WELSALIX3x.companyid & "'" & " and (po.offline <> 3 or po.offline is null) and (podtl.offline != '3' or podtl.offline is null) " & wdate & If(showInvDo, " and invoiceuuid is not null ", "") & ";"

            Dim da1 As SqlDataAdapter = getAdp(sql)
            addPOFilterParameters(da1.SelectCommand, poNo, vendor, branchuuid)
            ' The column order is applied before the SELECT list is built, so that the generated
            ' column order follows the user's saved arrangement.
            listCtrl_cls.reposition(dic_colSqc)
            Dim strSql As String = listCtrl_cls.builtSelectStr(dic_colField, dic_colSqc)

            sql = "Select " & strSql & " FROM po  " & LJ & "LEFT JOIN vendor v ON v.vendor_uuid = po.vendoruuid " &
                                "LEFT JOIN inventorylocation il ON il.locuuid = po.locuuid " &
                                "LEFT JOIN shipping_method sm ON sm.shipping_id = po.shippingmethodid " &
                                "LEFT JOIN currencies c ON c.currencies_id = po.currency_id " &
                                "LEFT JOIN admin a ON a.admin_id = po.insertby " &
                                "LEFT JOIN postatus pos ON po.statusuuid = pos.statusuuid " &
                                "where (po.offline <> 3 or po.offline is null) " & wdate
            sql += " order by podate desc, pono desc"
            Dim da2 As SqlDataAdapter = getAdp(sql)
            addPOFilterParameters(da2.SelectCommand, poNo, vendor, branchuuid)


            Try
                ' The fresh tables created by search replace the ones currently registered under
                ' the same names. Constraints are cleared first so the removal succeeds. PODtl is
                ' swapped before PO because it is the child table.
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
                da2.Fill(PODT)

                ' Detail rows are fetched only when at least one PO matched. The timer likewise
                ' adds the relation only when PO has rows.
                If PODT.Rows.Count > 0 Then
                    da1.Fill(PODtlDT)
                End If

                poReceived_dt.Clear()
                ' Received data is rebuilt by appending the result of each PO into the single
                ' shared table.
                For Each drow As DataRow In PODT.Rows
                    po_cls.getReceived_dt(drow("pouuid"), poReceived_dt)
                Next

                fillingPO = False
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Wraps the text filters in % for a substring LIKE match; for example, poNo "12" becomes
    ''' "%12%". Each parameter is added only when wdate contains the matching condition. Each
    ''' adapter has its own command, so this is called once per adapter.
    ''' </summary>
    Private Sub addPOFilterParameters(cmd As SqlCommand, poNo As String, vendor As String, branchuuid As String)
        If poNo <> "" Then
            cmd.Parameters.AddWithValue("@pono", "%" & poNo & "%")
        End If
        If vendor <> "" Then
            cmd.Parameters.AddWithValue("@vendorcode", "%" & vendor & "%")
        End If
        If branchuuid <> "" Then
            cmd.Parameters.AddWithValue("@branchuuid", branchuuid)
        End If
    End Sub

    ''' <summary>
    ''' Lays out one detail view instance. Checkbox multi-select is enabled because the invoice and
    ''' DO update handlers act on the checked lines. The "Tax Code" caption set here is also the key
    ''' that gvPODtl_CustomRowCellEdit matches on.
    ''' </summary>
    Private Sub layoutPODetailsGV(ByRef gvPODtl As GridView)

        gvPODtl.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        gvPODtl.OptionsSelection.MultiSelect = True
        gvPODtl.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CheckBoxRowSelect
        gvPODtl.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DefaultBoolean.True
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
        gvPODtl.Columns("tax_value").DisplayFormat.FormatType = FormatType.Numeric
        gvPODtl.Columns("tax_value").DisplayFormat.FormatString = "0.00"
        gvPODtl.Columns("tax_amount").Caption = "Tax Amount"
        gvPODtl.Columns("tax_amount").Width = 50
        gvPODtl.Columns("tax_amount").DisplayFormat.FormatType = FormatType.Numeric
        gvPODtl.Columns("tax_amount").DisplayFormat.FormatString = "0.00"

        gvPODtl.Columns("received").Caption = "Received"
        gvPODtl.Columns("received").Width = 50
        gvPODtl.Columns("received").UnboundType = DevExpress.Data.UnboundColumnType.String

    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the indicator; negative handles, which are not data rows, keep
    ''' their default text.
    ''' </summary>
    Private Sub gvPOList_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvPOList.CustomDrawRowIndicator
        If gvPOList.RowCount > -1 And e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    ''' <summary>
    ''' Each expanded master row gets its own detail view instance, so the layout, indicator width
    ''' and handlers are applied to that instance when it opens.
    ''' </summary>
    Private Sub gvPOList_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles gvPOList.MasterRowExpanded
        Dim masterRowView As GridView = gvPOList.GetDetailView(e.RowHandle, e.RelationIndex)
        masterRowView.IndicatorWidth = 45
        layoutPODetailsGV(masterRowView)
        AddHandler masterRowView.CustomDrawRowIndicator, AddressOf gvPODtl_CustomDrawRowIndicator
        AddHandler masterRowView.CustomRowCellEdit, New DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventHandler(AddressOf gvPODtl_CustomRowCellEdit)
    End Sub

    Private Sub gvPODtl_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs)
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    ''' <summary>
    ''' Shows the tax-code lookup only when the cell holds a uuid known to
    ''' pos_cls.dic_taxcodeuuid_taxcode. Otherwise the raw value is shown. The column is matched by
    ''' caption, not field name.
    ''' </summary>
    Private Sub gvPODtl_CustomRowCellEdit(sender As Object, e As CustomRowCellEditEventArgs)
        Dim gv As GridView = CType(sender, GridView)
        Dim taxcodeuuid As String

        If e.RowHandle >= 0 Then
            Select Case e.Column.Caption
                Case "Tax Code"
                    taxcodeuuid = CStr(e.CellValue)
                    If pos_cls.dic_taxcodeuuid_taxcode.ContainsKey(taxcodeuuid) Then
                        e.RepositoryItem = taxcode_riLookup
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Builds the tax-code lookup with its uuid column hidden, so the dropdown shows only codes. It
    ''' also binds the received lookup to the shared poReceived_dt, which search refills later.
    ''' </summary>
    Private Sub loadrepository()
        Dim dt As New DataTable
        Dim da As SqlDataAdapter = getAdp("Select  t.taxcodeuuid, t.taxcode From taxcode t order by taxcode")
        da.Fill(dt)
        taxcode_riLookup.DataSource = dt
        taxcode_riLookup.ValueMember = "taxcodeuuid"
        taxcode_riLookup.DisplayMember = "taxcode"
        taxcode_riLookup.PopulateColumns()
        taxcode_riLookup.Columns("taxcodeuuid").Visible = False
        taxcode_riLookup.NullText = ""

        poReceived_riLookup.DataSource = poReceived_dt
        poReceived_riLookup.ValueMember = "podtluuid"
        poReceived_riLookup.DisplayMember = "received"
        poReceived_riLookup.PopulateColumns()
        poReceived_riLookup.NullText = ""

    End Sub

    ''' <summary>
    ''' Picks a per-cell editor for the master grid. The SQL returns "adds" as an empty value. Here
    ''' it is filled from dic_vendor_adds, with line breaks turned into spaces, as each cell is
    ''' drawn. The invoice and DO cells get a button that triggers the bulk update, and the status
    ''' cell gets a Void button only for rows whose status is "Completed".
    ''' </summary>
    Private Sub gvPOList_CustomRowCellEdit(sender As Object, e As CustomRowCellEditEventArgs) Handles gvPOList.CustomRowCellEdit
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "adds"
                    Dim vendor As New ixlavel.clsVendor(WELSALIX3x, db_conn)
                    Dim adds As String = dic_vendor_adds(gvPOList.GetRowCellValue(e.RowHandle, "vendoruuid")).Replace(vbCrLf, " ")
                    gvPOList.SetRowCellValue(e.RowHandle, "adds", adds)
                    e.RepositoryItem = adds_repository
                Case "invoiceno"

                    Dim updateInvoiceNo_repository As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    updateInvoiceNo_repository.Buttons(0).Kind = ButtonPredefines.Up
                    updateInvoiceNo_repository.Buttons(0).Width = 25
                    updateInvoiceNo_repository.TextEditStyle = TextEditStyles.Standard
                    e.RepositoryItem = updateInvoiceNo_repository

                    AddHandler updateInvoiceNo_repository.ButtonClick, New ButtonPressedEventHandler(AddressOf updateInvoiceNo_repository_buttonClick)
                Case "dono"

                    Dim updateDONo_repository As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    updateDONo_repository.Buttons(0).Kind = ButtonPredefines.Up
                    updateDONo_repository.Buttons(0).Width = 25
                    updateDONo_repository.TextEditStyle = TextEditStyles.Standard

                    AddHandler updateDONo_repository.ButtonClick, New ButtonPressedEventHandler(AddressOf updateDONo_repository_buttonClick)
                    e.RepositoryItem = updateDONo_repository

                Case "status"

                    ' status comes from coalesce(..., ''), so the comparison never meets a null.
                    If e.CellValue = "Completed" Then
                        Dim void_RI As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                        void_RI.Buttons(0).Kind = ButtonPredefines.OK
                        void_RI.TextEditStyle = TextEditStyles.HideTextEditor
                        void_RI.Buttons(0).Width = 25
                        void_RI.Buttons(0).ToolTip = "Void"
                        e.RepositoryItem = void_RI
                        AddHandler void_RI.ButtonClick, New ButtonPressedEventHandler(AddressOf void_repository_buttonClick)
                    End If
            End Select

        End If
    End Sub

    ''' <summary>
    ''' When filling has finished, stops the timer and binds. fillingPO is raised during binding so
    ''' that gvPOList_ColumnPositionChanged does not save the column order while columns are
    ''' regenerated. Otherwise it cycles the label's trailing dots: "." to "..", ".." to "...", and
    ''' "..." back to ".". The "..." check must come first, because "..." also contains ".." and
    ''' ".".
    ''' </summary>
    Private Sub tPopulatePO_Tick(sender As Object, e As System.EventArgs) Handles tPopulatePO.Tick
        If fillingPO = False Then
            lblPopulatingPO.Visible = False
            tPopulatePO.Enabled = False
            fillingPO = True

            If PODT.Rows.Count <> 0 And Not Welsalix3xDataSet.Relations.Contains("PODtl") Then
                Welsalix3xDataSet.Relations.Add("PODtl", Welsalix3xDataSet.Tables("PO").Columns("pouuid"), Welsalix3xDataSet.Tables("PODtl").Columns("pouuid"))
            End If

            Me.gcPOList.DataSource = Welsalix3xDataSet.Tables("PO")
            Me.gcPOList.RefreshDataSource()
            gvPOList.RefreshData()
            layoutPOGV()
            fillingPO = False
        Else
            Dim s As String = lblPopulatingPO.Text
            If s.Contains("...") Then
                s = "Populating Purchase Order."
            ElseIf s.Contains("..") Then
                s = "Populating Purchase Order..."
            ElseIf s.Contains(".") Then
                s = "Populating Purchase Order.."
            End If

            lblPopulatingPO.Text = s
        End If

    End Sub

    ''' <summary>
    ''' Copies the PO row's invoice number and date onto its received lines after a Yes (clicked =
    ''' 2). CloseEditor commits the text being typed, so the value read back is the new one. A null
    ''' date falls back to now. With the row collapsed, matching lines are taken from PODtlDT by
    ''' invoiceuuid and pouuid. With it expanded, the checked lines are used, or all lines if none
    ''' are checked. A new search then reloads the data.
    ''' </summary>
    Private Sub updateInvoiceNo_repository_buttonClick()
        gvPOList.CloseEditor()

        Dim topMsgBox As New frmTopMsgBox
        topMsgBox.Label1.Text = "Are You sure to update invoice no. with these items?"
        topMsgBox.Label1.Visible = True
        topMsgBox.Button1.Text = "No"
        topMsgBox.Button1.Visible = True
        topMsgBox.Button2.Text = "Yes"
        topMsgBox.Button2.Visible = True
        topMsgBox.Timer_autooff.Enabled = False
        topMsgBox.ShowDialog()

        If topMsgBox.clicked = 2 Then
            Dim gv As GridView = gvPOList.GetDetailView(gvPOList.FocusedRowHandle, 0)
            Dim invoiceno As String = ""
            If IsDBNull(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoiceno")) = False Then
                invoiceno = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoiceno")
            End If
            Dim invoicedate As Date = Date.Now
            If IsDBNull(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoicedate")) = False Then
                invoicedate = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoicedate")
            End If

            If IsNothing(gv) Then
                Dim invoiceuuid = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoiceuuid")
                Dim pouuid = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "pouuid")
                For Each drow As DataRow In PODtlDT.Rows
                    If drow("invoiceuuid") = invoiceuuid And drow("pouuid") = pouuid And IsDBNull(drow("receiveuuid")) = False Then
                        inventory3x_cls.updateInvoiceNo(drow("receiveuuid"), invoiceno, invoicedate)
                    End If
                Next
            Else
                If gv.SelectedRowsCount = 0 Then
                    gv.SelectAll()
                End If

                For i As Integer = 0 To gv.SelectedRowsCount - 1

                    Dim receiveuuid As String = gv.GetRowCellValue(gv.GetSelectedRows()(i), "receiveuuid")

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
    ''' Same flow as the invoice update, but it writes the DO number and date through
    ''' inventory3x_cls.updateDoNo, and a null DO date falls back to now.
    ''' </summary>
    Private Sub updateDONo_repository_buttonClick()
        gvPOList.CloseEditor()
        Dim topMsgBox As New frmTopMsgBox
        topMsgBox.Label1.Text = "Are You sure to update delivery order no. with these items?"
        topMsgBox.Label1.Visible = True
        topMsgBox.Button1.Text = "No"
        topMsgBox.Button1.Visible = True
        topMsgBox.Button2.Text = "Yes"
        topMsgBox.Button2.Visible = True
        topMsgBox.Timer_autooff.Enabled = False
        topMsgBox.ShowDialog()

        If topMsgBox.clicked = 2 Then
            Dim gv As GridView = gvPOList.GetDetailView(gvPOList.FocusedRowHandle, 0)
            Dim dono As String = ""
            If IsDBNull(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "dono")) = False Then
                dono = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "dono")
            End If
            Dim dodate As Date = Date.Now
            If IsDBNull(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "dodate")) = False Then
                dodate = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "dodate")
            End If
            If IsNothing(gv) Then
                Dim invoiceuuid = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "invoiceuuid")
                Dim pouuid = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "pouuid")
                For Each drow As DataRow In PODtlDT.Rows
                    If drow("invoiceuuid") = invoiceuuid And drow("pouuid") = pouuid And IsDBNull(drow("receiveuuid")) = False Then
                        inventory3x_cls.updateDoNo(drow("receiveuuid"), dono, dodate)
                    End If
                Next
            Else
                If gv.SelectedRowsCount = 0 Then
                    gv.SelectAll()
                End If
                For i As Integer = 0 To gv.SelectedRowsCount - 1
                    Dim receiveuuid As String = gv.GetRowCellValue(gv.GetSelectedRows()(i), "receiveuuid")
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
    ''' When a row is added to the selection and the focused row's received value is 0, the row is
    ''' unselected with a message, so lines not yet received cannot be checked.
    ''' </summary>
    Private Sub gvPODtl_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvPODtl.SelectionChanged
        Dim ori As Integer = gvPODtl.GetRowCellValue(gvPODtl.FocusedRowHandle, "received")

        If ori = 0 And e.Action = System.ComponentModel.CollectionChangeAction.Add Then
            MsgBox("Please reveice the stock first.")
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = sender
            gv.UnselectRow(gv.FocusedRowHandle)
        End If

    End Sub

    ''' <summary>
    ''' Voids a completed PO only when po_cls.fullReceived confirms it. The master row is expanded
    ''' first so that GetDetailView returns its lines. Every line is checked for enough batch
    ''' balance before any stock is returned; one failing line aborts with nothing returned. Receive
    ''' ids and balance ids come back as comma-joined lists, paired by index. For example, "R1,R2"
    ''' with "B1,B2" returns R1 against B1, then R2 against B2. The PO is then voided and the list
    ''' reloaded.
    ''' </summary>
    Private Sub void_repository_buttonClick()
        If po_cls.fullReceived(gvPOList.GetRowCellValue(gvPOList.GetSelectedRows(0), "pouuid")) Then

            gvPOList.ExpandMasterRow(gvPOList.FocusedRowHandle)

            gvPOList.CloseEditor()

            Dim topMsgBox As New frmTopMsgBox
            topMsgBox.Label1.Text = "Are You sure to void this completed PO? All the quantity will be deducted from stock."
            topMsgBox.Label1.Visible = True
            topMsgBox.Button1.Text = "No"
            topMsgBox.Button1.Visible = True
            topMsgBox.Button2.Text = "Yes"
            topMsgBox.Button2.Visible = True
            topMsgBox.Timer_autooff.Enabled = False
            topMsgBox.ShowDialog()

            If topMsgBox.clicked = 2 Then
                Dim gv As GridView = gvPOList.GetDetailView(gvPOList.FocusedRowHandle, 0)

                For i As Integer = 0 To gv.RowCount - 1
                    If po_cls.isFullItemBatch(gv.GetRowCellValue(i, "podtluuid")) = False Then
                        MsgBox(gv.GetRowCellValue(i, "itemcode") + " do not have enough balance to return." + vbCrLf + "Please make sure all items have enough stock to return.", MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                Next

                For i As Integer = 0 To gv.RowCount - 1
                    Dim itemuuid As String = gv.GetRowCellValue(i, "itemuuid")
                    Dim receiveuuid As String = po_cls.getReceiveuuid(gv.GetRowCellValue(i, "podtluuid"))
                    Dim balanceuuid As String = po_cls.getBalanceuuid(receiveuuid)
                    Dim vendoruuid As String = gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "vendoruuid")
                    Dim receiveuuid_arr() As String = receiveuuid.Split(",")
                    Dim balanceuuid_arr() As String = balanceuuid.Split(",")
                    For k As Integer = 0 To receiveuuid_arr.Count - 1
                        po_cls.returnItem(itemuuid, po_cls.getReceivedQty(receiveuuid_arr(k)), receiveuuid_arr(k), balanceuuid_arr(k), vendoruuid, po_cls.getReceivedCost(receiveuuid_arr(k)), gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "pono"))
                    Next
                Next

                po_cls.voidpo(gvPOList.GetRowCellValue(gvPOList.FocusedRowHandle, "pouuid"))

                MsgBox("Successfully voided PO.")

                btnSearch.PerformClick()

            End If
        Else
            Dim topMsgBox As New frmTopMsgBox
            topMsgBox.Label1.Text = "The PO have not been fully received and cannot be voided."
            topMsgBox.Label1.Visible = True
            topMsgBox.Button2.Text = "OK"
            topMsgBox.Button2.Visible = True
            topMsgBox.Timer_autooff.Enabled = True
            ' The notice closes on its own after 3000 ms.
            topMsgBox.Timer_autooff.Interval = "3000"
            topMsgBox.ShowDialog()
        End If

    End Sub
    ''' <summary>
    ''' Saves the user's column order under "po list", except while a fill or binding is in
    ''' progress.
    ''' </summary>
    Private Sub gvPOList_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvPOList.ColumnPositionChanged
        If fillingPO = True Then
            Exit Sub
        End If

        listCtrl_cls.savePosition("po list", defaultfield, dic_colSqc, dic_colWidth, dic_colField, gvPOList)
    End Sub
    ''' <summary>
    ''' Accepts only jpg or pdf files. Attachments are stored in one folder by file name alone, and
    ''' btnInsert copies with overwrite, so a name already in that folder is refused before it could
    ''' replace another PO's file.
    ''' </summary>
    Private Sub btnAttach_Click(sender As System.Object, e As System.EventArgs) Handles btnAttach.Click
        Dim ofd As New OpenFileDialog
        ofd.FileName = ""
        ofd.Filter = "jpg (*.jpg)|*.jpg|pdf (*.pdf)|*.pdf"
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            If File.Exists(Path.Combine(SettingLoc & "po_attach\", Path.GetFileName(ofd.FileName))) Then
                MsgBox("A file with same filename detected, please rename your file and try again")
            Else
                txtAttach.Text = ofd.FileName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads a PO's attachments and shows only the amount, date, file and remark columns. The file
    ''' column gets a button that opens the file. The remaining payable amount is the selected PO's
    ''' totalamount minus the sum of its attachment amounts. For example, 1000 with attachments of
    ''' 300 and 200 leaves 500. It is kept in nuAmt.Tag so clearAttach and gvPOAttach_RowClick can
    ''' restore the limit.
    ''' </summary>
    Private Sub populatePOAttach(pouuid As String)
        Dim da As SqlDataAdapter = getAdp("select * from po_attach where pouuid = @pouuid;")
        da.SelectCommand.Parameters.AddWithValue("@pouuid", pouuid)
        Dim dt As New DataTable
        da.Fill(dt)
        Dim usedAmount As Double = 0
        For Each drow As DataRow In dt.Rows
            usedAmount += Val(drow("po_attach_amount").ToString)
        Next

        gcPOAttach.DataSource = dt


        For Each col As GridColumn In gvPOAttach.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            col.OptionsColumn.AllowEdit = False
            Select Case col.FieldName
                Case "po_attach_amount"
                    col.Caption = "Amount"
                    col.Visible = True
                Case "po_attach_date"
                    col.Caption = "Date"
                    col.Visible = True
                Case "po_attach_file"
                    col.Caption = "Attachment"
                    col.Visible = True
                    Dim viewFile_RI As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    viewFile_RI.Buttons(0).Kind = ButtonPredefines.Redo
                    viewFile_RI.Buttons(0).Width = 25
                    viewFile_RI.Buttons(0).Caption = "View File"
                    viewFile_RI.Buttons(0).ToolTip = "View File"
                    viewFile_RI.TextEditStyle = TextEditStyles.Standard
                    col.ColumnEdit = viewFile_RI
                    col.OptionsColumn.AllowEdit = True

                    AddHandler viewFile_RI.ButtonClick, New ButtonPressedEventHandler(AddressOf openAttachedFile)

                Case "po_attach_remark"
                    col.Caption = "Remark"
                    col.Visible = True
                    Dim repositoryItemMemoEdit As New RepositoryItemMemoEdit
                    col.ColumnEdit = repositoryItemMemoEdit
            End Select
        Next

        ' Reads the first selected master row, which gvPOList_RowClick relies on being the clicked
        ' row. Column lookup on a DataRow ignores case, so "totalAmount" finds totalamount.
        Dim totalAmount As Double = Val(gvPOList.GetDataRow(gvPOList.GetSelectedRows(0))("totalAmount")) - usedAmount

        nuAmt.Tag = totalAmount.ToString
        nuAmt.Maximum = totalAmount
        nuAmt.Value = totalAmount
    End Sub

    ''' <summary>
    ''' Does nothing until a PO is selected. In Update mode, which gvPOAttach_RowClick sets, it
    ''' rewrites the selected attachment's amount, date and remark; the file stays as it is.
    ''' Otherwise it inserts a new record with a fresh GUID and copies the chosen file into the
    ''' attachment folder, creating the folder if needed. The list and the remaining amount are then
    ''' reloaded and the editor reset.
    ''' </summary>
    Private Sub btnInsert_Click(sender As System.Object, e As System.EventArgs) Handles btnInsert.Click
        If lblSelectedPO.Tag <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            If btnInsert.Text = "Update" Then
                Dim poattachuuid As String = gvPOAttach.GetDataRow(gvPOAttach.GetSelectedRows(0))("poattachuuid")
                cmd.CommandText = "update po_attach set po_attach_amount = '" & nuAmt.Value.ToString & "', po_attach_date = '" & dtpAttachDate.Value.ToString("yyyy-MM-dd HH:mm:ss") & "', po_attach_remark = @remark, dateupdate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', updateby = '" & WELSALIX3x.currentAdminID & "' where poattachuuid = @poattachuuid;"
                cmd.Parameters.AddWithValue("@remark", txtRemark.Text)
                cmd.Parameters.AddWithValue("@poattachuuid", poattachuuid)

            Else
                Dim poattachuuid As String = Guid.NewGuid.ToString
                cmd.CommandText = "insert into po_attach(poattachuuid, pouuid, po_attach_amount, po_attach_date, po_attach_file, po_attach_remark, datecreation, insertby) values(@poattachuuid, @pouuid, '" & nuAmt.Value.ToString & "', '" & dtpAttachDate.Value.ToString("yyyy-MM-dd HH:mm:ss") & "', @file, @remark, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "');"
                cmd.Parameters.AddWithValue("@poattachuuid", poattachuuid)
                cmd.Parameters.AddWithValue("@pouuid", lblSelectedPO.Tag.ToString)
                cmd.Parameters.AddWithValue("@file", Path.GetFileName(txtAttach.Text))
                cmd.Parameters.AddWithValue("@remark", txtRemark.Text)

                Dim attachDir As String = SettingLoc & "po_attach\"
                Dim dirInfo As New System.IO.DirectoryInfo(attachDir)
                If Not dirInfo.Exists Then
                    System.IO.Directory.CreateDirectory(attachDir)
                End If
                File.Copy(txtAttach.Text, Path.Combine(attachDir, Path.GetFileName(txtAttach.Text)), True)

            End If
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            populatePOAttach(lblSelectedPO.Tag)
            clearAttach()
        End If
    End Sub

    ''' <summary>
    ''' Opens the focused attachment with the program associated with its file type, only when the
    ''' file exists in the attachment folder.
    ''' </summary>
    Private Sub openAttachedFile()
        Dim filename As String = gvPOAttach.GetRowCellValue(gvPOAttach.FocusedRowHandle, "po_attach_file")

        If filename <> "" Then
            filename = SettingLoc & "po_attach\" & filename
            If File.Exists(filename) Then
                System.Diagnostics.Process.Start(filename)
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        clearAttach()
    End Sub
    ''' <summary>
    ''' Returns the editor to Insert mode and restores the amount limit from the remaining amount in
    ''' nuAmt.Tag. Val of an empty Tag gives 0, so the limit is 0 before any PO is chosen.
    ''' </summary>
    Private Sub clearAttach()
        btnInsert.Text = "Insert"
        nuAmt.Maximum = Val(nuAmt.Tag)
        nuAmt.Value = nuAmt.Maximum

        txtRemark.Text = ""
        dtpAttachDate.Value = Date.Now
        txtAttach.Text = ""

        btnAttach.Enabled = True
        txtAttach.Visible = True
        btnAttach.Visible = True
    End Sub
    ''' <summary>
    ''' Deletes the attachment's file from disk first, then its database row. It then reloads the
    ''' list, which updates the remaining amount.
    ''' </summary>
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        If gvPOAttach.SelectedRowsCount > 0 Then
            Dim poattachuuid As String = gvPOAttach.GetDataRow(gvPOAttach.GetSelectedRows(0))("poattachuuid")

            Dim filename As String = gvPOAttach.GetRowCellValue(gvPOAttach.FocusedRowHandle, "po_attach_file")
            If filename <> "" Then
                filename = SettingLoc & "po_attach\" & filename
                If File.Exists(filename) Then
                    File.Delete(filename)
                End If
            End If

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()

            cmd.CommandText = "delete from po_attach where poattachuuid = @poattachuuid;"
            cmd.Parameters.AddWithValue("@poattachuuid", poattachuuid)

            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            populatePOAttach(lblSelectedPO.Tag)
            clearAttach()
        End If
    End Sub

    ''' <summary>
    ''' Records the clicked PO as the target for attachments and loads its attachment list and
    ''' remaining amount.
    ''' </summary>
    Private Sub gvPOList_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvPOList.RowClick
        If e.RowHandle >= 0 Then
            Dim pouuid As String = gvPOList.GetRowCellValue(e.RowHandle, "pouuid").ToString
            populatePOAttach(pouuid)
            lblSelectedPO.Text = gvPOList.GetRowCellValue(e.RowHandle, "pono").ToString
            lblSelectedPO.Tag = pouuid
        End If
    End Sub

    ''' <summary>
    ''' Enters Update mode for the clicked attachment. The limit is the remaining amount plus this
    ''' attachment's own amount, so it can keep or move its share. For example, 500 remaining with
    ''' an attachment of 300 allows up to 800. A date that fails to convert is ignored and the
    ''' previous date kept. The file picker is hidden because an update never changes the file.
    ''' </summary>
    Private Sub gvPOAttach_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvPOAttach.RowClick
        If e.RowHandle >= 0 Then
            btnInsert.Text = "Update"

            nuAmt.Maximum = Val(nuAmt.Tag) + Val(gvPOAttach.GetRowCellValue(e.RowHandle, "po_attach_amount").ToString)
            nuAmt.Value = gvPOAttach.GetRowCellValue(e.RowHandle, "po_attach_amount").ToString
            txtRemark.Text = gvPOAttach.GetRowCellValue(e.RowHandle, "po_attach_remark").ToString
            Try
                dtpAttachDate.Value = gvPOAttach.GetRowCellValue(e.RowHandle, "po_attach_date").ToString
            Catch ex As Exception

            End Try
            txtAttach.Text = gvPOAttach.GetRowCellValue(e.RowHandle, "po_attach_file").ToString

            btnAttach.Enabled = False
            txtAttach.Visible = False
            btnAttach.Visible = False

        End If
    End Sub

End Class
