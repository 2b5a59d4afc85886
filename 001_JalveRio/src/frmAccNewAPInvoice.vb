' Creates or edits a vendor bill (an A/P invoice) together with its general ledger lines. On load
' the vendor and account lookups are filled, and currentVendorBilluuid picks the mode: empty
' starts a blank detail grid, non-empty loads the stored bill and its detail ledger rows. The user
' adds account rows with leAccCode and btnInsert and types debit and credit amounts; each edit
' recalculates the invoice total from all grid rows. Save and update write the bill header through
' clsVendorBill, then post one pair of "PJ" entries per detail row through clsAccounting. The
' DataTable bound to gcPVDtl is the shared store that insert, delete, date changes and posting all
' read and write.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.Data
Public Class frmAccNewAPInvoice
    Dim sub_invoice_cls As New clsInvoice
    ''' <summary>
    ''' Must be set by the caller before the form loads: empty means a new bill, otherwise the uuid
    ''' of the bill to open. Update writes back to this same bill.
    ''' </summary>
    Public currentVendorBilluuid As String = ""

    ''' <summary>
    ''' loadLE runs first so the vendor lookup already has its data source when openPV assigns
    ''' leVendor.EditValue.
    ''' </summary>
    Private Sub frmPaymentVoucherwoInvoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        loadLE()

        If currentVendorBilluuid = "" Then
            BtnSave.Visible = True
            btnUpdate.Visible = False
            newPV()
        Else
            BtnSave.Visible = False
            btnUpdate.Visible = True
            openPV()
        End If
    End Sub

    ''' <summary>
    ''' Fills the header from the stored bill and binds the grid to its ledger rows. The vendor's
    ''' own GL account lines are filtered out, because save and update recreate them from the detail
    ''' rows.
    ''' </summary>
    Private Sub openPV()
        loadAccList()

        Dim db As New ixlavel.clsVendorBill(db_conn, WELSALIX3x)
        Dim vendorbill As ixlavel.vendorbill = db.getVendorBill(currentVendorBilluuid)

        txtDescription.Text = vendorbill.description
        leVendor.EditValue = vendorbill.vendoruuid
        txtInvoiceNo.Text = vendorbill.invoiceno
        dtpInvoiceDate.Value = vendorbill.invoicedate
        dtpDueDate.Value = vendorbill.duedate
        txtRefNo2.Text = vendorbill.refno2

        '----------------------------------------
        Dim clo As New BookKeeping(db_conn, WELSALIX3x)
        ' The same vendor-to-account lookup that save and update use for the balancing line, so
        ' the rows it identifies are the ones to leave out of the grid.
        Dim mainGLAccUUID As String = clo.getGLAccuuid_via_vendoruuid(vendorbill.vendoruuid)

        '----------------------------------------
        Dim rdb As New clsReportDB
        ' Keeps rows that reference this bill, have no parent ledger row, are not offline state
        ' '3' and are not on the vendor account. Quotes inside values are doubled before they are
        ' joined into the SQL text.
        Dim ds As DataSet = rdb.getReportDataSource("General Ledger", " where g.refuuid ='" & Replace(vendorbill.billuuid, "'", "''") & "' and ( g.parent_gluuid IS NULL OR g.parent_gluuid = '' ) and (g.offline is null or g.offline != '3') and g.glaccuuid != '" & Replace(mainGLAccUUID, "'", "''") & "' ", "", Nothing, "")
        Dim dt = ds.Tables("generalledger")

        ' Setting the source to Nothing first makes the grid drop the old columns and bind fresh
        ' to the new table.
        gcPVDtl.DataSource = Nothing
        gcPVDtl.DataSource = dt

        layoutGC()

    End Sub

    ''' <summary>
    ''' Prepares an empty bill. The grid still needs a bound generalledger table with the right
    ''' columns, because btnInsert adds its rows to that table.
    ''' </summary>
    Private Sub newPV()
        Dim clsCn As New clsOfficialReceipt

        txtInvoiceNo.Text = ""

        loadAccList()
        ' An empty id is replaced inside loadPVEdit by a placeholder refuuid. The query then
        ' returns the table's columns but, unless a ledger row carries that refuuid, no rows.
        loadPVEdit("")

    End Sub

    ''' <summary>
    ''' Used by the cell-change handler. It passes the focused row so the overload's Nothing guard
    ''' applies, and the overload recomputes the total over every row.
    ''' </summary>
    Private Sub calcPVDtl()
        Dim dr As DataRow = gvPVDtl.GetDataRow(gvPVDtl.FocusedRowHandle)
        calcPVDtl(dr)

        Dim debit As Double = 0
        Dim credit As Double = 0


    End Sub

    ''' <summary>
    ''' The row argument is only checked for Nothing. The total is always rebuilt from all grid rows
    ''' as the sum of dr minus cr. Val turns blank cells into 0. Example: rows (dr 100, cr 0) and
    ''' (dr 0, cr 30) give 70.00.
    ''' </summary>
    Private Sub calcPVDtl(dr As DataRow)

        If dr Is Nothing Then
            Return
        End If

        ' With an empty grid this is -1, so the loop does not run and the fields show 0.00.
        Dim rownum As Integer = gvPVDtl.RowCount - 1

        Dim rowtotal As Double = 0

        For i As Integer = 0 To rownum
            Dim tmpdr As DataRow = gvPVDtl.GetDataRow(i)
            rowtotal += Val(tmpdr("dr").ToString) - Val(tmpdr("cr").ToString)
        Next

        txttotal.Text = rowtotal.ToString("0.00")

        ' txtInvoiceNett is what save and update read back as the bill's totalamount.
        txtInvoiceNett.Text = rowtotal.ToString("0.00")

        txtInvoiceNettLocal.Text = txtInvoiceNett.Text

    End Sub

    ''' <summary>
    ''' Adds up the "subtotal" column of every grid row. Row handles that return no DataRow are
    ''' skipped.
    ''' </summary>
    Private Function getGrandTotalBeforeExtraDiscount() As Double
        Dim grandTotal As Double = 0
        Dim rowCount As Integer = gvPVDtl.RowCount - 1
        For i As Integer = 0 To rowCount
            Dim dr As DataRow
            dr = gvPVDtl.GetDataRow(i)

            If dr IsNot Nothing Then
                grandTotal += Val(dr("subtotal").ToString)
            End If
        Next

        Return grandTotal
    End Function

    ''' <summary>
    ''' Binds the grid to ledger rows with this refuuid, cashbook 'PV' and a journal type other than
    ''' BANK.
    ''' </summary>
    Sub loadPVEdit(ByVal csuuid As String)

        ' An empty id becomes a literal placeholder, so the query still runs and yields the table
        ' schema.
        If csuuid = "" Then
            csuuid = "nothing to show"
        End If

        Dim rdb As New clsReportDB
        Dim ds As DataSet = rdb.getReportDataSource("General Ledger", " where refuuid = '" & Replace(csuuid, "'", "''") & "' and g.cashbook='PV' AND g.journaltype != 'BANK'", "", Nothing, "")
        Dim dt = ds.Tables("generalledger")

        gcPVDtl.DataSource = dt

        layoutGC()
    End Sub

    ''' <summary>
    ''' Hides every column, then shows and captions the chosen fields. The account column gets a
    ''' lookup editor, and dr and cr get sum footers. It runs after each rebind because rebinding
    ''' recreates the columns.
    ''' </summary>
    Sub layoutGC()
        gcPVDtl.SuspendLayout()
        Dim rdb As New clsReportDB

        ' Hiding all columns first means any field not listed below stays invisible, even if the
        ' data source gains new columns.
        For Each dc As GridColumn In gvPVDtl.Columns
            dc.Visible = False

            Select Case dc.FieldName
                Case "GLacc"
                    dc.Caption = "Account Code"
                    dc.Visible = False
                Case "glaccuuid"
                    dc.Caption = "Account Code"
                    dc.Visible = True

                    Dim myglacc As New RepositoryItemLookUpEdit  'create repo item lookupedit
                    ' The account list is fetched again on every layout pass, so the grid's lookup
                    ' reflects the current chart of accounts.
                    Dim dt As DataTable = rdb.getReportDataSource("Account Code Simple", "", "", Nothing, "") 'get datasource

                    With myglacc                                 'apply datasource and settings
                        .DataSource = Nothing
                        .DataSource = dt
                        .DisplayMember = "GLacc"
                        ' The cell stores glaccuuid but shows GLacc. The popup lists only GLacc
                        ' (sorted) and accdesc.
                        .ValueMember = "glaccuuid"
                        .ForceInitialize()
                        .PopulateColumns()
                        .PopupWidth = 550  'lookupedit popup width
                        .NullText = ""
                    End With

                    For Each lu As DevExpress.XtraEditors.Controls.LookUpColumnInfo In myglacc.Columns
                        lu.Visible = False
                        Select Case lu.FieldName
                            Case "GLacc"
                                lu.Visible = True
                                lu.SortOrder = ColumnSortOrder.Ascending
                            Case "accdesc"
                                lu.Visible = True
                        End Select

                    Next
                    dc.ColumnEdit = myglacc 'at GridControl
                Case "accdesc"
                    dc.Caption = "Account Desc"
                    dc.Visible = True
                    '----------------------------------------

                Case "refdate"
                    dc.Caption = "Date"
                    dc.Visible = True
                    '-----------------------------------------
                Case "refno"
                    dc.Caption = "Ref. No"
                    dc.Visible = False

                Case "refno2"
                    dc.Caption = "Ref. No 2"
                    dc.Visible = False
                Case "journaltype"
                    dc.Caption = "Type"
                    dc.Visible = False
                Case "description"
                    dc.Caption = "Description"
                    dc.Visible = True
                    '----------------------------------------
                Case "dr"
                    dc.Caption = "Debit"
                    dc.Visible = True
                    '----------------------
                    dc.Summary.Clear()
                    dc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")

                    '----------------------
                Case "cr"
                    dc.Caption = "Credit"
                    dc.Visible = True
                    '----------------------
                    dc.Summary.Clear()
                    dc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cr", "{0:n2}")

                    '----------------------
                Case "balance"
                    dc.Caption = "Balance"
                    dc.Visible = True
                    '----------------------
                Case Else

            End Select
        Next

        gcPVDtl.ResumeLayout()

        ' Attaches the header painter that highlights the Debit column.
        CustomDrawColumnHeader(gcPVDtl, gvPVDtl)

    End Sub

    ''' <summary>
    ''' For account cells, the stored uuid is written back trimmed. The lookup can then match it
    ''' against glaccuuid values and display the account code instead of blank text.
    ''' </summary>
    Private Sub gvPVDtl_CustomRowCellEdit(ByVal sender As Object, ByVal e As CustomRowCellEditEventArgs) Handles gvPVDtl.CustomRowCellEdit

        If e.Column.FieldName = "glaccuuid" Then
            Dim sdr As DataRow = gvPVDtl.GetDataRow(e.RowHandle)
            If sdr Is Nothing Then Exit Sub
            Dim glaccuuid As String = Trim(sdr("glaccuuid"))
            e.Column.View.SetRowCellValue(e.RowHandle, e.Column, glaccuuid)
        End If

    End Sub

    ''' <summary>
    ''' Appends a detail row for the account chosen in leAccCode. It gets a new gluuid and takes
    ''' GLacc, glaccuuid and accdesc from the lookup row. Amounts are left blank for the user to
    ''' fill in the grid.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        ' With no account chosen there is no lookup row to copy from, so nothing is added.
        If leAccCode.EditValue = "" Then Exit Sub

        ' Relies on the grid already being bound to a DataTable by openPV or newPV.
        Dim dt As DataTable = gcPVDtl.DataSource
        Dim new_dr As DataRow = dt.NewRow
        Dim sdr As DataRowView = leAccCode.GetSelectedDataRow

        new_dr("gluuid") = System.Guid.NewGuid.ToString
        new_dr("GLacc") = sdr("GLacc").ToString
        new_dr("glaccuuid") = sdr("glaccuuid")
        new_dr("accdesc") = sdr("accdesc")
        ' The row gets the invoice date as its date only. A later invoice date change overwrites
        ' it with a date-time string.
        new_dr("refdate") = dtpInvoiceDate.Value.ToString("yyyy-MM-dd")

        dt.Rows.Add(new_dr)

        ' Each call rebuilds the full total, so the result is the same as one recalculation.
        For Each tmpdr As DataRow In dt.Rows
            calcPVDtl(tmpdr)
        Next

    End Sub

    ''' <summary>
    ''' Saves a new bill, then posts its ledger entries. The bill is saved first because the id it
    ''' returns becomes refuuid on every ledger row.
    ''' </summary>
    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click

        ' Both checks show the same message: one covers no selection (Nothing), the other an empty
        ' value.
        If leVendor.EditValue Is Nothing Then
            MessageBox.Show("Please select a vendor", "Vendor Bill")
            Exit Sub
        ElseIf leVendor.EditValue.ToString = "" Then
            MessageBox.Show("Please select a vendor", "Vendor Bill")
            Exit Sub
        End If

        Dim db As New BookKeeping(db_conn, WELSALIX3x)

        Dim vendorbill As New ixlavel.vendorbill
        vendorbill.vendoruuid = leVendor.EditValue.ToString
        vendorbill.billuuid = ""
        vendorbill.branchuuid = WELSALIX3x.currentBranchUUID
        vendorbill.pino = ""
        vendorbill.pouuid = ""
        vendorbill.invoiceno = txtInvoiceNo.Text
        vendorbill.invoicedate = dtpInvoiceDate.Value
        vendorbill.duedate = dtpDueDate.Value
        vendorbill.description = txtDescription.Text
        vendorbill.hidden_remark = ""
        vendorbill.totalamount = Val(txtInvoiceNett.Text)
        ' The vendor's own GL account receives the balancing line for each detail row.
        vendorbill.glaccuuid = db.getGLAccuuid_via_vendoruuid((leVendor.EditValue.ToString))
        vendorbill.insertby = WELSALIX3x.currentAdminID
        vendorbill.refno2 = txtRefNo2.Text

        Dim vb As New ixlavel.clsVendorBill(db_conn, WELSALIX3x)
        ' The id returned by the save replaces the empty billuuid and links the ledger rows to the
        ' bill.
        vendorbill.billuuid = vb.saveVendorBill(vendorbill, False)

        '-----------------------------------------------

        Dim dtlDT As DataTable = gcPVDtl.DataSource

        '-----------------------------------------------
        Dim clo As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        '-----------------------------
        'first row, main gl list
        '-----------------------------
        Dim gl1 As New clsAccounting.generalledger
        ' The balancing line on the vendor account. Its amounts are replaced inside the loop for
        ' each detail row, so it is posted once per detail row rather than once with the total.
        gl1.gluuid = ""
        gl1.glaccuuid = vendorbill.glaccuuid
        gl1.refdate = vendorbill.invoicedate
        gl1.refno = vendorbill.invoiceno
        gl1.refuuid = vendorbill.billuuid
        gl1.journaltype = "PJ"
        gl1.description = vendorbill.description
        gl1.cr = vendorbill.totalamount
        gl1.vendoruuid = vendorbill.vendoruuid
        '---------------------------------------------
        Dim repaymentgl(dtlDT.Rows.Count - 1) As clsAccounting.generalledger

        For i As Integer = 0 To dtlDT.Rows.Count - 1
            Dim repaygl As DataRow = dtlDT.Rows(i)
            ' Debit and credit are swapped from the detail row, so each posted pair balances.
            ' Example: a detail row with dr 100 produces a vendor line with cr 100 and dr 0.
            gl1.dr = Val(repaygl("cr").ToString)
            gl1.cr = Val(repaygl("dr").ToString)
            clo.setGeneralLedger(gl1)

            '---------------------------------
            Dim row As clsAccounting.generalledger = gvPVDtl_To_GL(repaygl)
            row.refuuid = vendorbill.billuuid
            row.cashbook = ""
            row.refno = vendorbill.invoiceno
            row.vendoruuid = vendorbill.vendoruuid

            clo.setGeneralLedger(row)
            '-----------------------------------
            repaymentgl(i) = row
        Next

        MsgBox("New A/P invoice saved")

    End Sub

    ''' <summary>
    ''' Turns a grid row into a ledger record. The row's own gluuid is kept (new rows got one in
    ''' btnInsert), and the journal type is always "PJ". Val makes blank amounts 0.
    ''' </summary>
    Private Function gvPVDtl_To_GL(ByVal dr As DataRow) As clsAccounting.generalledger

        Dim gl As New clsAccounting.generalledger

        gl.gluuid = dr("gluuid")
        gl.glaccuuid = dr("glaccuuid")
        gl.refdate = dr("refdate")
        gl.journaltype = "PJ"
        gl.description = dr("description").ToString
        gl.dr = Val(dr("dr").ToString)
        gl.cr = Val(dr("cr").ToString)

        Return gl
    End Function

    ''' <summary>
    ''' Any edited cell recalculates the invoice total, so txtInvoiceNett matches the grid before
    ''' saving.
    ''' </summary>
    Private Sub gvPVDtl_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles gvPVDtl.CellValueChanged

        calcPVDtl()
    End Sub

    ''' <summary>
    ''' Same flow as BtnSave, but it keeps currentVendorBilluuid and replaces the bill's entire
    ''' ledger set instead of adding to it.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click

        If leVendor.EditValue Is Nothing Then
            MessageBox.Show("Please select a vendor", "Vendor Bill")
            Exit Sub
        ElseIf leVendor.EditValue.ToString = "" Then
            MessageBox.Show("Please select a vendor", "Vendor Bill")
            Exit Sub
        End If

        Dim db As New BookKeeping(db_conn, WELSALIX3x)

        Dim vendorbill As New ixlavel.vendorbill
        vendorbill.vendoruuid = leVendor.EditValue.ToString
        vendorbill.billuuid = currentVendorBilluuid
        vendorbill.branchuuid = WELSALIX3x.currentBranchUUID
        vendorbill.pino = ""
        vendorbill.pouuid = ""
        vendorbill.invoiceno = txtInvoiceNo.Text
        vendorbill.invoicedate = dtpInvoiceDate.Value
        vendorbill.duedate = dtpDueDate.Value
        vendorbill.description = txtDescription.Text
        vendorbill.hidden_remark = ""
        vendorbill.totalamount = Val(txtInvoiceNett.Text)
        vendorbill.glaccuuid = db.getGLAccuuid_via_vendoruuid((leVendor.EditValue.ToString))
        vendorbill.insertby = WELSALIX3x.currentAdminID
        vendorbill.refno2 = txtRefNo2.Text

        Dim vb As New ixlavel.clsVendorBill(db_conn, WELSALIX3x)
        ' The id returned by the update becomes the refuuid used for deleting and reposting.
        vendorbill.billuuid = vb.updateVendorBill(vendorbill)

        '-----------------------------------------------

        Dim dtlDT As DataTable = gcPVDtl.DataSource

        '-----------------------------------------------
        Dim clo As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        ' All ledger rows for this bill are deleted before reposting. Without this, the previous
        ' entries would stay beside the new ones and the amounts would double.
        clo.delGeneralLedger_via_refuuid(vendorbill.billuuid)

        '-----------------------------
        'first row, main gl list
        '-----------------------------
        Dim gl1 As New clsAccounting.generalledger
        gl1.gluuid = ""
        gl1.glaccuuid = vendorbill.glaccuuid
        gl1.refdate = vendorbill.invoicedate
        gl1.refno = vendorbill.invoiceno
        gl1.refuuid = vendorbill.billuuid
        gl1.journaltype = "PJ"
        gl1.description = vendorbill.description
        gl1.cr = vendorbill.totalamount
        gl1.vendoruuid = vendorbill.vendoruuid
        '---------------------------------------------
        Dim repaymentgl(dtlDT.Rows.Count - 1) As clsAccounting.generalledger

        For i As Integer = 0 To dtlDT.Rows.Count - 1
            Dim repaygl As DataRow = dtlDT.Rows(i)

            ' Rows removed through deleteLedger remain in the table marked Deleted. Reading their
            ' fields would throw, so they are skipped, which leaves them out of the reposted set.
            If repaygl.RowState = DataRowState.Deleted Then
                Continue For
            End If

            gl1.dr = Val(repaygl("cr").ToString)
            gl1.cr = Val(repaygl("dr").ToString)
            clo.setGeneralLedger(gl1)

            '---------------------------------
            Dim row As clsAccounting.generalledger = gvPVDtl_To_GL(repaygl)
            row.refuuid = vendorbill.billuuid
            row.cashbook = ""
            row.refno = vendorbill.invoiceno
            row.vendoruuid = vendorbill.vendoruuid

            clo.setGeneralLedger(row)
            '-----------------------------------
            repaymentgl(i) = row
        Next

        MsgBox("A/P invoice updated")

    End Sub

    ''' <summary>
    ''' A new one-item context menu is built on each right-click; its item calls deleteLedger.
    ''' </summary>
    Private Sub gcPVDtl_MouseClick(sender As Object, e As MouseEventArgs) Handles gcPVDtl.MouseClick
        If e.Button = MouseButtons.Right Then
            Dim cms As New ContextMenuStrip
            Dim Item As ToolStripItem = cms.Items.Add("Delete Ledger")
            Item.Tag = "Delete Ledger"
            AddHandler Item.Click, AddressOf deleteLedger
            cms.Show(gcPVDtl, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, marks the focused row deleted in the bound table. Nothing is removed
    ''' from the database here; the change reaches the ledger only when update deletes and reposts.
    ''' </summary>
    Private Sub deleteLedger()
        Dim mr As MsgBoxResult

        If gvPVDtl.RowCount > 0 Then
            mr = MsgBox("Are you sure you want to delete the ledger?", MsgBoxStyle.YesNo)

            If mr = MsgBoxResult.Yes Then
                Dim curRow As DataRow = gvPVDtl.GetFocusedDataRow
                curRow.Delete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the vendor lookup: it shows vendorcode, stores vendor_uuid and filters the popup by
    ''' substring as the user types.
    ''' </summary>
    Private Sub loadLE()
        Dim rdb As New clsReportDB
        Dim dt As DataTable = rdb.getReportDataSource("Vendor List", "", "", Nothing, "")

        With leVendor
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "vendorcode"
            .Properties.ValueMember = "vendor_uuid"
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True

        End With

        GridLookUpEdit1View.RefreshData()

        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True

        GridLookUpEdit1View.OptionsView.RowAutoHeight = True

        ' Same pattern as the grid layout: hide everything, then show code, company, phone, mobile
        ' and email.
        For Each dc As GridColumn In GridLookUpEdit1View.Columns
            dc.Visible = False

            Select Case dc.FieldName
                Case "vendorcode"
                    dc.Visible = True
                    dc.Caption = "Vendor Code"
                    dc.SortOrder = ColumnSortOrder.Ascending
                Case "paycomname"
                    dc.Visible = True
                    dc.Caption = "Company"
                Case "phone_no"
                    dc.Visible = True
                    dc.Caption = "Phone"
                Case "mobile_no"
                    dc.Visible = True
                    dc.Caption = "Mobile"
                Case "email"
                    dc.Visible = True
                    dc.Caption = "Email"

                Case Else
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Fills the account picker that btnInsert reads. Its GLacc and glaccuuid fields are the ones
    ''' copied into new grid rows.
    ''' </summary>
    Private Sub loadAccList()
        Dim rdb As New clsReportDB
        Dim dt As DataTable = rdb.getReportDataSource("Account Code Simple", "", "", Nothing, "")

        With leAccCode
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True

        End With

        GridView1.RefreshData()

        GridView1.OptionsView.ShowAutoFilterRow = True

        GridView1.OptionsView.RowAutoHeight = True

        For Each dc As GridColumn In GridView1.Columns
            dc.Visible = False

            Select Case dc.FieldName
                Case "GLacc"
                    dc.Visible = True
                    dc.SortOrder = ColumnSortOrder.Ascending
                Case "accdesc"
                    dc.Caption = "Desc"
                    dc.Visible = True
                Case "acctypename"
                    dc.Caption = "Type"
                    dc.Visible = True

                Case Else
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Adds another subscription to the view's header-draw event each time it is called. The
    ''' gridControl argument is not used.
    ''' </summary>
    Public Shared Sub CustomDrawColumnHeader(ByVal gridControl As GridControl, ByVal gridView As GridView)
        AddHandler gridView.CustomDrawColumnHeader, AddressOf CustomDrawColumnHeaderHandler
    End Sub

    ''' <summary>
    ''' Only the dr column header is custom painted: a light green fill, then the caption and any
    ''' visible inner elements such as sort glyphs. Handled = True stops the default painting, so
    ''' other headers draw normally.
    ''' </summary>
    Private Shared Sub CustomDrawColumnHeaderHandler(ByVal s As Object, ByVal e As ColumnHeaderCustomDrawEventArgs)

        If e.Column Is Nothing Then
            Return
        End If

        If e.Column.FieldName = "dr" Then
            e.Cache.FillRectangle(Color.LightGreen, e.Bounds)
            e.Appearance.DrawString(e.Cache, e.Info.Caption, e.Info.CaptionRect)

            For Each drElement As DevExpress.Utils.Drawing.DrawElementInfo In e.Info.InnerElements
                If Not drElement.Visible Then
                    Continue For
                End If
                DevExpress.Utils.Drawing.ObjectPainter.DrawObject(e.Cache, drElement.ElementPainter, drElement.ElementInfo)
            Next
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps every detail row's date in step with the invoice date. In openPV the date is set
    ''' before the grid is bound, so this count check skips that first change.
    ''' </summary>
    Private Sub dtpInvoiceDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpInvoiceDate.ValueChanged
        If gvPVDtl.RowCount > 0 Then

            Dim dt As DataTable = gcPVDtl.DataSource

            For i As Integer = 0 To dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(i)
                ' The date is stored with a time part here, unlike the date-only value btnInsert
                ' writes.
                dr("refdate") = dtpInvoiceDate.Value.ToString("yyyy-MM-dd HH:mm:ss")
            Next

            gvPVDtl.RefreshData()
        End If
    End Sub
End Class
