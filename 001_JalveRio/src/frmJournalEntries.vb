''' <summary>
''' A Windows Forms editor for general-journal vouchers: a header (reference number, date,
''' description) plus a grid of debit/credit lines bound to a "generalledger" DataTable. Load either
''' fills the header from an existing voucher named by selectedJE and pulls its ledger lines, or
''' resets the header and binds an empty line table. The user adds lines from the account lookup
''' with btnInsert and removes them through the grid's right-click menu or btnDeleteVoucher. Both
''' save handlers check the reference number for duplicates and check that the dr and cr totals
''' balance. They then save the header through clsJE and write each surviving line as an update or
''' an insert, keyed by its gluuid.
''' </summary>
Public Class frmJournalEntries
    Dim je_cls As New clsJE
    Public selectedGLAcc As String = ""
    ''' <summary>
    ''' Set by the caller before the form loads; an empty value means a new voucher, otherwise it is
    ''' the jeuuid of the voucher to edit and is also used as the update key in
    ''' SaveToolStripMenuItem_Click.
    ''' </summary>
    Public selectedJE As String = ""
    ''' <summary>
    ''' Sent as the voucher's totalamount by both save handlers.
    ''' </summary>
    Dim ttlNett As Double = 0

    Private Sub frmJournalEntries_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Editing path: the next-number hint is hidden because the voucher already has its own
        ' reference number.
        If selectedJE <> "" Then
            lblNextPossibleJV.Visible = False
            Dim je As New clsJE.JE()
            je = je_cls.getJE(selectedJE)
            txtJDesc.Text = je.description
            txtLedgerRefNo.Text = je.refno
            dtpJDate.Text = je.refdate

            loadJEEdit(selectedJE)
        Else
            reset()
            Dim guilID As Guid = Guid.NewGuid
            Dim guidString As String = guilID.ToString()
            loadJEEdit(guidString)
        End If
        ' Must run after loadJEEdit, because it walks the columns that binding the grid created.
        layoutGC()

        Dim rptdb As New clsReportDB
        Dim dtGLChart As DataTable = rptdb.getReportDataSource("Account Code", "", "", Nothing, "")
        With leAccCode
            ' The source is cleared before it is reassigned so that the editor rebinds to the new
            ' table.
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtGLChart
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            ' Contains filtering matches typed text anywhere in the row, not only at the start of
            ' the account code.
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains ' true linear search
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard ' combobox
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            ' Typed text that matches no row is still taken as the EditValue.
            .Properties.AcceptEditorTextAsNewValue = True
        End With

        GridLookUpEdit1View.RefreshData()
        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True

        ' Every column of the dropdown view is hidden first, so only the account code (sorted
        ' ascending), the description and the type name show, whatever else "Account Code"
        ' returns.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridLookUpEdit1View.Columns
            col.Visible = False
            Select Case (col.FieldName)
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
                Case "acctypename"
                    col.Visible = True
            End Select
        Next
    End Sub

    Private Sub frmJournalEntries_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' SplitContainer throws when a distance does not fit the current size, for example
            ' while the form is minimized, so the fixed distances are tried and any failure is
            ' ignored.
            splitJERef.SplitterDistance = 77
            splitGL.SplitterDistance = 182
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Binds the grid to the top-level GenJ ledger lines whose refuuid equals jeuuid; an empty
    ''' jeuuid drops the refuuid filter.
    ''' </summary>
    Sub loadJEEdit(ByVal jeuuid As String)
        Dim rptdb As New clsReportDB
        Dim dtsGeneralLedger As DataSet

        ' "1 = 1" lets every following clause begin with AND, whether or not the refuuid clause is
        ' added.
        Dim paramCriteria As String = " where 1 = 1 "
        If jeuuid <> "" Then
            ' Single quotes are doubled so a quote in the id cannot end the SQL literal early.
            paramCriteria = paramCriteria & " AND g.refuuid='" & jeuuid.Replace("'", "''") & "' "
        End If

        ' Only general-journal lines are kept, only those without a parent line, and only those
        ' whose offline flag is not '3'.
        paramCriteria = paramCriteria & " AND g.journaltype='GenJ' AND ( g.parent_gluuid IS NULL OR g.parent_gluuid = '' ) and (g.offline is null or g.offline != '3') "

        dtsGeneralLedger = rptdb.getReportDataSource("General Ledger", paramCriteria, "", Nothing, "")

        gcJEDtl.DataSource = Nothing
        gcJEDtl.DataSource = dtsGeneralLedger.Tables("generalledger")
    End Sub
    ''' <summary>
    ''' Hides every grid column, then shows and captions only the ones named below; a field missing
    ''' from this list stays hidden.
    ''' </summary>
    Sub layoutGC()
        gcJEDtl.SuspendLayout()

        For Each col As DevExpress.XtraGrid.Columns.GridColumn In Me.gvJEDtl.Columns
            col.Visible = False
            Select Case (col.FieldName)
                Case "GLacc"
                    col.Caption = "Account Code"
                    col.Visible = False
                Case "glaccuuid"
                    col.Caption = "Account Code"
                    col.Visible = True
                    ' The account column stores glaccuuid but shows the matching GLacc through
                    ' this lookup editor, so the raw uuid never appears in the grid.
                    Dim repositoryItem As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()

                    Dim rptdb As New clsReportDB
                    Dim dtGLChart As DataTable = rptdb.getReportDataSource("Account Code", "", "", Nothing, "")
                    With repositoryItem
                        .DataSource = Nothing
                        .DataSource = dtGLChart
                        .DisplayMember = "GLacc"
                        .ValueMember = "glaccuuid"
                        .ForceInitialize()
                        .PopulateColumns()
                        .PopupWidth = 550
                        .NullText = ""
                    End With
                    ' Inside the dropdown, only the code (sorted ascending) and the description
                    ' are shown.
                    For Each column As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repositoryItem.Columns
                        column.Visible = False

                        Select Case (column.FieldName)
                            Case "GLacc"
                                column.Visible = True
                                column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                            Case "accdesc"
                                column.Visible = True
                        End Select
                    Next

                    col.ColumnEdit = repositoryItem
                Case "accdesc"
                    col.Caption = "Account Desc"
                    col.Visible = True
                Case "refdate"
                    col.Caption = "Date"
                    col.Visible = True
                Case "refno"
                    col.Caption = "Ref. No"
                    col.Visible = False
                Case "refno2"
                    col.Caption = "Ref. No 2"
                    col.Visible = False
                Case "journaltype"
                    col.Caption = "Type"
                    col.Visible = False
                Case "description"
                    col.Caption = "Description"
                    col.Visible = True
                Case "dr"
                    col.Caption = "Debit"
                    col.Visible = True
                    col.Summary.Clear()
                    ' The dr and cr columns each get a footer sum formatted to two decimals, so
                    ' the user can see whether the voucher balances before saving.
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")
                Case "cr"
                    col.Caption = "Credit"
                    col.Visible = True
                    col.Summary.Clear()
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cr", "{0:n2}")
                Case "balance"
                    col.Caption = "Balance"
                    col.Visible = True
            End Select

        Next

        gcJEDtl.ResumeLayout()
    End Sub

    Function calctaxes(DCtextbox As String, taxRate As String)
        Dim calcTax As New calcTax
        calcTax.tax = 0
        calcTax.afterTax = 0

        Dim taxRateNbr As Decimal = Val(taxRate)

        Dim ItemTotal As Decimal = Val(DCtextbox)

        calcTax.tax = 0

        Return calcTax
    End Function

    Private Structure calcTax
        Public tax As Decimal
        Public afterTax As Decimal
    End Structure

    ''' <summary>
    ''' Appends one line to the bound table from the entry fields; it does not touch the database
    ''' until a save.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        ' With no account chosen, nothing is added.
        If leAccCode.EditValue = "" Then
            Exit Sub
        End If

        Dim dt As DataTable = gcJEDtl.DataSource
        Dim dr As DataRow = dt.NewRow
        Dim accRowView As DataRowView = leAccCode.GetSelectedDataRow()

        ' Each new line gets its own gluuid; at save time getGeneralLedger finds no row for it, so
        ' it is inserted instead of updated.
        dr("gluuid") = System.Guid.NewGuid.ToString()
        dr("GLacc") = accRowView("GLacc").ToString
        dr("glaccuuid") = accRowView("glaccuuid")
        dr("accdesc") = accRowView("accdesc")
        ' The line date is stored as text in year-month-day form, independent of the current
        ' culture.
        dr("refdate") = dtpDate.Value.ToString("yyyy-MM-dd") 'gldate
        dr("description") = txtDescription.Text
        ' Val reads only the leading number and gives 0 for non-numeric text, so "12.5x" is stored
        ' as "12.5" and an empty box as "0".
        dr("dr") = Val(txtDr.Text).ToString
        dr("cr") = Val(txtCr.Text).ToString

        dt.Rows.Add(dr)
    End Sub

    Private Sub gcJEDtl_MouseClick(sender As Object, e As MouseEventArgs) Handles gcJEDtl.MouseClick
        ' delete ledger
        If e.Button = MouseButtons.Right Then
            ' A new menu is built on each right-click, and its single item calls deleteLedger for
            ' the focused row.
            Dim Rightclick As New ContextMenuStrip
            Dim tsmi_ As ToolStripItem = Rightclick.Items.Add("Delete Ledger")
            tsmi_.Tag = "Delete Ledger"
            AddHandler tsmi_.Click, AddressOf deleteLedger
            Rightclick.Show(gcJEDtl, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Removes the focused line after a Yes answer; nothing happens when the grid is empty.
    ''' </summary>
    Private Sub deleteLedger()
        If gvJEDtl.RowCount > 0 Then
            Dim reply As MsgBoxResult = MsgBox("Are you sure you want to delete the ledger?", MsgBoxStyle.YesNo)
            If reply = MsgBoxResult.Yes Then
                Dim currentRow As DataRow = gvJEDtl.GetFocusedDataRow()
                ' DataRow.Delete removes a row added since loading outright, but only marks a
                ' loaded row as Deleted; both save loops skip rows in that state.
                currentRow.Delete()
            End If
        End If
    End Sub

    Private Sub SaveAsNewJournalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsNewJournalToolStripMenuItem.Click
        ' An empty string is passed as the second argument here, where SaveToolStripMenuItem_Click
        ' passes selectedJE.
        If je_cls.checkDuplicateJV(txtLedgerRefNo.Text, "") = True Then
            MsgBox("Please enter unique journal number")
            Exit Sub
        End If

        Dim dt As DataTable = gcJEDtl.DataSource
        Dim debit As Double
        Dim credit As Double

        ' Rows.Count still includes rows marked Deleted, so this check does not catch a table
        ' whose lines were all deleted.
        If dt.Rows.Count = 0 Then
            MsgBox("Please enter GL detail")
            Exit Sub
        End If

        ' Sums the dr and cr columns over the lines that are not deleted; Deleted rows are skipped
        ' because reading their fields throws.
        For Each dr As DataRow In dt.Rows
            If dr.RowState <> DataRowState.Deleted Then
                credit = credit + dr("dr")
                debit = debit + dr("cr")
            End If
        Next

        ' This variable holds the total of the cr column, so saving stops when that total is zero.
        If debit = 0 Then
            MsgBox("No credit ledger is found")
            Exit Sub
        End If

        ' Totals are compared after rounding to 7 decimals, which absorbs Double sum noise such as
        ' 0.1 + 0.2 against 0.3.
        If Math.Round(credit, 7) <> Math.Round(debit, 7) Then
            MsgBox("The journal is not balanced.")
            Exit Sub
        End If

        Dim je As New clsJE.JE
        ' A blank jeuuid goes to saveJE, and the jeuuid on the returned record is what each line
        ' is linked to below.
        je.jeuuid = ""
        ' CR-LF pairs become single LF characters before the description is stored.
        je.description = txtJDesc.Text.Replace(Chr(13) & Chr(10), Chr(10))
        je.refno = txtLedgerRefNo.Text
        je.refdate = dtpJDate.Value
        je.branchuuid = WELSALIX3x.currentBranchUUID
        je.tax_rate = 0
        je.tax_type = ""
        je.updateon = Now
        je.inserton = Now
        je.insertby = WELSALIX3x.currentAdminID
        je.totalamount = ttlNett

        je = je_cls.saveJE(je)

        Dim acctg As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        For Each dr As DataRow In dt.Rows
            If dr.RowState <> DataRowState.Deleted Then
                Dim gl As New clsAccounting.generalledger
                gl.gluuid = dr("gluuid")
                gl.glaccuuid = dr("glaccuuid")
                gl.refdate = dr("refdate")
                gl.refno = txtLedgerRefNo.Text
                gl.refuuid = je.jeuuid
                gl.journaltype = "GenJ"
                gl.description = dr("description")
                gl.dr = dr("dr")
                gl.cr = dr("cr")
                gl.close_status = "0"

                ' Each line is written as an upsert: if a ledger row with this gluuid already
                ' exists it is updated, otherwise it is inserted.
                Dim gl_check As New clsAccounting.generalledger
                gl_check = acctg.getGeneralLedger(gl.gluuid)
                If gl_check.gluuid IsNot Nothing Then
                    clsAccounting.updateGeneralLedger(gl)
                Else
                    clsAccounting.setGeneralLedger(gl)
                End If
            End If
        Next
        MsgBox("New Journal Voucher Saved")
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        ' The current voucher id is passed along with the reference number, unlike the save-as-new
        ' path.
        If je_cls.checkDuplicateJV(txtLedgerRefNo.Text, selectedJE) = True Then
            MsgBox("Please enter unique journal number")
            Exit Sub
        End If

        Dim dt As DataTable = gcJEDtl.DataSource
        Dim debit As Double
        Dim credit As Double

        If dt.Rows.Count = 0 Then
            MsgBox("Please enter GL detail")
            Exit Sub
        End If

        For Each dr As DataRow In dt.Rows
            If dr.RowState <> DataRowState.Deleted Then
                credit = credit + dr("dr")
                debit = debit + dr("cr")
            End If
        Next

        If debit = 0 Then
            MsgBox("No credit ledger is found")
            Exit Sub
        End If

        If Math.Round(credit, 7) <> Math.Round(debit, 7) Then
            MsgBox("The journal is not balanced.")
            Exit Sub
        End If

        Dim je As New clsJE.JE
        ' For a new voucher jeuuid is left unset, so saveJE receives no existing id, as in the
        ' save-as-new path.
        If selectedJE <> "" Then
            je.jeuuid = selectedJE
        End If
        je.description = txtJDesc.Text.Replace(Chr(13) & Chr(10), Chr(10))
        je.refno = txtLedgerRefNo.Text
        je.refdate = dtpJDate.Value
        je.branchuuid = WELSALIX3x.currentBranchUUID
        je.tax_rate = 0
        je.tax_type = ""
        je.updateon = Now
        je.inserton = Now
        je.insertby = WELSALIX3x.currentAdminID
        je.totalamount = ttlNett

        je = je_cls.saveJE(je)

        Dim acctg As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        ' Lines loaded from the database keep their gluuid and are updated; lines added in this
        ' session are inserted.
        For Each dr As DataRow In dt.Rows
            If dr.RowState <> DataRowState.Deleted Then
                Dim gl As New clsAccounting.generalledger
                gl.gluuid = dr("gluuid")
                gl.glaccuuid = dr("glaccuuid")
                gl.refdate = dr("refdate")
                gl.refno = txtLedgerRefNo.Text
                gl.refuuid = je.jeuuid
                gl.journaltype = "GenJ"
                gl.description = dr("description")
                gl.dr = dr("dr")
                gl.cr = dr("cr")
                gl.close_status = "0"

                Dim gl_check As New clsAccounting.generalledger
                gl_check = acctg.getGeneralLedger(gl.gluuid)
                If gl_check.gluuid IsNot Nothing Then
                    clsAccounting.updateGeneralLedger(gl)
                Else
                    clsAccounting.setGeneralLedger(gl)
                End If
            End If
        Next
        MsgBox("Journal saved")
    End Sub

    Private Sub btnDeleteVoucher_Click(sender As Object, e As EventArgs) Handles btnDeleteVoucher.Click
        deleteLedger()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        reset()
    End Sub

    ''' <summary>
    ''' Clears the header and the line-entry fields but leaves the grid's bound lines as they are.
    ''' </summary>
    Private Sub reset()
        ' Shows the number getNewJVNumber(False) returns as a hint, while the reference box gets
        ' the "<<New>>" placeholder.
        lblNextPossibleJV.Text = CStr(je_cls.getNewJVNumber(False))
        lblNextPossibleJV.Visible = True

        txtLedgerRefNo.Text = "<<New>>"
        dtpJDate.Value = System.DateTime.Now
        txtJDesc.Text = ""

        dtpDate.Value = System.DateTime.Now
        cboJournalType.Text = ""
        txtDescription.Text = ""
        txtCr.Text = ""
        txtDr.Text = ""


    End Sub
End Class
