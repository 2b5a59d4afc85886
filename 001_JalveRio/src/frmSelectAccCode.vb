''' <summary>
''' Account code picker over the chart of accounts (glacc). After it closes the
''' caller reads selectedGlacc, selectedGlaccDesc and selectedGlaccuuid; all are empty when
''' nothing was chosen.
''' </summary>
Public Class frmSelectAccCode

    Public selectedGlacc As String = ""
    Public selectedGlaccDesc As String = ""
    Public selectedGlaccuuid As String = ""
    Private dtAcc As DataTable

    Private Sub frmSelectAccCode_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        selectedGlacc = ""
        selectedGlaccDesc = ""
        selectedGlaccuuid = ""
        txtSearch.Text = ""
        Try
            dtAcc = New DataTable
            getAdp("select glaccuuid, glacc as GLacc, accdesc from glacc where (offline is null or offline != '3') and (deleted is null or deleted = 0) order by glacc").Fill(dtAcc)
            dgvAcc.DataSource = dtAcc
            For Each col As DataGridViewColumn In dgvAcc.Columns
                col.Visible = (col.Name <> "glaccuuid")
            Next
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
        txtSearch.Focus()
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        If dtAcc Is Nothing Then Exit Sub
        Dim s As String = txtSearch.Text.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
        dtAcc.DefaultView.RowFilter = If(s = "", "", "GLacc like '%" & s & "%' or accdesc like '%" & s & "%'")
    End Sub

    Private Sub selectCurrent()
        If dgvAcc.CurrentRow Is Nothing Then Exit Sub
        selectedGlacc = dgvAcc.CurrentRow.Cells("GLacc").Value.ToString
        selectedGlaccDesc = dgvAcc.CurrentRow.Cells("accdesc").Value.ToString
        selectedGlaccuuid = dgvAcc.CurrentRow.Cells("glaccuuid").Value.ToString
        Me.Close()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        selectCurrent()
    End Sub

    Private Sub dgvAcc_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvAcc.CellDoubleClick
        If e.RowIndex >= 0 Then selectCurrent()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
