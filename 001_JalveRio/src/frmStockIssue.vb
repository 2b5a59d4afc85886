' Lists the current company's stock issues in a master grid, filtered by a date range and an
' optional issue number. Clicking a row loads that issue's lines into a second grid. Opening,
' creating and receiving an issue all go through the frmStockIssueNew default instance: each
' handler sets its shared issue id, stock request id or receive flag, shows it modally, then
' re-runs populateStockIssue so the list shows any changes. Each query opens the connection from
' getCmd, fills a DataTable with a running row number, binds it and then applies the column
' layout. The edit, new, setting and receive actions stop early when expired is set.
Imports ixlavel
Imports ixlavel.WelsalixOnline

Public Class frmStockIssue
    ''' <summary>
    ''' Edits the first selected issue by passing its issueuuid to frmStockIssueNew before showing
    ''' it.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        Try
            ' Both a selected row and an issueuuid value are required. Otherwise the warning below
            ' is shown and nothing opens.
            If gvStockIssueList.SelectedRowsCount > 0 And Not IsNothing(gvStockIssueList.GetDataRow(gvStockIssueList.GetSelectedRows(0))("issueuuid")) Then
                frmStockIssueNew.selected_stockIssue.issueuuid = gvStockIssueList.GetDataRow(gvStockIssueList.GetSelectedRows(0))("issueuuid").ToString()
                frmStockIssueNew.ShowDialog()
                ' Runs after the modal dialog closes, so the list picks up whatever was saved in
                ' it.
                populateStockIssue()
            Else
                clsTopMostMessageBox.Show("", "Stock issue cannot be edited", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub NewVendorBillToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorBillToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        ' Blanks both ids shared with frmStockIssueNew so that no previously opened issue or stock
        ' request carries over into the new one.
        frmStockIssueNew.selected_stockIssue.issueuuid = ""
        frmStockIssueNew.selected_stockRequestuuid = ""
        frmStockIssueNew.ShowDialog()
        populateStockIssue()
    End Sub

    ''' <summary>
    ''' Sets captions, widths and filter conditions by field name. The columns must already exist,
    ''' so this runs only after the DataTable is bound.
    ''' </summary>
    Private Sub layoutStockIssueNew()
        'Grid layout
        gvStockIssueList.Columns.View.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseUp
        ' The list is read-only. Changes are made only through frmStockIssueNew.
        gvStockIssueList.Columns.View.OptionsBehavior.Editable = False

        gvStockIssueList.Columns("no").Caption = "No"
        gvStockIssueList.Columns("no").Width = 50
        ' Pinning the row number to the left and blocking moves keeps it as the first column while
        ' scrolling horizontally.
        gvStockIssueList.Columns("no").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        gvStockIssueList.Columns("no").OptionsColumn.AllowMove = False
        gvStockIssueList.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' issueuuid stays in the data so the handlers can read it from the selected row, but it is
        ' hidden from users and from the column chooser.
        gvStockIssueList.Columns("issueuuid").Caption = "issueuuid"
        gvStockIssueList.Columns("issueuuid").Visible = False
        gvStockIssueList.Columns("issueuuid").OptionsColumn.ShowInCustomizationForm = False

        gvStockIssueList.Columns("issueno").Caption = "Issue No."
        gvStockIssueList.Columns("issueno").Width = 80
        gvStockIssueList.Columns("issueno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueList.Columns("issuedate").Caption = "Issue Date"
        gvStockIssueList.Columns("issuedate").Width = 100
        gvStockIssueList.Columns("issuedate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueList.Columns("usercode").Caption = "Issued By"
        gvStockIssueList.Columns("usercode").Width = 80
        gvStockIssueList.Columns("usercode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueList.Columns("locfrom").Caption = "From"
        gvStockIssueList.Columns("locfrom").Width = 80
        gvStockIssueList.Columns("locfrom").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueList.Columns("locto").Caption = "To"
        gvStockIssueList.Columns("locto").Width = 80
        gvStockIssueList.Columns("locto").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueList.Columns("status").Caption = "Status"
        gvStockIssueList.Columns("status").Width = 80
        gvStockIssueList.Columns("status").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub
    ''' <summary>
    ''' Lays out the detail grid in the same way as the list. It is called after each detail load.
    ''' </summary>
    Private Sub layoutStockIssueDtlNew()
        'Grid layout
        gvStockIssueDtl.Columns.View.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseUp
        gvStockIssueDtl.Columns.View.OptionsBehavior.Editable = False

        gvStockIssueDtl.Columns("no").Caption = "No"
        gvStockIssueDtl.Columns("no").Width = 50
        gvStockIssueDtl.Columns("no").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        gvStockIssueDtl.Columns("no").OptionsColumn.AllowMove = False
        gvStockIssueDtl.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueDtl.Columns("itemcode").Caption = "Item"
        gvStockIssueDtl.Columns("itemcode").Width = 100
        gvStockIssueDtl.Columns("itemcode").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        gvStockIssueDtl.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueDtl.Columns("itemqty").Caption = "Qty"
        gvStockIssueDtl.Columns("itemqty").Width = 50
        gvStockIssueDtl.Columns("itemqty").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueDtl.Columns("unitname").Caption = "Unit"
        gvStockIssueDtl.Columns("unitname").Width = 80
        gvStockIssueDtl.Columns("unitname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The issuedtluuid column is captioned "Serial" because the click handler fills it with
        ' serial text rather than the line's uuid.
        gvStockIssueDtl.Columns("issuedtluuid").Caption = "Serial"
        gvStockIssueDtl.Columns("issuedtluuid").Width = 200
        gvStockIssueDtl.Columns("issuedtluuid").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvStockIssueDtl.Columns("remark").Caption = "Remark"
        gvStockIssueDtl.Columns("remark").Width = 200
        gvStockIssueDtl.Columns("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub
    ''' <summary>
    ''' Rebuilds the list from the current filter controls. The form load and Search call it, and so
    ''' does each dialog action when it finishes.
    ''' </summary>
    Private Sub populateStockIssue()
        Dim dbCommand = getCmd(), SQL As String
        Dim filter As String
        Dim dbDR As SqlClient.SqlDataReader

        'execute sql command
        dbCommand.Connection.Open()

        ' The date bounds are always applied. The issue-number condition is added only when the
        ' text box is non-empty, and its parameter is added under the same test so that the SQL
        ' and the parameters match.
        filter = ""
        filter += " and s.issuedate >= @datefrom "
        filter += " and s.issuedate <= @dateto "
        If txtStockIssueNo.Text <> "" Then
            ' This is a substring match: typing "12" finds issue numbers such as "SI-0125" or
            ' "1200".
            filter += " and s.issueno like '%' + @issueno + '%' "
        End If
        SQL = ""
        ' Left joins keep issues whose location or user has no match, which then show blank names.
        ' Rows with offline = '3' are excluded, while rows with a null offline value stay.
        SQL = "select s.issueuuid, s.issueno, s.issuedate, a.usercode, ilfrom.locname as locfrom, ilto.locname as locto, s.status" &
            " from stockissue s" &
            " left join inventorylocation ilfrom on ilfrom.locuuid = s.fr_locuuid" &
            " left join inventorylocation ilto on ilto.locuuid = s.to_locuuid" &
            " left join admin a on a.admin_id = s.issueperson" &
            " where s.companyid = @companyid " & filter & " and (s.offline != '3' or s.offline is null);"
        dbCommand.CommandText = SQL
        ' A missing company id is sent as an empty string.
        dbCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        ' The start is padded to 00:00:00 and the end to 23:59:59, so choosing the same day in
        ' both pickers lists every issue from that whole day.
        dbCommand.Parameters.AddWithValue("@datefrom", dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
        dbCommand.Parameters.AddWithValue("@dateto", dtpTo.Value.ToString("yyyy-MM-dd 23:59:59"))
        If txtStockIssueNo.Text <> "" Then
            dbCommand.Parameters.AddWithValue("@issueno", txtStockIssueNo.Text)
        End If

        Dim dt As New DataTable
        Dim r() As String, no As Integer, row As String()

        dt.Columns.Add("no")
        dt.Columns.Add("issueuuid")
        dt.Columns.Add("issueno")
        dt.Columns.Add("issuedate")
        dt.Columns.Add("usercode")
        dt.Columns.Add("locfrom")
        dt.Columns.Add("locto")
        dt.Columns.Add("status")

        'Starting generate list
        dbDR = dbCommand.ExecuteReader
        ' The numbering is display-only: the first row read gets 1, the third gets 3, in the order
        ' the reader returns them.
        no = 1
        While dbDR.Read
            row = {no, dbDR("issueuuid").ToString, dbDR("issueno").ToString, dbDR("issuedate").ToString,
                   dbDR("usercode").ToString, dbDR("locfrom").ToString, dbDR("locto").ToString, dbDR("status").ToString}
            r = row
            dt.Rows.Add(r)
            no += 1
        End While

        ' Binding the DefaultView lets the grid's auto-filter row narrow the shown rows without
        ' another query.
        gcStockIssueList.DataSource = dt.DefaultView
        gcStockIssueList.RefreshDataSource()
        gvStockIssueList.RefreshData()

        gvStockIssueList.OptionsView.ShowAutoFilterRow = True


        ' The layout is applied after every rebind because the columns are regenerated from the
        ' new DataTable.
        layoutStockIssueNew()

        dbDR.Close()
        dbCommand.Connection.Close()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        frmStockSetting.ShowDialog()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateStockIssue()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
    End Sub

    ''' <summary>
    ''' Resets the filters to today only. The grid keeps its rows until Search or another action
    ''' calls populateStockIssue.
    ''' </summary>
    Private Sub clear()
        txtStockIssueNo.Text = ""
        dtpFrom.Value = Date.Now
        dtpTo.Value = Date.Now

    End Sub

    ''' <summary>
    ''' Loads the clicked issue's lines into the detail grid.
    ''' </summary>
    Private Sub gvStockIssueList_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles gvStockIssueList.RowCellClick
        ' Negative row handles, such as the auto-filter row, are skipped, so only real data rows
        ' trigger a detail query.
        If gvStockIssueList.SelectedRowsCount > 0 And e.RowHandle >= 0 Then
            Dim dbCommand = getCmd(), SQL As String
            Dim dbDR As SqlClient.SqlDataReader

            dbCommand.Connection.Open()

            ' clsStock is built from the shared WELSALIX3x and db_conn values and is used per line
            ' to read the serial text.
            Dim stock As New clsStock(WELSALIX3x, db_conn)
            'Fetch Stock Issue Dtl
            SQL = ""
            ' The detail rows are matched on the clicked row's issueuuid and use the same offline
            ' exclusion as the list.
            SQL = "select i.itemcode, itemqty, u.unitname, s.remark, s.issuedtluuid from stockissuedtl s left join inventoryitem i on i.itemuuid = s.itemuuid left join unit u on u.unituuid = s.qtyunituuid where issueuuid = @issueuuid and (s.offline != '3' or s.offline is null);"
            dbCommand.CommandText = SQL
            dbCommand.Parameters.AddWithValue("@issueuuid", gvStockIssueList.GetDataRow(e.RowHandle).Item("issueuuid").ToString)

            Dim dt As New DataTable
            Dim r() As String, no As Integer, row As String()

            dt.Columns.Add("no")
            dt.Columns.Add("itemcode")
            dt.Columns.Add("itemqty")
            dt.Columns.Add("unitname")
            dt.Columns.Add("issuedtluuid")
            dt.Columns.Add("remark")

            'Starting generate list
            dbDR = dbCommand.ExecuteReader
            no = 1
            While dbDR.Read
                ' Element 1 of the returned array goes into the Serial column. This makes one
                ' extra call for each detail line read.
                Dim serial As String() = stock.getStockIssueDtlMatrix(dbDR.Item("issuedtluuid").ToString)
                row = {no, dbDR("itemcode").ToString, dbDR("itemqty").ToString,
                       dbDR("unitname").ToString, serial(1), dbDR("remark").ToString}
                r = row
                dt.Rows.Add(r)
                no += 1
            End While

            gcStockIssueDtl.DataSource = dt.DefaultView
            gcStockIssueDtl.RefreshDataSource()
            gvStockIssueDtl.RefreshData()

            layoutStockIssueDtlNew()
            dbDR.Close()
            dbCommand.Connection.Close()
        End If

    End Sub

    Private Sub frmStockIssue_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        populateStockIssue()
    End Sub

    ''' <summary>
    ''' Prints the first selected issue. There is no expired check here.
    ''' </summary>
    Private Sub tsBtnPrint_Click(sender As Object, e As EventArgs) Handles tsBtnPrint.Click
        Try
            If gvStockIssueList.SelectedRowsCount > 0 Then
                Dim RPSet As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                Dim data As String = ""
                '1.prepare printing
                data = reportprinter_dll.prepareStockIssue(clsReportPrinter.rptType_selection.stockIssue, gvStockIssueList.GetDataRow(gvStockIssueList.GetSelectedRows(0))("issueuuid").ToString)
                RPSet.g_dataToPrint = data
                frmReportPreview.g_dataToPrint = RPSet.g_dataToPrint
                frmReportPreview.prtPreview.Document = RPSet.printDoc
                ' The print document is attached to the preview control before print_preview runs
                ' and before the dialog is shown.
                RPSet.print_preview()
                frmReportPreview.ShowDialog()
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Receives a pending issue into the current location.
    ''' </summary>
    Private Sub btnReceive_Click(sender As Object, e As EventArgs) Handles btnReceive.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        Try
            If gvStockIssueList.SelectedRowsCount > 0 Then
                ' Only an exact "Pending" status goes on. Any other status gets the
                ' cannot-be-received warning.
                If gvStockIssueList.GetDataRow(gvStockIssueList.GetSelectedRows(0))("status").ToString = "Pending" Then
                    Dim SQL As String, issueuuid As String = gvStockIssueList.GetDataRow(gvStockIssueList.GetSelectedRows(0))("issueuuid").ToString, issuelocuuid As String = ""
                    Dim dbCommand = getCmd()

                    dbCommand.Connection.Open()
                    'get to locuuid from stockissue
                    SQL = "select to_locuuid from stockissue where issueuuid = @issueuuid;"
                    dbCommand.CommandText = SQL
                    dbCommand.Parameters.AddWithValue("@issueuuid", issueuuid)
                    Try
                        ' The destination location is re-read from the database rather than from
                        ' the grid, which shows only the location name.
                        issuelocuuid = dbCommand.ExecuteScalar
                    Catch ex As Exception
                    End Try
                    dbCommand.Connection.Close()

                    ' Receiving is refused unless WELSALIX3x.locuuid equals the issue's
                    ' destination id. The message names the destination by its grid text.
                    If WELSALIX3x.locuuid <> issuelocuuid Then
                        clsTopMostMessageBox.Show("", "Only location " & gvStockIssueList.GetDataRow(gvStockIssueList.GetSelectedRows(0))("locto").ToString & " may receive this stock issue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If

                    frmStockIssueNew.selected_stockIssue.issueuuid = issueuuid
                    ' The receive flag is set only for this dialog call.
                    frmStockIssueNew.receive = True
                    frmStockIssueNew.ShowDialog()
                    ' The flag is reset after the dialog closes, so later opens from btnOpen or
                    ' the new-issue menu run in normal mode.
                    frmStockIssueNew.receive = False
                    populateStockIssue()
                Else
                    clsTopMostMessageBox.Show("", "Stock issue cannot be received", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows a print preview of the list grid as currently displayed, but only when a row is
    ''' selected.
    ''' </summary>
    Private Sub btnPrintList_Click(sender As Object, e As EventArgs) Handles btnPrintList.Click
        If gvStockIssueList.SelectedRowsCount > 0 Then
            gvStockIssueList.ShowPrintPreview()
        End If
    End Sub

End Class
