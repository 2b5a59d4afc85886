' Lists accounts-payable credit notes in a DevExpress grid, filtered by a CN number fragment and
' an optional date range, and shows line details for the focused note when its type is "Return".
' Window state, size and splitter positions are kept in the frm_setting table under the fixed key
' "frmAccAPCNList": Load reads them and FormClosing writes them. Filters become an SQL fragment
' passed to clsReportDB.getReportDataSource, whose table feeds gcCNList. Open, delete, print and
' layout actions all take the focused row's cnuuid, and delete and new are refused while expired
' is true.
Imports DevExpress.XtraGrid.Columns
Public Class frmAccAPCNList
    Dim populatingEmployee As Boolean = False
    ''' <summary>
    ''' Looks up this form's frm_setting row first and then either updates it or inserts one, so
    ''' later closes update the row the first close created instead of adding more. WindowState is
    ''' concatenated as its numeric value, which Load reads back as an Integer.
    ''' </summary>
    Private Sub frmCreditNoteList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim l_cmd As SqlClient.SqlCommand
        Dim l_reader As SqlClient.SqlDataReader
        Dim state As Integer
        Dim frmName As String

        l_cmd = DB.getlzcmd

        l_cmd.Connection.Open()
        frmName = "frmAccAPCNList" 'Me.Name

        l_cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frmName & "'"
        l_reader = l_cmd.ExecuteReader

        If l_reader.Read Then
            state = l_reader.Item("windows_state")
            ' The reader is closed before the same command runs ExecuteNonQuery, because an open
            ' data reader blocks further commands on its connection.
            l_reader.Close()
            l_cmd.CommandText = "update frm_setting set windows_state='" & WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "', spliter2='" & SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Width & "', frm_height ='" & Height & "' where frm_name='" & frmName & "'"
            l_cmd.ExecuteNonQuery()
        Else
            l_reader.Close()
            l_cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & frmName & "','" & WindowState & "','" & Width & "','" & Height & "','" & SplitContainer1.SplitterDistance.ToString & "','" & SplitContainer2.SplitterDistance.ToString & "')"
            l_cmd.ExecuteNonQuery()
        End If
        l_cmd.Connection.Close()


    End Sub
    ''' <summary>
    ''' Restores saved layout, makes the list read-only, resets filters and loads the list. The
    ''' report range is applied only after that load, so the first list uses clear()'s range of
    ''' today, not "This Week".
    ''' </summary>
    Private Sub frmCreditNoteList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim l_cmd As SqlClient.SqlCommand
        Dim l_reader As SqlClient.SqlDataReader
        Dim frmName As String
        Dim reportrange As clsReport.reportDate
        Dim cls_report As clsReport

        l_cmd = DB.getlzcmd
        l_cmd.Connection.Open()
        frmName = "frmAccAPCNList" 'Me.Name

        l_cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frmName & "'"
        l_reader = l_cmd.ExecuteReader

        If l_reader.Read Then
            Dim state As Integer
            state = l_reader.Item("windows_state")
            ' The stored integer maps onto FormWindowState, so a saved 2 reopens the form
            ' maximized.
            Me.WindowState = state

            Width = l_reader.Item("frm_width")
            Height = l_reader.Item("frm_height")

            ' Val turns a blank or non-numeric value into 0, which skips the restore. The Try
            ' drops a distance that does not fit the splitter at the current size. Only spliter2
            ' is applied here, although both splitters are saved.
            If Val(l_reader.Item("spliter2").ToString) > 0 Then
                Try
                    SplitContainer2.SplitterDistance = Val(l_reader.Item("spliter2"))
                Catch ex As Exception

                End Try
            End If

        End If
        l_reader.Close()
        l_cmd.Connection.Close()
        gvCNList.OptionsBehavior.Editable = False

        'init data
        clear()

        populateCreditNote()

        'init report range
        cls_report = New clsReport
        reportrange = cls_report.getRange("This Week")

        dtpFrom.Value = reportrange.dtFrom
        dtpTo.Value = reportrange.dtTo

    End Sub
    ''' <summary>
    ''' Builds a fragment of extra conditions, each starting with " and ", which getReportDataSource
    ''' appends to the "Credit Note AP" query. An empty fragment returns every credit note.
    ''' </summary>
    Private Sub populateCreditNote()
        dgwCreditNoteDtl.DataSource = Nothing
        Dim sSQL As String = "", dt As DataTable

        If txtCNNo.Text <> "" Then
            ' Single quotes are doubled so the text stays inside the literal. For example, O'B
            ' becomes like '%O''B%'.
            sSQL = sSQL & " and a.cnno like '%" & txtCNNo.Text.Replace("'", "''") & "%' "
        End If

        If chkDate.Checked = True Then
            ' Both bounds are inclusive and use full timestamps. After clear(), the range runs
            ' from today's 00:00:00 to 23:59:59.
            sSQL &= " and cndate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' and cndate <= '" & dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        End If

        Dim rptDB As New clsReportDB
        dt = rptDB.getReportDataSource("Credit Note AP", sSQL, "", Nothing, "")

        gcCNList.DataSource = dt
        gcCNList.RefreshDataSource()

        ' Every column is hidden and removed from the customization form, and only the listed
        ' fields are shown again with captions. All columns filter with Contains, so typing 12 in
        ' the CN No filter matches CN0012.
        Dim gc As GridColumn
        For Each gc In gvCNList.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False
            gc.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            Select Case gc.FieldName
                Case "cnno"
                    gc.Visible = True
                    gc.Caption = "CN No"
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "creditnotedate"
                    gc.Visible = True
                    gc.Caption = "Date"
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "vendorcode"
                    gc.Visible = True
                    gc.Caption = "Vendor"
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "totalamount"
                    gc.Visible = True
                    gc.Caption = "Amount"
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "knockoffamount"
                    gc.Visible = True
                    gc.Caption = "Knock Off Amount"
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "invoiceno"
                    gc.Visible = True
                    gc.Caption = "Invoice No."
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "cntype"
                    gc.Visible = True
                    gc.Caption = "Type"
                    gc.OptionsColumn.ShowInCustomizationForm = True
            End Select

        Next

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateCreditNote()
        ' The detail grid is emptied after the reload, so no detail rows remain from the previous
        ' list.
        dgwCreditNoteDtl.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Clears the CN number and resets the dates to today before reloading. It does not change
    ''' chkDate, so the date filter applies only if that box is already checked.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
        populateCreditNote()
    End Sub
    Private Sub clear()
        txtCNNo.Text = ""
        ' Formatting and then parsing with CDate cuts off the time of day. At 14:30, From becomes
        ' 00:00:00 of the same day.
        dtpFrom.Value = CDate(Date.Now.ToString("yyyy-MM-dd 00:00:00"))
        dtpTo.Value = CDate(Date.Now.ToString("yyyy-MM-dd 23:59:59"))
    End Sub

    ''' <summary>
    ''' Opens the editor with the focused note's cnuuid. The New menu passes an empty string to the
    ''' same property instead.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Dim drv As DataRowView = gvCNList.GetFocusedRow
        If drv Is Nothing Then
            Exit Sub
        End If
        Dim selectedCNuuid As String = drv.Item("cnuuid").ToString

        Dim frm As New frmAccAPNewCN
        frm.selectedCNuuid = selectedCNuuid
        frm.Show()
    End Sub
    ''' <summary>
    ''' Form-level helpers created together with the form. cn_cls performs the deletion in
    ''' btnDelete_Click.
    ''' </summary>
    Dim cn_cls As New clsCreditNote
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

    ''' <summary>
    ''' Confirmation comes before the focused-row check, so pressing OK with no row focused does
    ''' nothing. After deleteCN, the row is removed from the grid directly and the list is not
    ''' requeried.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim dresult As DialogResult
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        dresult = MessageBox.Show("Please confirm to delete credit note?", "Confirmation", MessageBoxButtons.OKCancel)
        If dresult = DialogResult.OK Then
            Dim drv As DataRowView = gvCNList.GetFocusedRow
            If drv Is Nothing Then
                Exit Sub
            End If
            Dim cnuuid As String = drv.Item("cnuuid").ToString
            cn_cls.deleteCN(cnuuid)
            MsgBox("Credit Note Deleted")
            gvCNList.DeleteRow(gvCNList.FocusedRowHandle)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub NewCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCreditNoteToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim frm As New frmAccAPNewCN
        frm.selectedCNuuid = ""
        frm.Show()
    End Sub

    Private Sub cboReportDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim reportrange As clsReport.reportDate
        Dim cls_report As clsReport

        cls_report = New clsReport
        reportrange = cls_report.getRange(cboReportDay.Text)

        dtpFrom.Value = reportrange.dtFrom
        dtpTo.Value = reportrange.dtTo

    End Sub


    ''' <summary>
    ''' Writes a 1-based position into the "no" column, so row handle 0 shows "1". Negative handles,
    ''' used for group and special rows, are skipped.
    ''' </summary>
    Private Sub gvCNList_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvCNList.CustomDrawCell
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString
            End If
        End If
    End Sub


    ''' <summary>
    ''' DataSource is detached before Rows.Clear because a DataGridView allows Rows.Clear only while
    ''' unbound. Notes whose type is not "Return" leave the detail grid empty.
    ''' </summary>
    Private Sub gvCNList_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvCNList.FocusedRowChanged
        dgwCreditNoteDtl.DataSource = Nothing
        dgwCreditNoteDtl.Rows.Clear()

        Dim drv As DataRowView = gvCNList.GetFocusedRow
        If drv Is Nothing Then
            Exit Sub
        End If
        Dim cnuuid As String
        If drv.Item("cntype") <> "Return" Then Exit Sub
        cnuuid = drv.Item("cnuuid")


        Dim dt As DataTable

        Dim rptDB As New clsReportDB
        ' The detail query is limited to lines whose ap_cnuuid equals the focused note's cnuuid.
        dt = rptDB.getReportDataSource("Credit Note AP Detail", " and ap_cnuuid = '" & cnuuid & "'", "", Nothing, "")

        dgwCreditNoteDtl.DataSource = dt

        Dim dgc As DataGridViewColumn

        ' Each column is hidden unless named below. The gaps in DisplayIndex (0, 2–4, 9–11) leave
        ' slots for the hidden columns, placing item, qty, unit and price first and the three tax
        ' columns last.
        For Each dgc In dgwCreditNoteDtl.Columns
            dgc.Visible = False
            Select Case dgc.Name
                Case "itemcode"
                    dgc.HeaderText = "Item"
                    dgc.Visible = True
                    dgc.DisplayIndex = 0
                Case "itemqty"
                    dgc.HeaderText = "Qty"
                    dgc.Visible = True
                    dgc.DisplayIndex = 2
                Case "unitname"
                    dgc.HeaderText = "Unitname"
                    dgc.Visible = True
                    dgc.DisplayIndex = 3
                Case "uprice"
                    dgc.HeaderText = "Price"
                    dgc.Visible = True
                    dgc.DisplayIndex = 4
                Case "tax_amount"
                    dgc.HeaderText = "Tax"
                    dgc.Visible = True
                    dgc.DisplayIndex = 9
                Case "tax_type"
                    dgc.HeaderText = "Tax Type"
                    dgc.Visible = True
                    dgc.DisplayIndex = 10
                Case "tax_value"
                    dgc.HeaderText = "Taxed"
                    dgc.Visible = True
                    dgc.DisplayIndex = 11
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Runs only when at least one row is selected. It loads the CreditNoteAPSingle layout from
    ''' SettingLoc's xreports folder, binds it to the focused note through setReportDataSource, and
    ''' shows the preview owned by this form.
    ''' </summary>
    Private Sub PrintCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintCreditNoteToolStripMenuItem.Click
        If gvCNList.SelectedRowsCount > 0 Then
            Dim cnuuid As String
            Dim dtrow As DataRow

            dtrow = gvCNList.GetFocusedDataRow
            cnuuid = dtrow.Item("cnuuid")

            Dim rptDB As New clsReportDB
            Dim xrpt As DevExpress.XtraReports.UI.XtraReport
            xrpt = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\CreditNoteAPSingle.repx", True)

            rptDB.setReportDataSource(xrpt, cnuuid, "", Nothing, "")

            Dim rpt As New DevExpress.XtraReports.UI.ReportPrintTool(xrpt)
            rpt.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        End If
    End Sub


    ''' <summary>
    ''' Passes the same layout path and the focused cnuuid to frmReportDesigner's default instance
    ''' before showing it, so the designer opens that layout against this credit note's data.
    ''' </summary>
    Private Sub LayoutSharedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If gvCNList.SelectedRowsCount > 0 Then
            Dim cnuuid As String
            Dim dtrow As DataRow

            dtrow = gvCNList.GetFocusedDataRow
            cnuuid = dtrow.Item("cnuuid")

            frmReportDesigner.autoLoadReport = SettingLoc & "xreports\CreditNoteAPSingle.repx"
            frmReportDesigner.autoConnDetails = cnuuid
            frmReportDesigner.Show()
        End If
    End Sub
End Class
