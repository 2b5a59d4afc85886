''' <summary>
''' Edits the pager settings on WELSALIXAdmin3x in the same way: Shown loads the count and three
''' flags into the controls, and Save writes them back before calling saveSetting_Adhoc.
''' </summary>
Public Class frmPosSettingPager
    Private Sub frmPosSettingPettyCash_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' NumericUpDown throws if Value falls outside its Minimum and Maximum, so an out-of-range
        ' stored count ends this handler here and the three checkboxes below stay unset.
        nuPagerQty.Value = WELSALIXAdmin3x.varPagerQty
        chkPagerCompul.Checked = WELSALIXAdmin3x.varPagerCompul
        chkPagerEnable.Checked = WELSALIXAdmin3x.varPagerEnable
        chkPagerPopupCompul.Checked = WELSALIXAdmin3x.varPagerPopupCompul
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varPagerQty = CInt(nuPagerQty.Value)
        WELSALIXAdmin3x.varPagerCompul = chkPagerCompul.Checked
        WELSALIXAdmin3x.varPagerEnable = chkPagerEnable.Checked
        WELSALIXAdmin3x.varPagerPopupCompul = chkPagerPopupCompul.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub

    Private Sub frmReceiptConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
    End Sub

End Class
