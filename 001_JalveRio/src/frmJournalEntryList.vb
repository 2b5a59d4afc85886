''' <summary>
''' Lists journal entries whose reference date falls in a chosen range, and shows the ledger lines
''' of whichever entry is focused. On load, and on each search, populate_JE fills the upper grid
''' from the "Journal Voucher List" report, and layoutGV captions and shows only the wanted columns.
''' Focusing a row passes its jeuuid to populateJEDetails, which queries the general ledger directly
''' and then calls layoutJEdtl to format the lower grid. The New and Open actions share
''' frmJournalEntries, telling it which entry to edit through its selectedJE field before showing it
''' modally.
''' </summary>
Public Class frmJournalEntryList
    Public selectedJEuuid As String = ""
    ''' <summary>
    ''' Sets the range label before loading, and lays out the grid only after populate_JE, so that
    ''' layoutGV works on the columns that exist once the data is bound.
    ''' </summary>
    Private Sub frmJournalEntryList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        cboReportDay.Text = "This Month"
        populate_JE()
        layoutGV()
    End Sub
    Private Sub populate_JE()
        gvJeDetail.Columns.Clear()
        ' Both bounds are inclusive and use a sortable date-time format. The clause starts with
        ' "and", so it is appended to the report's own conditions.
        Dim strSearch As String = " and je.refdate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' and je.refdate <= '" & dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        Dim data As DataTable
        Dim reportDB As New clsReportDB
        ' The report name picks which query clsReportDB runs; the added clause narrows it to the
        ' chosen range.
        data = reportDB.getReportDataSource("Journal Voucher List",
                                            strSearch, "", Nothing, "")
        gcJE.DataSource = data
    End Sub
    Private Sub layoutGV()
        ' Every column is hidden first, so only the fields named below reappear. jeuuid stays
        ' hidden but remains in the row, where btnOpen and FocusedRowChanged read it.
        For Each gvc As DevExpress.XtraGrid.Columns.GridColumn In gvJE.Columns
            gvc.Visible = False
            Select Case gvc.FieldName
                Case "jeuuid"
                    gvc.Caption = "Invoice No"
                    gvc.Visible = False
                Case "refno"
                    gvc.Caption = "Ref no"
                    gvc.Visible = True
                Case "refdate"
                    gvc.Caption = "Ref date"
                    gvc.Visible = True
                Case "description"
                    gvc.Caption = "Description"
                    gvc.Visible = True
                Case "totalamount"
                    gvc.Caption = "Total"
                    gvc.Visible = True
                    gvc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    gvc.DisplayFormat.FormatString = "n2"
                    ' Adds a footer sum of every listed total, in the same two-decimal format as
                    ' the cells.
                    gvc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totalamount", "{0:n2}")
            End Select
        Next
    End Sub
    Private Sub layoutJEdtl()
        ' Uses the same hide-then-show pattern as layoutGV. It runs after each detail load,
        ' because binding a new table rebuilds the columns.
        For Each gvc As DevExpress.XtraGrid.Columns.GridColumn In gvJeDetail.Columns
            gvc.Visible = False
            Select Case gvc.FieldName
                Case "GLacc"
                    gvc.Caption = "Code"
                    gvc.Visible = True
                Case "accdesc"
                    gvc.Caption = "Account"
                    gvc.Visible = True
                Case "refdate"
                    gvc.Caption = "Date"
                    gvc.Visible = True
                Case "refno"
                    gvc.Caption = "Ref No"
                    gvc.Visible = True
                Case "refno2"
                    gvc.Caption = "Ref No 2"
                    gvc.Visible = True
                Case "journaltype"
                    gvc.Caption = "Journal"
                    gvc.Visible = True
                Case "dr"
                    gvc.Caption = "Debit"
                    gvc.Visible = True
                    gvc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    gvc.DisplayFormat.FormatString = "n2"
                    gvc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")
                Case "cr"
                    gvc.Caption = "Credit"
                    gvc.Visible = True
                    gvc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    gvc.DisplayFormat.FormatString = "n2"
                    gvc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cr", "{0:n2}")
            End Select
        Next
    End Sub
    Private Sub populateJEDetails(selectedJEuuid As String)
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim strSQL As String
        ' Keeps only lines for this entry that have no parent line (parent_gluuid null or empty),
        ' and leaves out rows whose offline flag is '3'.
        strSQL = "Select gl.refuuid, g.GLacc, g.accdesc, gl.refno, gl.refno2, gl.refdate, gl.glaccuuid, gl.description, gl.journaltype, gl.gluuid,gl.dr,gl.cr from generalledger gl left join glacc g on gl.glaccuuid = g.glaccuuid where gl.refuuid = @refuuid AND ( gl.parent_gluuid IS NULL OR gl.parent_gluuid = '' ) and (gl.offline is null or gl.offline != '3') "
        cmd.CommandText = strSQL
        ' A Nothing id is sent as an empty string, so the parameter always has a value.
        cmd.Parameters.AddWithValue("@refuuid", If(selectedJEuuid, ""))
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        dt.Load(rd)
        gcJeDetail.DataSource = dt
        cmd.Connection.Close()
        ' Formats the columns only after the new table is bound to the grid.
        layoutJEdtl()
    End Sub
    Private Sub NewJEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewJEToolStripMenuItem.Click
        ' When the expired flag is set, the user gets a message and no editor opens.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Clears selectedJE before the new-entry dialog opens, whereas btnOpen sets it to the
        ' focused row's jeuuid.
        frmJournalEntries.selectedJE = ""
        frmJournalEntries.ShowDialog()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Dim dr As DataRow = gvJE.GetFocusedDataRow
        ' If no data row is focused, nothing opens.
        If dr Is Nothing Then Exit Sub
        frmJournalEntries.selectedJE = dr("jeuuid")
        frmJournalEntries.ShowDialog()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populate_JE()
    End Sub
    Private Sub btnSearchVendor_Click(sender As Object, e As EventArgs) Handles btnSearchLedger.Click
        frmSelectAccCode.ShowDialog()
        ' Shows the account as "code - description" and keeps its uuid in Tag.
        txtLedger.Text = frmSelectAccCode.selectedGlacc & " - " & frmSelectAccCode.selectedGlaccDesc
        txtLedger.Tag = frmSelectAccCode.selectedGlaccuuid
    End Sub

    Private Sub cboReportDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim report As New clsReport
        ' getRange turns the label into from and to dates, which then fill the two pickers.
        Dim dt As clsReport.reportDate = report.getRange(cboReportDay.Text)
        dtpFrom.Value = dt.dtFrom
        dtpTo.Value = dt.dtTo
    End Sub
    Private Sub gvJE_CustomDrawRowIndicator(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvJE.CustomDrawRowIndicator
        ' Negative handles are not data rows, so they are skipped. Data rows are numbered from
        ' one, so handle 0 shows 1.
        If e.RowHandle >= 0 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub
    Private Sub gvJE_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvJE.FocusedRowChanged
        ' A focused handle of -1 or below means no data row, so the detail grid keeps its current
        ' contents.
        If gvJE.FocusedRowHandle > -1 Then
            Dim dr As DataRow = gvJE.GetFocusedDataRow
            populateJEDetails(dr("jeuuid"))
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtLedger.Text = ""
        txtLedger.Tag = ""
        cboReportDay.Text = "This Month"
        ' PerformClick runs btnSearch_Click, which reloads the list with the reset range.
        btnSearch.PerformClick()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        frmJournalEntrySetting.ShowDialog()
    End Sub

End Class
