' Lets the user view, add, remove and submit general ledger lines in a grid, with an account
' lookup for new entries. The DataTable bound to gcGLEdit is the shared state: loadGLEdit fills
' it, layoutGC sets up the columns that binding created, btnSave appends rows and btnDelete
' deletes the focused one. btnSubmit then writes each row through clsAccounting, updating or
' inserting by gluuid, and closes the form. Every button handler reads gcGLEdit.DataSource as a
' DataTable, so loadGLEdit must have run first, or the handlers fail on a Nothing table.
Imports DevExpress.XtraEditors.Controls

Public Class frmGeneralLedgerEdit


    ''' <summary>
    ''' Fills the account picker from the "Account Code" source: the user sees GLacc, while
    ''' EditValue holds glaccuuid, which btnSave later copies with the rest of the selected row.
    ''' </summary>
    Private Sub frmGeneralLedgerEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dtACC As DataTable
        Dim clsRDB As New clsReportDB

        dtACC = clsRDB.getReportDataSource("Account Code", "", "", Nothing, "")
        With leAccCode
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtACC
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            ' ForceInitialize runs before PopulateColumns so the popup gets a column for every
            ' field of dtACC, which the loop below then trims.
            .Properties.ForceInitialize()
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
        End With
        ' Each column is hidden first and only GLacc and accdesc are shown again, so any other
        ' field the source returns stays out of the popup.
        For Each col As LookUpColumnInfo In leAccCode.Properties.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next

    End Sub

    ''' <summary>
    ''' An empty gluuid leaves the filter at " where 1 = 1 " and loads every ledger row; "ab'c"
    ''' becomes " where 1 = 1  and gluuid = 'ab''c'", with the quote doubled.
    ''' </summary>
    Sub loadGLEdit(gluuid As String)
        Dim dtTable As DataTable
        Dim clsRDB As New clsReportDB
        Dim stWhere As String

        stWhere = " where 1 = 1 "
        If gluuid <> "" Then
            stWhere = stWhere & " and gluuid = '" & gluuid.Replace("'", "''") & "'"
        End If

        dtTable = clsRDB.getReportDataSource("General Ledger", stWhere, "", Nothing, "")
        With Me.gcGLEdit
            ' The grid is cleared before rebinding, so the columns it builds come from dtTable.
            .DataSource = Nothing
            .DataSource = dtTable
        End With
    End Sub

    ''' <summary>
    ''' Works on the columns the grid already has, so call it after loadGLEdit binds the data; every
    ''' column starts hidden and only the listed fields are shown.
    ''' </summary>
    Sub layoutGC()
        Me.gcGLEdit.SuspendLayout()
        Dim clsRDB As New clsReportDB
        For Each tColumn As DevExpress.XtraGrid.Columns.GridColumn In Me.gvGLEdit.Columns
            tColumn.Visible = False

            Select Case tColumn.FieldName
                Case "GLacc"
                    tColumn.Caption = "Account Code"
                    ' GLacc stays hidden because the glaccuuid column shows the same code text
                    ' through its lookup, under the same caption.
                    tColumn.Visible = False

                Case "glaccuuid"
                    tColumn.Caption = "Account Code"
                    tColumn.Visible = True
                    ' The cell keeps the glaccuuid value while the lookup shows the matching
                    ' GLacc, and the popup lists the code and description sorted by code.
                    Dim rileAccCode As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                    Dim dtTable As DataTable
                    dtTable = clsRDB.getReportDataSource("Account Code", "", "", Nothing, "")
                    With rileAccCode
                        .DataSource = Nothing
                        .DataSource = dtTable
                        .DisplayMember = "GLacc"
                        .ValueMember = "glaccuuid"
                        .ForceInitialize()
                        .PopulateColumns()
                        .PopupWidth = 550
                        .NullText = ""
                    End With
                    For Each col As LookUpColumnInfo In rileAccCode.Columns
                        col.Visible = False
                        Select Case col.FieldName
                            Case "GLacc"
                                col.Visible = True
                                col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                            Case "accdesc"
                                col.Visible = True
                        End Select
                    Next

                    tColumn.ColumnEdit = rileAccCode

                Case "accdesc"
                    tColumn.Caption = "Account Desc"
                    tColumn.Visible = True

                Case "refdate"
                    tColumn.Caption = "Date"
                    tColumn.Visible = True

                Case "refno"
                    tColumn.Caption = "Ref. No"
                    tColumn.Visible = True
                    ' Here the cell value is matched against refuuid in the "Reference" source and
                    ' shown as refno; the popup lists refno and refdate.
                    Dim rileAccCode As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                    Dim dtTable As DataTable
                    dtTable = clsRDB.getReportDataSource("Reference", "", "", Nothing, "")
                    With rileAccCode
                        .DataSource = Nothing
                        .DataSource = dtTable
                        .DisplayMember = "refno"
                        .ValueMember = "refuuid"
                        .ForceInitialize()
                        .PopulateColumns()
                        .PopupWidth = 550
                        .NullText = ""
                    End With
                    For Each col As LookUpColumnInfo In rileAccCode.Columns
                        col.Visible = False
                        Select Case col.FieldName
                            Case "refno"
                                col.Visible = True
                                col.Caption = "Ref No"
                            Case "refdate"
                                col.Visible = True
                                col.Caption = "Ref Date"
                        End Select
                    Next

                    tColumn.ColumnEdit = rileAccCode

                Case "refno2"
                    tColumn.Caption = "Ref. No 2"
                    tColumn.Visible = False

                Case "journaltype"
                    tColumn.Caption = "Type"
                    tColumn.Visible = True

                Case "description"
                    tColumn.Caption = "Description"
                    tColumn.Visible = True

                Case "dr"

                    tColumn.Caption = "Debit"
                    tColumn.Visible = True
                    ' Adds a footer sum of the column, formatted with two decimals and group
                    ' separators, so 1234.5 appears as "1,234.50".
                    tColumn.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")

                Case "cr"
                    tColumn.Caption = "Credit"
                    tColumn.Visible = True
                    tColumn.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cr", "{0:n2}")

                Case "balance"
                    tColumn.Caption = "Balance"
                    tColumn.Visible = True


            End Select
        Next


        Me.gcGLEdit.ResumeLayout()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim myID As String
        Dim dtTable As DataTable
        Dim dtRow As DataRow
        Dim drv As DataRowView

        ' With no account chosen, the method stops before it touches the table.
        If leAccCode.EditValue = "" Then Exit Sub
        dtTable = gcGLEdit.DataSource
        dtRow = dtTable.NewRow
        drv = leAccCode.GetSelectedDataRow

        ' A fresh GUID as gluuid means btnSubmit's lookup finds no stored record for this row and
        ' takes the insert path.
        myID = Guid.NewGuid.ToString
        dtRow("gluuid") = myID
        dtRow("GLacc") = drv("GLacc").ToString
        dtRow("glaccuuid") = drv("glaccuuid")
        dtRow("accdesc") = drv("accdesc")
        ' The date is stored as yyyy-MM-dd text, whatever the user's regional format.
        dtRow("refdate") = dtpDate.Value.ToString("yyyy-MM-dd")
        dtRow("refno") = txtRefNo.Text
        dtRow("journaltype") = cboJournalType.Text
        dtRow("description") = txtDescription.Text
        ' Val reads only the leading number, so "12.5abc" gives 12.5 and "" or "abc" gives 0; the
        ' result is stored as text.
        dtRow("dr") = Val(txtDr.Text).ToString
        dtRow("cr") = Val(txtCr.Text).ToString

        dtTable.Rows.Add(dtRow)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim dtRow As DataRow
        ' When no row is focused, this returns Nothing and nothing is deleted.
        dtRow = gvGLEdit.GetFocusedDataRow
        If dtRow IsNot Nothing Then
            dtRow.Delete()
        End If
    End Sub

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        Dim dtTable As DataTable
        Dim clsA As clsAccounting
        dtTable = gcGLEdit.DataSource
        ' One clsAccounting instance is built from the server settings and used for the existence
        ' lookups, while the writes go through shared methods.
        clsA = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        For Each dtRow As DataRow In dtTable.Rows

            Dim GLA As New clsAccounting.generalledger

            GLA.gluuid = dtRow("gluuid")
            GLA.glaccuuid = dtRow("glaccuuid")
            GLA.refdate = dtRow("refdate")
            GLA.refno = dtRow("refno")
            GLA.journaltype = dtRow("journaltype").ToString
            GLA.description = dtRow("description")
            GLA.dr = dtRow("dr")
            GLA.cr = dtRow("cr")

            Dim gl2 As clsAccounting.generalledger
            gl2 = clsA.getGeneralLedger(GLA.gluuid)
            ' A row counts as stored when the lookup returns a non-Nothing gluuid; it is then
            ' updated, otherwise it is inserted.
            If gl2.gluuid IsNot Nothing Then
                clsAccounting.updateGeneralLedger(GLA)
            Else
                clsAccounting.setGeneralLedger(GLA)

            End If


        Next
        ' The form closes only after every row has been sent.
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Dim dtTable As DataTable
        Dim mg As MsgBoxResult
        dtTable = gcGLEdit.DataSource
        ' An empty table closes at once; otherwise the user must confirm, because leaving drops
        ' the rows that were not submitted.
        If dtTable.Rows.Count = 0 Then
            Me.Close()
        Else
            mg = MsgBox("Data exists in edit table, do you want to exits?", MsgBoxStyle.YesNo)
            If mg = MsgBoxResult.Yes Then
                Me.Close()
            End If

        End If
    End Sub
End Class
