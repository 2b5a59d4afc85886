''' <summary>
''' A settings form for point-of-sale transaction and receipt options, which lives entirely as
''' shared fields on WELSALIXInterface. On load, those fields are copied into checkboxes, shortcut
''' text boxes, numeric boxes and combo boxes. On Save, the same fields are copied back from the
''' controls, then saveSetting_Adhoc is called, the user is told to relogin, and the form closes.
''' Shortcut boxes are filled only through their KeyDown handlers, which accept F5 to F12; their
''' TextChanged handlers force upper case. All key bindings are stored together as one
''' comma-separated string of "Name|Key" pairs that is parsed on load and rebuilt on save.
''' </summary>
Public Class frmPosSettingInterface
    Dim populatingAdmin As Boolean = False

    ''' <summary>
    ''' Both Set methods run before saveSetting_Adhoc, so that call sees the values edited on this
    ''' form rather than the ones loaded at startup.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnSave.Click
        SetTransInfoSetting()
        SetReceiptInfoSetting()
        Call WELSALIXInterface.saveSetting_Adhoc()

        MsgBox("Setting saved. Please relogin for the setting to take effect.")
        Me.Close()
    End Sub

    Private Sub frmPosSetting_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The always-on-top choice is taken from the admin module's shared setting, so this form
        ' stacks the same way as the rest of the admin screens.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
        Call loadTransInfoSetting()
        Call loadReceiptInfoSetting()
    End Sub

    ''' <summary>
    ''' Copies each boolean field straight onto its checkbox. It then splits the key-binding string
    ''' into pairs and routes each key to the text box named by its label.
    ''' </summary>
    Private Sub loadTransInfoSetting()
        Dim tempStr() As String
        Dim tempStr2() As String
        Dim tempString As String

        chkTransInfoPrintItem.Checked = WELSALIXInterface.varTransInfoPrintItem
        chkTransInfoFullItem.Checked = WELSALIXInterface.varTransInfoFullItem
        chkTransInfoDefault.Checked = WELSALIXInterface.varTransInfoDefault
        chkTransInfoPrintA4.Checked = WELSALIXInterface.varTransInfoPrintA4
        chkTransInfo80mm.Checked = WELSALIXInterface.varTransInfo80mm
        chkTransInfoItemSticker.Checked = WELSALIXInterface.varTransInfoItemSticker
        chkTransInfoCategory.Checked = WELSALIXInterface.varTransInfoCategory
        chkTransInfoSplitPay.Checked = WELSALIXInterface.varTransInfoSplitPay
        chkTransInfoDrawer.Checked = WELSALIXInterface.varTransInfoDrawer
        chkTransInfoContinue.Checked = WELSALIXInterface.varTransInfoContinue
        chkTransInfoEmail.Checked = WELSALIXInterface.varTransInfoEmail

        chkShowEmailSMS.Checked = WELSALIXInterface.varTransInfoShowEmailSMS

        ' For example, "Print Item|F5,Full Item|,Continue|F7" splits into three pairs:
        ' txtPrintItemKey gets "F5", txtFullItemKey gets an empty string, and txtContinueKey gets
        ' "F7".
        tempStr = WELSALIXInterface.varTransInfoKeyBind.Split(","c)

        For Each tempString In tempStr
            tempStr2 = tempString.Split("|"c)

            ' Labels must match exactly the ones SetTransInfoSetting writes. A pair whose label
            ' matches none of the cases is skipped, and that box keeps whatever text it had.
            Select Case tempStr2(0)
                Case "Print Item"
                    txtPrintItemKey.Text = tempStr2(1)
                Case "Full Item"
                    txtFullItemKey.Text = tempStr2(1)
                Case "Continue"
                    txtContinueKey.Text = tempStr2(1)
                Case "Drawer"
                    txtDrawerKey.Text = tempStr2(1)
                Case "Split Pay"
                    txtSplitPayKey.Text = tempStr2(1)
                Case "Category"
                    txtCategoryKey.Text = tempStr2(1)
                Case "Item Sticker"
                    txtItemStickerKey.Text = tempStr2(1)
                Case "80mm"
                    txt80mmKey.Text = tempStr2(1)
                Case "Print A4"
                    txtPrintA4Key.Text = tempStr2(1)
                Case "Default"
                    txtDefaultKey.Text = tempStr2(1)
                Case "Email"
                    txtEmailKey.Text = tempStr2(1)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Setting a NumericUpDown Value outside its Minimum and Maximum raises
    ''' ArgumentOutOfRangeException, so the stored custom values must lie within the range set on
    ''' each control.
    ''' </summary>
    Private Sub loadReceiptInfoSetting()
        nuCustomValue1.Value = WELSALIXInterface.varCustomValue1
        nuCustomValue2.Value = WELSALIXInterface.varCustomValue2
        nuCustomValue3.Value = WELSALIXInterface.varCustomValue3
        nuCustomValue4.Value = WELSALIXInterface.varCustomValue4

        ' The combo text is set directly from the stored string, not chosen by index from the
        ' list.
        cboCustomValueRange1.Text = WELSALIXInterface.varCustomValueRange1
        cboCustomValueRange2.Text = WELSALIXInterface.varCustomValueRange2
        cboCustomValueRange3.Text = WELSALIXInterface.varCustomValueRange3
        cboCustomValueRange4.Text = WELSALIXInterface.varCustomValueRange4
    End Sub

    ''' <summary>
    ''' Mirrors loadTransInfoSetting: each checkbox goes back to the field it was loaded from, and
    ''' the key-binding string is rebuilt from the eleven text boxes.
    ''' </summary>
    Private Sub SetTransInfoSetting()

        WELSALIXInterface.varTransInfoPrintItem = chkTransInfoPrintItem.Checked
        WELSALIXInterface.varTransInfoFullItem = chkTransInfoFullItem.Checked
        WELSALIXInterface.varTransInfoDefault = chkTransInfoDefault.Checked
        WELSALIXInterface.varTransInfoPrintA4 = chkTransInfoPrintA4.Checked
        WELSALIXInterface.varTransInfo80mm = chkTransInfo80mm.Checked
        WELSALIXInterface.varTransInfoItemSticker = chkTransInfoItemSticker.Checked
        WELSALIXInterface.varTransInfoCategory = chkTransInfoCategory.Checked
        WELSALIXInterface.varTransInfoSplitPay = chkTransInfoSplitPay.Checked
        WELSALIXInterface.varTransInfoDrawer = chkTransInfoDrawer.Checked
        WELSALIXInterface.varTransInfoContinue = chkTransInfoContinue.Checked
        WELSALIXInterface.varTransInfoEmail = chkTransInfoEmail.Checked
        WELSALIXInterface.varTransInfoShowEmailSMS = chkShowEmailSMS.Checked

        ' The first assignment starts a fresh string, so any earlier binding string is discarded
        ' instead of being appended to.
        WELSALIXInterface.varTransInfoKeyBind = "Print Item|" + txtPrintItemKey.Text
        ' Every label is written even when its box is empty. With only Print Item set to F5, the
        ' result begins "Print Item|F5,Full Item|,Continue|," and carries all eleven labels in
        ' this fixed order.
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Full Item|" + txtFullItemKey.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Continue|" + txtContinueKey.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Drawer|" + txtDrawerKey.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Split Pay|" + txtSplitPayKey.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Category|" + txtCategoryKey.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Item Sticker|" + txtItemStickerKey.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",80mm|" + txt80mmKey.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Print A4|" + txtPrintA4Key.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Default|" + txtDefaultKey.Text
        WELSALIXInterface.varTransInfoKeyBind = WELSALIXInterface.varTransInfoKeyBind + ",Email|" + txtEmailKey.Text
    End Sub

    ''' <summary>
    ''' Counterpart of loadReceiptInfoSetting; it writes the four numeric values and the four range
    ''' texts back to the shared fields.
    ''' </summary>
    Private Sub SetReceiptInfoSetting()
        ' NumericUpDown.Value is a Decimal, and CInt rounds it to the nearest integer with ties
        ' going to even. For example, 2.5 becomes 2 and 3.5 becomes 4.
        WELSALIXInterface.varCustomValue1 = CInt(nuCustomValue1.Value)
        WELSALIXInterface.varCustomValue2 = CInt(nuCustomValue2.Value)
        WELSALIXInterface.varCustomValue3 = CInt(nuCustomValue3.Value)
        WELSALIXInterface.varCustomValue4 = CInt(nuCustomValue4.Value)

        WELSALIXInterface.varCustomValueRange1 = cboCustomValueRange1.Text
        WELSALIXInterface.varCustomValueRange2 = cboCustomValueRange2.Text
        WELSALIXInterface.varCustomValueRange3 = cboCustomValueRange3.Text
        WELSALIXInterface.varCustomValueRange4 = cboCustomValueRange4.Text
    End Sub

    ''' <summary>
    ''' Maps the pressed key to the name stored in the binding string. Only F5 to F12 produce a
    ''' name; F1 to F4 show a warning and give an empty string, and any other key also gives an
    ''' empty string without a message.
    ''' </summary>
    Private Function functionKeyToString(e As KeyEventArgs) As String
        Dim result As String = ""

        ' F1 to F4 are refused with a message, so a binding can never be saved on one of them.
        If e.KeyValue = Keys.F1 Then
            MsgBox("F1 through F4 are reserved.")
            result = ""
        ElseIf e.KeyValue = Keys.F2 Then
            MsgBox("F1 through F4 are reserved.")
            result = ""
        ElseIf e.KeyValue = Keys.F3 Then
            MsgBox("F1 through F4 are reserved.")
            result = ""
        ElseIf e.KeyValue = Keys.F4 Then
            MsgBox("F1 through F4 are reserved.")
            result = ""
        ElseIf e.KeyValue = Keys.F5 Then
            result = "F5"
        ElseIf e.KeyValue = Keys.F6 Then
            result = "F6"
        ElseIf e.KeyValue = Keys.F7 Then
            result = "F7"
        ElseIf e.KeyValue = Keys.F8 Then
            result = "F8"
        ElseIf e.KeyValue = Keys.F9 Then
            result = "F9"
        ElseIf e.KeyValue = Keys.F10 Then
            result = "F10"
        ElseIf e.KeyValue = Keys.F11 Then
            result = "F11"
        ElseIf e.KeyValue = Keys.F12 Then
            result = "F12"
        End If

        Return result
    End Function

    ''' <summary>
    ''' Any key pressed in a shortcut box replaces its whole contents with the mapped name, so a key
    ''' that is not a function key clears the box. The other ten KeyDown handlers below work the
    ''' same way.
    ''' </summary>
    Private Sub txtPrintItemKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPrintItemKey.KeyDown
        txtPrintItemKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtFullItemKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFullItemKey.KeyDown
        txtFullItemKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtContinueKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtContinueKey.KeyDown
        txtContinueKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtDrawerKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDrawerKey.KeyDown
        txtDrawerKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtSplitPayKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSplitPayKey.KeyDown
        txtSplitPayKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtCategoryKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCategoryKey.KeyDown
        txtCategoryKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtItemStickerKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItemStickerKey.KeyDown
        txtItemStickerKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txt80mmKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txt80mmKey.KeyDown
        txt80mmKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtPrintA4Key_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPrintA4Key.KeyDown
        txtPrintA4Key.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtDefaultKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDefaultKey.KeyDown
        txtDefaultKey.Text = functionKeyToString(e).ToUpper()
    End Sub

    Private Sub txtEmailKey_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEmailKey.KeyDown
        txtEmailKey.Text = functionKeyToString(e).ToUpper()
    End Sub
    ''' <summary>
    ''' This runs whenever the text changes, including when loadTransInfoSetting assigns a stored
    ''' key, so stored lower-case names show in upper case.
    ''' </summary>
    Private Sub txtPrintItemKey_TextChanged(sender As Object, e As EventArgs) Handles txtPrintItemKey.TextChanged
        txtPrintItemKey.Text = txtPrintItemKey.Text.ToUpper()
    End Sub

    Private Sub txtContinueKey_TextChanged(sender As Object, e As EventArgs) Handles txtContinueKey.TextChanged
        txtContinueKey.Text = txtContinueKey.Text.ToUpper()
    End Sub

    Private Sub txtDrawerKey_TextChanged(sender As Object, e As EventArgs) Handles txtDrawerKey.TextChanged
        txtDrawerKey.Text = txtDrawerKey.Text.ToUpper()
    End Sub

    Private Sub txtSplitPayKey_TextChanged(sender As Object, e As EventArgs) Handles txtSplitPayKey.TextChanged
        txtSplitPayKey.Text = txtSplitPayKey.Text.ToUpper()
    End Sub

    Private Sub txtCategoryKey_TextChanged(sender As Object, e As EventArgs) Handles txtCategoryKey.TextChanged
        txtCategoryKey.Text = txtCategoryKey.Text.ToUpper()
    End Sub

    Private Sub txtItemStickerKey_TextChanged(sender As Object, e As EventArgs) Handles txtItemStickerKey.TextChanged
        txtItemStickerKey.Text = txtItemStickerKey.Text.ToUpper()
    End Sub

    Private Sub txt80mmKey_TextChanged(sender As Object, e As EventArgs) Handles txt80mmKey.TextChanged
        txt80mmKey.Text = txt80mmKey.Text.ToUpper()
    End Sub

    Private Sub txtPrintA4Key_TextChanged(sender As Object, e As EventArgs) Handles txtPrintA4Key.TextChanged
        txtPrintA4Key.Text = txtPrintA4Key.Text.ToUpper()
    End Sub

    Private Sub txtDefaultKey_TextChanged(sender As Object, e As EventArgs) Handles txtDefaultKey.TextChanged
        txtDefaultKey.Text = txtDefaultKey.Text.ToUpper()
    End Sub

    Private Sub txtFullItemKey_TextChanged(sender As Object, e As EventArgs) Handles txtFullItemKey.TextChanged
        txtFullItemKey.Text = txtFullItemKey.Text.ToUpper()
    End Sub
    ''' <summary>
    ''' Each of the eleven shortcut boxes has one KeyDown handler and one TextChanged handler.
    ''' Adding a binding also needs a case in loadTransInfoSetting and a segment in
    ''' SetTransInfoSetting, or the new key will not survive a save and reload.
    ''' </summary>
    Private Sub txtEmailKey_TextChanged(sender As Object, e As EventArgs) Handles txtEmailKey.TextChanged
        txtEmailKey.Text = txtEmailKey.Text.ToUpper()
    End Sub
End Class
