' Lists the current company's vendor payment terms in a DevExpress grid and lets the user add,
' edit and delete them. On load, the form registers a "vendorterm" DataTable in the shared dataset
' and calls populateVendorTerms. That method re-queries the rows, rebinds the grid, applies the
' column layout and refocuses the selected term. selectedVendorTermuuid holds the current
' selection: a grid click sets it, and the New, Update and Delete handlers replace it with the
' uuid returned by clsVendor before repopulating. Each write is blocked while the expired flag is
' set.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Public Class frmVendorTerms
    ''' <summary>
    ''' An empty string means no term is selected; populateVendorTerms uses a non-empty value to
    ''' refocus that row after a reload.
    ''' </summary>
    Dim selectedVendorTermuuid As String = ""
    Dim vendorTermDt As New DataTable

    Private Sub frmVendorTerms_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        vendorTermDt = New DataTable("vendorterm")

        ' Checked first because adding a second table with the same name to the dataset would
        ' throw.
        If Welsalix3xDataSet.Tables.Contains("vendorterm") = False Then
            Welsalix3xDataSet.Tables.Add(vendorTermDt)
        End If

        populateVendorTerms()
    End Sub

    Private Sub populateVendorTerms()
        gcVendorTerms.DataSource = Nothing
        Me.gvVendorTerms.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("vendorterm") Then
            Welsalix3xDataSet.Tables.Remove("vendorterm")
            Welsalix3xDataSet.Tables.Add(vendorTermDt)
        End If

        Dim strSQL As String = ""

        ' The explicit "is null" keeps rows with no offline value, which a plain != comparison
        ' would drop in SQL.
        strSQL = "select termuuid, verbal, disday from vendorterms where companyid = '" & WELSALIX3x.companyid & "' and (offline != '3' or offline is null);"
        Dim vendorTermAdapter As SqlClient.SqlDataAdapter = getAdp(strSQL)

        ' Cleared before Fill so repeated calls don't pile up duplicate rows.
        vendorTermDt.Clear()
        vendorTermAdapter.Fill(vendorTermDt)

        gcVendorTerms.DataSource = Welsalix3xDataSet.Tables("vendorterm").DefaultView

        gcVendorTerms.RefreshDataSource()
        gvVendorTerms.RefreshData()

        gvVendorTerms.OptionsView.ShowAutoFilterRow = True

        ' Runs after binding because the columns were cleared above and are regenerated from the
        ' data source; the layout indexes them by name.
        layoutVendorTerms()


        If selectedVendorTermuuid <> "" Then
            ' Compares each trimmed termuuid with the selection and focuses the first match. If
            ' nothing matches, the focus stays where it is.
            For rowIndex As Integer = 0 To (gvVendorTerms.RowCount - 1)
                If Trim(gvVendorTerms.GetDataRow(rowIndex)("termuuid").ToString) = selectedVendorTermuuid Then
                    gvVendorTerms.FocusedRowHandle = rowIndex
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub layoutVendorTerms()
        gvVendorTerms.Columns("termuuid").Visible = False
        gvVendorTerms.Columns("termuuid").OptionsColumn.ShowInCustomizationForm = False

        gvVendorTerms.Columns("verbal").Width = 100
        gvVendorTerms.Columns("verbal").Caption = "Term"
        gvVendorTerms.Columns("verbal").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains


        gvVendorTerms.Columns("disday").Width = 100
        gvVendorTerms.Columns("disday").Caption = "Days"
        gvVendorTerms.Columns("disday").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' An empty term does nothing and shows no message.
        If txtTerm.Text <> "" Then
            Dim vendor_class As New ixlavel.clsVendor(WELSALIX3x, db_conn)
            ' The returned uuid becomes the selection, so the reload focuses the new row. An empty
            ' return means the save failed.
            selectedVendorTermuuid = vendor_class.saveVendorTerm(txtTerm.Text, CStr(nuDays.Value))
            If selectedVendorTermuuid <> "" Then
                MsgBox("Vendor term saved")
                populateVendorTerms()
            Else
                MsgBox("Vendor term save failed")
            End If
        End If
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedVendorTermuuid <> "" Then
            Dim vendor_class As New ixlavel.clsVendor(WELSALIX3x, db_conn)
            ' A failed update returns an empty string, which also clears the selection.
            selectedVendorTermuuid = vendor_class.updateVendorTerm(selectedVendorTermuuid, txtTerm.Text, nuDays.Text)
            If selectedVendorTermuuid <> "" Then
                MsgBox("Vendor term updated")
                populateVendorTerms()
            Else
                MsgBox("Vendor term update failed")
            End If
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The prompt appears even with no selection; answering Yes then does nothing.
        Dim msgboxResult As MsgBoxResult = MsgBox("Are you sure you want to delete this term definition?", vbYesNo)

        If msgboxResult = MsgBoxResult.Yes Then
            If selectedVendorTermuuid <> "" Then
                Dim vendor_class As New ixlavel.clsVendor(WELSALIX3x, db_conn)
                selectedVendorTermuuid = vendor_class.deleteVendorTerm(selectedVendorTermuuid)
                If selectedVendorTermuuid <> "" Then
                    MsgBox("Vendor term deleted")
                    ' Clearing after success stops a later Update or Delete from targeting the
                    ' removed term.
                    selectedVendorTermuuid = ""
                    txtTerm.Text = ""
                    nuDays.Value = 0
                    populateVendorTerms()
                Else
                    MsgBox("Vendor term delete failed")
                End If
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        clearAll()
    End Sub

    Private Sub clearAll()
        txtTerm.Text = ""
        nuDays.Value = 0
        selectedVendorTermuuid = ""
    End Sub

    Private Sub gvVendorTerms_Click(sender As Object, e As EventArgs) Handles gvVendorTerms.Click
        If gvVendorTerms.SelectedRowsCount > 0 Then
            ' Reads the first selected row and copies its values into the editors, so Update sends
            ' the edited values under this uuid.
            selectedVendorTermuuid = gvVendorTerms.GetDataRow(gvVendorTerms.GetSelectedRows()(0))("termuuid").ToString
            txtTerm.Text = gvVendorTerms.GetDataRow(gvVendorTerms.GetSelectedRows()(0))("verbal").ToString
            nuDays.Value = CDec(gvVendorTerms.GetDataRow(gvVendorTerms.GetSelectedRows()(0))("disday").ToString)
        End If
    End Sub

End Class
