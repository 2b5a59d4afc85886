''' <summary>
''' Applies the shared topmost setting on load and does nothing else.
''' </summary>
Public Class frmCommSummary
    Private Sub frmCommSummary_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

    End Sub

End Class
