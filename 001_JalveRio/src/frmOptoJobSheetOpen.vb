' Searches job sheets by date range, customer name, customer id, receipt number, phone and IC, and
' binds the matches to a grid. populateReceipts turns the filled-in fields into SQL "and" clauses,
' passes them to clsOptoJobSheet.getJobSheetList and then formats the grid columns. The chosen job
' id is kept in selectedjobuuid and handed to frmOptoJobSheet, either to open an existing sheet or
' to prefill a new one. Callers can set customerName, customeruuid and loadPrevious before showing
' the form. The report menu items open frmReportOption for the current month.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.UI

Public Class frmOptoJobSheetOpen
    ''' <summary>
    ''' Set by a row click. It is used to refocus the grid after each search and to pick the job to
    ''' open. When empty, opening falls back to the grid's first selected row.
    ''' </summary>
    Public selectedjobuuid As String = ""
    Public openjobuuid As String = ""
    ''' <summary>
    ''' Semicolon-separated customer ids set by a caller. populateReceipts clears it after one
    ''' search, so it filters only the next search. Close and Reset also clear it.
    ''' </summary>
    Public customeruuid As String = ""
    ''' <summary>
    ''' When True, the open button passes the job to frmOptoJobSheet.loadPrevious instead of
    ''' openJobSheet, then sets this back to False.
    ''' </summary>
    Public loadPrevious As Boolean = False
    ''' <summary>
    ''' If non-empty when the form loads, it is copied into the name box and a search runs at once.
    ''' </summary>
    Public customerName As String = ""

    ''' <summary>
    ''' Clears the caller-supplied filters so a later reuse of this form instance starts without
    ''' them.
    ''' </summary>
    Private Sub frmOptoJobSheetOpen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        customeruuid = ""
        customerName = ""
    End Sub
    Private Sub frmMatchedJobSheets_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        dtpFr.CustomFormat = "dd MMM yyyy"
        dtpTo.CustomFormat = "dd MMM yyyy"
        ' The format puts a literal "01" in the day position, so From is the 1st of the current
        ' month. On the 17th, for example, From gets the 1st and To keeps the 17th.
        dtpFr.Value = Date.Now.ToString("01 MMM yyyy")
        dtpTo.Value = Date.Now.ToString("dd MMM yyyy")
        If customerName <> "" Then
            txtContactSearch.Text = customerName
            btnSearch.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Each filled field adds one " and ..." clause, and empty fields add nothing. Single quotes
    ''' are doubled so user text stays inside the SQL string literal.
    ''' </summary>
    Public Sub populateReceipts()
        Dim searchstr As String = ""
        If chkDateFrom.Checked = True And dtpFr.Text <> "" Then
            ' The pickers hold dates only. From is widened to midnight and To to 23:59:59, so the
            ' whole To day is included.
            searchstr = searchstr + " and jo.jobdate>='" + dtpFr.Value.ToString("yyyy-MM-dd 00:00:00") + "' "
        End If
        If chkDateTo.Checked = True And dtpTo.Text <> "" Then
            searchstr = searchstr + " and jo.jobdate<='" + dtpTo.Value.ToString("yyyy-MM-dd 23:59:59") + "' "
        End If

        If txtContactSearch.Text <> "" Then
            Dim strc As String = ""
            ' Semicolon-separated names are ORed together. "Tan;Lee" becomes (c.comname like
            ' '%Tan%' or c.comname like '%Lee%'). A trailing semicolon yields an empty item, '%%',
            ' which matches every name.
            Dim aryStr() As String = Split(txtContactSearch.Text, ";")
            txtContactSearch.Text.Trim()
            For Each item As String In aryStr
                If strc <> "" Then
                    strc = strc + " or "
                End If
                strc = strc + " c.comname like '%" + Replace(item, "'", "''") + "%' "
            Next
            searchstr = searchstr & " and (" & strc & ") "
        End If

        If customeruuid <> "" Then
            Dim strc As String = ""

            ' Same OR pattern as the name search, applied to customer ids with a partial match.
            Dim aryStr() As String = Split(customeruuid, ";")
            customeruuid.Trim()
            For Each item As String In aryStr
                If strc <> "" Then
                    strc = strc + " or "
                End If
                strc = strc + " c.customeruuid like '%" + Replace(item, "'", "''") + "%' "
            Next
            searchstr = searchstr & " and (" & strc & ") "
        End If


        If txtTransNo.Text <> "" Then
            searchstr = searchstr & " and p.transno like '%" & Replace(txtTransNo.Text, "'", "''") & "%' "
        End If
        If txtPhoneNo.Text <> "" Then
            ' A phone number matches if it appears in any of the three office number columns.
            searchstr = searchstr & " and (c.office_no like '%" & Replace(txtPhoneNo.Text, "'", "''") & "%' or c.office_no2 like '%" & Replace(txtPhoneNo.Text, "'", "''") & "%' or c.office_no3 like '%" & Replace(txtPhoneNo.Text, "'", "''") & "%') "
        End If
        If txtNRIC.Text <> "" Then
            searchstr = searchstr & " and c.ic like '%" & Replace(txtNRIC.Text, "'", "''") & "%' "
        End If

        Dim clsJobSheet As New clsOptoJobSheet
        Dim dtb As New DataTable
        dtb = clsJobSheet.getJobSheetList(searchstr)


        gcJobSheets.DataSource = dtb.DefaultView
        gcJobSheets.RefreshDataSource()
        gvJobSheets.RefreshData()

        ' Must run after binding, because it addresses result columns by name.
        layoutJobSheet()
        ' Makes the customer id filter apply to a single search only.
        customeruuid = ""

        ' Restores focus to the previously chosen job after rebinding. If it is not in the new
        ' results, focus stays where the grid put it.
        For i As Integer = 0 To gvJobSheets.RowCount - 1
            If Trim(gvJobSheets.GetDataRow(i).Item("jobuuid").ToString()) = selectedjobuuid Then
                gvJobSheets.FocusedRowHandle = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets captions, widths and a Contains auto-filter on the visible columns. The three id
    ''' columns are hidden and also removed from the customization form, so users cannot show them
    ''' again.
    ''' </summary>
    Private Sub layoutJobSheet()

        With gvJobSheets
            .Columns("jobno").Width = 80
            .Columns("jobno").Caption = "Job No"
            .Columns("jobno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("comname").Width = 80
            .Columns("comname").Caption = "Customer"
            .Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("ic").Width = 120
            .Columns("ic").Caption = "IC"
            .Columns("ic").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("jobdate").Width = 80
            .Columns("jobdate").Caption = "Date"
            .Columns("jobdate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            .Columns("transno").Width = 70
            .Columns("transno").Caption = "Receipt No."
            .Columns("transno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("amount").Width = 50
            .Columns("amount").Caption = "Amount"
            .Columns("amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            .Columns("remark").Width = 200
            .Columns("remark").Caption = "Remark"
            .Columns("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains


            .Columns("jobuuid").Visible = False
            .Columns("jobuuid").OptionsColumn.ShowInCustomizationForm = False

            .Columns("posuuid").Visible = False
            .Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False

            .Columns("customeruuid").Visible = False
            .Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False

        End With
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateReceipts()
    End Sub

    ''' <summary>
    ''' Runs the first search once the form is displayed. With customerName set, Load has already
    ''' searched too.
    ''' </summary>
    Private Sub frmOptoJobSheetOpen_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        btnSearch.PerformClick()
    End Sub

    ''' <summary>
    ''' Restores the name, receipt and date defaults and clears the ids without searching. The
    ''' phone, NRIC and date checkboxes keep their values.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtContactSearch.Text = ""
        txtTransNo.Text = ""
        dtpFr.Value = Date.Now.ToString("01 MMM yyyy")
        dtpTo.Value = Date.Now.ToString("dd MMM yyyy")
        selectedjobuuid = ""
        customerName = ""
        customeruuid = ""
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Takes one of three paths. With loadPrevious, it loads the job and closes. If the job sheet
    ''' form is already visible, it opens the job into it and closes. Otherwise it opens and shows
    ''' the job sheet, and this list stays open.
    ''' </summary>
    Private Sub btnOpenJobSheet_Click(sender As Object, e As EventArgs) Handles btnOpenJobSheet.Click
        If gvJobSheets.SelectedRowsCount > 0 Then
            If selectedjobuuid = "" Then
                selectedjobuuid = gvJobSheets.GetDataRow(gvJobSheets.GetSelectedRows(0)).Item("jobuuid").ToString()
            End If
            If selectedjobuuid <> "" Then
                If loadPrevious = True Then
                    frmOptoJobSheet.loadPrevious(selectedjobuuid)
                    frmOptoJobSheet.BringToFront()
                    loadPrevious = False
                    Me.Close()
                Else
                    frmOptoJobSheet.selectedjobuuid = selectedjobuuid
                    If frmOptoJobSheet.Visible = True Then
                        frmOptoJobSheet.openJobSheet(selectedjobuuid)
                        Me.Close()
                    Else
                        frmOptoJobSheet.openJobSheet(selectedjobuuid)
                        frmOptoJobSheet.Show()
                        ' The search reruns, and because selectedjobuuid is still set, the opened
                        ' job is refocused.
                        btnSearch.PerformClick()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub OrderListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrderListToolStripMenuItem.Click
        ' Each report item preloads a range from the 1st of this month to the 1st of next month.
        ' AddMonths rolls December over to January of the next year.
        frmReportOption.loadReport(frmReportOption.reportName.WELSALIX_OptoOrderList, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub ItemOrderedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ItemOrderedToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.WELSALIX_OptoItemOrdered, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub CashToDateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashToDateToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.WELSALIX_OptoCashToDate, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub CollectedItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollectedItemsToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.WELSALIX_OptoItemCollected, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub UncollectedItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UncollectedItemToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.WELSALIX_OptoItemUncollected, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub tsBtnNewJS_Click(sender As Object, e As EventArgs) Handles tsBtnNewJS.Click
        ' When expired is set, creating a new job sheet is blocked with a message.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmOptoJobSheet.customeruuid = ""
        frmOptoJobSheet.customerName = ""
        frmOptoJobSheet.selectedjobuuid = ""
        ' If a job was chosen, the new sheet is prefilled with that job's customer. The name comes
        ' from the grid's selected row, and the id is looked up through getCustomeruuid.
        If selectedjobuuid <> "" Then
            frmOptoJobSheet.customerName = gvJobSheets.GetDataRow(gvJobSheets.GetSelectedRows(0)).Item("comname").ToString()
            Dim clsJob As New clsOptoJobSheet
            frmOptoJobSheet.customeruuid = clsJob.getCustomeruuid(selectedjobuuid)
        End If
        ' An already visible job sheet form is refreshed in place with loadForm. Otherwise it is
        ' opened modally.
        If frmOptoJobSheet.Visible = True Then
            frmOptoJobSheet.BringToFront()
            frmOptoJobSheet.loadForm()
        Else
            frmOptoJobSheet.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Records the clicked job both here and on frmOptoJobSheet, so either form can open it.
    ''' </summary>
    Private Sub gvJobSheets_RowClick(sender As Object, e As RowClickEventArgs) Handles gvJobSheets.RowClick
        selectedjobuuid = gvJobSheets.GetDataRow(e.RowHandle).Item("jobuuid").ToString()
        frmOptoJobSheet.selectedjobuuid = selectedjobuuid
    End Sub

End Class
