' Lists credit notes for the current company and shows the detail lines of whichever note has
' focus. The list can be filtered by note number, by a customer picked in a search dialog and,
' when chkDate is ticked, by a date range. The filters feed populateCreditNote, which builds the
' SQL WHERE clause and binds gcCNList. Changing the focused row loads that note's lines through
' clsReportDB into dgwCreditNoteDtl. The selected note can be opened, deleted, printed, sent to
' the report designer or viewed in the general ledger. Window size, state and splitter positions
' are saved to frm_setting on close and read back on load.
Imports DevExpress.XtraEditors.Repository
Public Class frmCreditNoteList
    Dim populatingEmployee As Boolean = False
    Dim cn_cls As New clsCreditNote
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    ''' <summary>
    ''' Keeps one frm_setting row per form name: the read only decides whether that row already
    ''' exists, so the settings are updated in place or inserted on the first close.
    ''' </summary>
    Private Sub frmCreditNoteList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim cmd As SqlClient.SqlCommand
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        Dim frm As String = "frmCreditNoteList"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm & "'"
        Dim rd As SqlClient.SqlDataReader
        rd = cmd.ExecuteReader
        Dim windows_state As Integer, spliter1 As Integer, spliter2 As Integer
        If rd.Read Then
            windows_state = rd.Item("windows_state")
            ' The reader must be closed before the same command and connection run the UPDATE or
            ' INSERT.
            rd.Close()
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "', spliter2='" & SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm & "'"
            cmd.ExecuteNonQuery()
        Else
            rd.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & frm & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & SplitContainer1.SplitterDistance.ToString & "','" & SplitContainer2.SplitterDistance.ToString & "')"

            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    Private Sub frmCreditNoteList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim cmd As SqlClient.SqlCommand
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        Dim frm As String = "frmCreditNoteList"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm & "'"
        Dim rd As SqlClient.SqlDataReader
        rd = cmd.ExecuteReader
        ' With no saved row the form keeps its designer size and state.
        If rd.Read Then
            Dim windows_state As Integer = rd.Item("windows_state")
            Me.WindowState = CType(windows_state, FormWindowState)
            Me.Width = rd.Item("frm_width")
            Me.Height = rd.Item("frm_height")
            ' Val of an empty or null value gives 0, so an unsaved splitter position is skipped;
            ' the Try ignores a distance the control rejects for the current form size.
            If Val(rd.Item("spliter2").ToString) > 0 Then
                Try
                    SplitContainer2.SplitterDistance = Val(rd.Item("spliter2"))
                Catch ex As Exception

                End Try
            End If
        End If
        rd.Close()
        cmd.Connection.Close()

        gvCNList.OptionsBehavior.Editable = False
        ' clear runs before the first query so the customer Tag and text filters are empty; the
        ' list is loaded with today's dates, and the "This Week" range set afterwards only applies
        ' to the next search.
        clear()
        populateCreditNote()
        Dim rptRange As New clsReport

        Dim rptDt As clsReport.reportDate = rptRange.getRange("This Week")

        dtpFrom.Value = rptDt.dtFrom
        dtpTo.Value = rptDt.dtTo
    End Sub

    Private Sub populateCreditNote()
        dgwCreditNoteDtl.DataSource = Nothing
        Dim dt As DataTable
        Dim sql As String, where As String = ""
        ' Single quotes are doubled so a typed apostrophe stays inside the LIKE literal, e.g. O'B
        ' becomes O''B.
        If txtCNNo.Text <> "" Then
            where = where & " and a.cnno like '%" & txtCNNo.Text.Replace("'", "''") & "%' "
        End If

        ' Tag holds the customer uuid set by btnSearchCustomer_Click; clear resets it to an empty
        ' string, which turns this filter off.
        If txtCustomer.Tag <> "" Then
            where = where & " and a.customeruuid = '" & txtCustomer.Tag & "' "
        End If

        ' Both bounds are inclusive; after clear they run from 00:00:00 to 23:59:59 of the same
        ' day, covering that whole day.
        If chkDate.Checked Then
            where = where & " and cndate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' and cndate <= '" & dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        End If
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        cmd.Connection.Open()
        ' Style 20 renders the date as yyyy-mm-dd hh:mi:ss, so the later ORDER BY on this text
        ' column still sorts chronologically. A null total shows as 0.00. Notes with offline equal
        ' to 3 are left out, while a null offline is kept.
        sql = "SELECT a.cnuuid,a.cnno, CONVERT(nvarchar(20), cndate, 20) As creditnotedate, " &
            "COALESCE(Cast((a.totalamount) AS DEC(12, 2)), 0.00) as totalamount, " &
            "b.comname, c.username, f.code, a.invoiceno " &
            " FROM creditmemo a LEFT JOIN customer b ON (b.customeruuid = a.customeruuid)" &
            " LEFT JOIN admin c ON (c.admin_id = a.salesperson)" &
            " LEFT JOIN creditmemoinv d ON (a.cnuuid = d.cnuuid)" &
            " LEFT JOIN invoicedetail invdtl ON invdtl.invoiceuuid = d.invoiceuuid" &
            " LEFT JOIN inventoryitem e ON (invdtl.itemuuid = e.itemuuid)" &
            " LEFT JOIN currencies f ON (f.currencies_id = a.currency_id)" &
            " WHERE(a.companyid = '" & WELSALIX3x.companyid & "') and (a.offline is null or a.offline!=3) " & where

        sql &= " order by creditnotedate desc, cnno desc"

        sql = ixlavel.tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql

        Dim rd As SqlClient.SqlDataReader
        rd = cmd.ExecuteReader
        dt = New DataTable
        dt.Load(rd)
        gcCNList.DataSource = dt
        gcCNList.RefreshDataSource()

        ' Every column starts hidden and out of the customization form, and only the five listed
        ' fields are shown. cnuuid stays hidden but remains in each row for the open, delete,
        ' ledger and detail handlers.
        For Each c As DevExpress.XtraGrid.Columns.GridColumn In gvCNList.Columns
            c.Visible = False
            c.OptionsColumn.ShowInCustomizationForm = False
            c.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Select Case c.FieldName
                Case "cnno"
                    c.Visible = True
                    c.Caption = "CN No"
                    c.OptionsColumn.ShowInCustomizationForm = True
                Case "creditnotedate"
                    c.Visible = True
                    c.Caption = "Date"
                    c.OptionsColumn.ShowInCustomizationForm = True
                Case "comname"
                    c.Visible = True
                    c.Caption = "Customer"
                    c.OptionsColumn.ShowInCustomizationForm = True
                Case "totalamount"
                    c.Visible = True
                    c.Caption = "Amount"
                    c.OptionsColumn.ShowInCustomizationForm = True
                Case "invoiceno"
                    c.Visible = True
                    c.Caption = "Invoice No."
                    c.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next

        cmd.Connection.Close()
    End Sub

    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click

        ' The dialog is modal, so its customer name and uuid are read only after it closes; the
        ' uuid becomes the filter key in populateCreditNote.
        frmSearchCustomer3x.ShowDialog()
        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim uuid As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = uuid
    End Sub

    ''' <summary>
    ''' Sums the amounts in creditmemoinv for one note. If no rows match, SUM returns NULL and
    ''' ExecuteScalar gives DBNull. Converting that to Double throws, the empty Catch takes it, and
    ''' the function returns 0.
    ''' </summary>
    Private Function getKnockOffAmt(ByVal cnuuid As String) As Double
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "SELECT SUM(amount) FROM creditmemoinv WHERE cnuuid = '" & cnuuid & "';"
        cmd.CommandText = sql
        Dim val As Double = 0.0
        Try
            val = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return val
    End Function

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateCreditNote()
        ' Runs after the rebind, so the detail grid is empty until a row gains focus again.
        dgwCreditNoteDtl.DataSource = Nothing
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
        populateCreditNote()
    End Sub

    ''' <summary>
    ''' chkDate is left as it is; only the text, the customer and the two date pickers are reset.
    ''' </summary>
    Private Sub clear()
        txtCNNo.Text = ""
        txtCustomer.Text = ""
        txtCustomer.Tag = ""

        ' Formatting and then parsing back truncates the current time to midnight for the start
        ' and to 23:59:59 for the end.
        dtpFrom.Value = CDate(DateTime.Now.ToString("yyyy-MM-dd 00:00:00"))
        dtpTo.Value = CDate(DateTime.Now.ToString("yyyy-MM-dd 23:59:59"))
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Dim drv As DataRowView = gvCNList.GetFocusedRow
        If drv Is Nothing Then
            Exit Sub
        End If

        ' The editor form gets the note's uuid and is shown modeless, so the list is not refreshed
        ' when it closes.
        Dim cnuuid As String = drv.Item("cnuuid").ToString

        Dim frm As New frmAccNewCN
        frm.selectedCNuuid = cnuuid
        frm.Show()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' The expired check comes before the confirmation, so an expired account never reaches
        ' deleteCN.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim result As DialogResult = MessageBox.Show("Please confirm to delete credit note?", "Confirmation", MessageBoxButtons.OKCancel)
        If result = DialogResult.OK Then
            Dim drv As DataRowView = gvCNList.GetFocusedRow
            If drv Is Nothing Then
                Exit Sub
            End If
            Dim cnuuid As String = drv.Item("cnuuid").ToString
            ' After deleteCN the row is removed from the grid directly rather than by requerying,
            ' so other rows keep their positions.
            cn_cls.deleteCN(cnuuid)
            MsgBox("Credit Note Deleted")
            gvCNList.DeleteRow(gvCNList.FocusedRowHandle)
        End If
    End Sub

    Private Sub NewCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCreditNoteToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim frm As New frmAccNewCN
        ' The same editor as btnOpen_Click, given an empty id instead of a selected note's uuid.
        frm.selectedCNuuid = ""
        frm.Show()
    End Sub

    Private Sub CreditNoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreditNoteListToolStripMenuItem.Click
        ' The report takes only the date pickers' range; the number and customer filters are not
        ' passed on.
        frmReportOption.loadReport(frmReportOption.reportName.credit_note, True, dtpFrom.Value, dtpTo.Value, "")
        frmReportOption.showReport(Me)
    End Sub

    Private Sub cboReportDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim rptRange As New clsReport

        ' The combo text is passed to getRange as a range name, the same way Load passes "This
        ' Week".
        Dim rptDt As clsReport.reportDate = rptRange.getRange(cboReportDay.Text)

        dtpFrom.Value = rptDt.dtFrom
        dtpTo.Value = rptDt.dtTo
    End Sub

    Private Sub gvCNList_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvCNList.CustomDrawCell
        ' Negative row handles, such as group or filter rows, are skipped; data row handle 0 is
        ' shown as 1.
        If e.RowHandle >= 0 AndAlso e.Column.FieldName = "no" Then
            e.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub

    Private Sub gcCNList_MouseClick(sender As Object, e As MouseEventArgs) Handles gcCNList.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A new menu is built on each right click, and its item acts on the focused row at the
            ' moment it is clicked.
            Dim gridPopup As New ContextMenuStrip
            Dim mnuGrid As ToolStripItem
            mnuGrid = gridPopup.Items.Add("Ledger")
            mnuGrid.Tag = "Ledger"
            AddHandler mnuGrid.Click, AddressOf cnLedger
            gridPopup.Show(gcCNList, e.X, e.Y)
        End If
    End Sub

    Private Sub cnLedger()
        Dim drv As DataRowView = gvCNList.GetFocusedRow
        If drv Is Nothing Then
            Exit Sub
        End If

        Dim cnuuid As String = drv.Item("cnuuid")

        Dim frm As New frmGeneralLedger
        ' The ledger form is given the note uuid as its reference and searched before it is shown,
        ' so it opens already filtered.
        frm.leRef.EditValue = cnuuid
        frm.searchGL("")
        frm.Show()
    End Sub

    Private Sub gvCNList_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvCNList.FocusedRowChanged
        Dim drv As DataRowView = gvCNList.GetFocusedRow
        If drv Is Nothing Then
            Exit Sub
        End If

        Dim docuuid As String = drv.Item("cnuuid")

        'Prepare data
        Dim report_class As New clsReportDB
        Dim ds As DataSet

        ' The detail lines come from the same data set the "Credit Note" report uses, and the grid
        ' is bound to its "cndtl" table.
        ds = report_class.getReportDataSource("Credit Note", docuuid, "", Nothing, "")

        dgwCreditNoteDtl.DataSource = ds
        dgwCreditNoteDtl.DataMember = "cndtl"

        ' Every column starts hidden and only the listed names are shown, in the given
        ' DisplayIndex order. tax_amount and tax_type get captions but stay hidden, and tax_code
        ' is hidden explicitly.
        For Each c As DataGridViewColumn In dgwCreditNoteDtl.Columns
            c.Visible = False
            Dim name As String = c.Name
            Select Case name
                Case "unitname"
                Case "itemcode"
                    c.HeaderText = "Item"
                    c.Visible = True
                    c.DisplayIndex = 0
                Case "description"
                    c.HeaderText = "Description"
                    c.Visible = True
                    c.DisplayIndex = 1

                Case "itemqty"
                    c.HeaderText = "Qty"
                    c.Visible = True
                    c.DisplayIndex = 2

                Case "unitname"
                    c.HeaderText = "Unitname"
                    c.Visible = True
                    c.DisplayIndex = 3
                Case "uprice"
                    c.HeaderText = "Price"
                    c.Visible = True
                    c.DisplayIndex = 4

                Case "subtotal"
                    c.HeaderText = "sub Total"
                    c.Visible = True
                    c.DisplayIndex = 5

                Case "tax_amount"
                    c.HeaderText = "Tax"
                    c.DisplayIndex = 9
                Case "tax_type"
                    c.HeaderText = "Tax Type"
                    c.DisplayIndex = 10
                Case "tax_value"
                    c.HeaderText = "Taxed"
                    c.Visible = True
                    c.DisplayIndex = 11

                Case "tax_code"
                    c.HeaderText = "Tax Code"
                    c.Visible = False
                    c.DisplayIndex = 13
                Case "total"
                    c.HeaderText = "Total"
                    c.Visible = True
                    c.DisplayIndex = 14
            End Select
        Next
    End Sub

    Private Sub PrintCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintCreditNoteToolStripMenuItem.Click
        ' The test uses the selection count, but the note printed is the focused row.
        If gvCNList.SelectedRowsCount > 0 Then
            Dim row As DataRow = gvCNList.GetFocusedDataRow()
            Dim uuid As String = row("cnuuid")

            Dim report_cls As New clsReportDB
            Dim rpt As DevExpress.XtraReports.UI.XtraReport
            ' The layout file is loaded from the xreports folder under SettingLoc and bound to the
            ' note's uuid before the preview opens.
            rpt = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\CreditNoteSingle.repx", True)
            report_cls.setReportDataSource(rpt, uuid, "", Nothing, "")

            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
            printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)

        End If
    End Sub

    Private Sub LayoutSharedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If gvCNList.SelectedRowsCount > 0 Then
            Dim row As DataRow = gvCNList.GetFocusedDataRow()
            Dim uuid As String = row("cnuuid")

            ' The designer receives the same layout path and the selected note's uuid for its
            ' data, so edits apply to the shared CreditNoteSingle layout.
            frmReportDesigner.autoLoadReport = SettingLoc & "xreports\CreditNoteSingle.repx"
            frmReportDesigner.autoConnDetails = uuid
            frmReportDesigner.Show()
        End If
    End Sub
End Class
