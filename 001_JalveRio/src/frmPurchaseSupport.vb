' Applies the shared TopMost setting when the purchase support form loads.
Imports ixlavel
Public Class frmPurchaseSupport
    Private Sub frmPurchaseSupport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub

End Class
