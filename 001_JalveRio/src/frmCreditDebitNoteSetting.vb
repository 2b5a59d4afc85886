''' <summary>
''' Edits the credit note print settings in WELSALIXAdmin3x and the CM_PRE and CM_SUF numbering
''' values, kept per branch or centrally.
''' </summary>
Public Class frmCreditDebitNoteSetting
   ''' <summary>
   ''' Copies the form's values into the shared settings, writes the numbering values to the branch
   ''' or central store, then saves and closes the form.
   ''' </summary>
   Private Sub tsBtnSave_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnSave.Click

      ' The header boxes may hold receipt header text put there by the Load fallback, so saving
      ' without edits stores those receipt lines as the credit note headers.
      WELSALIXAdmin3x.varCNHeader1 = txtCNHeader1.Text
      WELSALIXAdmin3x.varCNHeader2 = txtCNHeader2.Text
      WELSALIXAdmin3x.varCNHeader3 = txtCNHeader3.Text
      WELSALIXAdmin3x.varCNHeader4 = txtCNHeader4.Text
      WELSALIXAdmin3x.varCNHeader5 = txtCNHeader5.Text
      WELSALIXAdmin3x.varCNHeader6 = txtCNHeader6.Text
      WELSALIXAdmin3x.varCNHeaderCustom = chkCNUseHeader.Checked
      WELSALIXAdmin3x.varCNLayout = cboCNLayout.Text
      WELSALIXAdmin3x.varTitleForCN = txtTitleForCN.Text
      WELSALIXAdmin3x.varTitleForCNFont = CInt(nuTitleForCNFont.Value)


      'save credit/debit note here
      Dim isBranchLogin As Boolean = WELSALIX3x.getBranchConfig()

      ' A blank prefix or suffix box skips the write, so the stored CM_PRE or CM_SUF value stays
      ' as it was rather than being cleared.
      If txtCreditNotePrefix.Text <> "" Then
         ' The branch flag picks the per-branch store or the central one, and Load makes the same
         ' check when it picks where to read from.
         If (isBranchLogin) Then
            WELSALIX3x.setConfigPara_branch("CM_PRE", txtCreditNotePrefix.Text)
         Else
            WELSALIX3x.setConfigPara("CM_PRE", txtCreditNotePrefix.Text)
         End If
      End If

      If txtCreditNoteSuffix.Text <> "" Then
         If (isBranchLogin) Then
            WELSALIX3x.setConfigPara_branch("CM_SUF", txtCreditNoteSuffix.Text)
         Else
            WELSALIX3x.setConfigPara("CM_SUF", txtCreditNoteSuffix.Text)
         End If
      End If

      ' Runs only after every shared field and both numbering values above have been assigned.
      WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

      MsgBox("Setting saved. Please relogin for the setting to take effect.")

      Me.Close()


   End Sub

   Private Sub frmCreditDebitNoteSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
      ' Keeps this dialog's stacking in line with the shared always-on-top setting.
      TopMost = WELSALIXAdmin3x.varTopMost

      txtTitleForCN.Text = WELSALIXAdmin3x.varTitleForCN
      nuTitleForCNFont.Value = WELSALIXAdmin3x.varTitleForCNFont


      ' Each credit note header line falls back to the matching receipt header when it is empty,
      ' so with varCNHeader3 = "" and varReceiptHeader3 = "ABC", box 3 shows "ABC".
      If WELSALIXAdmin3x.varCNHeader1 <> "" Then
         txtCNHeader1.Text = WELSALIXAdmin3x.varCNHeader1
      Else
         txtCNHeader1.Text = WELSALIXAdmin3x.varReceiptHeader1
      End If

      If WELSALIXAdmin3x.varCNHeader2 <> "" Then
         txtCNHeader2.Text = WELSALIXAdmin3x.varCNHeader2
      Else
         txtCNHeader2.Text = WELSALIXAdmin3x.varReceiptHeader2
      End If

      If WELSALIXAdmin3x.varCNHeader3 <> "" Then
         txtCNHeader3.Text = WELSALIXAdmin3x.varCNHeader3
      Else
         txtCNHeader3.Text = WELSALIXAdmin3x.varReceiptHeader3
      End If

      If WELSALIXAdmin3x.varCNHeader4 <> "" Then
         txtCNHeader4.Text = WELSALIXAdmin3x.varCNHeader4
      Else
         txtCNHeader4.Text = WELSALIXAdmin3x.varReceiptHeader4
      End If
      If WELSALIXAdmin3x.varCNHeader5 <> "" Then
         txtCNHeader5.Text = WELSALIXAdmin3x.varCNHeader5
      Else
         txtCNHeader5.Text = WELSALIXAdmin3x.varReceiptHeader5
      End If
      If WELSALIXAdmin3x.varCNHeader6 <> "" Then
         txtCNHeader6.Text = WELSALIXAdmin3x.varCNHeader6
      Else
         txtCNHeader6.Text = WELSALIXAdmin3x.varReceiptHeader6
      End If


      cboCNLayout.Text = WELSALIXAdmin3x.varCNLayout
      chkCNUseHeader.Checked = WELSALIXAdmin3x.varCNHeaderCustom


      'for getting Credit Debit Note Prefix/Suffix
      Dim isBranchLogin As Boolean = WELSALIX3x.getBranchConfig()
      ' Uses the same branch check as Save, so the prefix and suffix are read from the store that
      ' Save writes to.
      If (isBranchLogin) Then
         txtCreditNotePrefix.Text = WELSALIX3x.getConfigPara_branch("CM_PRE")
         txtCreditNoteSuffix.Text = WELSALIX3x.getConfigPara_branch("CM_SUF")
      Else
         txtCreditNotePrefix.Text = WELSALIX3x.getConfigPara("CM_PRE")
         txtCreditNoteSuffix.Text = WELSALIX3x.getConfigPara("CM_SUF")
      End If

   End Sub
End Class
