''' <summary>
''' When loaded, the form takes its always-on-top state from a shared global setting.
''' </summary>
Public Class frmApprovalSetting
    Private Sub frmApprovalSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
    End Sub
End Class
