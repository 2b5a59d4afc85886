' Maintains the current company's item option categories (rows of item_group_category) in a grid,
' with add, update, soft delete, CSV export and CSV import. Load registers the form's DataTable in
' the shared dataset, resets the editors and fills the grid. Clicking a grid row copies its values
' into the editors and stores its uuid in selectedOptionCategoryuuid, which update and delete act
' on. Every change ends by calling populateOptionCategory, which reloads the table and refocuses
' the stored uuid. Deleted rows are marked offline = '3', and every query here excludes them.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports System.ComponentModel
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen
Imports System.Text
Imports System.IO
Imports DevExpress.XtraPrinting
Imports Microsoft.VisualBasic.FileIO
Imports POSLib.CurrencyTextProvider
Imports ixlavel.WelsalixOnline

Public Class frmItemOptionCategory
    Private Sub frmQuotationHeader_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        ' A fresh table is built on each load but is added to the dataset only when no table of
        ' that name exists yet.
        optionCategoryDT = New DataTable("item_group_category")

        If Welsalix3xDataSet.Tables.Contains("item_group_category") = False Then
            Welsalix3xDataSet.Tables.Add(optionCategoryDT)
        End If

        ' Clearing first empties the stored uuid, so the first populate focuses no particular row.
        clear()

        populateOptionCategory()
    End Sub

    Dim populatingOptionCategory As Boolean = False
    ''' <summary>
    ''' An empty string means no category is selected, and update and delete then do nothing.
    ''' </summary>
    Dim selectedOptionCategoryuuid As String = ""
    Dim optionCategoryDT As New DataTable

    Private Sub populateOptionCategory()
        populatingOptionCategory = True

        ' The data source is detached and the columns cleared so the grid rebuilds its columns
        ' from the query's field names, which layoutOptionCategory then looks up by name.
        gcOptionsCat.DataSource = Nothing

        gvOptionsCat.Columns.Clear()

        ' Removing and re-adding makes the dataset entry named item_group_category this form's
        ' optionCategoryDT, so the binding below shows the table just filled even if another table
        ' of that name was registered before.
        If Welsalix3xDataSet.Tables.Contains("item_group_category") Then
            Welsalix3xDataSet.Tables.Remove("item_group_category")
            Welsalix3xDataSet.Tables.Add(optionCategoryDT)
        End If

        Dim sql As String = ""

        ' The constant empty no column is a placeholder whose text gvItemType_CustomDrawCell
        ' replaces with the row number.
        sql = "select '' as no, item_group_category_uuid, item_group_category_name, item_group_category_seq, item_group_category_enabled" _
            & " from item_group_category" _
            & " where companyid = @companyid" _
            & " and (offline != '3' or offline is null);"

        Dim daType As SqlClient.SqlDataAdapter = getAdp(sql)
        ' Appending "" turns a Nothing company id into an empty string, so the parameter value is
        ' never null.
        daType.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")

        ' Clearing before Fill keeps rows from piling up across reloads.
        optionCategoryDT.Clear()
        daType.Fill(optionCategoryDT)

        gcOptionsCat.DataSource = Welsalix3xDataSet.Tables("item_group_category").DefaultView
        gcOptionsCat.RefreshDataSource()
        gvOptionsCat.RefreshData()

        gvOptionsCat.OptionsView.ShowAutoFilterRow = True

        layoutOptionCategory()

        ' Only visible rows from 0 to RowCount - 1 are scanned, so a stored uuid hidden by the
        ' auto filter row is not refocused.
        If selectedOptionCategoryuuid <> "" Then
            For i As Integer = 0 To gvOptionsCat.RowCount - 1
                If Trim(gvOptionsCat.GetDataRow(i)("item_group_category_uuid").ToString) = selectedOptionCategoryuuid Then
                    gvOptionsCat.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If

        populatingOptionCategory = False
    End Sub

    ''' <summary>
    ''' This must run after binding, because each column is fetched by field name and a missing name
    ''' yields Nothing, which throws on the property set.
    ''' </summary>
    Private Sub layoutOptionCategory()
        gvOptionsCat.Columns("item_group_category_uuid").Visible = False
        gvOptionsCat.Columns("item_group_category_uuid").OptionsColumn.ShowInCustomizationForm = False

        gvOptionsCat.Columns("no").Width = 40
        gvOptionsCat.Columns("no").Caption = "No."
        gvOptionsCat.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvOptionsCat.Columns("item_group_category_name").Width = 150
        gvOptionsCat.Columns("item_group_category_name").Caption = "Name"
        gvOptionsCat.Columns("item_group_category_name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvOptionsCat.Columns("item_group_category_seq").Width = 50
        gvOptionsCat.Columns("item_group_category_seq").Caption = "Sequence"
        gvOptionsCat.Columns("item_group_category_seq").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvOptionsCat.Columns("item_group_category_enabled").Width = 50
        gvOptionsCat.Columns("item_group_category_enabled").Caption = "Enabled"
        gvOptionsCat.Columns("item_group_category_enabled").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    ''' <summary>
    ''' Save always inserts a new category, even when a grid row is selected. The checkbox is mapped
    ''' to 1 or 0.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim enabled As Integer = 0

        If chkEnabled.Checked = True Then
            enabled = 1
        End If

        Dim uuid As String = inventory3x_cls.insertOptionCategory(txtOptionCatName.Text, Val(nuSequence.Value), enabled, 0)

        ' An empty uuid from the insert is taken as failure. Either way it becomes the selection,
        ' so a successful insert is focused after the reload, and a failed one clears the
        ' selection.
        If uuid = "" Then
            clsTopMostMessageBox.Show("", "Option category insert failed", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            clsTopMostMessageBox.Show("", "Option category inserted", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        selectedOptionCategoryuuid = uuid
        populateOptionCategory()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedOptionCategoryuuid <> "" Then

            Dim enabled As Integer = 0

            If chkEnabled.Checked = True Then
                enabled = 1
            End If

            ' The grid is reloaded only when the update reports success, so on failure the editors
            ' keep the user's unsaved values.
            Dim updated As Boolean = inventory3x_cls.updateOptionCategory(selectedOptionCategoryuuid, txtOptionCatName.Text, Val(nuSequence.Value), enabled, 0)

            If updated = True Then
                clsTopMostMessageBox.Show("", "Option category updated", MessageBoxButtons.OK, MessageBoxIcon.Information)
                populateOptionCategory()
            Else
                clsTopMostMessageBox.Show("", "Option category update failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedOptionCategoryuuid <> "" Then
            Dim sql As String

            ' A single command and its @uuid parameter serve both the usage count and the soft
            ' delete. Its connection is opened here and closed once both are done.
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Parameters.AddWithValue("@uuid", selectedOptionCategoryuuid)
            cmd.Connection.Open()

            sql = ""

            ' Only item_group rows that are not soft-deleted count as usage. For example, two live
            ' rows referencing the category give catCnt = 2, and the delete is refused.
            sql = "select count(item_group_category_uuid) from item_group where item_group_category_uuid = @uuid and (offline != '3' or offline is null);"
            cmd.CommandText = sql

            Dim catCnt As Integer = cmd.ExecuteScalar

            If catCnt > 0 Then
                MsgBox("Option category is in use and cannot be deleted")
            Else
                ' The row is only flagged offline = '3' rather than removed. The load query's
                ' filter then hides it from the grid.
                sql = "update item_group_category set offline = '3' where item_group_category_uuid = @uuid;"
                cmd.CommandText = sql

                Try
                    cmd.ExecuteNonQuery()

                    MsgBox("Option category deleted")

                    populateOptionCategory()
                    txtOptionCatName.Text = ""
                Catch ex As Exception
                    MsgBox("Option category delete failed")
                End Try
            End If

            cmd.Connection.Close()
        End If
    End Sub

    Private Sub clear()
        selectedOptionCategoryuuid = ""

        txtOptionCatName.Text = ""
        nuSequence.Value = 0
        ' New entries default to enabled.
        chkEnabled.Checked = True
    End Sub

    Private Sub gvServiceHistClient_Click(sender As Object, e As EventArgs) Handles gvOptionsCat.Click
        If gvOptionsCat.SelectedRowsCount > 0 Then
            ' The first selected row supplies the values. The sequence and enabled cells are read
            ' as text and assigned to numeric and boolean properties by VB's implicit conversion.
            selectedOptionCategoryuuid = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows()(0))("item_group_category_uuid").ToString
            txtOptionCatName.Text = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows()(0))("item_group_category_name").ToString
            nuSequence.Value = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows()(0))("item_group_category_seq").ToString
            chkEnabled.Checked = gvOptionsCat.GetDataRow(gvOptionsCat.GetSelectedRows()(0))("item_group_category_enabled").ToString
        End If
    End Sub

    Private Sub gvItemType_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvOptionsCat.CustomDrawCell
        ' Negative handles, such as the auto filter row and group rows, are skipped. Row handle 0
        ' shows "1", handle 4 shows "5", and the underlying data is never changed.
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString()
            End If
        End If
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ' Hiding the row number column during export leaves Name, Sequence and Enabled as the
        ' visible columns. The hidden uuid column is left out as well.
        gvOptionsCat.Columns("no").Visible = False
        ' UTF-16 (Encoding.Unicode) is used here and must match the encoding the import reader is
        ' opened with.
        gvOptionsCat.ExportToCsv(SettingLoc & "itemOptionCategory.csv", New CsvExportOptions(",", System.Text.Encoding.Unicode))
        gvOptionsCat.Columns("no").Visible = True
        MsgBox("Successfully exported to itemOptionCategory.csv in welsalix folder.")
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        OpenFileDlg.Filter = "supported files|*.csv"
        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            Try
                If OpenFileDlg.FileName <> "" And IO.File.Exists(OpenFileDlg.FileName) Then

                    Dim delimiter As String = ","

                    Using MyReader As New TextFieldParser(OpenFileDlg.FileName, System.Text.Encoding.Unicode)
                        MyReader.TextFieldType = FieldType.Delimited
                        MyReader.SetDelimiters(delimiter)
                        ' Quoted fields are honoured only when the text delimiter setting is
                        ' non-empty.
                        If WELSALIXAdmin3x.varTextDelimiter <> "" Then
                            MyReader.HasFieldsEnclosedInQuotes = True
                        End If
                        Dim currentRow As String()
                        Dim rowValues As Object()
                        Dim i As Integer = 1

                        'Loop through all fields in the file. 
                        'If any lines are corrupt, skip them and continue parsing. 
                        While Not MyReader.EndOfData
                            ' A MalformedLineException skips just that line. Any other exception
                            ' leaves the loop and reaches the outer Catch, which shows its message
                            ' and ends the import.
                            Try
                                currentRow = MyReader.ReadFields()
                                ReDim rowValues(currentRow.Count)
                                ' A line starting with the Name and Sequence captions is treated
                                ' as the header row and skipped.
                                If currentRow(0) = "Name" And currentRow(1) = "Sequence" Then
                                    'do nothing
                                    Continue While
                                End If

                                'update waiting message
                                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Importing " + currentRow(0))

                                'check if option category exists
                                Dim optionCategoryuuid As String
                                ' The name lookup decides between insert and update. An existing
                                ' name is updated in place, so importing the same file twice does
                                ' not create duplicate categories.
                                optionCategoryuuid = inventory3x_cls.checkOptionCategoryName(currentRow(0))
                                If optionCategoryuuid = "" Then
                                    ' Val turns each text field into a number, and any non-numeric
                                    ' text becomes 0.
                                    inventory3x_cls.insertOptionCategory(currentRow(0), Val(currentRow(1)), Val(currentRow(2)), Val(currentRow(3)))
                                Else
                                    inventory3x_cls.updateOptionCategory(optionCategoryuuid, currentRow(0), Val(currentRow(1)), Val(currentRow(2)), Val(currentRow(3)))
                                End If

                            Catch ex As MalformedLineException
                            End Try
                        End While
                    End Using
                End If
            Catch f As Exception
                MsgBox(f.Message)
            End Try
            ' The wait form is closed and the grid reloaded after the outer Try, so both happen
            ' whether or not the import failed.
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            populateOptionCategory()
        End If
    End Sub
End Class
