''' <summary>
''' Lets an operator view and change eight on/off order-kiosk options held on WELSALIXAdmin3x. Load
''' sets the window's stacking and title first, then Shown copies each stored flag into its
''' checkbox, so the form opens showing the current values. Edits stay only on the checkboxes until
''' Save copies every box back to its matching field and then calls saveSetting_Adhoc. Closing the
''' form without saving leaves the fields untouched.
''' </summary>
Public Class frmPosSettingOrderKiosk
    Private Sub frmPosSettingPettyCash_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        chkOrderKioskCustomer.Checked = WELSALIXAdmin3x.varOrderKioskCustomer
        chkOrderKioskLocation.Checked = WELSALIXAdmin3x.varOrderKioskLocation
        chkOrderKioskTime.Checked = WELSALIXAdmin3x.varOrderKioskTime
        chkOrderKioskTendered.Checked = WELSALIXAdmin3x.varOrderKioskTendered
        chkOrderKioskCheckOrder.Checked = WELSALIXAdmin3x.varOrderKioskCheckOrder
        chkOrderKioskOrder.Checked = WELSALIXAdmin3x.varOrderKioskOrder
        chkOrderKioskExact.Checked = WELSALIXAdmin3x.varOrderKioskExact
        chkOrderKioskCash.Checked = WELSALIXAdmin3x.varOrderKioskCash
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varOrderKioskCustomer = chkOrderKioskCustomer.Checked
        WELSALIXAdmin3x.varOrderKioskLocation = chkOrderKioskLocation.Checked
        WELSALIXAdmin3x.varOrderKioskTime = chkOrderKioskTime.Checked
        WELSALIXAdmin3x.varOrderKioskTendered = chkOrderKioskTendered.Checked
        WELSALIXAdmin3x.varOrderKioskCheckOrder = chkOrderKioskCheckOrder.Checked
        WELSALIXAdmin3x.varOrderKioskOrder = chkOrderKioskOrder.Checked
        WELSALIXAdmin3x.varOrderKioskExact = chkOrderKioskExact.Checked
        WELSALIXAdmin3x.varOrderKioskCash = chkOrderKioskCash.Checked
        ' Every field is assigned before this call, so saveSetting_Adhoc sees the new values
        ' rather than those loaded at Shown.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub

    Private Sub frmReceiptConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
    End Sub

End Class
