' Lists the current company's debtor payment terms in a DevExpress grid and lets the user create,
' edit and delete them. A DataTable named "debtorterm" is kept in the shared Welsalix3xDataSet and
' refilled from the customerterms table on load and after each successful change. The uuid of the
' row being edited is held in selectedDebtorTermuuid, which a grid click sets. Save, update and
' delete all return a uuid, with an empty result meaning failure, and the grid reloads and
' refocuses that uuid.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Columns

Public Class frmDebtorTerms
    ''' <summary>
    ''' Empty means no term is selected, which makes update and delete do nothing.
    ''' </summary>
    Dim selectedDebtorTermuuid As String = ""
    Dim debtorTermDt As New DataTable
    Private Sub frmVendorTerms_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        debtorTermDt = New DataTable("debtorterm")
        ' Only adds the table when the dataset has none of that name, so a table left by an
        ' earlier form instance stays in place.
        If Welsalix3xDataSet.Tables.Contains("debtorterm") = False Then Welsalix3xDataSet.Tables.Add(debtorTermDt)
        populateDebtorTerms()
    End Sub
    Private Sub populateDebtorTerms()
        gcDebtorTerms.DataSource = Nothing
        ' Clearing the columns lets the grid rebuild them from the new binding, so
        ' layoutDebtorTerms must run after the DataSource is set.
        gvDebtorTerms.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("debtorterm") = True Then
            Welsalix3xDataSet.Tables.Remove("debtorterm")
            Welsalix3xDataSet.Tables.Add(debtorTermDt)
        End If
        Dim sql As String = ""
        ' Single quotes in the company id are doubled, so a'b becomes a''b. Rows with offline '3'
        ' are left out, and rows where offline is null are kept explicitly, because != never
        ' matches null.
        sql = "select custtermuuid, verbal, netdueday from customerterms where companyid = '" & Replace(WELSALIX3x.companyid, "'", "''") & "' and (offline != '3' or offline is null);"
        Dim da1 As SqlClient.SqlDataAdapter = getAdp(sql)
        debtorTermDt.Clear()
        da1.Fill(debtorTermDt)
        gcDebtorTerms.DataSource = Welsalix3xDataSet.Tables("debtorterm").DefaultView
        Me.gcDebtorTerms.RefreshDataSource()
        gvDebtorTerms.RefreshData()
        gvDebtorTerms.OptionsView.ShowAutoFilterRow = True
        Call layoutDebtorTerms()
        If selectedDebtorTermuuid <> "" Then
            ' Row handles 0 to RowCount-1 cover only rows visible through the auto-filter. If the
            ' uuid sits at index 2, focus moves to row 2, and a row hidden by the filter is not
            ' focused.
            For i As Integer = 0 To gvDebtorTerms.RowCount - 1
                If (Trim(gvDebtorTerms.GetDataRow(i).Item("custtermuuid").ToString) = selectedDebtorTermuuid) Then
                    ' Select the row.
                    gvDebtorTerms.FocusedRowHandle = i
                    ' Exit if the row was found.
                    Exit For
                End If
            Next
        End If

    End Sub
    Private Sub layoutDebtorTerms()
        ' The column names here must match the aliases in the select in populateDebtorTerms.
        Me.gvDebtorTerms.Columns("custtermuuid").Visible = False
        Me.gvDebtorTerms.Columns("custtermuuid").OptionsColumn.ShowInCustomizationForm = False

        gvDebtorTerms.Columns("verbal").Width = 100
        gvDebtorTerms.Columns("verbal").Caption = "Term"
        gvDebtorTerms.Columns("verbal").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvDebtorTerms.Columns("netdueday").Width = 100
        gvDebtorTerms.Columns("netdueday").Caption = "Days"
        gvDebtorTerms.Columns("netdueday").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
    End Sub
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If txtTerm.Text <> "" Then
            ' The returned uuid is kept so the reload focuses the new row, and an empty return
            ' also clears the selection.
            selectedDebtorTermuuid = contact_dll.saveDebtorTerm(txtTerm.Text, CStr(nuDays.Value))
            If selectedDebtorTermuuid <> "" Then
                MsgBox("Debtor term saved")
                populateDebtorTerms()
            Else
                MsgBox("Debtor term save failed")
            End If
        End If
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If selectedDebtorTermuuid <> "" Then
            ' If the update fails, the selection becomes empty, so the row must be clicked again
            ' before another update or delete.
            selectedDebtorTermuuid = contact_dll.updateDebtorTerm(selectedDebtorTermuuid, txtTerm.Text, nuDays.Text)
            If selectedDebtorTermuuid <> "" Then
                MsgBox("Debtor term updated")
                populateDebtorTerms()
            Else
                MsgBox("Debtor term update failed")
            End If
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The confirmation is asked before the selection is checked.
        Dim msgresult As MsgBoxResult = MsgBox("Are you sure you want to delete this term definition?", MsgBoxStyle.YesNo)
        If msgresult <> MsgBoxResult.Yes Then Exit Sub
        If selectedDebtorTermuuid <> "" Then
            selectedDebtorTermuuid = contact_dll.deleteDebtorTerm(selectedDebtorTermuuid)
            ' A non-empty return means success, after which the editor and selection are reset.
            If selectedDebtorTermuuid <> "" Then
                MsgBox("Debtor term deleted")
                selectedDebtorTermuuid = ""
                txtTerm.Text = ""
                nuDays.Value = 0
                populateDebtorTerms()
            Else
                MsgBox("Debtor term delete failed")
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Call clearAll()
    End Sub
    Private Sub clearAll()
        txtTerm.Text = ""
        nuDays.Value = 0
        selectedDebtorTermuuid = ""
    End Sub

    Private Sub gvDebtorTerms_Click(sender As Object, e As EventArgs) Handles gvDebtorTerms.Click
        If gvDebtorTerms.SelectedRowsCount > 0 Then
            ' Only the first selected row is read, and its days text is converted with CDec for
            ' the numeric editor.
            selectedDebtorTermuuid = gvDebtorTerms.GetDataRow(gvDebtorTerms.GetSelectedRows(0)).Item("custtermuuid").ToString
            txtTerm.Text = gvDebtorTerms.GetDataRow(gvDebtorTerms.GetSelectedRows(0)).Item("verbal").ToString
            nuDays.Value = CDec(gvDebtorTerms.GetDataRow(gvDebtorTerms.GetSelectedRows(0)).Item("netdueday").ToString)
        End If
    End Sub

End Class
