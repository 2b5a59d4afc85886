''' <summary>
''' Edits a transaction remark. The caller sets remark before the form is shown, and Load copies it
''' into the text box. Update writes the edited text to both remark and frmPaymentHistory.remark,
''' then closes. Cancel closes without changing either one.
''' </summary>
Public Class frmTransRemark

    Public remark As String = ""

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        txtRemark.Text = ""
    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        remark = txtRemark.Text
        frmPaymentHistory.remark = txtRemark.Text

        Me.Close()
    End Sub

    Private Sub frmTransRemark_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost

        txtRemark.Text = remark
    End Sub
End Class
