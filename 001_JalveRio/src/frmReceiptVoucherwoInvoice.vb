' Records a receipt voucher that is not linked to an invoice, as an official receipt header plus
' general ledger rows that the user edits in a grid. On load, an empty selected_pvuuid leads to
' newPV, which binds an empty ledger grid; any other value leads to openPV, which fills the
' controls and grid from the stored receipt. The user adds lines by picking an account in
' leAccCode and pressing insert, then types debits and credits, and each edit re-totals credit
' minus debit. Save and update write the header first and then post, for each grid row they
' process, the row itself and a mirrored row against the payment-by account. The credit column
' header is painted green by a shared draw handler.
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Public Class frmReceiptVoucherwoInvoice
    Dim sub_invoice_cls As New clsInvoice
    ''' <summary>
    ''' Empty means a new receipt; any other value is the receipt uuid to open and later update. It
    ''' is read in the Load handler, so it has to be set before the form is shown.
    ''' </summary>
    Public selected_pvuuid As String = ""
    Private Sub frmPaymentVoucherwoInvoice_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Payment types are filled before openPV runs, because openPV sets
        ' cboPaymentType.SelectedValue, which can only match an item already in the list.
        pos_cls.populatePaymentType(cboPaymentType)
        If selected_pvuuid = "" Then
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
    ''' loadLE runs before lePaymentBy.EditValue is assigned, because loadLE sets the configured
    ''' VOU_PAYBY default; the stored account then replaces that default.
    ''' </summary>
    Private Sub openPV()
        Dim cls As New clsOfficialReceipt
        Dim pv As New officialreceipt
        cls.openOR(selected_pvuuid, pv)
        txtPayto.Text = pv.description
        loadLE()
        loadAccList()
        lePaymentBy.EditValue = pv.glaccuuid

        txtVoucherNo.Text = pv.orno
        dtpDate.Value = pv.ordate
        txtChequeNo.Text = pv.chequeno
        txtBankCharge.Text = pv.bank_charge
        cboPaymentType.SelectedValue = pv.payment_type
        Dim rcls As New clsReportDB
        ' Keeps ledger rows for this receipt in the RV cashbook, dropping BANK journal rows, child
        ' rows that have a parent_gluuid, and rows whose offline flag is '3'. Apostrophes in the
        ' uuid are doubled before it goes into the SQL text.
        Dim dts As DataSet = rcls.getReportDataSource("General Ledger", " where g.refuuid ='" & Replace(pv.oruuid, "'", "''") & "' and g.cashbook='RV' AND g.journaltype != 'BANK' and ( g.parent_gluuid IS NULL OR g.parent_gluuid = '' ) and (g.offline is null or g.offline != '3') ", "", Nothing, "")
        Dim generalledger As DataTable
        generalledger = dts.Tables("generalledger")

        gcPVDtl.DataSource = Nothing
        gcPVDtl.DataSource = generalledger
        ' An existing receipt keeps its own number, so the next-number hint is hidden.
        lblNextNo.Visible = False


        layoutGC()
    End Sub
    Private Sub newPV()
        Dim cls As New clsOfficialReceipt
        ' BtnSave copies this text into orno unchanged, so the placeholder is what reaches saveOR.
        txtVoucherNo.Text = "<<New>>"
        lblNextNo.Text = "Next No: " & cls.getnewORNo(False)
        loadLE()
        loadAccList()
        ' An empty uuid still binds the grid to a ledger-shaped table. btnInsert needs that table,
        ' because it adds rows to the grid's DataSource.
        loadPVEdit("")
    End Sub
    Private Sub calcPVDtl()
        ' The focused row only guards against an empty grid. The totals themselves come from every
        ' row in the overload.
        Dim dr As DataRow = gvPVDtl.GetDataRow(gvPVDtl.FocusedRowHandle)
        calcPVDtl(dr)
        Dim subtotal As Double = 0
        Dim disc_amt As Double = 0
    End Sub
    ''' <summary>
    ''' Sums credit minus debit over all view rows; Val turns blank cells into 0. Example: rows (cr
    ''' 500, dr 0) and (cr 0, dr 120) give 380.00. Rows marked Deleted are not shown in the view, so
    ''' they drop out of the sum.
    ''' </summary>
    Private Sub calcPVDtl(ByVal dr As DataRow)
        If dr Is Nothing Then Exit Sub

        'loop detail lines and then sum the total amount
        Dim y As Integer
        Dim combined_amount As Double = 0

        For y = 0 To gvPVDtl.RowCount - 1
            Dim dtlrow As DataRow = gvPVDtl.GetDataRow(y)
            combined_amount = combined_amount + Val(dtlrow("cr").ToString) - Val(dtlrow("dr").ToString)
        Next
        txttotal.Text = combined_amount.ToString("0.00")

        ' The nett field mirrors the total, and it is this field that save and update store as
        ' totalamount.
        txtInvoiceNett.Text = combined_amount.ToString("0.00")
        txtInvoiceNettLocal.Text = txtInvoiceNett.Text
    End Sub
    ''' <summary>
    ''' Adds up the subtotal column over the view rows, skipping handles that have no DataRow;
    ''' non-numeric or empty cells count as 0.
    ''' </summary>
    Private Function getGrandTotalBeforeExtraDiscount() As Double
        'loop detail lines and then sum the total amount
        Dim y As Integer
        Dim combined_amount As Double = 0

        For y = 0 To gvPVDtl.RowCount - 1
            Dim dtlrow As DataRow = gvPVDtl.GetDataRow(y)
            If Not dtlrow Is Nothing Then
                Dim temp_totalamt As Double = 0
                temp_totalamt = Val(dtlrow("subtotal").ToString)
                combined_amount = combined_amount + temp_totalamt
            End If
        Next
        Return combined_amount
    End Function
    ''' <summary>
    ''' Binds the payment-by lookup to the account list and preselects the account set in the
    ''' VOU_PAYBY parameter. This account receives the mirrored side of every posted line.
    ''' </summary>
    Private Sub loadLE()
        Dim payby_acc As String = WELSALIX3x.getConfigPara("VOU_PAYBY")
        Dim cls As New clsReportDB
        Dim dt As DataTable = cls.getReportDataSource("Account Code Simple", "", "", Nothing, "")
        With lePaymentBy
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"

            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            ' Creates the popup view's columns from the data source, so the loop below has columns
            ' to hide, caption and sort.
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            ' Lets text the user types be taken as the edit value even if it is not in the list.
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .EditValue = payby_acc
        End With
        GridLookUpEdit1View.RefreshData()

        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True

        Dim column As DevExpress.XtraGrid.Columns.GridColumn
        For Each column In GridLookUpEdit1View.Columns
            column.Visible = False

            ' Set the visibility of each lookup column
            Select Case column.FieldName
                Case "GLacc"
                    column.Visible = True
                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    column.Caption = "Desc"
                    column.Visible = True
                Case "acctypename"
                    column.Caption = "Type"
                    column.Visible = True
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Binds the grid to the ledger rows of the given reference in the PV cashbook. An empty uuid
    ''' is swapped for a non-empty literal, so the query normally returns no rows but keeps the
    ''' column schema.
    ''' </summary>
    Public Sub loadPVEdit(ByVal csuuid As String)
        If csuuid = "" Then csuuid = "nothing to show"
        Dim ivk As New clsReportDB
        Dim dts As DataSet = ivk.getReportDataSource("General Ledger", " where refuuid = '" & Replace(csuuid, "'", "''") & "' and g.cashbook='PV' AND g.journaltype != 'BANK'", "", Nothing, "")
        Dim generalledger As DataTable = dts.Tables("generalledger")
        gcPVDtl.DataSource = generalledger
        layoutGC()
    End Sub
    ''' <summary>
    ''' Every column is hidden first, and only the named fields are shown again, so any new field
    ''' from the query stays hidden until it gets a case here.
    ''' </summary>
    Public Sub layoutGC()
        gcPVDtl.SuspendLayout()
        Dim cls As New clsReportDB
        Dim column As DevExpress.XtraGrid.Columns.GridColumn
        For Each column In gvPVDtl.Columns
            column.Visible = False
            Select Case column.FieldName
                Case "GLacc"
                    column.Caption = "Account Code"
                    column.Visible = False
                ' The account uuid column gets its own lookup editor, which stores glaccuuid but
                ' displays GLacc. The account list is queried again on each layoutGC call.
                Case "glaccuuid"
                    column.Caption = "Account Code"
                    column.Visible = True
                    Dim rglaccuuid As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
                    Dim dt As DataTable = cls.getReportDataSource("Account Code Simple", "", "", Nothing, "")
                    With rglaccuuid
                        .DataSource = Nothing
                        .DataSource = dt
                        .DisplayMember = "GLacc"
                        .ValueMember = "glaccuuid"
                        ' ForceInitialize and PopulateColumns build the lookup columns from the
                        ' table, so the loop below can hide every column except GLacc and accdesc.
                        .ForceInitialize()
                        .PopulateColumns()
                        .PopupWidth = 550

                        .NullText = ""
                    End With
                    Dim column2 As DevExpress.XtraEditors.Controls.LookUpColumnInfo
                    For Each column2 In rglaccuuid.Columns
                        column2.Visible = False
                        Select Case column2.FieldName
                            Case "GLacc"
                                column2.Visible = True
                                column2.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                            Case "accdesc"
                                column2.Visible = True
                        End Select
                    Next
                    column.ColumnEdit = rglaccuuid
                Case "accdesc"
                    column.Caption = "Account Desc"
                    column.Visible = True
                Case "refdate"
                    column.Caption = "Date"
                    column.Visible = True
                Case "refno"
                    column.Caption = "Ref. No"
                    column.Visible = False
                Case "refno2"
                    column.Caption = "Ref. No 2"
                    column.Visible = False
                Case "journaltype"
                    column.Caption = "Type"
                    column.Visible = False
                Case "description"
                    column.Caption = "Description"
                    column.Visible = True
                Case "dr"
                    column.Caption = "Debit"
                    column.Visible = True
                    ' The footer shows a sum of debits formatted to two decimals, and credits get
                    ' the same below. These let the user compare against the computed total.
                    With column.Summary
                        .Clear()
                        .Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")
                    End With
                Case "cr"
                    column.Caption = "Credit"
                    column.Visible = True
                    With column.Summary
                        .Clear()
                        .Add(DevExpress.Data.SummaryItemType.Sum, "cr", "{0:n2}")
                    End With
                Case "balance"
                    column.Caption = "Balance"
                    column.Visible = True

            End Select

        Next column
        gcPVDtl.ResumeLayout()
        ' Attaches the header painter to gvPVDtl. Each call adds another handler to the view's
        ' CustomDrawColumnHeader event.
        CustomDrawColumnHeader(gcPVDtl, gvPVDtl)
    End Sub
    ''' <summary>
    ''' For account cells, the trimmed glaccuuid is written back into the row, so a value stored
    ''' with padding matches the lookup editor's uuid keys.
    ''' </summary>
    Private Sub gvPVDtl_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvPVDtl.CustomRowCellEdit
        If e.Column.FieldName <> "glaccuuid" Then Exit Sub
        Dim dr As DataRow = gvPVDtl.GetDataRow(e.RowHandle)
        If dr Is Nothing Then Exit Sub
        Dim stockcard_uuid As String = Trim(dr("glaccuuid"))
        e.Column.View.SetRowCellValue(e.RowHandle, e.Column, stockcard_uuid)
    End Sub
    Private Sub btnInsert_Click(sender As System.Object, e As System.EventArgs) Handles btnInsert.Click
        ' Nothing is inserted until an account is chosen. The new row takes its account fields
        ' from the lookup's selected data row, a fresh gluuid, and the voucher date as yyyy-MM-dd.
        If leAccCode.EditValue = "" Then Exit Sub
        Dim dt As DataTable = gcPVDtl.DataSource
        Dim dr As DataRow
        dr = dt.NewRow
        Dim dv As DataRowView

        dv = leAccCode.GetSelectedDataRow
        dr("gluuid") = Guid.NewGuid().ToString
        dr("GLacc") = dv("GLacc").ToString
        dr("glaccuuid") = dv("glaccuuid")
        dr("accdesc") = dv("accdesc")
        dr("refdate") = dtpDate.Value.ToString("yyyy-MM-dd")
        dt.Rows.Add(dr)
        Dim gd As DataRow
        ' Each call re-sums every row, so the totals end up the same as after a single call.
        For Each gd In dt.Rows
            calcPVDtl(gd)
        Next
    End Sub
    ''' <summary>
    ''' Saves a new receipt: the header goes in first, and the uuid returned by saveOR becomes the
    ''' refuuid of every ledger row posted after it.
    ''' </summary>
    Private Sub BtnSave_Click(sender As System.Object, e As System.EventArgs) Handles BtnSave.Click
        Dim pv As New officialreceipt
        pv.orno = txtVoucherNo.Text
        pv.ordate = dtpDate.Text
        pv.chequeno = txtChequeNo.Text
        pv.bank_charge = Val(txtBankCharge.Text)
        pv.glaccuuid = lePaymentBy.EditValue
        pv.totalamount = Val(txtInvoiceNett.Text)

        pv.companyid = WELSALIX3x.companyid
        pv.insertby = WELSALIX3x.currentAdminID
        pv.payment_type = cboPaymentType.SelectedValue
        ' Dates that the form does not collect are filled with this fixed default instead of being
        ' left unset.
        Dim date_default As Date = #1/1/2000 1:00:00 AM#
        pv.datedelete = date_default
        pv.datecreation = Now
        pv.dateupdate = date_default
        pv.discountdate = date_default
        pv.chequedate = date_default
        pv.description = txtPayto.Text

        ' The detail array has one slot and that slot stays Nothing, so lines are recorded only as
        ' ledger rows.
        Dim pvdtl(0) As officialreceiptdetail

        Dim cls As New clsOfficialReceipt
        Dim master_uuid As String = cls.saveOR(pv, pvdtl)
        'save general ledger
        'insert into ledger 
        Dim dt As DataTable = gcPVDtl.DataSource

        Dim acctCls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        Dim gllist As clsAccounting.generalledger() = New clsAccounting.generalledger(dt.Rows.Count - 1) {}
        Dim i As Integer
        ' Every row in the table is posted here, including any row marked Deleted.
        For i = 0 To dt.Rows.Count - 1
            Dim dr As DataRow
            dr = dt.Rows(i)
            Dim temp As clsAccounting.generalledger

            temp = gvPVDtl_To_GL(dr)
            temp.refuuid = master_uuid
            temp.cashbook = "RV"
            temp.refno = pv.orno
            clsAccounting.setGeneralLedger(temp)
            gllist(i) = temp


            ' The counter-entry copies the row, moves it to the payment-by account, and swaps
            ' debit and credit. Example: revenue line cr 500 dr 0 gives a bank-type row with dr
            ' 500 cr 0, so each pair balances. Both rows carry the gluuid of the grid row.
            Dim temp2 As clsAccounting.generalledger
            temp2 = gvPVDtl_To_GL(dr)
            Dim maindr As Double = temp2.dr
            temp2.glaccuuid = lePaymentBy.EditValue
            temp2.dr = temp2.cr
            temp2.cr = maindr
            temp2.refuuid = master_uuid
            temp2.cashbook = "RV"
            temp2.journaltype = "Bank"
            temp2.refno = pv.orno
            clsAccounting.setGeneralLedger(temp2)

        Next

        MsgBox("New Receipt Voucher saved")

    End Sub

    ''' <summary>
    ''' Maps one grid row to a ledger record with journaltype RV. Debit and credit go through Val,
    ''' so blanks become 0, but gluuid, glaccuuid and refdate are cast directly and must hold
    ''' values.
    ''' </summary>
    Private Function gvPVDtl_To_GL(ByVal dr As DataRow) As clsAccounting.generalledger
        Dim temp As New clsAccounting.generalledger
        temp.gluuid = dr("gluuid")
        temp.glaccuuid = dr("glaccuuid")
        temp.refdate = dr("refdate")
        temp.journaltype = "RV"
        temp.description = dr("description").ToString
        temp.dr = Val(dr("dr").ToString)
        temp.cr = Val(dr("cr").ToString)
        Return temp
    End Function

    ''' <summary>
    ''' Any cell edit re-totals the whole grid.
    ''' </summary>
    Private Sub gvPVDtl_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvPVDtl.CellValueChanged
        calcPVDtl()
    End Sub

    ''' <summary>
    ''' Rewrites an existing receipt. The stored record is read only to keep its original
    ''' datecreation, while dateupdate is set to now.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        Dim pv As New officialreceipt
        Dim cls As New clsOfficialReceipt
        pv.oruuid = selected_pvuuid
        Dim oPV2 As New officialreceipt
        cls.openOR(selected_pvuuid, oPV2)

        pv.orno = txtVoucherNo.Text
        pv.ordate = dtpDate.Text
        pv.chequeno = txtChequeNo.Text
        pv.bank_charge = Val(txtBankCharge.Text)
        pv.glaccuuid = lePaymentBy.EditValue
        pv.totalamount = Val(txtInvoiceNett.Text)

        pv.companyid = WELSALIX3x.companyid
        pv.insertby = WELSALIX3x.currentAdminID
        pv.payment_type = cboPaymentType.SelectedValue
        Dim date_default As Date = #1/1/2000 1:00:00 AM#
        pv.datedelete = date_default
        pv.datecreation = oPV2.datecreation
        pv.dateupdate = Now
        pv.discountdate = date_default
        pv.chequedate = date_default
        pv.description = txtPayto.Text

        'delete first
        Dim acctCls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        ' Every ledger row referencing this receipt is removed before reposting. Both the user
        ' lines and the mirrored rows are then rebuilt entirely from the grid.
        acctCls.delGeneralLedger_via_refuuid(selected_pvuuid)
        Dim pvdtl(0) As officialreceiptdetail
        Dim master_uuid As String = cls.saveOR(pv, pvdtl)
        'save general ledger
        'insert into ledger 
        Dim dt As DataTable = gcPVDtl.DataSource

        Dim gllist As clsAccounting.generalledger() = New clsAccounting.generalledger(dt.Rows.Count - 1) {}
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            Dim dr As DataRow
            dr = dt.Rows(i)
            ' Rows removed with deleteLedger stay in dt.Rows as Deleted until changes are
            ' accepted. Reading their fields would raise an error, so they are skipped and left
            ' out of the ledger.
            If dr.RowState = DataRowState.Deleted Then
            Else
                Dim temp As clsAccounting.generalledger

                temp = gvPVDtl_To_GL(dr)
                temp.refuuid = master_uuid
                temp.cashbook = "RV"
                temp.refno = pv.orno
                clsAccounting.setGeneralLedger(temp)
                gllist(i) = temp


                Dim temp2 As clsAccounting.generalledger
                temp2 = gvPVDtl_To_GL(dr)
                Dim maindr As Double = temp2.dr
                temp2.glaccuuid = lePaymentBy.EditValue
                temp2.dr = temp2.cr
                temp2.cr = maindr
                temp2.refuuid = master_uuid
                temp2.cashbook = "RV"
                temp2.journaltype = "Bank"
                temp2.refno = pv.orno
                clsAccounting.setGeneralLedger(temp2)
            End If
        Next

        MsgBox("Receipt Voucher Updated")

    End Sub
    ''' <summary>
    ''' A new context menu is built on each right click, with a single item wired to deleteLedger.
    ''' </summary>
    Private Sub gcPVDtl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gcPVDtl.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cMenu As New ContextMenuStrip
            Dim cItem As ToolStripItem
            cItem = cMenu.Items.Add("Delete Ledger")
            cItem.Tag = "Delete Ledger"
            AddHandler cItem.Click, AddressOf deleteLedger
            cMenu.Show(gcPVDtl, e.X, e.Y)
        End If
    End Sub
    ''' <summary>
    ''' After confirmation, the focused row is marked Deleted; a row added since binding is removed
    ''' outright. Nothing is written to the database until save or update.
    ''' </summary>
    Private Sub deleteLedger()
        If gvPVDtl.RowCount > 0 Then
            Dim answer As MsgBoxResult = MsgBox("Are you sure you want to delete the ledger?", MsgBoxStyle.YesNo)
            If answer = MsgBoxResult.Yes Then
                Dim currentrow As DataRow = gvPVDtl.GetFocusedDataRow()
                currentrow.Delete()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the account picker used by btnInsert with the same account list and column layout as
    ''' loadLE, but with no default selection.
    ''' </summary>
    Private Sub loadAccList()
        Dim cls As New clsReportDB
        Dim dt As DataTable = cls.getReportDataSource("Account Code Simple", "", "", Nothing, "")
        With leAccCode
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"

            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True

        End With
        GridView1.RefreshData()

        GridView1.OptionsView.ShowAutoFilterRow = True
        GridView1.OptionsView.RowAutoHeight = True

        Dim column As DevExpress.XtraGrid.Columns.GridColumn
        For Each column In GridView1.Columns
            column.Visible = False

            ' Set the visibility of each lookup column
            Select Case column.FieldName
                Case "GLacc"
                    column.Visible = True
                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    column.Caption = "Desc"
                    column.Visible = True
                Case "acctypename"
                    column.Caption = "Type"
                    column.Visible = True
            End Select
        Next
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        deleteLedger()
    End Sub
    ''' <summary>
    ''' Public entry that subscribes the private painter below to the given view.
    ''' </summary>
    Public Shared Sub CustomDrawColumnHeader(ByVal gridControl As DevExpress.XtraGrid.GridControl, ByVal gridView As DevExpress.XtraGrid.Views.Grid.GridView)
        AddHandler gridView.CustomDrawColumnHeader, AddressOf CustomDrawColumnHeader
    End Sub
    ''' <summary>
    ''' Only the credit header is owner-drawn. It fills the background, draws the caption, then
    ''' paints the visible inner elements such as sort and filter glyphs; setting Handled stops the
    ''' default header drawing from covering this.
    ''' </summary>
    Private Shared Sub CustomDrawColumnHeader(ByVal s As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs)
        If Not e.Column Is Nothing Then
            If e.Column.FieldName = "cr" Then
                e.Cache.FillRectangle(Color.LightGreen, e.Bounds)
                e.Appearance.DrawString(e.Cache, e.Info.Caption, e.Info.CaptionRect)
                Dim element As DrawElementInfo
                For Each element In e.Info.InnerElements
                    If Not element.Visible Then Continue For
                    ObjectPainter.DrawObject(e.Cache, element.ElementPainter, element.ElementInfo)
                Next element
                e.Handled = True
            End If
        End If
    End Sub
End Class
