''' <summary>
''' On load, the form's only code copies the shared varTopMost setting into TopMost, deciding
''' whether it stays above other windows.
''' </summary>
Public Class frmLeaveDataEntry

    Private Sub frmLeaveDataEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
    End Sub
End Class
