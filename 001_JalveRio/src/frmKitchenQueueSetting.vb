''' <summary>
''' Edits the kitchen queue settings: a grid of chosen item categories, three checkboxes and a
''' refresh interval, all read from and written back to shared WELSALIXAdmin3x fields. On load, the
''' combo box is bound to the company's categories, and then the stored comma-joined uuid list is
''' replayed through Add by selecting each uuid in the combo. Choosing a combo item or clicking a
''' grid row makes btnAdd read Delete when that uuid is already in the grid, and Add otherwise.
''' Saving joins the grid uuids with commas, stores every value, persists them and closes the form.
''' </summary>
Public Class frmKitchenQueueSetting
    ''' <summary>
    ''' Stays True while the combo box is being bound, so SelectedIndexChanged skips its Add/Delete
    ''' toggling during binding.
    ''' </summary>
    Dim populatingCategory As Boolean = False
    Private Sub frmKitchenQueueSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        ' Must run before loadCategory, because Add takes each grid row's uuid and name from the
        ' combo box.
        populateCategory()
        loadCategory()
        chkKitchenShowAllReceiptItems.Checked = WELSALIXAdmin3x.varKitchenShowAllReceiptItems
        chkKitchenHideCompleted.Checked = WELSALIXAdmin3x.varKitchenHideCompleted
        nuKitchenRefreshFrequency.Value = Convert.ToDecimal(WELSALIXAdmin3x.varKitchenRefreshFrequency)
        chkKitchenSplitEachCategory.Checked = WELSALIXAdmin3x.varKitchenSplitEachCategory
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        Dim varKitchenQueueCategory As String = ""
        ' Joins uuids in grid row order, so rows A and B give "A,B". An empty grid stores "",
        ' which loadCategory reads back as no categories.
        If dgwCategory.RowCount > 0 Then
            For K As Integer = 0 To dgwCategory.RowCount - 1
                If varKitchenQueueCategory = "" Then
                    varKitchenQueueCategory = dgwCategory("categoryuuid", K).Value.ToString
                Else
                    varKitchenQueueCategory = varKitchenQueueCategory & "," & dgwCategory("categoryuuid", K).Value.ToString
                End If
            Next
        End If
        WELSALIXAdmin3x.varKitchenQueueCategory = varKitchenQueueCategory
        WELSALIXAdmin3x.varKitchenShowAllReceiptItems = chkKitchenShowAllReceiptItems.Checked
        WELSALIXAdmin3x.varKitchenHideCompleted = chkKitchenHideCompleted.Checked
        WELSALIXAdmin3x.varKitchenRefreshFrequency = nuKitchenRefreshFrequency.Value
        WELSALIXAdmin3x.varKitchenSplitEachCategory = chkKitchenSplitEachCategory.Checked
        ' The form closes only after this call returns.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        Me.Close()

    End Sub

    Private Sub populateCategory()
        populatingCategory = True
        Dim Ds As New DataTable
        Dim sqlstr As String = ""
        Dim sqladp As SqlClient.SqlDataAdapter
        ' Keeps categories whose datedelete is null, empty or earlier than the fixed cutoff, and
        ' whose offline value is not '3'.
        sqlstr = "Select categoryuuid, category From itemcategory where  companyid=" & WELSALIX3x.companyid & " AND (datedelete is null or datedelete ='' or datedelete<'2010-01-01 00:00:01') and (offline <> '3' or offline is null) order by category;"
        sqladp = getAdp(sqlstr)
        sqladp.Fill(Ds)
        cboCategory.DataSource = Ds
        cboCategory.DisplayMember = "category"
        cboCategory.ValueMember = "categoryuuid"
        ' Leaves nothing preselected. The flag is still True here, so the toggle handler ignores
        ' this change.
        cboCategory.SelectedIndex = -1
        populatingCategory = False
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        ' With no selection, SelectedValue is Nothing, which VB compares as equal to an empty
        ' string, so nothing is added.
        If btnAdd.Text = "Add" And cboCategory.SelectedValue <> "" Then
            Add()
        ElseIf btnAdd.Text = "Delete" Then

            If dgwCategory.RowCount > 0 Then
                For K As Integer = 0 To dgwCategory.RowCount - 1
                    ' Removes only the first match; because Add refuses duplicates, at most one
                    ' row can match.
                    If dgwCategory("categoryuuid", K).Value.ToString = cboCategory.SelectedValue Then
                        dgwCategory.Rows.RemoveAt(K)
                        Exit For
                    End If
                Next
            End If

            cboCategory.SelectedIndex = -1
            btnAdd.Text = "Add"
        End If
    End Sub
    Private Sub loadCategory()
        dgwCategory.Rows.Clear()
        dgwCategory.Columns.Clear()
        dgwCategory.Columns.Add("categoryuuid", "categoryuuid")
        dgwCategory.Columns.Add("category", "category")
        ' Splitting an empty string yields one empty item, which the check below skips.
        Dim varKitchenQueueCategory As String() = WELSALIXAdmin3x.varKitchenQueueCategory.Split(",")

        For Each Item As String In varKitchenQueueCategory
            If Item <> "" Then
                ' Add reads the combo, so each stored uuid is selected there first.
                cboCategory.SelectedValue = Item
                Add()
            End If

        Next
        ' Columns are styled after the rows are added; the uuid column is hidden but still used
        ' for lookups and saving.
        dgwCategory.Columns("categoryuuid").HeaderText = "categoryuuid"
        dgwCategory.Columns("categoryuuid").Width = 130
        dgwCategory.Columns("categoryuuid").ReadOnly = False
        dgwCategory.Columns("categoryuuid").Visible = False

        dgwCategory.Columns("category").HeaderText = "Category"
        dgwCategory.Columns("category").Width = 150
        dgwCategory.Columns("category").ReadOnly = True
    End Sub

    Private Sub dgwCategory_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwCategory.CellClick
        If dgwCategory.CurrentRow Is Nothing Then Exit Sub
        cboCategory.SelectedValue = dgwCategory("categoryuuid", dgwCategory.CurrentRow.Index).Value.ToString
        ' Arms the button so the next click removes this row.
        btnAdd.Text = "Delete"
    End Sub

    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCategory.SelectedIndexChanged
        If populatingCategory = False Then
            If dgwCategory.RowCount > 0 Then
                For K As Integer = 0 To dgwCategory.RowCount - 1
                    If dgwCategory("categoryuuid", K).Value.ToString = cboCategory.SelectedValue Then
                        btnAdd.Text = "Delete"
                        Exit Sub
                    End If
                Next
            End If
            btnAdd.Text = "Add"
        End If
    End Sub

    ''' <summary>
    ''' Does nothing if the selected uuid is already in the grid, which keeps grid entries unique.
    ''' </summary>
    Private Sub Add()

        If dgwCategory.RowCount > 0 Then
            For K As Integer = 0 To dgwCategory.RowCount - 1
                If dgwCategory("categoryuuid", K).Value.ToString = cboCategory.SelectedValue Then
                    Exit Sub
                End If
            Next
        End If
        Dim varRow As String() = New String() {cboCategory.SelectedValue, cboCategory.Text}
        dgwCategory.Rows.Add(varRow)
        ' Clearing the selection fires SelectedIndexChanged; with no match found, the button
        ' returns to Add.
        cboCategory.SelectedIndex = -1
    End Sub

End Class
