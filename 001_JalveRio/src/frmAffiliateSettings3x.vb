''' <summary>
''' Affiliate settings: the commission is rounded Up or Down to the nearest varAffiliateRoundUp
''' (0 leaves it as calculated), as roundup does for the receipt total.
''' </summary>
Public Class frmAffiliateSettings3x

    Private Sub frmAffiliateSettings3x_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        cboRoundUpMethod.Items.Clear()
        cboRoundUpMethod.Items.AddRange(New Object() {"", "Up", "Down"})
        nuRoundUp.Value = CDec(Math.Max(0, Math.Min(WELSALIXAdmin3x.varAffiliateRoundUp, CDbl(nuRoundUp.Maximum))))
        cboRoundUpMethod.SelectedItem = If(WELSALIXAdmin3x.varAffiliateRoundUpMethod, "")
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        WELSALIXAdmin3x.varAffiliateRoundUp = nuRoundUp.Value
        WELSALIXAdmin3x.varAffiliateRoundUpMethod = cboRoundUpMethod.Text
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        Dim msg As New frmTopMsgBox
        msg.showMsg("Data saved", 1300)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
