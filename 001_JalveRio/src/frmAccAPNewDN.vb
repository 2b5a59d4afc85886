' Creates or edits an accounts-payable debit note, made of a header (vendor, salesperson, number,
' dates, currency, remark) and a grid of general-ledger lines held in a DataTable bound to
' gcDNDtl. On load the form fills its lookup lists, then either binds an empty ledger table or
' reads a saved note and its lines. Inserting rows or editing cells re-sums the "dr" column into
' the total boxes. Save and Update turn each grid row into a ledger entry with cashbook and
' journal type "DN" and pass them to saveDN. The returned note id goes into selected_pvuuid, which
' printing and report design require.
Imports Microsoft.Win32.TaskScheduler
Imports System.Net.Mail
Imports System.IO.File
Imports System.Math
Imports ixlavel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Zen.Barcode
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI

Public Class frmAccAPNewDN
    Dim sub_invoice_cls As New clsInvoice
    ''' <summary>
    ''' Empty means a new note. A caller sets it before the form loads to open an existing note, and
    ''' Save or Update overwrite it with the id that saveDN returns.
    ''' </summary>
    Public selected_pvuuid As String = ""
    ''' <summary>
    ''' Used to fill the salesperson and currency lists and to look up the currency rate when
    ''' saving.
    ''' </summary>
    Dim invoice_cls As New clsInvoice

    ''' <summary>
    ''' The combos are filled before openPV runs, so that openPV's SelectedValue assignments find
    ''' matching items.
    ''' </summary>
    Private Sub frmAccAPNewDN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        invoice_cls.populateEmployeeToCbo(cboSalesPerson)
        invoice_cls.populateCurrency(cboCurrency)
        If selected_pvuuid = "" Then
            newPV()
        Else
            openPV()
        End If

    End Sub

    ''' <summary>
    ''' The lookup lists must be loaded before the header values are assigned, because loadLE resets
    ''' lePaymentBy.EditValue to an empty string and would wipe the vendor if called afterwards.
    ''' </summary>
    Private Sub openPV()
        Dim cls As New clsDebitNoteAP
        Dim pv As apdebitnote = New apdebitnote
        pv = cls.getDN(selected_pvuuid)
        loadLE()
        loadAccList()
        ' The note stores the salesperson as an admin ID, while the combo's values are admin
        ' UUIDs, so the ID is converted here; BtnSave converts it back.
        cboSalesPerson.SelectedValue = WELSALIX3x.getAdminUUID(pv.salesperson)
        lePaymentBy.EditValue = pv.vendoruuid
        txtDescription.Text = pv.remark
        txtDNNo.Text = pv.dnno
        dtpDate.Value = pv.dndate
        dtpDueDate.Value = pv.duedate
        cboCurrency.SelectedValue = pv.currencyuuid


        ' The vendor's payable control account is looked up so that its ledger line can be left
        ' out of the grid, which then shows only the other lines of the note.
        Dim bkk As New BookKeeping(db_conn, WELSALIX3x)
        Dim ap_uuid As String = bkk.getGLAccuuid_via_vendoruuid(pv.vendoruuid)


        Dim rptDB As New clsReportDB
        Dim whereSQL As String
        ' Selects this note's top-level DN lines (no parent entry), skipping rows whose offline
        ' flag is '3' and the vendor's payable account. The ids are pasted directly into the SQL
        ' text.
        whereSQL = " where g.refuuid ='" & pv.dnuuid & "'" & _
            " and g.cashbook='DN' AND g.journaltype = 'DN' and" & _
            " ( g.parent_gluuid IS NULL OR g.parent_gluuid = '' ) and" & _
            " (g.offline is null or g.offline != '3')" & _
            " and g.glaccuuid != '" & ap_uuid & "' "
        Dim ds As DataSet = rptDB.getReportDataSource("General Ledger", whereSQL, "", Nothing, "")
        Dim tb As DataTable = ds.Tables("generalledger")
        gcDNDtl.DataSource = Nothing
        gcDNDtl.DataSource = tb
        ' Must run after binding, because it walks the grid columns created from the newly bound
        ' table.
        layoutGC()
    End Sub


    ''' <summary>
    ''' Binds an empty ledger table with the usual columns, so that btnInsert has a DataTable to add
    ''' rows to.
    ''' </summary>
    Private Sub newPV()
        loadLE()
        loadAccList()
        loadPVEdit("")
    End Sub

    ''' <summary>
    ''' Called after a cell edit; it passes the focused row only to satisfy the overload's null
    ''' check.
    ''' </summary>
    Private Sub calcPVDtl()
        Dim dr As DataRow
        dr = gvDNDtl.GetDataRow(gvDNDtl.FocusedRowHandle)
        calcPVDtl(dr)
    End Sub

    ''' <summary>
    ''' The row argument is only a guard, and the total is always summed over every row in the view.
    ''' For example, debits of 100 and 25.5 give "125.50" in txttotal and txtInvoiceNett. The
    ''' local-currency box copies the same text, with no exchange rate applied. Val reads blank or
    ''' non-numeric cells as 0.
    ''' </summary>
    Private Sub calcPVDtl(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If
        Dim i As Integer
        Dim drd As DataRow
        Dim dr_total As Double = 0
        For i = 0 To gvDNDtl.RowCount - 1
            drd = gvDNDtl.GetDataRow(i)
            dr_total += Val(drd("dr").ToString)
        Next

        txttotal.Text = dr_total.ToString("0.00")
        txtInvoiceNett.Text = (dr_total).ToString("0.00")
        txtInvoiceNettLocal.Text = (txtInvoiceNett.Text)
    End Sub

    ''' <summary>
    ''' Sums the "subtotal" column over the view's rows, skipping row handles that have no backing
    ''' DataRow.
    ''' </summary>
    Private Function getGrandTotalBeforeExtraDiscount() As Double
        Dim i As Integer
        Dim dr As DataRow
        Dim grandtot As Double = 0
        For i = 0 To gvDNDtl.RowCount - 1
            dr = gvDNDtl.GetDataRow(i)
            If Not dr Is Nothing Then
                grandtot += Val(dr("subtotal").ToString)
            End If
        Next
        Return grandtot
    End Function


    ''' <summary>
    ''' Fills the vendor lookup: it shows vendorcode, stores vendor_uuid, filters by prefix as the
    ''' user types, and accepts typed text as a new value.
    ''' </summary>
    Private Sub loadLE()
        Dim rptDB As New clsReportDB              ' report class
        Dim tb As DataTable
        tb = rptDB.getReportDataSource("Vendor List", "", "", Nothing, "")
        With lePaymentBy
            .Properties.DataSource = Nothing
            .Properties.DataSource = tb
            .Properties.DisplayMember = "vendorcode"
            .Properties.ValueMember = "vendor_uuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.PopupFormSize = New Size(600, 300)
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DefaultBoolean.True
            ' Clears any earlier vendor, so callers must set EditValue after this method runs.
            .EditValue = ""
        End With
        GridLookUpEdit1View.RefreshData()
        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Every popup column is hidden first, then only the code, company, phone, mobile and email
        ' columns are shown, sorted by vendor code.
        For Each col In GridLookUpEdit1View.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "vendorcode"
                    col.Visible = True
                    col.Caption = "Vendor Code"
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                Case "paycomname"
                    col.Visible = True
                    col.Caption = "Company"

                Case "phone_no"
                    col.Visible = True
                    col.Caption = "Phone"

                Case "mobile_no"
                    col.Visible = True
                    col.Caption = "Mobile"

                Case "email"
                    col.Visible = True
                    col.Caption = "Email"

            End Select
        Next
    End Sub

    ''' <summary>
    ''' An empty id is swapped for a placeholder that should match no refuuid. The query then
    ''' returns the ledger table's columns with no rows. This filter excludes only BANK journals
    ''' and, unlike openPV, keeps the payable-account line.
    ''' </summary>
    Public Sub loadPVEdit(Optional ByVal csuuid As String = "")
        If csuuid = "" Then
            csuuid = "nothing to show"
        End If
        Dim rptDB As New clsReportDB
        Dim ds As DataSet = rptDB.getReportDataSource("General Ledger", " where refuuid = '" & csuuid & "' and g.cashbook='DN' AND g.journaltype != 'BANK'", "", Nothing, "")
        Dim tb As DataTable = ds.Tables("generalledger")
        gcDNDtl.DataSource = tb
        layoutGC()
    End Sub

    ''' <summary>
    ''' Hides every column, then shows only the account lookup, account description, description and
    ''' debit columns. Layout is suspended meanwhile so the grid is not redrawn once per column.
    ''' </summary>
    Sub layoutGC()
        gcDNDtl.SuspendLayout()
        Dim rptDB As New clsReportDB
        For Each dgc As DevExpress.XtraGrid.Columns.GridColumn In gvDNDtl.Columns
            dgc.Visible = False
            Select Case dgc.FieldName
                Case "GLacc"
                    dgc.Caption = "Account Code"
                    dgc.Visible = False
                Case "glaccuuid"
                    dgc.Caption = "Account Code"
                    dgc.Visible = True
                    ' This per-cell lookup displays GLacc for the glaccuuid stored in the row. Its
                    ' account list is queried again each time the layout runs.
                    Dim se2 As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                    Dim tb2 As DataTable = rptDB.getReportDataSource("Account Code Simple", "", "", Nothing, "")
                    With se2
                        .DataSource = Nothing
                        .DataSource = tb2
                        .DisplayMember = "GLacc"
                        .ValueMember = "glaccuuid"
                        .ForceInitialize()
                        .PopulateColumns()
                        .PopupWidth = 550

                        .NullText = ""

                    End With
                    Dim col As LookUpColumnInfo
                    For Each col In se2.Columns
                        col.Visible = False
                        Select Case col.FieldName
                            Case "GLacc"
                                col.Visible = True
                                col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                            Case "accdesc"
                                col.Visible = True

                        End Select
                    Next
                    dgc.ColumnEdit = se2
                Case "accdesc"
                    dgc.Caption = "Account Desc"
                    dgc.Visible = True

                Case "refdate"
                    dgc.Caption = "Date"
                    dgc.Visible = False

                Case "refno"
                    dgc.Caption = "Ref. No"
                    dgc.Visible = False

                Case "refno2"
                    dgc.Caption = "Ref. No 2"
                    dgc.Visible = False

                Case "journaltype"
                    dgc.Caption = "Type"
                    dgc.Visible = False

                Case "description"
                    dgc.Caption = "Description"
                    dgc.Visible = True

                Case "dr"
                    dgc.Caption = "Debit"
                    dgc.Visible = True
                    ' The summary is cleared first, so repeated layout calls do not stack
                    ' duplicate Sum footers.
                    dgc.Summary.Clear()
                    dgc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")

                Case "cr"
                    dgc.Caption = "Credit"
                    dgc.Visible = False

                Case "balance"
                    dgc.Caption = "Balance"
                    dgc.Visible = False


            End Select
        Next
        gcDNDtl.ResumeLayout()
    End Sub


    ''' <summary>
    ''' Writes the trimmed account id back into the cell, so that values with padding match the
    ''' lookup's ValueMember and show an account code.
    ''' </summary>
    Private Sub gvPVDtl_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvDNDtl.CustomRowCellEdit
        If e.Column.FieldName = "glaccuuid" Then
            Dim dr As DataRow
            dr = gvDNDtl.GetDataRow(e.RowHandle)
            If dr Is Nothing Then
                Exit Sub
            End If
            Dim glaccuuid As String = Trim(dr("glaccuuid"))
            e.Column.View.SetRowCellValue(e.RowHandle, e.Column, glaccuuid)
        End If
    End Sub

    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        ' With no account chosen in leAccCode there is nothing to insert.
        If leAccCode.EditValue = "" Then
            Exit Sub
        End If


        ' Relies on the grid having been bound to a DataTable by loadPVEdit or openPV.
        Dim tb As DataTable = gcDNDtl.DataSource
        Dim dr As DataRow = tb.NewRow()
        Dim drv As DataRowView 'Along with the data, it will have information 
        'about the list, including which columns are visible. 

        drv = leAccCode.GetSelectedDataRow()
        If drv Is Nothing Then
            Exit Sub
        End If

        ' A fresh id identifies the new ledger line; gvPVDtl_To_GL carries it into the saved
        ' entry. The date comes from the header and the amounts start at zero until the user edits
        ' the Debit cell.
        dr("gluuid") = Guid.NewGuid.ToString
        dr("GLacc") = drv("GLacc").ToString
        dr("glaccuuid") = drv("glaccuuid")
        dr("accdesc") = drv("accdesc")
        dr("refdate") = dtpDate.Value.ToString("yyyy-MM-dd")
        dr("dr") = 0
        dr("cr") = 0
        dr("balance") = 0
        dr("sum_balance") = 0
        dr("statement_date") = ""

        tb.Rows.Add(dr)
        Dim drr As DataRow
        ' Each call re-sums every row, so the loop yields the same totals as a single call.
        For Each drr In tb.Rows
            calcPVDtl(drr)
        Next
    End Sub


    ''' <summary>
    ''' Builds the header from the form. The total is taken from txtInvoiceNett, so it reflects the
    ''' last calcPVDtl run, and the currency rate is looked up at save time.
    ''' </summary>
    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        Dim pv As New apdebitnote
        pv.salesperson = WELSALIX3x.getAdminIDviaUUID(cboSalesPerson.SelectedValue)
        pv.vendoruuid = lePaymentBy.EditValue
        pv.remark = txtDescription.Text
        pv.dnno = txtDNNo.Text
        pv.dndate = dtpDate.Value
        pv.duedate = dtpDueDate.Value
        pv.currencyuuid = cboCurrency.SelectedValue
        Dim this_currency_rate As Double = invoice_cls.getCurrencyRate(cboCurrency.SelectedValue)
        pv.currency_rate = this_currency_rate
        pv.dntype = ""
        pv.totalamount = Val(txtInvoiceNett.Text)

        Dim cls As New clsDebitNoteAP
        Dim tb As DataTable = gcDNDtl.DataSource
        Dim acc As New clsAccounting(SettingLoc, _
                                     WELSALIXAdmin3x.varServerIP, _
                                     WELSALIXAdmin3x.varServerPort, _
                                     WELSALIXAdmin3x.varServerUser, _
                                     WELSALIXAdmin3x.varServerPwd, _
                                     WELSALIXAdmin3x.varServerDBName)
        ' The array is sized to the row count, so an empty table gives a zero-length array.
        Dim gl(tb.Rows.Count - 1) As clsAccounting.generalledger
        Dim g As clsAccounting.generalledger
        Dim dr As DataRow
        Dim i As Integer
        For i = 0 To tb.Rows.Count - 1
            dr = tb.Rows(i)
            g = gvPVDtl_To_GL(dr)
            g.cashbook = "DN"
            gl(i) = g
        Next
        Dim debitn_temp As apdebitnote

        ' saveDN returns the stored note. Keeping its id lets Print and Layout work without
        ' reopening the form.
        debitn_temp = cls.saveDN(pv, gl)
        selected_pvuuid = debitn_temp.dnuuid
        MessageBox.Show("New debit note saved", "Debit Note Saved")

    End Sub

    ''' <summary>
    ''' Date and reference number come from the header, not the row, so every line shares the note's
    ''' date and number. Val turns blank amounts into 0. The row's gluuid is kept, so lines keep
    ''' their ids across updates.
    ''' </summary>
    Private Function gvPVDtl_To_GL(ByVal dr As DataRow) As clsAccounting.generalledger
        Dim g As New clsAccounting.generalledger
        g.gluuid = dr("gluuid")
        g.glaccuuid = dr("glaccuuid")
        g.refdate = dtpDate.Value
        g.refno = txtDNNo.Text
        g.journaltype = "DN"
        g.description = dr("description").ToString
        g.dr = Val(dr("dr").ToString)
        g.cr = Val(dr("cr").ToString)
        Return g
    End Function

    ''' <summary>
    ''' Keeps the totals in step with each edited cell.
    ''' </summary>
    Private Sub gvPVDtl_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvDNDtl.CellValueChanged
        calcPVDtl()
    End Sub

    ''' <summary>
    ''' Rebuilds the header as Save does, but with the existing id, company and inserting admin. The
    ''' note's ledger lines are then replaced rather than merged.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim debitn As New apdebitnote
        Dim debitn_cls As New clsDebitNoteAP
        debitn.dnuuid = selected_pvuuid
        debitn.salesperson = WELSALIX3x.getAdminIDviaUUID(cboSalesPerson.SelectedValue)
        debitn.vendoruuid = lePaymentBy.EditValue
        debitn.remark = txtDescription.Text
        debitn.dnno = txtDNNo.Text
        debitn.dndate = dtpDate.Value
        debitn.duedate = dtpDueDate.Value
        debitn.currencyuuid = cboCurrency.SelectedValue
        Dim this_currency_rate As Double = invoice_cls.getCurrencyRate(cboCurrency.SelectedValue)
        debitn.currency_rate = this_currency_rate
        debitn.dntype = ""
        debitn.totalamount = Val(txtInvoiceNett.Text)
        debitn.companyid = WELSALIX3x.companyid
        debitn.insertby = WELSALIX3x.currentAdminID

        Dim acc As New clsAccounting(SettingLoc, _
                            WELSALIXAdmin3x.varServerIP, _
                             WELSALIXAdmin3x.varServerPort, _
                             WELSALIXAdmin3x.varServerUser, _
                             WELSALIXAdmin3x.varServerPwd, _
                             WELSALIXAdmin3x.varServerDBName)
        ' Removes every ledger entry referencing this note before the grid rows are saved again,
        ' so edited or deleted lines do not linger.
        acc.delGeneralLedger_via_refuuid(selected_pvuuid)


        Dim tb As DataTable = gcDNDtl.DataSource
        Dim gl(tb.Rows.Count - 1) As clsAccounting.generalledger
        Dim g As clsAccounting.generalledger
        Dim dr As DataRow
        Dim i As Integer
        For i = 0 To tb.Rows.Count - 1
            dr = tb.Rows(i)
            ' Rows marked by deleteLedger are still in the table with Deleted state; reading their
            ' fields would throw, so they are skipped and not saved.
            If dr.RowState <> DataRowState.Deleted Then
                g = gvPVDtl_To_GL(dr)
                g.cashbook = "DN"
                gl(i) = g
            End If
        Next
        Dim debitn_temp As apdebitnote


        debitn_temp = debitn_cls.saveDN(debitn, gl)
        selected_pvuuid = debitn_temp.dnuuid

        MsgBox("Debit Note Updated", MsgBoxStyle.OkOnly)

    End Sub

    ''' <summary>
    ''' Loads the debit-note report layout from the settings folder, binds it to the saved note's id
    ''' and opens a preview. An unsaved note only gets a prompt.
    ''' </summary>
    Private Sub PrintPOToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPOToolStripMenuItem.Click
        If selected_pvuuid <> "" Then
            Dim rptDB As New clsReportDB
            Dim rpt As XtraReport = XtraReport.FromFile(SettingLoc & "xreports\DebitNoteAPSingle.repx", True)
            rptDB.setReportDataSource(rpt, selected_pvuuid, "", Nothing, "")
            Dim printtool = New ReportPrintTool(rpt)
            printtool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please save debit note.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Opens the report designer on the same layout file, passing the saved note's id as the data
    ''' source key.
    ''' </summary>
    Private Sub LayoutSharedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If selected_pvuuid <> "" Then
            frmReportDesigner.autoLoadReport = SettingLoc & "xreports\DebitNoteAPSingle.repx"
            frmReportDesigner.autoConnDetails = selected_pvuuid
            frmReportDesigner.Show()

        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please save debit note.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Fills the account picker used by btnInsert: it shows GLacc, stores glaccuuid, and its popup
    ''' lists code, description and account type.
    ''' </summary>
    Private Sub loadAccList()
        Dim rptDB As New clsReportDB              ' report class
        Dim tb As DataTable = rptDB.getReportDataSource("Account Code Simple", "", "", Nothing, "")
        With leAccCode
            .Properties.DataSource = Nothing
            .Properties.DataSource = tb
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.PopupFormSize = New Size(600, 300)
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DefaultBoolean.True
        End With
        GridView1.RefreshData()
        GridView1.OptionsView.ShowAutoFilterRow = True
        GridView1.OptionsView.RowAutoHeight = True
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        For Each col In GridView1.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                Case "accdesc"
                    col.Caption = "Desc"
                    col.Visible = True

                Case "acctypename"
                    col.Caption = "Type"
                    col.Visible = True

            End Select
        Next
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Call deleteLedger()
    End Sub

    ''' <summary>
    ''' The focused row is only marked Deleted after confirmation, not removed, so btnUpdate can
    ''' recognise and skip it.
    ''' </summary>
    Private Sub deleteLedger()
        If gvDNDtl.RowCount <= 0 Then
            Exit Sub
        End If
        Dim action As MsgBoxResult = MsgBox("Are you sure you want to delete the ledger?", MsgBoxStyle.YesNo)
        If action = MsgBoxResult.Yes Then
            Dim dr As DataRow
            dr = gvDNDtl.GetFocusedDataRow
            dr.Delete()
        End If
    End Sub


End Class
