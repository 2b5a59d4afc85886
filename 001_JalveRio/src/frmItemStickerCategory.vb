''' <summary>
''' Which categories print an item sticker, and on which printer: varItemStickerCategory holds
''' categoryuuid~printername entries split by ";", where printername is one of the extra printers
''' (frmMorePrinters) and empty means the item sticker printer.
''' </summary>
Public Class frmItemStickerCategory

    Private Sub frmItemStickerCategory_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Try
            Dim inv_frm_cls As New clsInvForm
            inv_frm_cls.populateCategoryRecurr(cboCategory)

            cboPrinter.Items.Clear()
            cboPrinter.Items.Add("")
            For Each entry As String In (WELSALIXAdmin3x.varMorePrintersSettingList & ";" & WELSALIXAdmin3x.varMoreReceiptPrintersSettingList).Split(";"c)
                Dim printername As String = entry.Split("~"c)(0)
                If printername <> "" AndAlso Not cboPrinter.Items.Contains(printername) Then cboPrinter.Items.Add(printername)
            Next

            dgvSticker.Columns.Clear()
            dgvSticker.Columns.Add("categoryuuid", "categoryuuid")
            dgvSticker.Columns.Add("category", "Category")
            dgvSticker.Columns.Add("printer", "Printer")
            dgvSticker.Columns("categoryuuid").Visible = False
            dgvSticker.Columns("category").Width = 220
            dgvSticker.Columns("printer").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            For Each entry As String In WELSALIXAdmin3x.varItemStickerCategory.Split(";"c)
                If entry <> "" Then
                    Dim value As String() = entry.Split("~"c)
                    dgvSticker.Rows.Add(value(0), getCategoryName(value(0)), If(value.Length > 1, value(1), ""))
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Function getCategoryName(ByVal categoryuuid As String) As String
        For Each ci As comboItem In CType(cboCategory.DataSource, List(Of comboItem))
            If ci.ID = categoryuuid Then Return ci.Name
        Next
        Return categoryuuid
    End Function

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        If cboCategory.SelectedValue Is Nothing OrElse cboCategory.SelectedValue.ToString = "" Then Exit Sub
        For Each rw As DataGridViewRow In dgvSticker.Rows
            If rw.Cells("categoryuuid").Value.ToString = cboCategory.SelectedValue.ToString Then
                rw.Cells("printer").Value = cboPrinter.Text
                saveSetting()
                Exit Sub
            End If
        Next
        dgvSticker.Rows.Add(cboCategory.SelectedValue.ToString, cboCategory.Text, cboPrinter.Text)
        saveSetting()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If dgvSticker.CurrentRow Is Nothing Then Exit Sub
        dgvSticker.Rows.Remove(dgvSticker.CurrentRow)
        saveSetting()
    End Sub

    Private Sub saveSetting()
        Dim entries As New List(Of String)
        For Each rw As DataGridViewRow In dgvSticker.Rows
            entries.Add(rw.Cells("categoryuuid").Value & "~" & rw.Cells("printer").Value)
        Next
        WELSALIXAdmin3x.varItemStickerCategory = String.Join(";", entries)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
