' Lists A/R return vouchers in a grid filtered by a date range, lets the user open, print, edit
' the print layout for, or delete a selected return. Data flows from the date pickers through
' populateAccReceiptList, which builds an extra SQL condition, asks clsReportDB for the "AR Return
' List" dataset and binds its debtorbillvoucher table, then reapplies column layout. Most actions
' read the voucheruuid of the focused or first selected grid row. The pickers change only the
' shown range; the grid reloads only on form load or Search.
Imports ixlavel.WelsalixOnline

Public Class frmARReturnList
    Dim AccReceiptListuuid As String = ""
    Private Sub frmAccReceiptList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form's always-on-top state follows the shared admin setting.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' A formatted string is assigned to Value, so today runs from midnight to 23:59:59. The
        ' initial load passes no dates, so these pickers do not filter it.
        dtpFrom.Value = DateTime.Today.ToString("dd MMM yyyy 00:00:00")
        dtpTo.Value = DateTime.Today.ToString("dd MMM yyyy 23:59:59")
        populateAccReceiptList()
    End Sub

    ''' <summary>
    ''' Hides every column and removes it from the customization form, then restores only the seven
    ''' listed fields with display captions. Columns from any other field stay hidden and cannot be
    ''' brought back by the user.
    ''' </summary>
    Private Sub layoutORList()
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvReceiptList.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False

            Select Case col.FieldName
                Case "voucherno"
                    col.Caption = "No"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "voucherdate"
                    col.Caption = "Date"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "remark"
                    col.Caption = "Ref No"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "comname"
                    col.Caption = "Customer"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "description"
                    col.Caption = "Description"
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

            End Select


        Next
    End Sub
    ''' <summary>
    ''' Dates left out default to Nothing, which is year 1, so the Year check fails and no condition
    ''' is added. For example, dateFrom 5 Mar 2024 appends " and dbv.voucherdate &gt;= '2024-03-05
    ''' 00:00:00' ". The end date is widened to 23:59:59 so that whole day is included.
    ''' </summary>
    Private Sub populateAccReceiptList(Optional ByVal dateFrom As DateTime = Nothing, Optional ByVal dateTo As DateTime = Nothing)
        Dim ds As DataSet
        Dim sqlStr As String = ""

        If (dateFrom.ToString <> "") And (dateFrom.Year > "2010") Then sqlStr &= " and dbv.voucherdate >= '" & dateFrom.ToString("yyyy-MM-dd 00:00:00") & "' "
        If (dateTo.ToString <> "") And (dateTo.Year > "2010") Then sqlStr &= " and dbv.voucherdate <= '" & dateTo.ToString("yyyy-MM-dd 23:59:59") & "' "

        Dim clsRptDB As New clsReportDB
        ' The condition string is passed to the report class, which supplies the base query for
        ' this report name.
        ds = clsRptDB.getReportDataSource("AR Return List", sqlStr, "", Nothing, "")
        gcReceiptList.DataSource = ds
        ' DataMember selects which table of the returned dataset the grid shows as master rows.
        gcReceiptList.DataMember = "debtorbillvoucher"

        ' Layout is reapplied after each rebind so the new columns get the same visibility and
        ' captions.
        layoutORList()
    End Sub
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Rejects an inverted range before querying. An equal From and To is allowed.
        If dtpFrom.Value > dtpTo.Value Then
            MsgBox("From Date cannot be later than To Date")
            Exit Sub
        End If
        populateAccReceiptList(dtpFrom.Value, dtpTo.Value)
    End Sub

    ''' <summary>
    ''' Resets only the pickers. The grid keeps its current rows until Search is clicked.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        dtpFrom.Value = DateTime.Today.ToString("dd MMM yyyy 00:00:00")
        dtpTo.Value = DateTime.Today.ToString("dd MMM yyyy 23:59:59")

    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ' With no focused data row, for example an empty grid, nothing opens.
        Dim r As DataRow = gvReceiptList.GetFocusedDataRow()
        If r Is Nothing Then Exit Sub

        ' A new instance is created on each click, so several returns can be open at once.
        ' openOruuid must be set before Show so the form can load that voucher.
        Dim frmARR_d As New frmARReturnNew
        frmARR_d.openOruuid = r.Item("voucheruuid").ToString
        frmARR_d.Show()

    End Sub

    Private Sub NewORToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewARReturnToolStripMenuItem.Click
        ' Uses the default form instance, modally, with no voucher set, for creating a new return.
        frmARReturnNew.ShowDialog()

    End Sub

    Private Sub cboReportDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim objClsReport As New clsReport()
        Dim objreportdate As clsReport.reportDate
        ' getRange turns the chosen period text into a from/to pair. Only the pickers change, and
        ' the user still has to click Search.
        objreportdate = objClsReport.getRange(cboReportDay.Text)
        dtpFrom.Value = objreportdate.dtFrom
        dtpTo.Value = objreportdate.dtTo
    End Sub

    Private Sub gvReceiptList_CustomDrawRowIndicator(ByVal sender As Object, _
    ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvReceiptList.CustomDrawRowIndicator

        ' Negative handles are non-data rows and keep their default indicator. Data rows show a
        ' 1-based number, so handle 0 displays "1".
        If e.RowHandle > -1 Then

            e.Info.DisplayText = e.RowHandle + 1

        End If

    End Sub


    Private Sub gvReceiptList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles gvReceiptList.DoubleClick
        ' Double-clicking reuses the Open button's logic, including its focused-row check.
        btnOpen.PerformClick()
    End Sub

    ''' <summary>
    ''' Runs on every expansion, so each detail view is set up as it is created. Rows are editable,
    ''' but adding and deleting are turned off and the new-item row is hidden.
    ''' </summary>
    Private Sub gvReceiptList_MasterRowExpanded(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventArgs) Handles gvReceiptList.MasterRowExpanded
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim detailView As DevExpress.XtraGrid.Views.Grid.GridView = CType(view.GetDetailView(e.RowHandle, e.RelationIndex),
            DevExpress.XtraGrid.Views.Grid.GridView)

        detailView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        detailView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        detailView.OptionsBehavior.Editable = True

        detailView.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None
        ' Expanding a row also focuses it, so Open and Delete then act on that master row.
        gvReceiptList.FocusedRowHandle = e.RowHandle

        detailView.ViewCaption = "A/R Return Detail"


        ' Only the refno, amount and reftype detail columns stay visible.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In detailView.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "refno"
                    col.Caption = "Ref No"
                    col.Visible = True
                Case "amount"
                    col.Caption = "Amount"
                    col.Visible = True
                Case "reftype"
                    col.Caption = "Type"
                    col.Visible = True
            End Select
        Next
    End Sub

    Private Sub PrintOfficialReceiptToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PrintARReturnToolStripMenuItem1.Click
        If gvReceiptList.SelectedRowsCount > 0 Then
            ' Uses the first selected row, not necessarily the focused one.
            Dim voucheruuid As String = gvReceiptList.GetDataRow(gvReceiptList.GetSelectedRows(0))("voucheruuid").ToString
            If voucheruuid <> "" Then
                Dim strRpxFile As String
                Dim clsRptDB As clsReportDB = New clsReportDB
                strRpxFile = SettingLoc & "xreports\arReturnSingle.repx"
                If WELSALIXAdmin3x.varORCustomLayout <> "" Then strRpxFile = SettingLoc & "xreports\arReturnSingle.repx"
                Dim xtraRPT As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(strRpxFile, True)

                ' Single quotes in the uuid are doubled before it goes into the SQL filter, for
                ' example O'B becomes O''B, so the value cannot end the literal early.
                clsRptDB.setReportDataSource(xtraRPT, " and dbv.voucheruuid = '" & voucheruuid.Replace("'", "''") & "'", "", Nothing, "")
                Dim pt As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(xtraRPT)
                ' Opens a preview owned by this form rather than printing directly.
                pt.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)

            End If
        Else
            MsgBox("Nothing to print")
            Exit Sub
        End If
    End Sub

    Private Sub EditPrintLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditPrintLayoutToolStripMenuItem.Click
        If gvReceiptList.SelectedRowsCount > 0 Then
            Dim voucheruuid As String = gvReceiptList.GetDataRow(gvReceiptList.GetSelectedRows(0))("voucheruuid").ToString
            If voucheruuid <> "" Then
                Dim strRpxFile As String
                strRpxFile = SettingLoc & "xreports\arReturnSingle.repx"
                If WELSALIXAdmin3x.varORCustomLayout <> "" Then strRpxFile = SettingLoc & "xreports\arReturnSingle.repx"

                ' Hands the template path and filter to the designer through its fields before
                ' Show, so the designer can load the report and its data for this voucher.
                frmReportDesigner.autoLoadReport = strRpxFile
                frmReportDesigner.autoConnDetails = " and dbv.voucheruuid = '" & voucheruuid.Replace("'", "''") & "'"
                frmReportDesigner.Show()

            End If
        Else
            ' Uses the top-most message box helper so the prompt is not hidden behind this form.
            clsTopMostMessageBox.Show("", "Please select/create an A/R Return.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' On right-click, builds a menu with one "Delete Transaction" item whose click goes to
    ''' DeleteItem_Click.
    ''' </summary>
    Private Sub gcReceiptList_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gcReceiptList.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim contextMenu As New ContextMenuStrip()

            Dim delItem As ToolStripItem = contextMenu.Items.Add("Delete Transaction")
            delItem.Tag = "Delete Transaction"
            AddHandler delItem.Click, AddressOf DeleteItem_Click

        End If
    End Sub

    ''' <summary>
    ''' After confirmation, sets offline to '3' for rows matching the selected row's oruuid in
    ''' generalledger, officialreceipt and officialreceiptdetail. It runs the three statements on
    ''' one command and parameter, then removes the row from the grid.
    ''' </summary>
    Private Sub DeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If gvReceiptList.SelectedRowsCount > 0 Then
            Dim result As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected receipt.", MsgBoxStyle.YesNo)
            If result = MsgBoxResult.Yes Then
                Dim uuid As String = gvReceiptList.GetDataRow(gvReceiptList.GetSelectedRows(0))("oruuid").ToString

                Dim cmd As SqlClient.SqlCommand = getCmd()
                cmd.Connection.Open()
                cmd.Parameters.AddWithValue("@uuid", uuid)
                Dim strSQL As String = ""

                strSQL = ""
                strSQL = "update generalledger set offline = '3' where refuuid = @uuid;"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                strSQL = "update officialreceipt set offline = '3' where oruuid = @uuid;"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                strSQL = "update officialreceiptdetail set offline = '3' where oruuid = @uuid;"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()

                cmd.Connection.Close()

                gvReceiptList.DeleteRow(gvReceiptList.GetSelectedRows(0))
            End If
        End If

    End Sub

    Private Sub SettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingToolStripMenuItem.Click
        ' The expired flag blocks the settings dialog.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmORsetting.ShowDialog()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Confirmation is asked first. If no row is focused after a Yes, the method exits without
        ' touching the database.
        Dim result As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected A/R return.", MsgBoxStyle.YesNo)
        If result = MsgBoxResult.Yes Then
            Dim selectedRowHandle As DataRow = gvReceiptList.GetFocusedDataRow
            If selectedRowHandle Is Nothing Then Exit Sub
            Dim uuid As String = selectedRowHandle("voucheruuid").ToString

            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim clsAcc As clsAccounting = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)


            ' Ledger entries are removed through clsAccounting before the voucher rows are
            ' flagged, and only when a uuid exists. An empty uuid still runs the two updates
            ' below.
            If uuid <> "" Then
                clsAcc.delGeneralLedger_via_refuuid(uuid)
            End If

            cmd.Parameters.AddWithValue("@uuid", uuid)
            Dim strSQL As String = ""
            ' Sets offline to '3' on the header and its detail rows for the same voucheruuid,
            ' rather than deleting them from the table.
            strSQL = "update debtorbillvoucher set offline = '3' where voucheruuid = @uuid;"
            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()

            strSQL = "update debtorbillvoucher_detail set offline = '3' where voucheruuid = @uuid;"
            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()

            ' Removes the first selected grid row locally so the list matches without a reload.
            gvReceiptList.DeleteRow(gvReceiptList.GetSelectedRows(0))
        End If

    End Sub

End Class
