''' <summary>
''' Keeps this form on top according to the admin varTopMost setting.
''' </summary>
Public Class frmCredit

    Private Sub frmCredit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub


End Class
