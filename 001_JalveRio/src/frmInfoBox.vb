''' <summary>
''' On load, applies the shared topmost setting and appends setVersionName's text to the title. Its
''' toolbar buttons either close the form or open wbInfo's print dialog.
''' </summary>
Public Class frmInfoBox
    Private Sub frmInfoBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Me.Text = Me.Text & setVersionName(Me.Text)
    End Sub

    Private Sub tsBtnClose_Click(sender As Object, e As EventArgs) Handles tsBtnClose.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        wbInfo.ShowPrintDialog()
    End Sub
End Class
