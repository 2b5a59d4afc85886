' Lists utilities bill entries in a DevExpress master-detail grid and opens them for entry or
' editing. Data comes from clsReportDB.getReportDataSource: on load unfiltered, and after Search
' for the picked month and year. After each binding, layoutUtil hides every master column and then
' shows and captions a chosen set. Expanding a master row lays out a "util_dtl" detail view the
' same way and gives its glaccuuid column an account lookup. Option Strict Off allows the
' late-bound and implicit conversions used below.
Option Strict Off
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraPrinting
Imports JalveRio.Bill
Imports System.Data.SqlServerCe


Public Class frmUtilitiesList

    Private Sub frmUtilitiesList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim ds As DataSet
        Dim rptdb As New clsReportDB
        ' Empty filter arguments load the whole list; btnSearch_Click passes a month and year
        ' clause in the second argument instead.
        ds = rptdb.getReportDataSource("Utilities Bill List", "", "", Nothing, "")
        gcUT.DataSource = ds
        ' The master grid shows the "utilities_entry" table of the returned data set, so that
        ' table name must match what the report returns.
        gcUT.DataMember = "utilities_entry"

        gcUT.RefreshDataSource()
        gvUT.RefreshData()

        gvUT.OptionsView.ShowAutoFilterRow = True
        layoutUtil()
    End Sub

    Private Sub layoutUtil()
        For Each clm As GridColumn In gvUT.Columns


            ' Each column starts hidden, so any field not named below, including new ones from the
            ' query, stays invisible.
            clm.Visible = False
            Select Case clm.FieldName
                Case "utuuid"
                    clm.Caption = "utuuid"
                    clm.Visible = False
                Case "GLacc"
                    clm.Caption = "Account"
                    clm.Visible = True
                Case "refdate"
                    clm.Caption = "Date"
                    clm.Visible = True
                Case "GLacc"
                    clm.Caption = "Account"
                    clm.Visible = True
                Case "utiltype"
                    clm.Caption = "Utils Type"
                    clm.Visible = True
                Case "description"
                    clm.Caption = "Description"
                    clm.Visible = True
                Case "tax_rate"
                    clm.Caption = "Tax"
                    clm.Visible = True
                Case "tax_type"
                    clm.Caption = "tax_type"
                    clm.Visible = False
                Case "totalamount"
                    clm.Caption = "Total"
                    clm.Visible = True
                Case "paymentStatus"
                    clm.Caption = "Status"
                    clm.Visible = True
                Case "paymentRemark"
                    clm.Caption = "P.remark"
                    clm.Visible = True
            End Select
        Next

    End Sub

    Private Sub gcUT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gcUT.Click
    End Sub

    Private Sub gvUT_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvUT.CustomDrawRowIndicator
        ' The indicator shows a 1-based row number; for example, handle 0 displays "1". Negative
        ' handles are skipped, so rows that are not data rows keep their default text.
        If e.RowHandle > -1 Then e.Info.DisplayText = (e.RowHandle + 1)
    End Sub

    Private Sub gvUT_MasterRowExpanded(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventArgs) Handles gvUT.MasterRowExpanded
        Dim view As GridView = CType(sender, GridView)
        Dim detailView As GridView = CType(view.GetDetailView(e.RowHandle, e.RelationIndex), GridView)
        detailView.OptionsView.ShowViewCaption = False

        ' The table name is read late-bound, so this relies on Option Strict Off and on the detail
        ' data source exposing a Table. Detail views for other tables keep their default layout.
        If detailView.DataSource.Table.tablename = "util_dtl" Then

            detailView.OptionsView.ShowFooter = False
            Dim col As GridColumn

            For Each col In detailView.Columns

                col.Visible = False
                ' Hidden columns are also removed from the customization form, so users cannot
                ' turn them back on.
                col.OptionsColumn.ShowInCustomizationForm = False
                Select Case col.FieldName
                    Case "GLacc"
                        col.Caption = "Account Code"
                        col.Visible = False
                    Case "glaccuuid"
                        col.Caption = "Item Code"
                        col.Visible = True

                        ' A new lookup editor is built, and the account list is queried again, on
                        ' every expansion that reaches this column.
                        Dim ri As RepositoryItemLookUpEdit
                        ri = New RepositoryItemLookUpEdit

                        Dim rptdb As New clsReportDB
                        Dim lookupdt As DataTable
                        lookupdt = rptdb.getReportDataSource("Account Code", "", "", Nothing, "")

                        With ri
                            .DataSource = Nothing
                            .DataSource = lookupdt
                            .DisplayMember = "GLacc"
                            ' Cells keep storing the glaccuuid value but display the matching
                            ' GLacc code.
                            .ValueMember = "glaccuuid"
                            .ForceInitialize()
                            ' ForceInitialize comes before PopulateColumns so the lookup columns
                            ' exist when the loop below hides or shows them.
                            .PopulateColumns()
                            .PopupWidth = 550
                            .NullText = ""
                        End With

                        Dim column As DevExpress.XtraEditors.Controls.LookUpColumnInfo
                        ' In the popup, only the account code and description show, sorted
                        ' ascending by account code.
                        For Each column In ri.Columns
                            column.Visible = False
                            Select Case column.FieldName
                                Case "GLacc"
                                    column.Visible = True
                                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                Case "accdesc"
                                    column.Visible = True
                            End Select
                        Next

                        col.ColumnEdit = ri
                    Case "accdesc"
                        col.Caption = "Desc"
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
                    Case "cr"
                        col.Caption = "Credit"
                        col.Visible = True
                    Case "gltaxvalue"
                        col.Caption = "Tax"
                        col.Visible = True
                    Case "taxcode"
                        col.Caption = "Tax Code"
                        col.Visible = True
                    Case "balance"
                        col.Caption = "Balance"
                        col.Visible = True
                End Select
            Next
        End If

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The preview prints the master view with its current filters and visible columns.
        gvUT.ShowPrintPreview()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim ds As DataSet
        Dim rptdb As New clsReportDB

        ' The month and year of dtpToDate are written into the SQL filter text. For example, month
        ' 3 gives "datepart(month, refdate) = '3'". The day part of the picked date has no effect.
        ds = rptdb.getReportDataSource("Utilities Bill List", " and datepart(month, refdate) = '" & Me.dtpToDate.Value.Month & "' and datepart(year, refdate) = '" & Me.dtpToDate.Value.Year & "' ", "", Nothing, "")
        gcUT.DataSource = ds
        gcUT.DataMember = "utilities_entry"

        ' The layout is applied again after rebinding so the new columns get the same captions and
        ' visibility.
        layoutUtil()
    End Sub

    Private Sub NewUtilToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NewUtilToolStripMenuItem1.Click
        Dim myutils As New frmUtilitiesEntry
        ' The entry form opens without blocking, and this list is not reloaded when that form
        ' closes.
        myutils.Show()
    End Sub

    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click
        ' A handle above -1 means a data row has focus; otherwise the menu click does nothing.
        If gvUT.FocusedRowHandle > -1 Then
            Dim dr As DataRow = gvUT.GetFocusedDataRow
            Dim edits As New frmUtilitiesEntry
            ' The selected row's utuuid is copied as a string into the entry form before it is
            ' shown, so the form knows which record to edit.
            edits.selected_utility.utuuid = CStr(dr.Item("utuuid"))
            edits.Show()
        End If
    End Sub
End Class
