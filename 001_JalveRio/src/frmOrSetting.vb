''' <summary>
''' Shows and edits official receipt and AR return numbering settings plus receipt layout options.
''' On load, prefixes, suffixes and the read-only flag come from the two receipt helper objects,
''' while overpayment, A4 layout and custom layout path come from shared WELSALIXAdmin3x values. The
''' toolbar button writes each value back the same way, then persists the shared values through
''' saveSetting_Adhoc.
''' </summary>
Public Class frmORsetting
    Dim or_cls As New clsOfficialReceipt
    Dim arreturn_cls As New clsARReturn
    Private Sub frmORsetting_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        txtORPrefix.Text = or_cls.getORPrefix
        txtORSuffix.Text = or_cls.getORSuffix
        ' The stored flag is the text "on" or "off"; any other value leaves the checkbox as
        ' designed.
        If or_cls.getORNo = "on" Then
            chkORReadOnly.Checked = True
        ElseIf or_cls.getORNo = "off" Then
            chkORReadOnly.Checked = False
        End If

        chkORAllowOverPayment.Checked = WELSALIXAdmin3x.varORAllowOverPayment
        cboORLayoutA4.Text = WELSALIXAdmin3x.varORA4Layout
        txtCustomLayout.Text = WELSALIXAdmin3x.varORCustomLayout

        txtARReturnPrefix.Text = arreturn_cls.getARRPrefix
        txtARReturnSuffix.Text = arreturn_cls.getARRSuffix
    End Sub

    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        Try
            ' An empty box is skipped, so clearing it keeps the previously saved prefix instead of
            ' blanking it.
            If txtORPrefix.Text <> "" Then
                or_cls.saveORPrefix(txtORPrefix.Text)
            End If

            If txtORSuffix.Text <> "" Then
                or_cls.saveORSuffix(txtORSuffix.Text)
            End If

            If chkORReadOnly.Checked = True Then
                or_cls.saveORNo("on")
            Else
                or_cls.saveORNo("off")
            End If

            WELSALIXAdmin3x.varORAllowOverPayment = chkORAllowOverPayment.Checked
            WELSALIXAdmin3x.varORA4Layout = cboORLayoutA4.Text
            WELSALIXAdmin3x.varORCustomLayout = txtCustomLayout.Text

            If txtARReturnPrefix.Text <> "" Then arreturn_cls.saveARRPrefix(txtARReturnPrefix.Text)
            If txtARReturnSuffix.Text <> "" Then arreturn_cls.saveARRSuffix(txtARReturnSuffix.Text)

            ' Runs after the shared values above are assigned, so the new overpayment and layout
            ' choices are included.
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        Catch ex As Exception
            MsgBox("Failure to save setting")
        End Try
        MsgBox("Setting saved")
    End Sub

    Private Sub cboORLayoutA4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboORLayoutA4.SelectedIndexChanged
        ' Only these two layout names update the description; any other text leaves the label
        ' unchanged.
        If cboORLayoutA4.Text = "Layout 1" Then
            lblDescription.Text = "Signature by customer"
        ElseIf cboORLayoutA4.Text = "Layout 2" Then
            lblDescription.Text = "Signature by company"
        End If
    End Sub

    Private Sub btnCustomLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnCustomLayout.Click
        ' Limits the picker to .repx files; cancelling keeps the current path.
        OpenFileDlg.Filter = "supported files|*.repx"
        If OpenFileDlg.ShowDialog() = DialogResult.OK Then
            txtCustomLayout.Text = OpenFileDlg.FileName
        End If
    End Sub
End Class
