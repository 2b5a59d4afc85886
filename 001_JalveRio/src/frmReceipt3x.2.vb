' Sets up and tears down the receipt list window. On load it checks the license dongle, restores
' the saved window size and sets up the date pickers and lookups. It loads the admin list and a
' sorted item list into the shared sysDS, applies the user's permissions and makes sure the
' receipt tables exist in Welsalix3xDataSet. On close it keeps the chosen date range in env, saves
' the window geometry to user settings and disposes the form.
#Region "Imports"
Imports ixlavel.Sessions.Common
Imports ixlavel.Sessions.WELSALIX
Imports ixlavel.Common
Imports ixlavel.Containers.Main
Imports ixlavel.WelsalixOnline
#End Region

Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form


#Region "Form"

#Region "Event - Load"

    Private Sub frmReceipt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The date range is copied to env before Dispose, so it stays readable after the form is
        ' gone.
        env.receiptList_from = dtpReceiptFrom.Value
        env.receiptList_to = dtpReceiptto.Value
        ' With False, no exception is raised if no splash screen is showing.
        DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)

        'save current window state
        My.Settings.receiptlist_x = Me.Left
        My.Settings.receiptlist_y = Me.Top
        My.Settings.receiptlist_win_state = Me.WindowState
        My.Settings.receiptlist_width = Me.Width
        My.Settings.receiptlist_height = Me.Height
        ' Save persists the values so Receipt_Load can read them at the next opening.
        My.Settings.Save()

        Me.Dispose()
    End Sub

    Private Sub Receipt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)

        ' If the dongle check fails, Exit Sub skips the rest of the setup, because
        ' Application.Exit does not stop this handler by itself.
        If useDongle = True Then
            If SN3x.getRockey2Verified <> True Then
                clsTopMostMessageBox.Show("", "License error, please make sure your dongle is plugged in, application will now exit.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                Exit Sub
            End If
        End If

        'restore previous window state
        If My.Settings.receiptlist_width > 0 Then
            ' A saved width of 0 is treated as "nothing saved yet", so the designer size is kept.
            ' Only size and state are restored here, not the saved x and y position.
            If Me.WindowState <> My.Settings.receiptlist_win_state Then
                Me.WindowState = My.Settings.receiptlist_win_state
            End If
            Me.Width = My.Settings.receiptlist_width
            Me.Height = My.Settings.receiptlist_height
        End If

        ' Report totals auto-calculation is turned off at every load, both in the shared flag and
        ' in the checkbox.
        WELSALIXAdmin3x.varAutoCalcRptTtl = False
        Me.chkAutoCalcTtl.Checked = False

        pos_cls.checkPosLayoutIntegrity()

        set_default_report_settings()


        If WELSALIXAdmin3x.varPrintSplitPayInfo Then
            Me.SplitPayToolStripMenuItem.Visible = True
        End If

        ' All eight pickers show seconds, so a range can be set to the exact second.
        dtpReceiptFrom.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpReceiptto.CustomFormat = "dd MMM yyyy HH:mm:ss"
        pickupdtfrom.CustomFormat = "dd MMM yyyy HH:mm:ss"
        pickupdtto.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpWarrantyDateFr.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpWarrantyDateTo.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpServiceDateFr.CustomFormat = "dd MMM yyyy HH:mm:ss"
        dtpServiceDateTo.CustomFormat = "dd MMM yyyy HH:mm:ss"

        cboSchConsign.SelectedIndex = 0

        Dim tmpDS As New genDS(DB)
        ' Reports the form opening through genDS before any data is loaded.
        tmpDS.updatedTable(sysDS, Nothing, genDS.sysOp.openReceiptListForm, "")

        tmpDS.loadTableTo(sysDS, genDS.databaseType.welsalix, "admin", False)
        With lueServiceBy
            ' DataSource is cleared first so PopulateColumns rebuilds the columns from the freshly
            ' loaded admin table.
            .Properties.DataSource = Nothing
            .Properties.DataSource = sysDS.Tables("admin")
            .Properties.DisplayMember = "username"
            .Properties.ValueMember = "adminuuid"
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
        End With
        ' Every column starts hidden; only username (sorted ascending) and usercode are shown in
        ' the popup.
        For Each column As DevExpress.XtraEditors.Controls.LookUpColumnInfo In lueServiceBy.Properties.Columns
            column.Visible = False
            Select Case column.FieldName
                Case "username"
                    column.Caption = "Username"
                    column.Visible = True
                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                Case "usercode"
                    column.Caption = "Usercode"
                    column.Visible = True
            End Select
        Next

        ' Only combineReceipt values 1 and 2 show the button; any other value leaves its designer
        ' visibility unchanged.
        If combineReceipt = 1 Or combineReceipt = 2 Then
            btnCombineReceipt.Visible = True
        End If

        Dim sqlStr = "select itemcode, itemuuid, categoryuuid from inventoryitem order by itemcode"
        ' Items come back already sorted by itemcode, so the list box shows them in code order.
        tmpDS.loadTableSQL(sysDS, genDS.databaseType.welsalix, sqlStr, "inventoryitem_list_sorted", True)
        Me.lstItem.DataSource = sysDS.Tables("inventoryitem_list_sorted")
        Me.lstItem.DisplayMember = "itemcode"
        Me.lstItem.ValueMember = "itemuuid"
        ' No item is left preselected, so the list starts without an item chosen.
        Me.lstItem.ClearSelected()
        Me.lstItem.SelectedIndex = -1

        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_receipt_report_all) Then
            Me.ReportsToolStripMenuItem.Enabled = False
        Else
            Me.ReportsToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_receipt_list_select_date) Then
            cboReportDay.Enabled = False
            dtpReceiptFrom.Enabled = False
            dtpReceiptto.Enabled = False
        Else
            cboReportDay.Enabled = True
            dtpReceiptFrom.Enabled = True
            dtpReceiptto.Enabled = True
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) Then
            Me.ReceiptItemCostsToolStripMenuItem.Visible = True
        Else
            Me.ReceiptItemCostsToolStripMenuItem.Visible = False
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_payment_history) Then
            Me.PaymentHistoryToolStripMenuItem.Enabled = False
            Me.gcPayHist.Visible = False
        Else
            Me.PaymentHistoryToolStripMenuItem.Enabled = True
            Me.gcPayHist.Visible = True
        End If

        ' Tables are added only when missing, so an existing receipt table is reused. receiptDT is
        ' assigned only when the table is created here.
        If Not Welsalix3xDataSet.Tables.Contains("receipt") Then
            receiptDT = New DataTable("receipt")
            Welsalix3xDataSet.Tables.Add(receiptDT)
        End If


        If Not Welsalix3xDataSet.Tables.Contains("receiptdetail") Then
            receiptDtlDT = New DataTable("receiptdetail")
            Welsalix3xDataSet.Tables.Add(receiptDtlDT)
        End If

        Me.cboReportDay.Text = reportDay

        Me.gvPayHist.IndicatorWidth = 30
        ' Runs the resize handler once so the layout fits the restored size.
        frmReceipt3x_Resize(sender, e)
    End Sub

#End Region

#End Region


End Class
