''' <summary>
''' A settings form that loads email-report, rewards and membership-number options into its controls
''' when it opens, and writes them back when the user saves. Email and rewards values are stored in
''' properties of WELSALIXAdmin3x. The Load handler copies them into the controls, and the Save
''' button copies the controls back, calls saveSetting_Adhoc once, then closes the form. Membership
''' prefix and suffix go through a new clsMembership object in each direction. The report grid has
''' one row per known report with a Yes/No Send column, and the Yes rows are stored as one
''' comma-joined string.
''' </summary>
Public Class frmContactListSetting
    Private ismscls3x As Isms

    Private Sub LoadEmailSetting()
        chkSMTPSSL.Checked = WELSALIXAdmin3x.varSMTPSSL
        txtSMTPHost.Text = WELSALIXAdmin3x.varSMTPHost
        txtSMTPUsername.Text = WELSALIXAdmin3x.varSMTPUsername
        txtSMTPPassword.Text = WELSALIXAdmin3x.varSMTPPassword
        ' Setting the text to one of the listed items can raise SelectedIndexChanged, which then
        ' enables the week box or the date box to match the loaded schedule.
        cboEmailDay.Text = WELSALIXAdmin3x.varEmailDay
        nuEmailHour.Value = WELSALIXAdmin3x.varEmailHour
        nuEmailMinute.Value = WELSALIXAdmin3x.varEmailMinute
        cboEmailAMPM.Text = WELSALIXAdmin3x.varEmailAMPM
        txtEmailSendTo.Text = WELSALIXAdmin3x.varEmailReportSendTo
        txtEmailCc.Text = WELSALIXAdmin3x.varEmailCc
        txtEmailBcc.Text = WELSALIXAdmin3x.varEmailBcc
        cboEmailWeek.Text = WELSALIXAdmin3x.varEmailWeek
        cboEmailDate.Text = WELSALIXAdmin3x.varEmailDate
        ' The grid is rebuilt here from varEmailReport, so the Send column shows the stored choice
        ' each time the form opens.
        PopulateEmailReportdwg()
        chkEmailWithCAEmail.Checked = WELSALIXAdmin3x.varEmailWithCAEmail
    End Sub

    Private Sub SetEmailSetting()
        WELSALIXAdmin3x.varSMTPSSL = chkSMTPSSL.Checked
        WELSALIXAdmin3x.varSMTPHost = txtSMTPHost.Text
        WELSALIXAdmin3x.varSMTPUsername = txtSMTPUsername.Text
        WELSALIXAdmin3x.varSMTPPassword = txtSMTPPassword.Text
        WELSALIXAdmin3x.varEmailDay = cboEmailDay.Text
        WELSALIXAdmin3x.varEmailHour = nuEmailHour.Value
        WELSALIXAdmin3x.varEmailMinute = nuEmailMinute.Value
        WELSALIXAdmin3x.varEmailAMPM = cboEmailAMPM.Text
        WELSALIXAdmin3x.varEmailReportSendTo = txtEmailSendTo.Text
        WELSALIXAdmin3x.varEmailCc = txtEmailCc.Text.ToString()
        WELSALIXAdmin3x.varEmailBcc = txtEmailBcc.Text.ToString()
        WELSALIXAdmin3x.varEmailWeek = cboEmailWeek.Text.ToString
        WELSALIXAdmin3x.varEmailDate = cboEmailDate.Text.ToString
        ' The report names whose Send cell is "Yes" are joined in grid order with commas and no
        ' spaces. For example, if Category and Profit are "Yes", the result is "Category,Profit".
        ' If nothing is "Yes", the result is an empty string.
        Dim emailstring As String = ""
        For a = 0 To dgwEmailReport.RowCount - 1
            ' Every Send cell is filled by PopulateEmailReportdwg and then changed only by the
            ' handlers below, so it is not expected to be empty when read here.
            If dgwEmailReport.Item("Send", a).Value.ToString = "Yes" Then
                If emailstring = "" Then
                    emailstring = dgwEmailReport.Item("Report", a).Value.ToString
                Else
                    emailstring = emailstring & "," & dgwEmailReport.Item("Report", a).Value.ToString
                End If
            End If
        Next
        WELSALIXAdmin3x.varEmailReport = emailstring
        WELSALIXAdmin3x.varEmailWithCAEmail = chkEmailWithCAEmail.Checked
    End Sub

    Private Sub LoadRewardsSetting()
        chkPartialRedemption.Checked = WELSALIXAdmin3x.varPartialRedemption
        chkSetRedeemExpiry.Checked = WELSALIXAdmin3x.varSetRedeemExpiry
        nuPointResetFre.Value = WELSALIXAdmin3x.varPointResetFre
        cboPointResetAge.Text = WELSALIXAdmin3x.varPointResetAge
        cboPointResetWeek.Text = WELSALIXAdmin3x.varPointResetWeek
        cboPointResetDay.Text = WELSALIXAdmin3x.varPointResetDay
        cboPointResetMonth.Text = WELSALIXAdmin3x.varPointResetMonth
        chkAutoDiscountMember.Checked = WELSALIXAdmin3x.varAutoDiscountMember
        chkAutoDiscountNonMember.Checked = WELSALIXAdmin3x.varAutoDiscountNonMember
        txtAutoDiscountMin.Text = WELSALIXAdmin3x.varAutoDiscountMin
        cboAutoDiscountRange.Text = WELSALIXAdmin3x.varAutoDiscountRange
        chkAutoDiscountIncludeCurrent.Checked = WELSALIXAdmin3x.varAutoDiscountIncludeCurrent
        cboAutoDiscountType.Text = WELSALIXAdmin3x.varAutoDiscountType
        txtAutoDiscountValue.Text = WELSALIXAdmin3x.varAutoDiscountValue
        ' The stored flag chooses one of the two radio buttons: True selects All Items Follow, and
        ' False selects Only One Item.
        If WELSALIXAdmin3x.varMinimumQtyCond = True Then
            rdoAllItemsFollow.Checked = True
        Else
            rdoOnlyOneItem.Checked = True
        End If
        chkAllowVoidRedeemReceipt.Checked = WELSALIXAdmin3x.varAllowVoidReceiptPaidWithRedeemPoint
        cboActionAfterVoidRedeemReceipt.Text = WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt
    End Sub

    Private Sub SetRewardsSetting()
        WELSALIXAdmin3x.varPartialRedemption = chkPartialRedemption.Checked
        WELSALIXAdmin3x.varSetRedeemExpiry = chkSetRedeemExpiry.Checked
        WELSALIXAdmin3x.varPointResetFre = nuPointResetFre.Value
        WELSALIXAdmin3x.varPointResetAge = cboPointResetAge.Text
        WELSALIXAdmin3x.varPointResetWeek = cboPointResetWeek.Text
        WELSALIXAdmin3x.varPointResetDay = cboPointResetDay.Text
        WELSALIXAdmin3x.varPointResetMonth = cboPointResetMonth.Text
        WELSALIXAdmin3x.varAutoDiscountMember = chkAutoDiscountMember.Checked
        WELSALIXAdmin3x.varAutoDiscountNonMember = chkAutoDiscountNonMember.Checked
        WELSALIXAdmin3x.varAutoDiscountMin = txtAutoDiscountMin.Text
        WELSALIXAdmin3x.varAutoDiscountRange = cboAutoDiscountRange.Text
        WELSALIXAdmin3x.varAutoDiscountIncludeCurrent = chkAutoDiscountIncludeCurrent.Checked
        WELSALIXAdmin3x.varAutoDiscountType = cboAutoDiscountType.Text
        WELSALIXAdmin3x.varAutoDiscountValue = txtAutoDiscountValue.Text
        If WELSALIXAdmin3x.varMinimumQtyCond = True Then
            rdoAllItemsFollow.Checked = True
        Else
            rdoOnlyOneItem.Checked = True
        End If
        WELSALIXAdmin3x.varAllowVoidReceiptPaidWithRedeemPoint = chkAllowVoidRedeemReceipt.Checked
        WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt = cboActionAfterVoidRedeemReceipt.Text

    End Sub

    Private Sub loadMembershipSetting()
        Dim mem As New clsMembership
        txtMemPrefix.Text = mem.getMemPrefix()
        txtMemSuffix.Text = mem.getMemSuffix()
    End Sub

    ''' <summary>
    ''' A blank box skips the save call, so clearing the textbox does not send an empty prefix or
    ''' suffix to clsMembership.
    ''' </summary>
    Private Sub setMembershipSetting()
        Dim mem As New clsMembership
        If txtMemPrefix.Text <> "" Then
            mem.saveMemPrefix(txtMemPrefix.Text)
        End If
        If txtMemSuffix.Text <> "" Then
            mem.saveMemSuffix(txtMemSuffix.Text)
        End If
    End Sub

    Private Sub frmContactListSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form takes its always-on-top behaviour from the stored setting before the three tabs
        ' are filled.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        LoadEmailSetting()
        LoadRewardsSetting()
        loadMembershipSetting()
    End Sub

    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        ' Every tab's values are copied into WELSALIXAdmin3x before saveSetting_Adhoc runs, so
        ' they are all included in one save. Membership prefix and suffix are saved separately
        ' through clsMembership.
        SetEmailSetting()
        SetRewardsSetting()
        setMembershipSetting()
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        ' The saved values are only copied into WELSALIXAdmin3x and persisted here, so the message
        ' asks the user to log in again.
        MsgBox("Setting saved. Please relogin for the setting to take effect.")
        Me.Close()
    End Sub

    Private Sub PopulateEmailReportdwg()
        ' Columns and rows are both cleared first, so calling this again rebuilds the grid instead
        ' of adding to it.
        dgwEmailReport.Columns.Clear()
        dgwEmailReport.Rows.Clear()
        dgwEmailReport.Columns.Add("Report", "Report")
        dgwEmailReport.Columns(0).Width = 100
        ' Both columns are read-only, so a Send value changes only through a double-click or the
        ' btnSaveReportStat button.
        dgwEmailReport.Columns(0).ReadOnly = True
        dgwEmailReport.Columns.Add("Send", "Send")
        dgwEmailReport.Columns(1).Width = 40
        dgwEmailReport.Columns(1).ReadOnly = True
        For Each record As String In {"Category", "Item", "Profit", "Customer", "Payment Type", "Service By", "Service By Detail", "Opened By", "Voided", "Service By Category", "Items By Category"}
            ' The stored string is split on commas with a binary (case-sensitive) compare.
            ' Contains then needs an exact element match. With "Item,Voided", only Item and Voided
            ' get "Yes". "item" would match nothing, and "Service By" does not match "Service By
            ' Detail".
            Dim items As String() = Split(WELSALIXAdmin3x.varEmailReport, ",", -1, 0)
            Dim report As String = record
            Dim reportsend As String = "No"
            If items.Contains(record) Then
                reportsend = "Yes"
            End If

            Dim row As String() = New String() {report, reportsend}
            dgwEmailReport.Rows.Add(row)
        Next
    End Sub

    Private Sub dgwEmailReport_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgwEmailReport.CellMouseClick
        ' A negative row index means the column header was clicked, and there is no row to show.
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        ' The clicked row's report name and Send value are copied into the label and combo, so
        ' they can be edited and applied with btnSaveReportStat.
        lblSelectReport.Text = CStr(dgwEmailReport.Rows(e.RowIndex).Cells(0).Value)
        cboReportSendStat.Text = CStr(dgwEmailReport.Rows(e.RowIndex).Cells(1).Value)
    End Sub

    Private Sub dgwEmailReport_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgwEmailReport.CellMouseDoubleClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        ' A double-click flips "No" to "Yes" or "Yes" to "No". Any other text in the cell is left
        ' as it is.
        If dgwEmailReport.Rows(e.RowIndex).Cells(1).Value = "No" Then
            dgwEmailReport.Rows(e.RowIndex).Cells(1).Value = "Yes"
        ElseIf dgwEmailReport.Rows(e.RowIndex).Cells(1).Value = "Yes" Then
            dgwEmailReport.Rows(e.RowIndex).Cells(1).Value = "No"
        End If
    End Sub

    Private Sub btnSaveReportStat_Click(sender As Object, e As EventArgs) Handles btnSaveReportStat.Click
        ' The combo's text is written into the Send cell of the grid's current row, which is
        ' normally the row the last single click loaded.
        dgwEmailReport.Rows(dgwEmailReport.CurrentCellAddress.Y).Cells(1).Value = cboReportSendStat.Text
    End Sub

    Private Sub cboEmailDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEmailDay.SelectedIndexChanged
        ' "Weekly" enables only the week choice and "Monthly" enables only the date choice. Any
        ' other schedule disables both.
        If cboEmailDay.Text = "Weekly" Then
            cboEmailWeek.Enabled = True
            cboEmailDate.Enabled = False
        ElseIf cboEmailDay.Text = "Monthly" Then
            cboEmailWeek.Enabled = False
            cboEmailDate.Enabled = True
        Else
            cboEmailWeek.Enabled = False
            cboEmailDate.Enabled = False
        End If
    End Sub

    Private Sub lblBMOlink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblBMOlink.LinkClicked
        ' Opens the help page in the user's default browser through the shell.
        Process.Start("https://support.google.com/accounts/answer/6010255?hl=en&utm_source=google-account&utm_medium=profile-less-secure-apps-card")
    End Sub
End Class
