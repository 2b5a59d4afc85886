' Lists official receipts in a master-detail grid, filtered by OR date and unapplied amount, and
' acts on the chosen receipt. populateAccReceiptList builds a SQL condition fragment, loads the
' "officialreceipt" table through clsReportDB, then calls layoutORList to hide all but a fixed set
' of columns. Several actions read oruuid from the focused or first selected row: open, print,
' edit layout, show the general ledger and delete. Reports and other forms receive the receipt key
' or a date range before they are shown.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports ixlavel.WelsalixOnline


Public Class frmAccReceiptList

    Dim AccReceiptListuuid As String = ""

    ''' <summary>
    ''' Calls populateAccReceiptList with no arguments, so both dates keep their year-1 default and
    ''' fail the year check. No date filter is applied at load even though the pickers show today.
    ''' </summary>
    Private Sub frmAccReceiptList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        dtpFrom.Value = Date.Today.ToString("dd MMM yyyy 00:00:00")
        dtpTo.Value = Date.Today.ToString("dd MMM yyyy 23:59:59")

        populateAccReceiptList()
    End Sub

    ''' <summary>
    ''' Hides every column and removes it from the customization form, then re-enables eleven fields
    ''' with captions. Key columns such as oruuid stay hidden but remain in each row for the
    ''' handlers that read them.
    ''' </summary>
    Private Sub layoutORList()
        For Each col As GridColumn In gvReceiptList.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "orno"
                    col.Caption = "OR No"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "ordate"
                    col.Caption = "OR Date"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "receiveperson"
                    col.Caption = "Receive Person"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "discountamount"
                    col.Caption = "Discount Amount"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "payment_type"
                    col.Caption = "Payment Type"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "totalamount"
                    col.Caption = "Total Amount"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "unappliedamount"
                    col.Caption = "Unapplied Amount"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "bank_name"
                    col.Caption = "Bank Name"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "comname"
                    col.Caption = "Customer"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "bank_charge"
                    col.Caption = "Bank Charge"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "status"
                    col.Caption = "Status"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
    End Sub

    ''' <summary>
    ''' The default #12:00:00 AM# is midnight of year 1, which the year checks below treat as "no
    ''' bound".
    ''' </summary>
    Private Sub populateAccReceiptList(Optional ByVal dateFrom As Date = #12:00:00 AM#, Optional ByVal dateTo As Date = #12:00:00 AM#)
        Dim ds As DataSet
        Dim stringSQL As String = ""

        ' Only years after 2010 add a bound, and the picker's time is replaced by the start or end
        ' of the day. For example, a From date in March 2024 appends " and r.ordate >= '2024-03-05
        ' 00:00:00' ". Each fragment starts with " and", so the pieces combine in any order.
        If dateFrom.ToString <> "" And dateFrom.Year > "2010" Then stringSQL = stringSQL & " and r.ordate >= '" & dateFrom.ToString("yyyy-MM-dd 00:00:00") & "' "
        If dateTo.ToString <> "" And dateTo.Year > "2010" Then stringSQL = stringSQL & " and r.ordate <= '" & dateTo.ToString("yyyy-MM-dd 23:59:59") & "' "

        ' When checked, only receipts whose unapplied amount is exactly zero are listed.
        If chkUnappliedAmount.Checked Then
            stringSQL = stringSQL & " and r.unappliedamount = 0 "
        End If

        Dim report = New clsReportDB
        ds = report.getReportDataSource("Official Receipt List", stringSQL, "", Nothing, "")
        gcReceiptList.DataSource = ds
        ' Binds to the "officialreceipt" table of the returned DataSet. Its relations supply the
        ' detail rows shown in gvReceiptList_MasterRowExpanded.
        gcReceiptList.DataMember = "officialreceipt"
        ' Runs after binding so that the columns created from the bound table exist to be laid
        ' out.
        layoutORList()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Stops an inverted range before any query runs; an equal From and To is allowed.
        If dtpFrom.Value > dtpTo.Value Then
            MsgBox("From Date cannot be later than To Date")
            Exit Sub
        End If
        populateAccReceiptList(dtpFrom.Value, dtpTo.Value)
    End Sub

    ''' <summary>
    ''' Only resets the pickers to today; the grid keeps its rows until Search is pressed.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        dtpFrom.Value = Date.Today.ToString("dd MMM yyyy 00:00:00")
        dtpTo.Value = Date.Today.ToString("dd MMM yyyy 23:59:59")
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ' Works on the focused row. Voided receipts are refused, and a receipt with no customer
        ' name opens the receipt form without invoices; all others open the official receipt form.
        ' Both forms are new non-modal instances keyed by oruuid.
        Dim dr As DataRow = gvReceiptList.GetFocusedDataRow()

        If dr IsNot Nothing Then
            If dr.Item("status").ToString <> "Void" Then
                If dr.Item("comname").ToString = "" Then
                    Dim newForm As frmReceiptVoucherwoInvoice = New frmReceiptVoucherwoInvoice
                    newForm.selected_pvuuid = dr.Item("oruuid").ToString
                    newForm.Show()
                Else
                    Dim frmORMgr As frmAccOfficialReceipt = New frmAccOfficialReceipt
                    frmORMgr.openOruuid = dr.Item("oruuid").ToString
                    frmORMgr.Show()
                End If
            Else
                clsTopMostMessageBox.Show("", "Voided OR cannot be edited", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If
        End If
    End Sub

    Private Sub tsBtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OfficialReceiptDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OfficialReceiptDetailsToolStripMenuItem.Click
        ' The range runs from the first day of this month to the first day of next month.
        ' AddMonths rolls month twelve into month one of the next year.
        Dim nextMonth As Date = Now.AddMonths(1)
        frmReportOption.loadReport(frmReportOption.reportName.officialreceipt, True, New Date(Now.Year, Now.Month, 1), New Date(nextMonth.Year, nextMonth.Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub btnVoid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVoid.Click

    End Sub

    Private Sub NewORToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewORToolStripMenuItem.Click
        ' Opens the form's default instance modally, unlike btnOpen, which creates a new instance
        ' and sets openOruuid.
        frmAccOfficialReceipt.ShowDialog()
    End Sub

    Private Sub VoidedOfficialReceiptsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoidedOfficialReceiptsToolStripMenuItem.Click
        Dim nextMonth As Date = Now.AddMonths(1)
        frmReportOption.loadReport(frmReportOption.reportName.voidreceipts, True, New Date(Now.Year, Now.Month, 1), New Date(nextMonth.Year, nextMonth.Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub btnShowGL_Click(sender As System.Object, e As System.EventArgs) Handles btnShowGL.Click
        Dim focuseddr As DataRow = gvReceiptList.GetFocusedDataRow
        ' The ledger is searched by the receipt's oruuid as reference, with the ledger's date
        ' selection cleared before searchGL runs.
        If focuseddr Is Nothing Then Exit Sub
        Dim gl As New frmGeneralLedger
        Dim ref As String = focuseddr.Item("oruuid")

        gl.chkDateSelection.Checked = False
        gl.searchGL(ref)
        gl.Show()
    End Sub

    ''' <summary>
    ''' getRange turns the combo text into a from/to pair. Only the pickers change; the list reloads
    ''' when Search is pressed.
    ''' </summary>
    Private Sub cboReportDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim report As New clsReport
        Dim rd As clsReport.reportDate = report.getRange(cboReportDay.Text)
        dtpFrom.Value = rd.dtFrom
        dtpTo.Value = rd.dtTo
    End Sub

    Private Sub gvReceiptList_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvReceiptList.CustomDrawRowIndicator
        ' Row handles below zero, which are not data rows, keep their default indicator; data rows
        ' show a 1-based number.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    Private Sub gvReceiptList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles gvReceiptList.DoubleClick
        ' Reuses the Open button logic, so double-clicking follows the same void and customer
        ' checks.
        btnOpen.PerformClick()
    End Sub

    ''' <summary>
    ''' Runs on every expansion, so the detail view is configured each time. Its rows can be edited
    ''' but not added or deleted.
    ''' </summary>
    Private Sub gvReceiptList_MasterRowExpanded(ByVal sender As Object, ByVal e As CustomMasterRowEventArgs) Handles gvReceiptList.MasterRowExpanded
        Dim gridView As GridView = CType(sender, GridView)
        'detailView is the GridView in Detail, note that the GetDetailView returns a BaseView not GridView, so we convert it to GridView.
        Dim detailView As GridView = CType(gridView.GetDetailView(e.RowHandle, e.RelationIndex), GridView)
        'Allow the DetailView Grid to be editable
        detailView.OptionsBehavior.AllowAddRows = DefaultBoolean.False
        detailView.OptionsBehavior.AllowDeleteRows = DefaultBoolean.False
        detailView.OptionsBehavior.Editable = True
        detailView.OptionsView.NewItemRowPosition = NewItemRowPosition.None
        ' Focuses the expanded master row so that Open and Show GL act on the receipt whose
        ' details are shown.
        Me.gvReceiptList.FocusedRowHandle = e.RowHandle


        ' Same whitelist approach as layoutORList, leaving three visible detail columns.
        detailView.ViewCaption = "Receipt Detail"
        For Each col As GridColumn In detailView.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "invoiceno"
                    col.Caption = "Invoice No"
                    col.Visible = True
                Case "amount"
                    col.Caption = "Amount"
                    col.Visible = True
                Case "remark"
                    col.Caption = "Remark"
                    col.Visible = True
            End Select
        Next

    End Sub

    Private Sub PrintOfficialReceiptToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles PrintOfficialReceiptToolStripMenuItem1.Click

        ' Uses the first selected row, not the focused row, and stops silently if its oruuid is
        ' empty.
        If gvReceiptList.SelectedRowsCount > 0 Then
            Dim oruuid As String = gvReceiptList.GetDataRow(gvReceiptList.GetSelectedRows(0)).Item("oruuid").ToString
            If oruuid = "" Then
                Exit Sub
            End If

            Dim report = New clsReportDB
            ' The built-in layout under SettingLoc is used unless a custom layout path is
            ' configured.
            Dim path As String = SettingLoc & "xreports\officialReceiptSingle.repx"
            If WELSALIXAdmin3x.varORCustomLayout <> "" Then path = WELSALIXAdmin3x.varORCustomLayout

            Dim xtraRpt As XtraReport = XtraReport.FromFile(path, True)
            ' Single quotes in the key are doubled so the value stays inside the quoted literal.
            report.setReportDataSource(xtraRpt, " and r.oruuid = '" & oruuid.Replace("'", "''") & "'", "", Nothing, "")
            Dim printTool = New ReportPrintTool(xtraRpt)
            printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        Else
            MsgBox("Nothing to print")
            Exit Sub
        End If
    End Sub

    Private Sub EditPrintLayoutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditPrintLayoutToolStripMenuItem.Click

        ' Uses the same row, template path and quote doubling as printing. The path and condition
        ' are handed to the designer's default instance before it is shown.
        If gvReceiptList.SelectedRowsCount > 0 Then
            Dim oruuid As String = gvReceiptList.GetDataRow(gvReceiptList.GetSelectedRows(0)).Item("oruuid").ToString
            If oruuid = "" Then
                Exit Sub
            End If

            Dim path As String = SettingLoc & "xreports\officialReceiptSingle.repx"
            If WELSALIXAdmin3x.varORCustomLayout <> "" Then path = WELSALIXAdmin3x.varORCustomLayout

            frmReportDesigner.autoLoadReport = path
            frmReportDesigner.autoConnDetails = " and r.oruuid = '" & oruuid.Replace("'", "''") & "'"
            frmReportDesigner.Show()

        Else
            clsTopMostMessageBox.Show("", "Please select/create an official receipt.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

    End Sub

    Private Sub gcReceiptList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gcReceiptList.MouseClick
        ' A new one-item menu is built on each right-click, wired to DeleteItem_Click.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim contextMenuStrip1 As New ContextMenuStrip()
            Dim item As System.Windows.Forms.ToolStripItem = contextMenuStrip1.Items.Add("Delete Transaction")
            item.Tag = "Delete Transaction"
            AddHandler item.Click, AddressOf DeleteItem_Click
            contextMenuStrip1.Show(gcReceiptList, e.X, e.Y)
        End If
    End Sub

    Private Sub DeleteItem_Click(sender As System.Object, e As System.EventArgs)
        ' After confirmation, acts on the first selected row. One command object carries the
        ' @oruuid parameter, which is added once and reused by all three statements.
        If gvReceiptList.SelectedRowsCount > 0 Then
            Select Case MsgBox("Please confirm if you want to delete the selected receipt.", MsgBoxStyle.YesNo)
                Case MsgBoxResult.Yes
                    Dim oruuid As String = gvReceiptList.GetDataRow(gvReceiptList.GetSelectedRows(0)).Item("oruuid").ToString
                    Dim q As String

                    Dim mycmd As SqlClient.SqlCommand = getCmd()
                    mycmd.Connection.Open()
                    mycmd.Parameters.AddWithValue("@oruuid", oruuid)

                    q = ""
                    ' Rows are not removed from the database; each statement sets the offline
                    ' column to '3'. The ledger entries referencing the receipt come first, then
                    ' the receipt header, then its detail rows.
                    q = "update generalledger set offline = '3' where refuuid = @oruuid;"
                    mycmd.CommandText = q
                    mycmd.ExecuteNonQuery()

                    q = "update officialreceipt set offline = '3' where oruuid = @oruuid;"
                    mycmd.CommandText = q
                    mycmd.ExecuteNonQuery()

                    q = "update officialreceiptdetail set offline = '3' where oruuid = @oruuid;"
                    mycmd.CommandText = q
                    mycmd.ExecuteNonQuery()

                    mycmd.Connection.Close()

                    ' Removes the row only from the bound grid data; the list is not re-queried.
                    gvReceiptList.DeleteRow(gvReceiptList.GetSelectedRows(0))
            End Select
        End If
    End Sub

    Private Sub SettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles SettingToolStripMenuItem.Click
        ' When the expired flag is set, the settings dialog is not opened.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmORsetting.ShowDialog()
    End Sub

    Private Sub NewORWOInvToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewORWOInvToolStripMenuItem.Click
        ' Shows the default instance non-modally, so repeated clicks reuse the same form.
        frmReceiptVoucherwoInvoice.Show()
    End Sub
End Class
