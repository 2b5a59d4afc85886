' Lists the company's AR debit notes in a read-only DevExpress grid and lets the user open,
' create, delete, print or trace them. On load the form restores its saved window size, state and
' splitter from frm_setting, then calls clear and populateDebitNote. populateDebitNote builds one
' query from the DN number, customer tag and optional date range, and Search and Reset both re-run
' it. Each row action reads dnuuid from the focused row, which stays in the data but is never
' shown.
Imports DevExpress.LookAndFeel

Public Class frmARDebitNoteList
    ''' <summary>
    ''' Used only by btnDelete_Click to delete the focused debit note.
    ''' </summary>
    Dim dn_cls As New clsDebitNote
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    Private Sub frmARDebitNoteList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        Dim frm_name = "frmARDebitNoteList"

        ' Only the first matching settings row is read; if there is none, the designer defaults
        ' for size and state stay.
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        Dim aRdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
        If aRdr.Read Then
            Dim st As Integer = CType(aRdr.Item("windows_state"), Integer)
            ' The stored integer is taken directly as a FormWindowState value, e.g. 2 gives
            ' Maximized.
            Me.WindowState = st
            Me.Width = CType(aRdr.Item("frm_width"), Integer)
            Me.Height = CType(aRdr.Item("frm_height"), Integer)
            ' Val turns empty or non-numeric text into 0, so only a positive saved distance is
            ' applied. The Try ignores a distance that the current splitter size does not allow.
            Dim spliter2_location = Val(aRdr.Item("spliter2").ToString())
            If spliter2_location > 0 Then
                Try
                    SplitContainer2.SplitterDistance = Val(aRdr.Item("spliter2"))
                Catch ex As Exception

                End Try
            End If
        End If
        aRdr.Close()
        cmd.Connection.Close()

        ' Rows are edited in frmAccNewDN, never in this grid.
        gvDNList.OptionsBehavior.Editable = False

        clear()

        populateDebitNote()

        ' The week range is set after the first populateDebitNote, so the first load's date
        ' filter, if checked, covers only today; later searches use this week range.
        Dim rptdate As clsReport = New clsReport
        Dim rDate As clsReport.reportDate = rptdate.getRange("This Week")
        Me.dtpFrom.Value = rDate.dtFrom
        Me.dtpTo.Value = rDate.dtTo
    End Sub
    Private Sub clear()
        Me.txtDNNo.Text = ""
        Me.txtCustomer.Text = ""
        Me.txtCustomer.Tag = ""
        ' The strings convert implicitly to dates, giving today from 00:00:00 to 23:59:59.
        Me.dtpFrom.Value = System.DateTime.Now.ToString("yyyy-MM-dd 00:00:00")
        Me.dtpTo.Value = System.DateTime.Now.ToString("yyyy-MM-dd 23:59:59")
    End Sub
    Private Sub populateDebitNote()
        Me.dgwCreditNoteDtl.DataSource = Nothing

        Dim sql, sqlcond As String
        sqlcond = ""

        ' Each placeholder added here must have a matching parameter added below, so these tests
        ' mirror those after getCmd.
        If txtDNNo.Text <> "" Then
            sqlcond = sqlcond & " and a.dnno like @dnno "
        End If

        If txtCustomer.Tag <> "" Then
            sqlcond = sqlcond & " and a.customeruuid = @customeruuid "
        End If
        If chkDate.Checked Then
            ' Both ends are inclusive. A To value of 23:59:59 covers the whole last day.
            sqlcond = sqlcond & " and dndate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") _
                & "' and dndate <= '" & dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        If txtDNNo.Text <> "" Then
            ' The text is wrapped in wildcards for a substring match, e.g. "12" matches "DN-0012".
            cmd.Parameters.AddWithValue("@dnno", "%" & txtDNNo.Text & "%")
        End If
        If txtCustomer.Tag <> "" Then
            cmd.Parameters.AddWithValue("@customeruuid", txtCustomer.Tag.ToString())
        End If
        cmd.Connection.Open()
        ' Left joins keep notes that lack a customer, salesperson or currency. A null total shows
        ' as 0.00, and style 20 renders dndate as yyyy-mm-dd hh:mi:ss text. Rows with offline = 3
        ' are excluded, but rows with a null offline are kept.
        sql = " select a.dnuuid,a.dnno, CONVERT(nvarchar(20), dndate, 20) As dndate, COALESCE(Cast((a.totalamount) AS DEC(12, 2)), 0.00) as totalamount, " _
            & "b.comname, c.username, f.code " _
            & "From ardebitnote a LEFT JOIN customer b ON (b.customeruuid = a.customeruuid) " _
            & "LEFT JOIN admin c ON (c.admin_id = a.salesperson) " _
            & "LEFT JOIN currencies f ON (f.currencies_id = a.currency_id) " _
            & "WHERE(a.companyid = '" & WELSALIX3x.companyid & "') and (a.offline is null or a.offline!=3) " + sqlcond

        sql += " order by dndate desc, dnno desc"
        ' This runs after the ORDER BY is appended, so t_my_select receives the complete
        ' statement.
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql

        Dim aRdr As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim sourceTable As New DataTable
        sourceTable.Load(aRdr)
        gcDNList.DataSource = sourceTable

        gcDNList.RefreshDataSource()

        ' Every column starts hidden and out of the customization form, and only the five named
        ' below are re-shown. dnuuid and code stay hidden but remain available to the row actions.
        For Each gvcol As DevExpress.XtraGrid.Columns.GridColumn In gvDNList.Columns
            gvcol.Visible = False
            gvcol.OptionsColumn.ShowInCustomizationForm = False
            gvcol.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            Select Case gvcol.FieldName
                Case "dnno"
                    gvcol.Visible = True
                    gvcol.Caption = "DN No"
                    gvcol.OptionsColumn.ShowInCustomizationForm = True

                Case "dndate"
                    gvcol.Visible = True
                    gvcol.Caption = "Date"
                    gvcol.OptionsColumn.ShowInCustomizationForm = True

                Case "comname"
                    gvcol.Visible = True
                    gvcol.Caption = "Customer"
                    gvcol.OptionsColumn.ShowInCustomizationForm = True

                Case "totalamount"
                    gvcol.Visible = True
                    gvcol.Caption = "Amount"
                    gvcol.OptionsColumn.ShowInCustomizationForm = True

                Case "username"
                    gvcol.Visible = True
                    gvcol.Caption = "Entry By"
                    gvcol.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
        cmd.Connection.Close()
    End Sub
    Private Sub btnOpen_Click(sender As System.Object, e As System.EventArgs) Handles btnOpen.Click
        Dim r As DataRowView = gvDNList.GetFocusedRow()
        ' GetFocusedRow gives Nothing when the grid has no focused data row, e.g. an empty result.
        If r Is Nothing Then Exit Sub

        Dim dnuuid As String = r.Item("dnuuid").ToString
        Dim debitnote As New frmAccNewDN
        ' The focused row's uuid is passed to the editor, unlike the new-note menu, which passes
        ' an empty string.
        debitnote.selectedDNuuid = dnuuid
        debitnote.Show()
    End Sub
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        ' The global expired flag blocks both deleting and creating debit notes.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The confirmation comes before the focus check, so confirming with no row focused does
        ' nothing.
        Dim sReply As DialogResult = MessageBox.Show("Please confirm to delete debit note?", "Confirmation", MessageBoxButtons.OKCancel)
        If sReply = Windows.Forms.DialogResult.OK Then
            Dim r As DataRowView = gvDNList.GetFocusedRow()
            If r Is Nothing Then Exit Sub
            Dim dnuuid As String = r.Item("dnuuid").ToString
            dn_cls.deleteDN(dnuuid)
            MsgBox("Debit Note Deleted")
            ' Only the grid row is removed; the list is not re-queried.
            gvDNList.DeleteRow(gvDNList.FocusedRowHandle)
        End If
    End Sub
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        populateDebitNote()
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        clear()

        populateDebitNote()
    End Sub

    Private Sub NewDebitNoteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewDebitNoteToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim debitnote As New frmAccNewDN
        debitnote.selectedDNuuid = ""
        debitnote.Show()
    End Sub

    Private Sub gcDNList_Click(sender As Object, e As EventArgs) Handles gcDNList.Click

    End Sub

    Private Sub gcDNList_MouseClick(sender As Object, e As MouseEventArgs) Handles gcDNList.MouseClick
        If e.Button = MouseButtons.Right Then
            ' A new menu is built on each right click, so its Ledger handler is attached only once
            ' per menu.
            Dim cMenu As New ContextMenuStrip
            Dim cMenuItem As ToolStripItem

            cMenuItem = cMenu.Items.Add("Ledger")
            cMenuItem.Tag = "Ledger"
            AddHandler cMenuItem.Click, AddressOf dnLedger
            cMenu.Show(gcDNList, e.X, e.Y)
        End If
    End Sub
    Private Sub dnLedger()
        Dim r As DataRowView = gvDNList.GetFocusedRow()
        If r Is Nothing Then Exit Sub
        ' The debit note's uuid becomes the ledger's reference filter. searchGL runs before Show,
        ' so the ledger opens already filled.
        Dim dnuuid As String = r.Item("dnuuid")

        Dim newfrm As New frmGeneralLedger
        newfrm.leRef.EditValue = dnuuid
        newfrm.searchGL("")
        newfrm.Show()
    End Sub

    Private Sub PrintDebitNoteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintDebitNoteToolStripMenuItem.Click
        ' The guard tests the selection count, but the row used is the focused one.
        If gvDNList.SelectedRowsCount <= 0 Then
            Exit Sub
        End If

        Dim currentrow As DataRow = gvDNList.GetFocusedDataRow()
        Dim dnuuid As String = currentrow.Item("dnuuid")

        Dim xtr As New clsReportDB
        ' The single-note layout is loaded from the xreports folder under SettingLoc, and the
        ' focused uuid is passed to setReportDataSource.
        Dim reps As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\DebitNoteSingle.repx", True)
        xtr.setReportDataSource(reps, dnuuid, "", Nothing, "")

        Dim printTool = New DevExpress.XtraReports.UI.ReportPrintTool(reps)
        printTool.ShowPreview(Me, UserLookAndFeel.Default)
    End Sub

    Private Sub LayoutSharedToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If gvDNList.SelectedRowsCount <= 0 Then
            Exit Sub
        End If

        Dim currentrow As DataRow = gvDNList.GetFocusedDataRow()
        Dim dnuuid As String = currentrow.Item("dnuuid")
        ' The default designer instance is given the same layout path and the focused uuid before
        ' it is shown.
        frmReportDesigner.autoLoadReport = SettingLoc & "xreports\DebitNoteSingle.repx"
        frmReportDesigner.autoConnDetails = dnuuid
        frmReportDesigner.Show()
    End Sub

End Class
