' Lists pet job sheets in a filterable grid and lets the user create, edit, print or lay out a
' sheet. It can also hand the chosen sheet's identifiers back to whoever opened the form.
' populateReceipts reloads the data, binds it, applies the column layout and refocuses the row
' whose id matches selectedjobuuid. The public fields carry state both ways: row clicks set
' selectedjobuuid, and the edit, print and layout actions read it. btnApply fills the pet,
' customer and job fields just before closing, so the opener can read them afterwards. Every
' action that opens the editor as a dialog reloads the grid when the dialog returns.
Imports ixlavel


Public Class frmPetJobSheetOpen
    ''' <summary>
    ''' Empty means no row has been clicked yet; the edit, print and layout actions then take the id
    ''' from the first selected row instead.
    ''' </summary>
    Public selectedjobuuid As String = ""
    Public petName As String = ""
    Public petuuid As String = ""
    Public customeruuid As String = ""
    Public comname As String = ""
    Public jobno As String = ""
    Public pet_jobsheetuuid As String = ""

    Private Sub frmMatchedJobSheets_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Copies the shared top-most setting before loading.
        TopMost = WELSALIXAdmin3x.varTopMost
        populateReceipts()
    End Sub
    Public Sub populateReceipts()
        ' The keyword passed is always empty, so narrowing the list is left to the grid's auto
        ' filter row.
        Dim keyword As String = ""
        Dim pets As clsPets
        pets = New clsPets(db_conn, WELSALIX3x)
        Dim dtJobSheet As New DataTable
        dtJobSheet = pets.getJobSheetList(keyword)
        gcJobSheets.DataSource = dtJobSheet.DefaultView
        Me.gcJobSheets.RefreshDataSource()

        Me.gvJobSheets.RefreshData()
        Me.gvJobSheets.OptionsView.ShowAutoFilterRow = True
        ' Runs after binding because it finds columns by the field names of the returned table.
        layoutJobSheet()
        ' Scans the rows the view currently shows and focuses the first one whose trimmed id
        ' equals selectedjobuuid. For example, if the third row holds that id, FocusedRowHandle
        ' becomes 2; with no match the focus stays where the view put it.
        For i = 0 To gvJobSheets.RowCount - 1
            If Trim(gvJobSheets.GetDataRow(i)("pet_jobsheetuuid").ToString) = selectedjobuuid Then
                gvJobSheets.FocusedRowHandle = i
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Visible columns use a Contains auto filter, so typing 12 in the Job No filter row also keeps
    ''' A123. The id columns are hidden and removed from the customization form, so the user cannot
    ''' show them again.
    ''' </summary>
    Private Sub layoutJobSheet()
        Me.gvJobSheets.Columns("jobno").Width = 80
        Me.gvJobSheets.Columns("jobno").Caption = "Job No"
        Me.gvJobSheets.Columns("jobno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Me.gvJobSheets.Columns("petname").Width = 80
        Me.gvJobSheets.Columns("petname").Caption = "Pet Name"
        Me.gvJobSheets.Columns("petname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Me.gvJobSheets.Columns("comname").Width = 80
        Me.gvJobSheets.Columns("comname").Caption = "Customer"
        Me.gvJobSheets.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Me.gvJobSheets.Columns("pet_jobsheet_date").Width = 80
        Me.gvJobSheets.Columns("pet_jobsheet_date").Caption = "Date"
        Me.gvJobSheets.Columns("pet_jobsheet_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Me.gvJobSheets.Columns("transno").Width = 70
        Me.gvJobSheets.Columns("transno").Caption = "Receipt No."
        Me.gvJobSheets.Columns("transno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Me.gvJobSheets.Columns("pet_remark").Width = 200
        Me.gvJobSheets.Columns("pet_remark").Caption = "Remark"
        Me.gvJobSheets.Columns("pet_remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Me.gvJobSheets.Columns("pet_jobsheetuuid").Visible = False
        Me.gvJobSheets.Columns("pet_jobsheetuuid").OptionsColumn.ShowInCustomizationForm = False

        Me.gvJobSheets.Columns("posuuid").Visible = False
        Me.gvJobSheets.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False

        Me.gvJobSheets.Columns("petuuid").Visible = False
        Me.gvJobSheets.Columns("petuuid").OptionsColumn.ShowInCustomizationForm = False

        Me.gvJobSheets.Columns("customeruuid").Visible = False
        Me.gvJobSheets.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    Private Sub gvJobSheets_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvJobSheets.RowClick
        selectedjobuuid = gvJobSheets.GetDataRow(e.RowHandle)("pet_jobsheetuuid").ToString
        ' Also pushes the id to the frmOptoJobSheet default instance so that form sees the same
        ' selection.
        frmOptoJobSheet.selectedjobuuid = selectedjobuuid
    End Sub

    Private Sub btnNewJobSheet_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnNewJobSheet.ItemClick
        ' Only creating a sheet is blocked on an expired account; the edit, print and layout
        ' actions do not check this flag.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Clears the shared default instance's fields so the editor opens with no job sheet or pet
        ' id, instead of values left from an earlier open.
        frmPetJobSheet.selectedpetjobuuid = ""
        frmPetJobSheet.petName = ""
        frmPetJobSheet.petuuid = ""
        frmPetJobSheet.ShowDialog()
        populateReceipts()
    End Sub

    Private Sub btnEditJobSheet_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditJobSheet.ItemClick
        If gvJobSheets.SelectedRowsCount > 0 Then
            If selectedjobuuid = "" Then
                selectedjobuuid = gvJobSheets.GetDataRow(gvJobSheets.GetSelectedRows(0))("pet_jobsheetuuid").ToString
            End If
            If selectedjobuuid <> "" Then
                frmPetJobSheet.selectedpetjobuuid = selectedjobuuid
                frmPetJobSheet.ShowDialog()
                populateReceipts()
            End If
        End If
    End Sub

    Private Sub btnRefresh_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRefresh.ItemClick
        populateReceipts()
    End Sub

    Private Sub btnPrintPreview_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrintPreview.ItemClick
        If gvJobSheets.SelectedRowsCount > 0 Then
            If selectedjobuuid = "" Then
                selectedjobuuid = gvJobSheets.GetDataRow(gvJobSheets.GetSelectedRows(0))("pet_jobsheetuuid").ToString
            End If
            If selectedjobuuid <> "" Then
                Dim rptDB = New clsReportDB
                Dim rep = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\petJobSheet.repx", True)
                ' Appends a filter to the report's data source, with single quotes doubled so the
                ' id stays inside the SQL literal; for example, ab'c becomes 'ab''c'.
                rptDB.setReportDataSource(rep, " and pjs.pet_jobsheetuuid = '" & selectedjobuuid.Replace("'", "''") & "'", "", Nothing, "")
                Dim rpttool = New DevExpress.XtraReports.UI.ReportPrintTool(rep)
                rpttool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
            End If
        End If
    End Sub

    Private Sub btnLayout_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayout.ItemClick
        If gvJobSheets.SelectedRowsCount > 0 Then
            If selectedjobuuid = "" Then
                selectedjobuuid = gvJobSheets.GetDataRow(gvJobSheets.GetSelectedRows(0))("pet_jobsheetuuid").ToString
            End If
            If selectedjobuuid <> "" Then
                ' The designer is shown modeless, so the grid is not reloaded after it.
                frmReportDesigner.autoLoadReport = SettingLoc & "xreports\petJobSheet.repx"
                frmReportDesigner.autoConnDetails = " and pjs.pet_jobsheetuuid = '" & selectedjobuuid.Replace("'", "''") & "'"
                frmReportDesigner.Show()
            End If
        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please select/create a job sheet.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Private Sub btnClose_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnClose.ItemClick
        Me.Close()
    End Sub

    Private Sub btnApply_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnApply.ItemClick
        If gvJobSheets.SelectedRowsCount > 0 Then
            ' Reads every value from the first selected row and then closes, so the caller reads
            ' these fields once the form is gone. With no selection the form stays open and the
            ' fields keep their earlier values.
            petuuid = gvJobSheets.GetRowCellValue(gvJobSheets.GetSelectedRows(0), "petuuid")
            petName = gvJobSheets.GetRowCellValue(gvJobSheets.GetSelectedRows(0), "petname")
            customeruuid = gvJobSheets.GetRowCellValue(gvJobSheets.GetSelectedRows(0), "customeruuid")
            comname = gvJobSheets.GetRowCellValue(gvJobSheets.GetSelectedRows(0), "comname")
            pet_jobsheetuuid = gvJobSheets.GetRowCellValue(gvJobSheets.GetSelectedRows(0), "pet_jobsheetuuid")
            jobno = gvJobSheets.GetRowCellValue(gvJobSheets.GetSelectedRows(0), "jobno")
            Me.Close()
        End If
    End Sub
End Class
