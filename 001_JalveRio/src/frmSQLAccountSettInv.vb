''' <summary>
''' Edits the invoice-numbering settings held on WELSALIXAdmin3x: a prefix, the next number, a digit
''' length and a flag for using receipt numbers instead. Shown copies the shared values into the
''' controls, and Save copies them back, persists them through saveSetting_Adhoc and closes. Each
''' text edit rebuilds a preview label, and the checkbox locks the three numbering fields while it
''' is checked.
''' </summary>
Public Class frmSQLAccountSettInv

    Private Sub frmSQLAccountingSett_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Setting Text to a new value raises TextChanged, so the sample label is refreshed as the
        ' stored values load.
        txtSQLAccInvPrefix.Text = WELSALIXAdmin3x.varSQLAccInvPrefix.ToString
        txtSQLAccNextInvNo.Text = WELSALIXAdmin3x.varSQLAccNextInvNo.ToString
        txtSQLAccInvNoLen.Text = WELSALIXAdmin3x.varSQLAccInvNoLen.ToString
        chkSQLAccUseReceiptNo.Checked = WELSALIXAdmin3x.varSQLAccUseReceiptNo


    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As System.EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varSQLAccInvPrefix = txtSQLAccInvPrefix.Text
        WELSALIXAdmin3x.varSQLAccNextInvNo = txtSQLAccNextInvNo.Text
        WELSALIXAdmin3x.varSQLAccInvNoLen = txtSQLAccInvNoLen.Text
        WELSALIXAdmin3x.varSQLAccUseReceiptNo = chkSQLAccUseReceiptNo.Checked

        ' The shared fields are assigned first so that the persisted settings hold the edited
        ' values.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        Me.Close()
    End Sub

    Private Sub frmSQLAccountingSettg_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
    End Sub

    Private Sub txtSQLAccInvPrefix_TextChanged(sender As Object, e As System.EventArgs) Handles txtSQLAccInvPrefix.TextChanged
        ' Val gives 0 for non-numeric text, so nothing is padded; with prefix "INV", next "42" and
        ' length "5", the label reads "Sample: INV00042".
        lblSample.Text = "Sample: " & txtSQLAccInvPrefix.Text & txtSQLAccNextInvNo.Text.PadLeft(CInt(Val(txtSQLAccInvNoLen.Text)), "0"c)
    End Sub

    Private Sub txtSQLAccNextInvNo_TextChanged(sender As Object, e As System.EventArgs) Handles txtSQLAccNextInvNo.TextChanged
        lblSample.Text = "Sample: " & txtSQLAccInvPrefix.Text & txtSQLAccNextInvNo.Text.PadLeft(CInt(Val(txtSQLAccInvNoLen.Text)), "0"c)
    End Sub

    Private Sub txtSQLAccInvNoLen_TextChanged(sender As Object, e As System.EventArgs) Handles txtSQLAccInvNoLen.TextChanged
        lblSample.Text = "Sample: " & txtSQLAccInvPrefix.Text & txtSQLAccNextInvNo.Text.PadLeft(CInt(Val(txtSQLAccInvNoLen.Text)), "0"c)
    End Sub

    Private Sub chkSQLAccUseReceiptNo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkSQLAccUseReceiptNo.CheckedChanged
        ' Disabled fields keep their text, and Save still writes it back.
        If chkSQLAccUseReceiptNo.Checked Then
            txtSQLAccInvPrefix.Enabled = False
            txtSQLAccNextInvNo.Enabled = False
            txtSQLAccInvNoLen.Enabled = False
        Else
            txtSQLAccInvPrefix.Enabled = True
            txtSQLAccNextInvNo.Enabled = True
            txtSQLAccInvNoLen.Enabled = True
        End If
    End Sub
End Class
