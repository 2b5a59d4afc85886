' Loads and saves purchase order settings: a prefix and suffix kept as PO_PRE and PO_SUF config
' parameters, plus GL-on-receipt, title, title font size and layout values held on
' WELSALIXAdmin3x. Load fills the controls, and save writes them back and closes the form. Both
' handlers use getBranchConfig to choose between branch-level and general config calls.
Imports System.Data.SqlClient
Imports ixlavel
Public Class frmPurchaseOrderSetting
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        Dim chk As Boolean = WELSALIX3x.getBranchConfig
        ' A blank prefix is skipped, so the stored PO_PRE value stays unchanged.
        If txtCreditNotePrefix.Text <> "" Then
            If chk Then
                WELSALIX3x.setConfigPara_branch("PO_PRE", txtCreditNotePrefix.Text)
            Else
                WELSALIX3x.setConfigPara("PO_PRE", txtCreditNotePrefix.Text)
            End If

        End If

        If txtCreditNoteSuffix.Text <> "" Then
            If chk Then
                WELSALIX3x.setConfigPara_branch("PO_SUF", txtCreditNoteSuffix.Text)
            Else
                WELSALIX3x.setConfigPara("PO_SUF", txtCreditNoteSuffix.Text)
            End If
        End If
        ' These fields are set before the saveSetting_Adhoc call so it sees the new values.
        WELSALIXAdmin3x.varInsertGLWhenRecPO = chkInsertGLWhenRecPO.Checked
        WELSALIXAdmin3x.varTitleForPO = txtTitleForPO.Text
        ' CInt rounds the decimal NumericUpDown value to a whole font size.
        WELSALIXAdmin3x.varTitleForPOFont = CInt(nuTitleForPOFont.Value)
        WELSALIXAdmin3x.varPOLayout = cboPOLayout.Text

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved.")
        Me.Close()
    End Sub

    Private Sub frmCreditDebitNoteSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim chkBranch As Boolean = WELSALIX3x.getBranchConfig

        ' Reads the same store the save handler writes to.
        If chkBranch Then
            Me.txtCreditNotePrefix.Text = WELSALIX3x.getConfigPara_branch("PO_PRE")
            Me.txtCreditNoteSuffix.Text = WELSALIX3x.getConfigPara_branch("PO_SUF")
        Else
            Me.txtCreditNotePrefix.Text = WELSALIX3x.getConfigPara("PO_PRE")
            Me.txtCreditNoteSuffix.Text = WELSALIX3x.getConfigPara("PO_SUF")
        End If
        chkInsertGLWhenRecPO.Checked = WELSALIXAdmin3x.varInsertGLWhenRecPO
        txtTitleForPO.Text = WELSALIXAdmin3x.varTitleForPO
        nuTitleForPOFont.Value = WELSALIXAdmin3x.varTitleForPOFont
        cboPOLayout.Text = WELSALIXAdmin3x.varPOLayout
    End Sub
End Class
