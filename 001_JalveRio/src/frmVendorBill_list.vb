' Lists vendor bills in a read-only DevExpress grid and lets the user open, create, delete, print
' or trace a bill into the general ledger. The list can be filtered by payment status, an overdue
' option and an optional invoice-date range. populateVendorBill builds the SQL from those
' controls, loads a DataTable and sets which columns show; search, open and new all call it again
' so the grid reflects changes. Window state and size are read from frm_setting on load and
' written back on closing, keyed by the form name. Deletion acts on selectedBilluuid and is
' allowed only when isVendorBillTransacted returns False.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI.ReportPrintTool
Imports PX_DB = ixlavel.DB
Imports DBString = ixlavel.tsql_mysql
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports ixlavel
Imports ixlavel.WelsalixOnline
Public Class frmVendorBill_list
    ''' <summary>
    ''' Bill key the delete command acts on, instead of the grid's focused row; when it is Nothing
    ''' or empty, VB string comparison treats it as "" and delete asks for a selection.
    ''' </summary>
    Public selectedBilluuid As String
    ''' <summary>
    ''' Created once per form from db_conn and WELSALIX3x, and used only by the delete command.
    ''' </summary>
    Dim vendorBill_cls As New clsVendorBill(db_conn, WELSALIX3x)
    Private Sub populateVendorBill()

        Dim com As SqlClient.SqlCommand = getCmd()
        com.Connection.Open()

        'sql filter
        Dim filter As String = ""
        ' Each clause starts with " and " so it attaches to the fixed where clause; e.g. total 100
        ' with paid 40 matches Partial Payment, paid 0 matches Not Paid, paid 120 matches Over
        ' Paid, and any other text adds no payment clause.
        If cboPayment.Text = "Fully Paid" Then
            filter += " and vb.totalamount=vb.paidamount "
        End If
        If cboPayment.Text = "Not Paid" Then
            filter += " and vb.paidamount = 0 "
        End If
        If cboPayment.Text = "Partial Payment" Then
            filter += " and (vb.paidamount > 0 and vb.paidamount < vb.totalamount) "
        End If
        If cboPayment.Text = "Over Paid" Then
            filter += " and vb.totalamount<vb.paidamount "
        End If

        ' Midnight of today, so "Payment Overdue" keeps bills whose due date is at or after the
        ' start of the current day.
        Dim datenow As String = Date.Now.ToString("yyyy-MM-dd 00:00:00")
        If cboAged.Text = "Payment Overdue" Then
            filter += " and vb.duedate >='" & datenow & "'"
        End If

        ' Each bound works alone; the start is taken at 00:00:00 and the end at 23:59:59, so
        ' picking the same day in both keeps that whole day's invoices.
        If chkDueFr.Checked Then
            filter += " and vb.invoicedate >='" + dtpduefr.Value.ToString("yyyy-MM-dd 00:00:00") + "'"
        End If

        If chkDueTo.Checked Then
            filter += " and vb.invoicedate <='" + dtpdueto.Value.ToString("yyyy-MM-dd 23:59:59") + "'"
        End If

        ' Rows count as removed when datedelete holds a date on or after the cutoff or offline is
        ' 3, while null in either column keeps the row; CONVERT style 20 turns the dates into
        ' yyyy-mm-dd hh:mi:ss text for the grid.
        com.CommandText = "Select vb.billuuid, vb.pino, v.vendorcode, vb.invoiceno, CONVERT(nvarchar(50), vb.invoicedate, 20) as invoicedate, vb.description, CONVERT(nvarchar(50), vb.duedate, 20) as duedate, vb.totalamount, vb.paidamount " + _
                "From vendorbill vb Left Join vendor v On vb.vendoruuid = v.vendor_uuid where (vb.datedelete<'2010-01-01' or vb.datedelete is null) and (vb.offline <> 3 or vb.offline is null) " & filter & "order by vb.invoicedate desc;"
        com.CommandText = DBString.t_my_select(com.CommandText)

        Dim da As SqlClient.SqlDataReader = com.ExecuteReader
        Dim dt As New DataTable

        dt.Load(da)

        gcVendorBill.DataSource = dt
        gvVendorBill.OptionsBehavior.Editable = False

        ' Every column is hidden first and only the listed ones are shown again, so billuuid and
        ' duedate stay in each row for the open, print and ledger actions without being displayed.
        For Each col As GridColumn In gvVendorBill.Columns
            col.Visible = False
            col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            Select Case col.FieldName
                Case "pino"
                    col.Caption = "P.I No"
                    col.Visible = True
                Case "vendorcode"
                    col.Caption = "Vendor Code"
                    col.Visible = True
                Case "invoiceno"
                    col.Caption = "Purc Inv No"
                    col.Visible = True
                Case "invoicedate"
                    col.Caption = "Invoice Date"
                    col.Visible = True
                Case "description"
                    col.Caption = "Description"
                    col.Visible = True
                Case "totalamount"
                    col.Caption = "Total"
                    col.Visible = True
                    ' Clearing before adding stops each refresh from stacking another sum footer
                    ' on the same column.
                    col.Summary.Clear()
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totalamount", "{0:n}")
                Case "paidamount"
                    col.Caption = "Paid"
                    col.Visible = True
                    col.Summary.Clear()
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "paidamount", "{0:n}")
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Saves window state, size and splitter position, updating the form's frm_setting row when one
    ''' exists and inserting it otherwise.
    ''' </summary>
    Private Sub frmVendorBill_list_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim com As SqlClient.SqlCommand

        com = DB.getlzcmd
        com.Connection.Open()

        Dim frmname As String = "frmVendorBill_list"
        com.CommandText = "Select windows_state from frm_setting where frm_name='" & frmname & "'"
        Dim dr As SqlClient.SqlDataReader = com.ExecuteReader
        ' The read only tests whether a settings row exists; the reader has to be closed before
        ' the same command and connection can run the write.
        If dr.Read Then
            Dim window_state As Integer = dr("windows_state")
            dr.Close()
            ' WindowState is stored as its numeric enum value, which the load handler reads back
            ' into an Integer and assigns directly.
            com.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frmname & "'"
            com.ExecuteNonQuery()

        Else
            dr.Close()
            com.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & frmname & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & SplitContainer1.SplitterDistance.ToString & "')"
            com.ExecuteNonQuery()
        End If

        com.Connection.Close()
    End Sub

    ''' <summary>
    ''' Restores saved state and size before filling the vendor lookup and the grid, so the first
    ''' list is built with the default filter controls.
    ''' </summary>
    Private Sub frmVendorBill_list_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        Dim com As SqlClient.SqlCommand
        com = DB.getlzcmd
        com.Connection.Open()

        Dim frmname As String = "frmVendorBill_list"
        com.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frmname & "'"
        Dim dr As SqlClient.SqlDataReader = com.ExecuteReader
        Dim window_state As Integer
        If dr.Read Then
            window_state = dr("windows_state")
            Me.WindowState = window_state
            Me.Width = dr("frm_width")
            Me.Height = dr("frm_height")

        End If
        dr.Close()
        com.Connection.Close()


        ' Built from the settings location and the server details in WELSALIXAdmin3x, then used to
        ' fill the leVendorCode lookup.
        Dim cls_acc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        cls_acc.populateVendor(leVendorCode, "")
        populateVendorBill()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Dim row As DataRow = gvVendorBill.GetFocusedDataRow
        If row IsNot Nothing Then
            Dim vbuuid As String = row("billuuid").ToString
            ' The editor is chosen by pino: a blank value, including DBNull (whose ToString is
            ' ""), opens frmAccNewAPInvoice, and anything else opens frmVendorBill_new; both
            ' receive the key through their shared currentVendorBilluuid.
            If row("pino").ToString = "" Then
                frmAccNewAPInvoice.currentVendorBilluuid = vbuuid
                frmAccNewAPInvoice.ShowDialog()
            Else
                frmVendorBill_new.currentVendorBilluuid = vbuuid
                frmVendorBill_new.ShowDialog()
            End If
            ' Both editors are modal, so this refresh runs only after the editor closes and shows
            ' any changes made there.
            populateVendorBill()
        End If

    End Sub

    Private Sub NewVendorBillToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorBillToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            ' The key is cleared before showing, so the shared default instance does not carry
            ' over a bill opened earlier.
            frmVendorBill_new.currentVendorBilluuid = ""
            frmVendorBill_new.ShowDialog()

            populateVendorBill()

        End If

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateVendorBill()
    End Sub

    Private Sub DeleteVendorBillToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteVendorBillToolStripMenuItem.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            If selectedBilluuid = "" Then
                MsgBox("Please select a vendor bill.")
            Else
                Dim myresult As MsgBoxResult = MsgBox("Please confirm if you want to delete the vendor bill.", MsgBoxStyle.YesNo)
                If myresult = MsgBoxResult.Yes Then

                    If Not isVendorBillTransacted(selectedBilluuid) Then

                        Dim com As SqlClient.SqlCommand = getCmd()
                        com.Connection.Open()
                        ' After the header is deleted, its detail rows get offline 3, the same
                        ' value the list query treats as removed.
                        vendorBill_cls.deleteVendorBill(selectedBilluuid)

                        Dim sql As String = ""

                        sql = "update vendorbilldetail set offline = '3' where billuuid = @billuuid;"
                        com.CommandText = sql
                        com.Parameters.AddWithValue("@billuuid", selectedBilluuid)
                        com.ExecuteNonQuery()

                        com.Connection.Close()
                        MsgBox("Vendor bill deleted successfully")

                    Else
                        MsgBox("Vendor bill transacted/synced cannot be deleted")
                    End If

                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Returns True, blocking deletion, when the header's offline value is not 1 or when any detail
    ''' row has offline other than 3; e.g. a header at 1 with two detail rows at 1 gives a count of
    ''' 2 and counts as transacted.
    ''' </summary>
    Private Function isVendorBillTransacted(ByVal selectedBilluuid As String) As Boolean
        Dim notOffline As Boolean = False
        Dim com As SqlClient.SqlCommand = getCmd()
        com.Connection.Open()

        Dim sql As String = ""

        'check vendor bill table status
        sql = "select offline from vendorbill where billuuid = @billuuid ;"
        com.CommandText = sql
        ' Falls back to "" so the parameter always carries a value even when the key is Nothing.
        com.Parameters.AddWithValue("@billuuid", If(selectedBilluuid, ""))

        Dim result As Integer = Val(com.ExecuteScalar)

        If result <> 1 Then
            notOffline = True
        End If

        'check vendor bill detail table
        If Not notOffline Then
            sql = "select count(billuuid) from vendorbilldetail where billuuid = @billuuid and offline <> 3;"
            com.CommandText = sql

            Dim countDetailRecord As Integer = 0

            ' When the count query fails, the count stays 0 and only the header check decides the
            ' result.
            Try
                countDetailRecord = com.ExecuteScalar
            Catch ex As Exception

            End Try
            If countDetailRecord > 0 Then
                notOffline = True
            End If
        End If

        com.Connection.Close()


        Return notOffline
    End Function
    ''' <summary>
    ''' Shows a 1-based row number in the indicator; negative handles, used by group rows and the
    ''' new-item row, keep their default text.
    ''' </summary>
    Private Sub gvVendorBill_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvVendorBill.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads the single-bill layout from SettingLoc and limits its data to the first selected row's
    ''' billuuid through a clause on alias v.
    ''' </summary>
    Private Sub PrintInvoiceToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PrintInvoiceToolStripMenuItem1.Click
        If gvVendorBill.SelectedRowsCount > 0 Then
            Dim xrep As New clsReportDB
            Dim rep As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\vendorBillSingle.repx", True)

            xrep.setReportDataSource(rep, " and v.billuuid = '" & gvVendorBill.GetDataRow(gvVendorBill.GetSelectedRows()(0))("billuuid").ToString & "'", "", Nothing, "")

            Dim Printtool As New DevExpress.XtraReports.UI.ReportPrintTool(rep)
            Printtool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        End If
    End Sub

    Private Sub EditPrintLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditPrintLayoutToolStripMenuItem.Click
        If gvVendorBill.SelectedRowsCount > 0 Then
            ' Hands the designer the same layout file and bill clause that printing uses, so the
            ' edited layout previews with real data.
            frmReportDesigner.autoLoadReport = SettingLoc & "xreports\vendorbillSingle.repx"
            frmReportDesigner.autoConnDetails = " and v.billuuid = '" & gvVendorBill.GetDataRow(gvVendorBill.GetSelectedRows()(0))("billuuid").ToString & "'"
            frmReportDesigner.Show()
        Else
            clsTopMostMessageBox.Show("", "Please select/create a vendor bill.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh context menu on each right-click with a single Ledger item wired to xm.
    ''' </summary>
    Private Sub gcVendorBill_MouseClick(sender As Object, e As MouseEventArgs) Handles gcVendorBill.MouseClick
        If e.Button = MouseButtons.Right Then
            Dim m As New ContextMenuStrip
            Dim item As ToolStripItem
            item = m.Items.Add("Ledger")
            item.Tag = "Ledger"
            AddHandler item.Click, AddressOf xm
            m.Show(gcVendorBill, e.X, e.Y)
        End If
    End Sub
    Private Sub xm(ByVal sender As System.Object, ByVal e As System.EventArgs)

        vendorInvoiceLedger()

    End Sub
    ''' <summary>
    ''' Uses the focused row, not necessarily the one under the cursor, and opens the general ledger
    ''' with its reference set to that bill's billuuid before searching.
    ''' </summary>
    Private Sub vendorInvoiceLedger()

        Dim vendorBillrow As DataRowView = gvVendorBill.GetFocusedRow
        Dim vuuid As String = vendorBillrow("billuuid")

        Dim frm As New frmGeneralLedger
        frm.leRef.EditValue = vuuid
        frm.searchGL("")
        frm.Show()

    End Sub

    ''' <summary>
    ''' Opens a new, non-modal invoice form, so the grid is not refreshed when that form closes.
    ''' </summary>
    Private Sub tsNewAPInvoice_Click(sender As Object, e As EventArgs) Handles tsNewAPInvoice.Click
        Dim frm As New frmAccNewAPInvoice
        frm.Show()
    End Sub
End Class
