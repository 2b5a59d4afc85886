' Lists the current company's delivery orders, filtered by number, customer and date, and lets the
' user create, open, delete, print or design reports for them. Load restores the window state,
' size and splitter positions from the frm_setting table, and FormClosing writes them back.
' populateDO builds the list query from the filter controls, then hides every grid column except
' five. A second grid lists the report layout files whose path contains "deliveryorder". The print
' and layout menus use the first selected layout, or DeliveryOrderSingle.repx when none is
' selected, and pair it with the focused order's douuid.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports ixlavel

Public Class frmDOlist
    ''' <summary>
    ''' Instance kept for the whole form; only btnDelete_Click uses it, to remove an order from the
    ''' database.
    ''' </summary>
    Dim do_cls As New clsDO
  
    Private Sub NewCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCreditNoteToolStripMenuItem.Click
        ' The same expired guard blocks deleting in btnDelete_Click.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim newnote As New frmDONew
        ' An empty uuid is passed here, while btnOpen_Click passes the focused row's douuid.
        newnote.selectedDOuuid = ""
        newnote.Show()
    End Sub

    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        ' ShowDialog blocks until the search form closes, so the name and uuid read next are
        ' whatever it left set. The name is shown in Text, and the uuid goes into Tag, which is
        ' what populateDO filters on.
        frmSearchCustomer3x.ShowDialog()
        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim customeruuid As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = customeruuid

    End Sub

    Private Sub frmDOlist_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim lzcmd As SqlClient.SqlCommand = DB.getlzcmd
        lzcmd.Connection.Open()
        Dim frm As String = "frmDOlist"
        lzcmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm & "'"
        Dim lzdr As SqlClient.SqlDataReader = lzcmd.ExecuteReader
        ' An existing row for this form is updated; otherwise one is inserted, so this code keeps
        ' a single settings row per frm_name.
        If lzdr.Read() Then
            Dim state As Integer = lzdr("windows_state")
            ' The reader must be closed before the same command and connection run
            ' ExecuteNonQuery, because a connection cannot run another command while a reader is
            ' open on it.
            lzdr.Close()
            ' Values are written as text and read back by Load as numbers: the state as an
            ' Integer, and the splitters through Val.
            lzcmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "', spliter2='" & SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Width & "', frm_height ='" & Height & "' where frm_name='" & frm & "'"
            lzcmd.ExecuteNonQuery()

        Else
            lzdr.Close()
            lzcmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values " _
                & "('" & frm & "','" & Me.WindowState & "','" & Width & "','" & Height & "','" & SplitContainer1.SplitterDistance.ToString & "','" & SplitContainer2.SplitterDistance.ToString & "')"
            lzcmd.ExecuteNonQuery()

        End If

        lzcmd.Connection.Close()
    End Sub

    Private Sub frmDOlist_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        '(DB retrive)save and load windows state
        Dim lzcmd As SqlClient.SqlCommand = DB.getlzcmd
        lzcmd.Connection.Open()
        Dim frm As String = "frmDOlist"
        lzcmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm & "'"
        Dim lzdr As SqlClient.SqlDataReader = lzcmd.ExecuteReader
        ' With no saved row, the size and splitter positions set in the designer are kept.
        If lzdr.Read() Then
            Dim state As Integer = lzdr("windows_state")
            WindowState = state
            Me.Width = lzdr("frm_width")
            Me.Height = lzdr("frm_height")
            ' Val returns 0 for empty or non-numeric text, so a missing or zero splitter value
            ' leaves the designer's distance in place.
            If Val(lzdr("spliter1").ToString) > 0 Then
                SplitContainer1.SplitterDistance = Val(lzdr("spliter1"))
            End If
            If Val(lzdr("spliter2").ToString) > 0 Then
                SplitContainer2.SplitterDistance = Val(lzdr("spliter2"))
            End If
        End If
        lzdr.Close()
        lzcmd.Connection.Close()


        ' Read-only list; rows are opened through btnOpen_Click, not edited in the grid.
        gvDOList.OptionsBehavior.Editable = False
        ' The first query runs with clear's range of today from 00:00:00 to 23:59:59. The "This
        ' Week" range set just below only takes effect on the next search, and a date range
        ' filters only when chkDate is checked.
        clear()
        populateDO()

        Dim rptClass As New clsReport
        Dim rptDate As clsReport.reportDate = rptClass.getRange("This Week")
        dtpFrom.Value = rptDate.dtFrom
        dtpTo.Value = rptDate.dtTo

        Dim dt As New DataTable
        dt.Columns.Add("xreports")
        ' Matching lowercases the whole path, so for example "DeliveryOrderSingle.repx" is picked
        ' up. The stored path is what the print and layout menus later load.
        Dim reports() As String = modGlobals.GetFilesRecursive(SettingLoc & "xreports").ToArray
        For i As Integer = 0 To reports.Length - 1
            If reports(i).ToLower.Contains("deliveryorder") Then
                Dim item() As String = {reports(i)}
                dt.Rows.Add(item)
            End If

        Next

        gcReportList.DataSource = dt

        gcReportList.RefreshDataSource()
        gvReportList.RefreshData()
        gvReportList.Columns("xreports").Caption = "Reports"
        gvReportList.Columns("xreports").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    Private Sub clear()
        txtDONo.Text = ""
        txtCustomer.Text = ""
        txtCustomer.Tag = ""

        ' The formatted strings convert implicitly to DateTime, covering the whole current day.
        dtpFrom.Value = DateTime.Now.ToString("yyyy-MM-dd 00:00:00")
        dtpTo.Value = DateTime.Now.ToString("yyyy-MM-dd 23:59:59")
    End Sub

    Private Sub populateDO()
        'reset detail grid
        dgwCreditNoteDtl.DataSource = Nothing


        'filter by 
        Dim x As String = ""
        ' x collects extra conditions, each starting with " and ", which are appended after the
        ' fixed company and offline filter.
        If txtDONo.Text <> "" Then
            x = x & " and d.dono like @dono "
        End If

        If txtCustomer.Tag <> "" Then
            x = x & " and d.customeruuid = @customeruuid "
        End If

        If chkDate.Checked Then
            ' Both bounds are inclusive and are embedded as literal text, unlike the number and
            ' customer filters, which use parameters.
            x = x & " and dodate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' and dodate <= '" & dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        End If

        Dim s As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Parameters are added under exactly the same tests as their clauses above, so every
        ' placeholder in x has a value.
        If txtDONo.Text <> "" Then
            ' Wildcards on both sides give a contains match; for example, "123" matches "DO-1230".
            cmd.Parameters.AddWithValue("@dono", "%" & txtDONo.Text & "%")
        End If
        If txtCustomer.Tag <> "" Then
            cmd.Parameters.AddWithValue("@customeruuid", txtCustomer.Tag)
        End If
        s = "Select d.dono, d.douuid, c.comname, d.invoiceno, d.dodate, d.remark " &
            "From deliveryorder d " &
            "Left Join customer c On c.customeruuid = d.customeruuid " &
            "WHERE(d.companyid = '" & WELSALIX3x.companyid & "') and (d.offline is null or d.offline!=3) " &
            x
        s = s & " order by d.dono desc, d.dodate desc"
        ' The finished text goes through tsql_mysql.t_my_select before it is run.
        s = tsql_mysql.t_my_select(s)

        cmd.CommandText = s
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim dt As New DataTable
        ' DataTable.Load reads the whole result set from the reader before it is bound to the
        ' grid.
        dt.Load(dr)
        gcDOList.DataSource = dt
        gcDOList.RefreshDataSource()
        ' Every column starts hidden and out of the customization form, and only the five listed
        ' below are shown again. douuid stays hidden but remains in the row data for the open,
        ' delete and print handlers.
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gvDOList.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            column.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Select Case column.FieldName
                Case "dono"
                    column.Visible = True
                    column.Caption = "D.O. No"
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "dodate"
                    column.Visible = True
                    column.Caption = "Date"
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "comname"
                    column.Visible = True
                    column.Caption = "Customer"
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "invoiceno"
                    column.Visible = True
                    column.Caption = "Invoice No"
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "remark"
                    column.Visible = True
                    column.Caption = "Remark"
                    column.OptionsColumn.ShowInCustomizationForm = True

            End Select
        Next
        cmd.Connection.Close()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        ' GetFocusedRow returns Nothing when no row is focused, for example when the list is
        ' empty.
        Dim dr As DataRowView = gvDOList.GetFocusedRow

        If dr Is Nothing Then
            Exit Sub
        End If
        Dim douuid As String = dr("douuid").ToString
        Dim view As New frmDONew
        view.selectedDOuuid = douuid
        view.Show()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim dialogResult As DialogResult
        dialogResult = MessageBox.Show("Please confirm to delete delivery order?", "Confirmation", MessageBoxButtons.OKCancel)

        If dialogResult = DialogResult.OK Then
            ' The focused row is only checked after the user confirms.
            Dim dr As DataRowView = gvDOList.GetFocusedRow
            If dr Is Nothing Then
                Exit Sub
            End If

            Dim douuid As String = dr("douuid").ToString
            ' The database row is deleted first, then the grid row is removed locally without
            ' re-running populateDO.
            do_cls.deleteDO(douuid)
            MsgBox("Credit Note Deleted")
            gvDOList.DeleteRow(gvDOList.FocusedRowHandle)
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateDO()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
        populateDO()
    End Sub


    Private Sub PrintDeilveryOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDeilveryOrderToolStripMenuItem.Click
        ' The guard checks the selection count, but the order printed is the focused row's.
        If gvDOList.SelectedRowsCount <= 0 Then
            Exit Sub
        End If

        Dim layout As String = modGlobals.SettingLoc & "xreports\DeliveryOrderSingle.repx"
        If gvReportList.SelectedRowsCount > 0 Then
            ' The first selected report path overrides the default layout.
            layout = gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")
        End If

        Dim hlpObj As DataRow = gvDOList.GetFocusedDataRow()

        Dim douuid As String
        douuid = hlpObj.Item("douuid")

        Dim rptDB As New clsReportDB
        Dim rpt As DevExpress.XtraReports.UI.XtraReport = XtraReport.FromFile(layout, True)
        ' The report is bound to the chosen douuid; the remaining arguments are left empty.
        rptDB.setReportDataSource(rpt, douuid, "", Nothing, "")

        Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)

        ' Invoke the Preview form modally, and load the report document into it.
        printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
    End Sub

    ''' <summary>
    ''' Follows the same layout and douuid selection as the print menu, but hands them to the report
    ''' designer instead of a preview.
    ''' </summary>
    Private Sub LayoutSharedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If gvDOList.SelectedRowsCount <= 0 Then
            Exit Sub
        End If

        Dim layout As String = modGlobals.SettingLoc & "xreports\DeliveryOrderSingle.repx"
        If gvReportList.SelectedRowsCount > 0 Then
            layout = gvReportList.GetDataRow(gvReportList.GetSelectedRows(0))("xreports")
        End If

        Dim hlpObj As DataRow = gvDOList.GetFocusedDataRow()

        Dim douuid As String
        douuid = hlpObj.Item("douuid")

        ' Both values are set on the designer form before Show, so it can load the layout and its
        ' data when it opens.
        frmReportDesigner.autoLoadReport = layout
        frmReportDesigner.autoConnDetails = douuid
        frmReportDesigner.Show()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        frmAccInvoiceSetting.ShowDialog()
    End Sub

    Private Sub gvReportList_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvReportList.CustomDrawRowIndicator
        ' Only non-negative handles are data rows; handle 0 is numbered "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub
End Class
