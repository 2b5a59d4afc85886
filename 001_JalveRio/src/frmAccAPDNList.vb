' Lists accounts-payable debit notes in a grid, filtered by note number and an optional date
' range, and lets the user open, create, print, edit the print layout of, or view ledger entries
' for a note. On load it restores the saved window state and size, resets the filters, fills the
' grid, and only then sets the date pickers to the "This Week" range, so that range takes effect
' on the next search. populateDebitNote turns the filter controls into an SQL fragment and binds
' the "Debit Note AP" data from clsReportDB to the grid. Row actions read the focused row's dnuuid
' and pass it to another form or report.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Public Class frmAccAPDNList
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

    Private Sub frmARDebitNoteList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        Dim reader As SqlClient.SqlDataReader

        cmd.Connection.Open()

        Dim FormName As String = "frmAccAPDNList"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name=@frm_name"
        cmd.Parameters.AddWithValue("@frm_name", FormName)
        reader = cmd.ExecuteReader
        ' Only the first matching settings row is used; with no row the form keeps its designer
        ' size.
        If reader.Read Then
            ' The stored integer maps onto FormWindowState (0 Normal, 1 Minimized, 2 Maximized).
            Dim ws As Integer = reader.Item("windows_state")
            Me.WindowState = ws
            Me.Width = reader.Item("frm_width")
            Me.Height = reader.Item("frm_height")
        End If
        reader.Close()

        cmd.Connection.Close()

        gvDNList.OptionsBehavior.Editable = False
        clear()
        populateDebitNote()

        Dim szReportVal As clsReport.reportDate
        Dim rpt_cls As clsReport
        rpt_cls = New clsReport
        ' The grid was already filled with today's range from clear(), so these pickers only apply
        ' once Search is pressed and chkDate is checked.
        szReportVal = rpt_cls.getRange("This Week")

        dtpFrom.Value = szReportVal.dtFrom
        dtpTo.Value = szReportVal.dtTo
    End Sub

    Private Sub clear()
        txtDNNo.Text = ""

        ' The formatted strings convert back to DateTime, giving From at midnight today and To at
        ' 23:59:59 today.
        dtpFrom.Value = DateTime.Now.ToString("yyyy-MM-dd 00:00:00")
        dtpTo.Value = DateTime.Now.ToString("yyyy-MM-dd 23:59:59")

    End Sub

    Private Sub populateDebitNote()
        Dim _clsReportDB As clsReportDB
        Dim dt As DataTable
        Dim gcDN As GridColumn
        dgwCreditNoteDtl.DataSource = Nothing

        Dim filter As String = ""
        If txtDNNo.Text <> "" Then
            ' Each fragment starts with " and" so they can be chained in any combination; quotes
            ' are doubled, so "A'1" becomes " and a.dnno like '%A''1%' ".
            filter = filter & " and a.dnno like '%" & txtDNNo.Text.Replace("'", "''") & "%' "
        End If

        If chkDate.Checked = True Then
            ' Both bounds are inclusive and written as yyyy-MM-dd HH:mm:ss text.
            filter = filter & " and dndate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' and dndate <= '" & dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        End If

        _clsReportDB = New clsReportDB

        dt = _clsReportDB.getReportDataSource("Debit Note AP", filter, "", Nothing, "")

        gcDNList.DataSource = dt
        gcDNList.RefreshDataSource()


        ' Columns come from the DataTable, so every one is first hidden and kept out of the
        ' customization form, then only the four cases below are shown with captions.
        For Each gcDN In gvDNList.Columns
            gcDN.Visible = False
            gcDN.OptionsColumn.ShowInCustomizationForm = False
            gcDN.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
            Select Case gcDN.FieldName

                Case "dnno"
                    gcDN.Visible = True
                    gcDN.Caption = "DN No"
                    gcDN.OptionsColumn.ShowInCustomizationForm = True

                Case "dndate"
                    gcDN.Visible = True
                    gcDN.Caption = "Date"
                    gcDN.OptionsColumn.ShowInCustomizationForm = True

                Case "vendorcode"
                    gcDN.Visible = True
                    gcDN.Caption = "Vendor"
                    gcDN.OptionsColumn.ShowInCustomizationForm = True

                Case "totalamount"
                    gcDN.Visible = True
                    gcDN.Caption = "Amount"
                    gcDN.OptionsColumn.ShowInCustomizationForm = True

            End Select
        Next
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Dim dr As System.Data.DataRowView
        Dim selected_pvuuid As String
        dr = gvDNList.GetFocusedRow
        ' With no focused row the button does nothing.
        If dr Is Nothing Then
            Exit Sub
        Else
            selected_pvuuid = dr("dnuuid").ToString
        End If

        Dim frm As New frmAccAPNewDN
        ' The note's dnuuid goes into selected_pvuuid; a new note passes an empty string instead.
        frm.selected_pvuuid = selected_pvuuid
        frm.Show()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateDebitNote()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
        populateDebitNote()
    End Sub

    Private Sub NewDebitNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewDebitNoteToolStripMenuItem.Click
        ' While expired is set, creating notes is blocked but listing and opening still work.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim frm As New frmAccAPNewDN
        frm.selected_pvuuid = ""
        frm.Show()
    End Sub
    Private Sub gcDNList_MouseClick(sender As Object, e As MouseEventArgs) Handles gcDNList.MouseClick
        If e.Button = MouseButtons.Right Then
            ' A fresh one-item menu is built on every right-click and shown at the click point.
            Dim mnuGC As New ContextMenuStrip
            Dim mnuGCItem As ToolStripItem
            mnuGCItem = mnuGC.Items.Add("Ledger")
            mnuGCItem.Tag = "Ledger"
            AddHandler mnuGCItem.Click, AddressOf dnLedger
            mnuGC.Show(gcDNList, e.X, e.Y)
        End If
    End Sub
    Private Sub dnLedger()
        Dim dr As System.Data.DataRowView
        Dim selected_ref As String
        dr = gvDNList.GetFocusedRow
        If dr Is Nothing Then
            Exit Sub
        Else
            selected_ref = dr("dnuuid")
        End If

        Dim frm As New frmGeneralLedger
        ' The reference must be set before searchGL so the ledger search is limited to this note.
        frm.leRef.EditValue = selected_ref
        frm.searchGL("")
        frm.Show()
    End Sub
    Private Sub PrintDebitNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDebitNoteToolStripMenuItem.Click
        ' The check uses the selection count, but the note printed is the focused row.
        If gvDNList.SelectedRowsCount > 0 Then
            Dim row As System.Data.DataRow
            Dim dnuuid As String
            row = gvDNList.GetFocusedDataRow
            dnuuid = row("dnuuid")

            Dim _clsReportDB As New clsReportDB
            Dim xReport As DevExpress.XtraReports.UI.XtraReport
            ' The template is loaded from the xreports folder under SettingLoc, then filled for
            ' this one note.
            xReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\DebitNoteAPSingle.repx", True)

            _clsReportDB.setReportDataSource(xReport, dnuuid, "", Nothing, "")

            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(xReport)
            printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        End If
    End Sub

    Private Sub LayoutSharedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If gvDNList.SelectedRowsCount > 0 Then
            Dim row As System.Data.DataRow
            Dim dnuuid As String
            row = gvDNList.GetFocusedDataRow
            dnuuid = row("dnuuid")

            ' The designer is given the template path and the note's dnuuid before it is shown.
            frmReportDesigner.autoLoadReport = SettingLoc & "xreports\DebitNoteAPSingle.repx"
            frmReportDesigner.autoConnDetails = dnuuid
            frmReportDesigner.Show()
        End If
    End Sub

End Class
