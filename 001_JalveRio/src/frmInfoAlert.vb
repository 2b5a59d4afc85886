''' <summary>
''' On load, copies the topmost setting and appends setVersionName's text to the title.
''' </summary>
Public Class frmInfoAlert
    Private Sub frmInfoAlert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Me.Text = Me.Text & setVersionName(Me.Text)


    End Sub
End Class
