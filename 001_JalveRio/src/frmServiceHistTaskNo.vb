''' <summary>
''' Loads three service-group configuration values into the prefix box, the number box and the
''' append-type checkbox when the form opens, and writes them back on save unless `expired` is set.
''' The append flag is stored as the checkbox's Boolean text, and on load only the exact string
''' "True" ticks the box.
''' </summary>
Public Class frmServiceHistTaskNo
    Private Sub frmServiceHistTaskNo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        txtPrefix.Text = WELSALIX3x.getConfigPara("SRVC_GRP_PREFIX")
        txtNo.Text = WELSALIX3x.getConfigPara("SRVC_GRP_NO")

        Dim appendType As String = WELSALIX3x.getConfigPara("SRVC_GRP_NO_APPEND_TYPE")
        If appendType = "True" Then
            chkAppendType.Checked = True
        Else
            chkAppendType.Checked = False
        End If
    End Sub


    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        WELSALIX3x.setConfigPara("SRVC_GRP_PREFIX", txtPrefix.Text)
        WELSALIX3x.setConfigPara("SRVC_GRP_NO", txtNo.Text)
        WELSALIX3x.setConfigPara("SRVC_GRP_NO_APPEND_TYPE", chkAppendType.Checked.ToString)

        MsgBox("Case No setting saved")
    End Sub
End Class
