' Lists payment vouchers in a DevExpress grid, filtered by vendor, voucher number and a date
' range, and opens, prints or shows the ledger for the focused voucher. On load the form restores
' its saved window state and size from frm_setting. It registers its DataTable in
' Welsalix3xDataSet, resets the filters, applies the "This Week" range and fills the grid. On
' close it writes the window state, size and splitter position back. populatePVList builds a WHERE
' fragment from the filter controls, fills the table, binds the grid and only then calls
' layoutPVList, because the columns it styles exist only after binding. An empty vendoruuid on the
' focused row selects the without-invoice form and report template.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views

Public Class frmAccPaymentVoucher_list

    Public selectedVoucheruuid As String
    ''' <summary>
    ''' The single table instance that populatePVList fills; it is also placed in Welsalix3xDataSet
    ''' under "vendorbillvoucher", and the grid binds through the dataset, so both must be the same
    ''' object.
    ''' </summary>
    Private vendorBillVoucherDT As New DataTable
    ''' <summary>
    ''' Looks up columns by the aliases in populatePVList's SELECT, so a renamed alias must be
    ''' renamed here too.
    ''' </summary>
    Private Sub layoutPVList()
        gvPaymentVoucher.Columns("no").Width = 40
        gvPaymentVoucher.Columns("no").Caption = "No."
        ' "no" and "voucherno" are pinned left and cannot be moved, so they stay visible while the
        ' other columns scroll sideways.
        gvPaymentVoucher.Columns("no").Fixed = Columns.FixedStyle.Left
        gvPaymentVoucher.Columns("no").OptionsColumn.AllowMove = False
        gvPaymentVoucher.Columns("no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' The uuid columns are hidden and kept out of the customization form, so users cannot
        ' re-show them, but their values stay on each row for the open, ledger and print handlers.
        gvPaymentVoucher.Columns("voucheruuid").Visible = False
        gvPaymentVoucher.Columns("voucheruuid").Caption = "voucheruuid"
        gvPaymentVoucher.Columns("voucheruuid").OptionsColumn.ShowInCustomizationForm = False

        gvPaymentVoucher.Columns("vendoruuid").Visible = False
        gvPaymentVoucher.Columns("vendoruuid").Caption = "vendoruuid"
        gvPaymentVoucher.Columns("vendoruuid").OptionsColumn.ShowInCustomizationForm = False

        gvPaymentVoucher.Columns("voucherno").Width = 120
        gvPaymentVoucher.Columns("voucherno").Caption = "Payment Voucher No."
        gvPaymentVoucher.Columns("voucherno").Fixed = Columns.FixedStyle.Left
        gvPaymentVoucher.Columns("voucherno").OptionsColumn.AllowMove = False
        gvPaymentVoucher.Columns("voucherno").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvPaymentVoucher.Columns("voucherdate").Width = 170
        gvPaymentVoucher.Columns("voucherdate").Caption = "Payment Voucher Date"
        gvPaymentVoucher.Columns("voucherdate").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvPaymentVoucher.Columns("vendorcode").Width = 80
        gvPaymentVoucher.Columns("vendorcode").Caption = "Vendor Code"
        gvPaymentVoucher.Columns("vendorcode").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvPaymentVoucher.Columns("remark").Width = 80
        gvPaymentVoucher.Columns("remark").Caption = "Remark"
        gvPaymentVoucher.Columns("remark").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvPaymentVoucher.Columns("description").Width = 80
        gvPaymentVoucher.Columns("description").Caption = "Description"
        gvPaymentVoucher.Columns("description").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvPaymentVoucher.Columns("totalamount").Width = 80
        gvPaymentVoucher.Columns("totalamount").Caption = "Total Amount"
        ' Clearing first leaves exactly one Sum item on the column, shown with two decimals.
        gvPaymentVoucher.Columns("totalamount").Summary.Clear()
        gvPaymentVoucher.Columns("totalamount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totalamount", "{0:n2}")
        gvPaymentVoucher.Columns("totalamount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvPaymentVoucher.Columns("unappliedamount").Width = 80
        gvPaymentVoucher.Columns("unappliedamount").Caption = "Unapplied Amount"
        gvPaymentVoucher.Columns("unappliedamount").Summary.Clear()
        gvPaymentVoucher.Columns("unappliedamount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "unappliedamount", "{0:n2}")
        gvPaymentVoucher.Columns("unappliedamount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
    End Sub
    ''' <summary>
    ''' Saves this form's layout as an update when its frm_setting row exists and as an insert
    ''' otherwise, keyed by the form name below.
    ''' </summary>
    Private Sub frmAccPaymentVoucher_list_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()

        Dim tablename As String = "frmAccPaymentVoucher_list"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & tablename & "'"
        Dim dr As SqlClient.SqlDataReader

        dr = cmd.ExecuteReader

        If dr.Read Then
            Dim windows_state As Integer = dr.Item("windows_state")
            ' The reader is closed before the same command and connection run the update, since a
            ' connection cannot execute another command while a reader is still open.
            dr.Close()

            ' WindowState is concatenated as its numeric value, which Load reads back as an
            ' Integer.
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & tablename & "'"
            cmd.ExecuteNonQuery()
        Else
            dr.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & tablename & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & SplitContainer1.SplitterDistance.ToString & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub
    Private Sub frmAccPaymentVoucher_list_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Whether the form stays on top comes from the shared WELSALIXAdmin3x setting.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()

        Dim tablename As String = "frmAccPaymentVoucher_list"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & tablename & "'"
        Dim dr As SqlClient.SqlDataReader

        dr = cmd.ExecuteReader

        ' The layout is restored only when a saved row exists; otherwise the designer's size and
        ' state are kept.
        If dr.Read Then
            Dim windows_state As Integer = dr.Item("windows_state")
            Me.WindowState = windows_state
            Me.Width = dr.Item("frm_width")
            Me.Height = dr.Item("frm_height")
        End If
        dr.Close()
        cmd.Connection.Close()

        vendorBillVoucherDT = New DataTable("vendorbillvoucher")

        ' If the dataset already holds a table of this name, it is left in place here and
        ' populatePVList swaps in this form's instance.
        If Welsalix3xDataSet.Tables.Contains("vendorbillvoucher") Then
        Else
            Welsalix3xDataSet.Tables.Add(vendorBillVoucherDT)
        End If

        ' clear() ticks both date boxes and sets them to today; the "This Week" range below then
        ' overrides the dates for the first load.
        clear()

        Dim report As New clsReport
        Dim range As clsReport.reportDate = report.getRange("This Week")

        dtpFr.Value = range.dtFrom
        dtpTo.Value = range.dtTo

        populatePVList()
    End Sub
    Private Sub populatePVList()
        ' The grid is unbound and its columns dropped, so binding regenerates columns from the
        ' query's aliases.
        gcPaymentVoucher.DataSource = Nothing
        gvPaymentVoucher.Columns.Clear()

        ' Replacing the dataset's table with vendorBillVoucherDT makes the binding below point at
        ' the table being filled; this relies on Load having added the table.
        If Welsalix3xDataSet.Tables.Contains("vendorbillvoucher") Then
            Welsalix3xDataSet.Tables.Remove("vendorbillvoucher")
            Welsalix3xDataSet.Tables.Add(vendorBillVoucherDT)
        End If
        Dim w As String = ""
        ' The Tag holds the vendor uuid set by the vendor picker; an empty Tag means no vendor
        ' filter.
        If txtVendorName.Tag <> "" Then w &= " and vb.vendoruuid = '" & txtVendorName.Tag & "' "
        ' The voucher number is an exact match, with single quotes doubled.
        If txtVoucherNo.Text <> "" Then w &= " and vb.voucherno = '" & txtVoucherNo.Text.Replace("'", "''") & "' "
        ' The start is taken from 00:00:00 and the end runs to 23:59:59, so both boundary days are
        ' whole: picking the same day in both pickers lists that entire day, and an unticked box
        ' leaves that side open.
        If chkDateFr.Checked And chkDateTo.Checked Then
            w &= " and (vb.voucherdate >= '" & dtpFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' and vb.voucherdate <= '" & dtpTo.Value.ToString("yyyy-MM-dd 23:59:59") & "') "
        ElseIf chkDateFr.Checked And Not chkDateTo.Checked Then
            w &= " and vb.voucherdate >= '" & dtpFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' "
        ElseIf Not chkDateFr.Checked And chkDateTo.Checked Then
            w &= " and vb.voucherdate <= '" & dtpTo.Value.ToString("yyyy-MM-dd 23:59:59") & "' "
        End If

        Dim sql As String
        ' "no" is an empty placeholder whose text CustomDrawCell supplies. CONVERT style 20 turns
        ' voucherdate into "yyyy-mm-dd hh:mi:ss" text, so the Contains auto filter can match it.
        ' Rows count as live when datedelete is null or earlier than 2010-1-1, and the newest
        ' vouchers come first.
        sql = "Select '' as no, vb.voucheruuid, vb.vendoruuid, vb.voucherno, CONVERT(nvarchar(50), vb.voucherdate, 20) as voucherdate, v.vendorcode, vb.remark, vb.description, vb.totalamount,vb.unappliedamount " &
            "From vendorbillvoucher vb " &
            "Left Join vendor v On vb.vendoruuid = v.vendor_uuid " &
            "where (vb.datedelete<'2010-1-1' or vb.datedelete is null ) " & w &
            " order by vb.voucherdate desc, vb.voucherno desc;"
        sql = ixlavel.tsql_mysql.t_my_select(sql)

        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        ' Clearing before Fill keeps rows from one search from piling up with the next.
        vendorBillVoucherDT.Clear()
        adp.Fill(vendorBillVoucherDT)

        gcPaymentVoucher.DataSource = Welsalix3xDataSet.Tables("vendorbillvoucher").DefaultView
        gcPaymentVoucher.RefreshDataSource()

        gvPaymentVoucher.RefreshData()
        ' The auto filter row uses the Contains conditions that layoutPVList sets on each column.
        gvPaymentVoucher.OptionsView.ShowAutoFilterRow = True

        layoutPVList()
    End Sub
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        ' Acts on the focused row once the selection count is above zero.
        If gvPaymentVoucher.SelectedRowsCount > 0 Then
            Dim row As DataRow = gvPaymentVoucher.GetFocusedDataRow
            Dim selected_id As String = row.Item("voucheruuid")

            ' A null vendoruuid reads as an empty string, sending vouchers without a vendor to the
            ' non-modal without-invoice form. The others open the shared frmAccPaymentVoucher
            ' instance modally.
            If row.Item("vendoruuid").ToString = "" Then
                Dim frm As New frmPaymentVoucherwoInvoice
                frm.selected_pvuuid = selected_id
                frm.Show()
            Else
                frmAccPaymentVoucher.selectedPVuuid = selected_id
                frmAccPaymentVoucher.ShowDialog()
            End If

        End If

    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        ' Disposing the default instance first makes the next reference open a fresh settings
        ' form; any error while opening or focusing the "Invoice" node is swallowed.
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim settingNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Invoice")
            If settingNode IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = settingNode
                frmSetting3x.invoice()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populatePVList()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
    End Sub
    Private Sub clear()
        txtVendorName.Text = ""
        txtVendorName.Tag = ""

        txtVoucherNo.Text = ""

        chkDateFr.Checked = True
        chkDateTo.Checked = True
        ' The formatted strings are converted to Date when assigned, giving today's start and end.
        dtpFr.Value = Date.Now.ToString("yyyy-MM-dd 00:00:00")
        dtpTo.Value = Date.Now.ToString("yyyy-MM-dd 23:59:59")

    End Sub

    Private Sub btnSearchVendor_Click(sender As Object, e As EventArgs) Handles btnSearchVendor.Click
        ' selectMode is switched on only while the picker is shown modally, and its selected name
        ' and uuid are copied after it closes.
        frmVendorList.selectMode = True
        frmVendorList.ShowDialog()
        txtVendorName.Text = frmVendorList.selectedVendorname
        txtVendorName.Tag = frmVendorList.selectedVendoruuid
        frmVendorList.selectMode = False
    End Sub

    Private Sub NewPaymentVoucherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPaymentVoucherToolStripMenuItem.Click
        ' No new voucher can be started while the shared expired flag is set.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' An empty uuid tells the voucher form to start a new voucher.
        frmAccPaymentVoucher.selectedPVuuid = ""
        frmAccPaymentVoucher.ShowDialog()
    End Sub

    Private Sub gvPaymentVoucher_CustomDrawCell(sender As Object, e As Base.RowCellCustomDrawEventArgs) Handles gvPaymentVoucher.CustomDrawCell
        ' Negative handles are non-data rows such as the auto filter row; data rows are numbered
        ' from their handle plus one, so handle 0 shows "1" and the numbering follows the current
        ' sort and filter.
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only moves the date pickers; the list is reloaded when Search is clicked.
    ''' </summary>
    Private Sub cboReportDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim report As New clsReport
        Dim range As clsReport.reportDate = report.getRange(cboReportDay.Text)

        dtpFr.Value = range.dtFrom
        dtpTo.Value = range.dtTo
    End Sub

    Private Sub btnLedger_Click(sender As Object, e As EventArgs) Handles btnLedger.Click
        If gvPaymentVoucher.SelectedRowsCount > 0 Then
            Dim row As DataRow = gvPaymentVoucher.GetFocusedDataRow
            Dim pvuuid As String = row.Item("voucheruuid")

            Dim frm As New frmGeneralLedger
            ' The voucher uuid is passed straight to searchGL, whereas the context-menu route puts
            ' it in leRef and calls searchGL with an empty string.
            frm.searchGL(pvuuid)
            frm.Show()
        End If
    End Sub

    Private Sub gcPaymentVoucher_MouseClick(sender As Object, e As MouseEventArgs) Handles gcPaymentVoucher.MouseClick
        If e.Button = MouseButtons.Right Then
            ' A new one-item menu is built on every right-click; its item acts on the row that is
            ' focused when it is clicked.
            Dim contextmenu As New ContextMenuStrip
            Dim menuitem As ToolStripItem

            menuitem = contextmenu.Items.Add("Ledger")
            menuitem.Tag = "Ledger"

            AddHandler menuitem.Click, AddressOf paymentVoucherLedger
            contextmenu.Show(gcPaymentVoucher, e.X, e.Y)
        End If
    End Sub
    Private Sub paymentVoucherLedger()
        Dim drv As DataRowView = gvPaymentVoucher.GetFocusedRow
        ' Nothing happens when no row is focused.
        If drv Is Nothing Then Exit Sub
        Dim pvuuid As String = drv.Item("voucheruuid")
        Dim frm As New frmGeneralLedger
        frm.leRef.EditValue = pvuuid
        frm.searchGL("")
        frm.Show()
    End Sub

    Private Sub tsBtnPrint_Click(sender As Object, e As EventArgs) Handles tsBtnPrint.Click
        If gvPaymentVoucher.SelectedRowsCount > 0 Then
            Dim row As DataRow = gvPaymentVoucher.GetFocusedDataRow
            Dim pvuuid As String = row.Item("voucheruuid")

            Dim rptdb As New clsReportDB
            Dim xr As DevExpress.XtraReports.UI.XtraReport

            ' The report template follows the same vendor rule as btnOpen, and both files are
            ' loaded from the xreports folder under SettingLoc.
            If row.Item("vendoruuid").ToString = "" Then
                xr = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\PaymentVoucherWithoutInvioceSingle.repx", True)
            Else
                xr = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\PaymentVoucherSingle.repx", True)
            End If

            ' The filter fragment limits the report data to this voucher through the vbv alias
            ' before the preview opens.
            rptdb.setReportDataSource(xr, " and vbv.voucheruuid = '" & pvuuid & "' ", "", Nothing, "")

            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(xr)
            printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        End If
    End Sub

End Class
