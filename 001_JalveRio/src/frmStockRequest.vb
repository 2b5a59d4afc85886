' Lists stock requests for the current company between two picked dates, optionally narrowed by
' request number, and shows the item lines of whichever request row is clicked.
' populateStockRequest fills the list grid on load, on search and after the edit dialog closes,
' and the layout routines then restyle the columns that binding produced. Editing and issuing go
' ahead only for a request whose status reads exactly "Pending", and those actions first check the
' shared expired flag. The selected request's requestuuid is handed to other forms through their
' fields before their dialogs are shown, and printing passes it to the report preparer.
Imports System.Data.SqlClient
Imports ixlavel.classLayout
Imports DevExpress.XtraGrid.Views.Base
Imports ixlavel
Imports ixlavel.WelsalixOnline

Public Class frmStockRequest

    ''' <summary>
    ''' Edits the first selected request: its uuid is set on the dialog's selected_stockrequest
    ''' before ShowDialog, and the list is re-queried afterwards so changes show. Non-pending rows
    ''' get a warning instead, and any exception is swallowed.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub

        Try
            If gvStockRequestList.SelectedRowsCount > 0 Then
                ' The comparison is exact and case-sensitive, so a status such as "pending" or one
                ' with trailing spaces counts as not editable.
                If gvStockRequestList.GetDataRow(gvStockRequestList.GetSelectedRows(0))("status").ToString = "Pending" Then
                    frmStockRequestNew.selected_stockrequest.requestuuid = gvStockRequestList.GetDataRow(gvStockRequestList.GetSelectedRows(0))("requestuuid").ToString
                    frmStockRequestNew.ShowDialog()
                    populateStockRequest()
                Else
                    clsTopMostMessageBox.Show("", "Stock request cannot be edited", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub NewVendorBillToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorBillToolStripMenuItem.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub

        ' An empty requestuuid marks a new request and clears any uuid left on the shared dialog
        ' instance by an earlier Open.
        frmStockRequestNew.selected_stockrequest.requestuuid = ""
        frmStockRequestNew.ShowDialog()
        populateStockRequest()
    End Sub

    ''' <summary>
    ''' Columns are looked up by the field names of the DataTable built in populateStockRequest, so
    ''' a renamed field must be renamed here too, or Columns(...) returns Nothing and the next
    ''' assignment throws.
    ''' </summary>
    Private Sub layoutStockRequestNew()
        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        ' Editing is switched off, so clicks only select rows and trigger the detail load.
        gvStockRequestList.Columns.View.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseUp
        gvStockRequestList.Columns.View.OptionsBehavior.Editable = False

        col = gvStockRequestList.Columns("no")
        col.Caption = "No"
        col.Width = 50
        ' Fixing it left keeps the row counter visible while scrolling sideways, and blocking
        ' moves keeps it first.
        col.Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        col.OptionsColumn.AllowMove = False
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Kept in the table but hidden, and left out of the customization form, because the
        ' handlers read it from the data row to identify the request.
        col = gvStockRequestList.Columns("requestuuid")
        col.Caption = "requestuuid"
        col.Visible = False
        col.OptionsColumn.ShowInCustomizationForm = False

        col = gvStockRequestList.Columns("requestno")
        col.Caption = "Request No."
        col.Width = 80
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        col = gvStockRequestList.Columns("requestdate")
        col.Caption = "Request Date"
        col.Width = 100
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        col = gvStockRequestList.Columns("usercode")
        col.Caption = "Requested By"
        col.Width = 80
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        col = gvStockRequestList.Columns("locfrom")
        col.Caption = "From"
        col.Width = 80
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        col = gvStockRequestList.Columns("locto")
        col.Caption = "To"
        col.Width = 80
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        col = gvStockRequestList.Columns("status")
        col.Caption = "Status"
        col.Width = 80
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    ''' <summary>
    ''' Same pattern as the list layout, keyed to the field names of the table built in the
    ''' row-click handler.
    ''' </summary>
    Private Sub layoutStockRequestDtlNew()
        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        gvStockRequestDtl.Columns.View.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseUp
        gvStockRequestDtl.Columns.View.OptionsBehavior.Editable = False

        col = gvStockRequestDtl.Columns("no")
        col.Caption = "No"
        col.Width = 50
        col.Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        col.OptionsColumn.AllowMove = False
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        col = gvStockRequestDtl.Columns("itemcode")
        col.Caption = "Item"
        col.Width = 100
        col.Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        col = gvStockRequestDtl.Columns("itemqty")
        col.Caption = "Qty"
        col.Width = 50
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        col = gvStockRequestDtl.Columns("unitname")
        col.Caption = "Unit"
        col.Width = 80
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains


        col = gvStockRequestDtl.Columns("remark")
        col.Caption = "Remark"
        col.Width = 200
        col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    ''' <summary>
    ''' Re-queries from scratch on every call and binds a fresh DataTable, so the filter controls
    ''' alone decide what the list shows.
    ''' </summary>
    Private Sub populateStockRequest()
        Dim cmd As SqlCommand
        Dim sqlstr As String
        Dim dt As DataTable
        Dim reader As SqlDataReader
        Dim val() As String
        Dim i As Integer
        Dim wh As String

        cmd = getCmd()
        cmd.Connection.Open()


        ' Date bounds always apply; the request-number clause is appended only when the text box
        ' has text.
        wh = ""
        wh += " and s.requestdate >= @datefrom "
        wh += " and s.requestdate <= @dateto "

        If txtStockRequestNo.Text <> "" Then
            wh += " and s.requestno like @requestno "
        End If

        sqlstr = ""
        ' Left joins keep a request even when its location or admin row is missing; those fields
        ' come back null and show as empty text. Rows with offline '3' are dropped, while rows
        ' with a null offline are kept.
        sqlstr = "select s.requestuuid, s.requestno, s.requestdate, a.usercode, ilfrom.locname as locfrom, ilto.locname as locto, s.status from stockrequest s " + _
        "left join inventorylocation ilfrom on ilfrom.locuuid = s.fr_locuuid " + _
        "left join inventorylocation ilto on ilto.locuuid = s.to_locuuid " + _
        "left join admin a on a.admin_id = s.requestperson " + _
        "where s.companyid = @companyid " & wh & " and (s.offline != '3' or s.offline is null);"
        cmd.CommandText = sqlstr
        cmd.Parameters.Clear()
        ' The bounds span whole days: the same day in both pickers gives 00:00:00 to 23:59:59 of
        ' that day, so the pickers' time parts are ignored.
        cmd.Parameters.AddWithValue("@datefrom", dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
        cmd.Parameters.AddWithValue("@dateto", dtpTo.Value.ToString("yyyy-MM-dd 23:59:59"))
        ' Wrapped in % for a substring match, so typing 12 matches a number such as SR0120. It is
        ' added even when the box is blank, and in that case the SQL never references it.
        cmd.Parameters.AddWithValue("@requestno", "%" & txtStockRequestNo.Text & "%")
        ' A Nothing company id is sent as an empty string rather than as a null parameter.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        ' Every column holds text, and the first is a display counter rather than a database
        ' value.
        dt = New DataTable
        dt.Columns.Add("no")
        dt.Columns.Add("requestuuid")
        dt.Columns.Add("requestno")
        dt.Columns.Add("requestdate")
        dt.Columns.Add("usercode")
        dt.Columns.Add("locfrom")
        dt.Columns.Add("locto")
        dt.Columns.Add("status")


        reader = cmd.ExecuteReader

        i = 1
        Do While reader.Read
            ' i is turned into text for the string array. With three rows, No reads 1, 2, 3 in the
            ' order the reader returns them, since the query has no ORDER BY.
            val = {i, reader("requestuuid").ToString, reader("requestno").ToString, reader("requestdate").ToString, reader("usercode").ToString, reader("locfrom").ToString, reader("locto").ToString, reader("status").ToString}
            dt.Rows.Add(val)
            i += 1
        Loop

        gcStockRequestList.DataSource = dt.DefaultView
        gcStockRequestList.RefreshDataSource()

        gvStockRequestList.RefreshData()
        ' The auto-filter row, with the Contains conditions set in the layout, lets users narrow
        ' the rows further without a new query.
        gvStockRequestList.OptionsView.ShowAutoFilterRow = True
        layoutStockRequestNew()

        reader.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub

        frmStockSetting.ShowDialog()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateStockRequest()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()
    End Sub

    ''' <summary>
    ''' Resets only the filter controls; the grid keeps its rows until the next search.
    ''' </summary>
    Private Sub clear()
        txtStockRequestNo.Text = ""
        dtpFrom.Value = Date.Now
        dtpTo.Value = Date.Now
    End Sub

    ''' <summary>
    ''' Loads the lines of the clicked row using e.RowHandle rather than the selection. Negative
    ''' handles, such as the auto-filter row, are skipped.
    ''' </summary>
    Private Sub gvStockRequestList_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles gvStockRequestList.RowCellClick
        If gvStockRequestList.SelectedRowsCount > 0 And e.RowHandle >= 0 Then
            Dim cmd As SqlCommand
            Dim sqlstr As String
            Dim dt As DataTable
            Dim reader As SqlDataReader
            Dim val() As String
            Dim i As Integer

            cmd = getCmd()
            cmd.Connection.Open()

            sqlstr = ""
            ' Applies the same offline filter as the list query. Lines whose item or unit row is
            ' missing still appear, with an empty code or unit.
            sqlstr = "select i.itemcode, itemqty, u.unitname, s.remark from stockrequestdtl s left join inventoryitem i on i.itemuuid = s.itemuuid left join unit u on u.unituuid = s.qtyunituuid where requestuuid = @requestuuid and (s.offline != '3' or s.offline is null);"
            cmd.CommandText = sqlstr
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@requestuuid", gvStockRequestList.GetDataRow(e.RowHandle)("requestuuid").ToString)

            dt = New DataTable
            dt.Columns.Add("no")
            dt.Columns.Add("itemcode")
            dt.Columns.Add("itemqty")
            dt.Columns.Add("unitname")
            dt.Columns.Add("remark")


            reader = cmd.ExecuteReader

            i = 1
            Do While reader.Read
                val = {i, reader("itemcode").ToString, reader("itemqty").ToString, reader("unitname").ToString, reader("remark").ToString}
                dt.Rows.Add(val)
                i += 1
            Loop

            gcStockRequestDtl.DataSource = dt.DefaultView
            gcStockRequestDtl.RefreshDataSource()

            gvStockRequestDtl.RefreshData()
            layoutStockRequestDtlNew()

            reader.Close()
            cmd.Connection.Close()
        End If

    End Sub

    Private Sub frmStockRequest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        populateStockRequest()
    End Sub

    ''' <summary>
    ''' Builds report text for the first selected request and gives it to both the printer object
    ''' and the preview form. The preview control is pointed at the printer's document before the
    ''' dialog opens, and any failure is swallowed, so nothing appears.
    ''' </summary>
    Private Sub tsBtnPrint_Click(sender As Object, e As EventArgs) Handles tsBtnPrint.Click
        Try
            If gvStockRequestList.SelectedRowsCount > 0 Then
                Dim reportPrinter As clsReportPrinter3x
                Dim dataToPrint As String = ""

                reportPrinter = New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)

                dataToPrint = ""
                dataToPrint = reportprinter_dll.prepareStockRequest(ixlavel.clsReportPrinter.rptType_selection.StockRequest, gvStockRequestList.GetDataRow(gvStockRequestList.GetSelectedRows(0))("requestuuid").ToString)
                reportPrinter.g_dataToPrint = dataToPrint
                frmReportPreview.g_dataToPrint = reportPrinter.g_dataToPrint
                frmReportPreview.prtPreview.Document = reportPrinter.printDoc

                reportPrinter.print_preview()
                frmReportPreview.ShowDialog()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the issue dialog only for a pending request whose source location matches the current
    ''' location.
    ''' </summary>
    Private Sub btnStockIssue_Click(sender As Object, e As EventArgs) Handles btnStockIssue.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub

        Try
            If gvStockRequestList.SelectedRowsCount > 0 Then
                If gvStockRequestList.GetDataRow(gvStockRequestList.GetSelectedRows(0))("status").ToString = "Pending" Then
                    Dim selected_stockRequestuuid As String = gvStockRequestList.GetDataRow(gvStockRequestList.GetSelectedRows(0))("requestuuid").ToString
                    Dim cmd As SqlCommand
                    Dim sqlstr As String
                    Dim requestFrLocuuid As String

                    cmd = getCmd()
                    cmd.Connection.Open()
                    ' fr_locuuid is read from the database because the grid holds only the
                    ' location name, not its uuid.
                    sqlstr = "select fr_locuuid from stockrequest where requestuuid = @requestuuid;"
                    cmd.CommandText = sqlstr
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@requestuuid", selected_stockRequestuuid)
                    requestFrLocuuid = ""
                    ' If the lookup throws, requestFrLocuuid keeps the value set just above and
                    ' the location check below still runs.
                    Try
                        requestFrLocuuid = cmd.ExecuteScalar
                    Catch ex As Exception

                    End Try

                    cmd.Connection.Close()

                    ' On a mismatch the handler stops here, and the message names the grid's
                    ' locfrom location.
                    If WELSALIX3x.locuuid <> requestFrLocuuid Then
                        clsTopMostMessageBox.Show("", "Only location " & gvStockRequestList.GetDataRow(gvStockRequestList.GetSelectedRows(0))("locfrom").ToString & " may issue this stock receive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    ' The uuid is set on the issue dialog's field before it is shown. Unlike Open,
                    ' the list is not re-queried after this dialog closes.
                    frmStockIssueNew.selected_stockRequestuuid = selected_stockRequestuuid
                    frmStockIssueNew.ShowDialog()
                Else
                    clsTopMostMessageBox.Show("", "Please choose a pending stock request", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Previews the whole list grid as displayed, client-side filters included. The selection check
    ''' only requires that some row be selected.
    ''' </summary>
    Private Sub btnPrintList_Click(sender As Object, e As EventArgs) Handles btnPrintList.Click
        If gvStockRequestList.SelectedRowsCount > 0 Then
            gvStockRequestList.ShowPrintPreview()
        End If
    End Sub
End Class
