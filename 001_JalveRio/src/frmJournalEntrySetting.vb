''' <summary>
''' Shows and edits the journal voucher prefix and suffix (config keys JV_PRE and JV_SUF); both load
''' and save check WELSALIX3x.getBranchConfig, so they read and write the same per-branch or global
''' setting.
''' </summary>
Public Class frmJournalEntrySetting


    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click

        Dim varbranch As Boolean = WELSALIX3x.getBranchConfig

        ' An empty box leaves the stored prefix as it was, so this form cannot clear a prefix.
        If txtCreditNotePrefix.Text <> "" Then
            If varbranch = True Then
                WELSALIX3x.setConfigPara_branch("JV_PRE", txtCreditNotePrefix.Text)
            Else
                WELSALIX3x.setConfigPara("JV_PRE", txtCreditNotePrefix.Text)
            End If
        End If
        ' The suffix follows the same rule: blank input skips the write.
        If txtCreditNoteSuffix.Text <> "" Then

            If varbranch = True Then
                WELSALIX3x.setConfigPara_branch("JV_SUF", txtCreditNoteSuffix.Text)
            Else
                WELSALIX3x.setConfigPara("JV_SUF", txtCreditNoteSuffix.Text)
            End If
        End If
        ' This call runs even when both boxes were empty and nothing was written.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved.")
        Me.Close()
    End Sub

    Private Sub frmCreditDebitNoteSetting_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim varbranch As Boolean = WELSALIX3x.getBranchConfig
        ' This uses the same branch check as the save handler, so the boxes show the values a save
        ' would overwrite.
        If varbranch = True Then
            txtCreditNotePrefix.Text = WELSALIX3x.getConfigPara_branch("JV_PRE")
            txtCreditNoteSuffix.Text = WELSALIX3x.getConfigPara_branch("JV_SUF")
        Else
            txtCreditNotePrefix.Text = WELSALIX3x.getConfigPara("JV_PRE")
            txtCreditNoteSuffix.Text = WELSALIX3x.getConfigPara("JV_SUF")
        End If

    End Sub
End Class
