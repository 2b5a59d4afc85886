' Holds the handler classes behind the settings form. Each nested class keeps public references to
' the form's controls and copies their values into shared fields on WELSALIXAdmin3x. Most handlers
' come in pairs: the (sender, e) overload matches an event signature and only calls the
' parameterless overload, so the same logic can run from an event or be called from code. Most
' classes write a value the moment its control changes and leave saving to a later call.
' Setting_CB_PosList and Setting_POSLayout instead gather several values and then call
' saveSetting_Adhoc themselves. Every control field must be assigned before a handler runs,
' because each handler uses its fields directly, and Setting_POSLayout also needs frmSetting set.
Imports System.IO

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Partial Friend Class Setting_CB
        ''' <summary>
        ''' Control references are public fields filled in from outside this class; calling a
        ''' handler before its field is assigned throws a NullReferenceException.
        ''' </summary>
        Public cbAlertCusExp As CheckBox
        Public cbDisMemExp As CheckBox
        Public cbCustBra As CheckBox
        Public cbShowAging As CheckBox

        ''' <summary>
        ''' Copies the checkbox state straight into varShowCustomerAging. Nothing is saved here, so
        ''' the change stays in memory until a save runs.
        ''' </summary>
        Public Sub cbShowAging_Click()
            WELSALIXAdmin3x.varShowCustomerAging = cbShowAging.Checked
        End Sub

        Public Sub cbAlertCusExp_Click(sender As Object, e As EventArgs)
            cbAlertCusExp_Click()
        End Sub

        Public Sub cbAlertCusExp_Click()
            ' The same pattern applies to each parameterless handler in this class: one checkbox
            ' maps to one shared field, read through Checked, with no validation.
            WELSALIXAdmin3x.varAlertWhenSelectExpiredCustomer = cbAlertCusExp.Checked
        End Sub

        Public Sub cbDisMemExp_Click(sender As Object, e As EventArgs)
            cbDisMemExp_Click()
        End Sub

        Public Sub cbDisMemExp_Click()
            WELSALIXAdmin3x.varDisableMembershipPriceExpiredCust = cbDisMemExp.Checked
        End Sub

        Public Sub cbCustBra_Click(sender As Object, e As EventArgs)
            cbCustBra_Click()
        End Sub

        Public Sub cbCustBra_Click()
            WELSALIXAdmin3x.varDisplayCurrentBranchCust = cbCustBra.Checked
        End Sub
    End Class

    ''' <summary>
    ''' Lets the user pick a folder and writes the chosen path into txtPOSPath. No shared setting
    ''' field is touched here, so the path matters only where other code reads the text box.
    ''' </summary>
    Friend Class Setting_B
        Public txtPOSPath As TextBox

        Public Sub pos_b_click(sender As Object, e As EventArgs)
            pos_b_click()
        End Sub

        Public Sub pos_b_click()
            Dim fd As New FolderBrowserDialog

            ' Cancelling or closing the dialog leaves txtPOSPath unchanged, so an existing path is
            ' kept rather than cleared.
            If (fd.ShowDialog() = DialogResult.OK) Then
                txtPOSPath.Text = fd.SelectedPath
            End If

        End Sub
    End Class

    ''' <summary>
    ''' Nothing here reacts to single checkbox or number changes. All values stay on the controls
    ''' until the save handler copies them in one pass.
    ''' </summary>
    Friend Class Setting_CB_PosList
        Public chkDPAmount As CheckBox
        Public chkDPServiceByAutoConfirm As CheckBox
        Public chkDPCompleteOrderDate As CheckBox
        Public chkDPCost As CheckBox
        Public chkDPDisc As CheckBox
        Public chkDPDiscPercent As CheckBox
        Public chkDPGoodsExchange As CheckBox
        Public chkDPHideFromReceipt As CheckBox
        Public chkDPImage As CheckBox
        Public chkDPItemDesc As CheckBox
        Public chkDPItemName As CheckBox
        Public chkDPTagPreviousOrder As CheckBox
        Public chkDPNickname As CheckBox
        Public chkDPSNo As CheckBox
        Public chkDPOption As CheckBox
        Public chkDPPrice As CheckBox
        Public chkDPQty As CheckBox
        Public chkDPRemark As CheckBox
        Public chkDPSerial As CheckBox
        Public chkDPServiceBy As CheckBox
        Public chkDPSetDtl As CheckBox
        Public chkDPTax As CheckBox
        Public chkDPTaxCode As CheckBox
        Public chkDPUnit As CheckBox
        Public numChkColWidth As NumericUpDown
        Public numGeneralRowHeight As NumericUpDown
        Public numFSItemDesc As NumericUpDown
        Public numFSItemName As NumericUpDown
        Public numFSNickname As NumericUpDown
        Public numFSOption As NumericUpDown
        Public numFSTax As NumericUpDown

        Public Sub btnSavePosDisplay_Click(sender As Object, e As EventArgs)
            btnSavePosDisplay_Click()
        End Sub

        ''' <summary>
        ''' Copies every display checkbox and every size box into WELSALIXAdmin3x and then saves.
        ''' The stored settings therefore match the whole panel at once, not just the last control
        ''' touched.
        ''' </summary>
        Public Sub btnSavePosDisplay_Click()
            WELSALIXAdmin3x.varPosDisplayNo = chkDPSNo.Checked
            WELSALIXAdmin3x.varPosDisplayMarkPreviousOrder = chkDPTagPreviousOrder.Checked
            WELSALIXAdmin3x.varPosDisplayImage = chkDPImage.Checked
            WELSALIXAdmin3x.varPosDisplayItemName = chkDPItemName.Checked
            WELSALIXAdmin3x.varPosDisplayNickname = chkDPNickname.Checked
            WELSALIXAdmin3x.varPosDisplayItemDesc = chkDPItemDesc.Checked
            WELSALIXAdmin3x.varPosDisplayPrice = chkDPPrice.Checked
            WELSALIXAdmin3x.varPosDisplayQty = chkDPQty.Checked
            WELSALIXAdmin3x.varPosDisplayAmount = chkDPAmount.Checked
            WELSALIXAdmin3x.varPosDisplayDisc = chkDPDisc.Checked
            WELSALIXAdmin3x.varPosDisplayDiscPercent = chkDPDiscPercent.Checked
            WELSALIXAdmin3x.varPosDisplayRemark = chkDPRemark.Checked
            WELSALIXAdmin3x.varPosDisplayOption = chkDPOption.Checked
            WELSALIXAdmin3x.varPosDisplaySerial = chkDPSerial.Checked
            WELSALIXAdmin3x.varPosDisplayTax = chkDPTax.Checked
            WELSALIXAdmin3x.varPosDisplayServiceBy = chkDPServiceBy.Checked
            WELSALIXAdmin3x.varPosDisplayServiceByAutoConfirm = chkDPServiceByAutoConfirm.Checked
            WELSALIXAdmin3x.varPosDisplayUnit = chkDPUnit.Checked
            WELSALIXAdmin3x.varPosDisplayCost = chkDPCost.Checked
            WELSALIXAdmin3x.varPosDisplayTaxCode = chkDPTaxCode.Checked
            WELSALIXAdmin3x.varPosDisplayCompleteDate = chkDPCompleteOrderDate.Checked
            WELSALIXAdmin3x.varPosDisplayHideFromReceipt = chkDPHideFromReceipt.Checked
            WELSALIXAdmin3x.varPosDisplayGoodsExchange = chkDPGoodsExchange.Checked
            WELSALIXAdmin3x.varPosDisplaySetDtl = chkDPSetDtl.Checked
            ' CInt rounds the Decimal Value to the nearest integer and sends ties to the even
            ' number: a box holding 12.5 stores 12 and one holding 13.5 stores 14. Whole-number
            ' values pass through unchanged.
            WELSALIXAdmin3x.varPosFontSizeItemName = CInt(numFSItemName.Value)
            WELSALIXAdmin3x.varPosFontSizeNickname = CInt(numFSNickname.Value)
            WELSALIXAdmin3x.varPosFontSizeItemDesc = CInt(numFSItemDesc.Value)
            WELSALIXAdmin3x.varPosFontSizeOption = CInt(numFSOption.Value)
            WELSALIXAdmin3x.varPosFontSizeTax = CInt(numFSTax.Value)
            WELSALIXAdmin3x.varPosChkColWidth = CInt(numChkColWidth.Value)
            WELSALIXAdmin3x.varPosGeneralRowHeight = CInt(numGeneralRowHeight.Value)
            ' The save runs only after every field above has been assigned, so it sees the full
            ' set. It passes WELSALIX3x.currentAdminUUID, whereas Setting_POSLayout's save passes
            ' an empty string.
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
            ' Reached only if saveSetting_Adhoc returns without throwing, so the message confirms
            ' that the call completed.
            MsgBox("Setting Saved", MsgBoxStyle.OkOnly, "Setting")
        End Sub
    End Class

    ''' <summary>
    ''' Both buttons build a posLayout from the settings form, write it back with setPOSLayout and
    ''' hand it to an open frmPOS25x if there is one. frmSetting must be set before either button
    ''' runs.
    ''' </summary>
    Friend Class Setting_POSLayout
        Public cboInterfaceType As ComboBox
        Public chkDisplayImage As CheckBox
        Public chkWebcamSnap As CheckBox
        Public numWebcamSnapDays As NumericUpDown
        Public frmSetting As frmSetting3x

        Public Sub btnLoadInterface_Click(sender As Object, e As EventArgs)
            btnLoadInterface_Click()
        End Sub

        Public Sub btnLoadInterface_Click()
            ' Stays Nothing when the combo text matches none of the three names or when the
            ' matching .inf file is missing from the startup folder. In both cases it is still
            ' passed on to loadInterfaceSettings.
            Dim selectedInterface As ixlavel.PosInterface = Nothing
            ' Matching uses the combo's displayed text against fixed strings, so renaming an item
            ' in the combo stops it loading any file.
            If cboInterfaceType.Text = "F & B" Then
                ' The file is looked up beside the executable under Application.StartupPath. The
                ' existence check means the PosInterface constructor is only given a path that
                ' exists at that moment.
                If File.Exists(Application.StartupPath & "\interface-fnb.inf") Then
                    selectedInterface = New ixlavel.PosInterface(Application.StartupPath & "\interface-fnb.inf")
                End If
            ElseIf cboInterfaceType.Text = "Retail" Then
                If File.Exists(Application.StartupPath & "\interface-retail.inf") Then
                    selectedInterface = New ixlavel.PosInterface(Application.StartupPath & "\interface-retail.inf")
                End If
            ElseIf cboInterfaceType.Text = "Order Kiosk" Then
                If File.Exists(Application.StartupPath & "\interface-kiosk.inf") Then
                    selectedInterface = New ixlavel.PosInterface(Application.StartupPath & "\interface-kiosk.inf")
                End If
            End If
            ' The layout is read only after loadInterfaceSettings has run. Swapping these calls
            ' would read the layout from before the chosen interface was loaded.
            frmSetting.loadInterfaceSettings(selectedInterface)
            Dim currentLayout As frmPOS25x.posLayout = frmSetting.getPOSLayout()
            frmSetting.setPOSLayout(currentLayout)
            Dim frm As Form
            ' Stops at the first open frmPOS25x. If none is open, the method ends after
            ' setPOSLayout and the new layout stays only in the settings form.
            For Each frm In Application.OpenForms
                If TypeOf frm Is frmPOS25x Then
                    ' The layout is applied to the My.Forms default instance between SuspendLayout
                    ' and ResumeLayout, so the control changes made by layout are laid out once at
                    ' the end rather than after each change.
                    My.Forms.frmPOS25x.SuspendLayout()
                    My.Forms.frmPOS25x.layout(currentLayout)
                    My.Forms.frmPOS25x.ResumeLayout()
                    Return
                End If
            Next
        End Sub

        Public Sub btnSaveLayout_Click(sender As Object, e As EventArgs)
            btnSaveLayout_Click()
        End Sub

        ''' <summary>
        ''' Unlike loading, this makes no layout call on the POS form. It only stores the posLayout
        ''' in that form's L field, and Exit For means at most one assignment.
        ''' </summary>
        Public Sub btnSaveLayout_Click()
            Dim currentLayout As frmPOS25x.posLayout = frmSetting.getPOSLayout()
            For Each frm As Form In Application.OpenForms
                If TypeOf frm Is frmPOS25x Then
                    My.Forms.frmPOS25x.L = currentLayout
                    Exit For
                End If
            Next
            ' setPOSLayout receives the same posLayout object that was just read and handed to the
            ' POS form.
            frmSetting.setPOSLayout(currentLayout)
            ' The webcam and image values are copied just before the save so that the save
            ' includes them. varPosDisplayImage is also written by Setting_CB_PosList, so the
            ' value from whichever of the two saves ran last is the one kept.
            WELSALIXAdmin3x.varWebcamSnapEnabled = chkWebcamSnap.Checked
            WELSALIXAdmin3x.varWebcamSnapDays = CInt(numWebcamSnapDays.Value)
            WELSALIXAdmin3x.varPosDisplayImage = chkDisplayImage.Checked
            ' Saves with an empty string in the place where the POS list save passes the current
            ' admin id.
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End Sub
    End Class

    ''' <summary>
    ''' Each handler writes one setting into WELSALIXAdmin3x as soon as its control changes. Nothing
    ''' in this class calls saveSetting_Adhoc, so the values stay in memory until a save runs
    ''' elsewhere.
    ''' </summary>
    Friend Class Setting_CB_Theme
        Public cboLayoutBarCountDownHourUnituuid As ComboBox
        Public cboLayoutIconSize As ComboBox
        Public cboLayoutTheme As ComboBox
        Public cboLayoutBarCountDownMinuteUnituuid As ComboBox
        Public cboLayoutBarCountDownSecondsUnituuid As ComboBox
        Public chkLayoutPantryAbleShareTable As CheckBox
        Public chkLayoutAutoClearOrderChangeTable As CheckBox
        Public chkLayoutBarEnableCountDown As CheckBox
        Public chkLayoutKeepOpenAfterClickItem As CheckBox
        Public chkLayoutLimitServeOneTable As CheckBox
        Public chkLayoutManualClearTableKeepTableOrder As CheckBox
        Public chkRefreshLayoutManually As CheckBox
        Public chkRunLayoutReminder As CheckBox
        Public chkLayoutShowServBy As CheckBox
        Public chkLayoutShowPendingPayment As CheckBox
        Public chkAutoShowLayoutFirst As CheckBox
        Public chkLayoutShowTimer As CheckBox
        Public numReceiptTableSearchHourLimit As NumericUpDown
        Public numLayoutBarReminderMinu As NumericUpDown
        Public numLayoutFontSize As NumericUpDown

        Public Sub cboLayoutTheme_SelectedValueChanged(sender As Object, e As EventArgs)
            cboLayoutTheme_SelectedValueChanged()
        End Sub

        ''' <summary>
        ''' The selection event and the text event both write the same field, so a theme typed into
        ''' the combo is kept as well as one picked from the list. The stored value is the display
        ''' text, not SelectedValue.
        ''' </summary>
        Public Sub cboLayoutTheme_SelectedValueChanged()
            WELSALIXAdmin3x.varLayoutTheme = cboLayoutTheme.Text
        End Sub

        Public Sub cboLayoutTheme_TextChanged(sender As Object, e As EventArgs)
            cboLayoutTheme_TextChanged()
        End Sub

        Public Sub cboLayoutTheme_TextChanged()
            WELSALIXAdmin3x.varLayoutTheme = cboLayoutTheme.Text
        End Sub

        Public Sub numLayoutFontSize_ValueChanged(sender As Object, e As EventArgs)
            numLayoutFontSize_ValueChanged()
        End Sub

        Public Sub numLayoutFontSize_ValueChanged()
            ' CInt rounding applies here as in the POS list save, e.g. 10.5 becomes 10.
            WELSALIXAdmin3x.varLayoutTextSize = CInt(numLayoutFontSize.Value)
        End Sub

        Public Sub cboLayoutIconSize_SelectedValueChanged(sender As Object, e As EventArgs)
            cboLayoutIconSize_SelectedValueChanged()
        End Sub

        Public Sub cboLayoutIconSize_SelectedValueChanged()
            ' Stores the combo's display text, like the theme, not its SelectedValue.
            WELSALIXAdmin3x.varIconSize = cboLayoutIconSize.Text
        End Sub

        Public Sub chkLayoutBarEnableCountDown_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutBarEnableCountDown_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutBarEnableCountDown_SelectedValueChanged()
            ' Reads Checked, so the stored flag follows the checkbox whenever this handler is
            ' raised.
            WELSALIXAdmin3x.varLayoutEnableCountDown = chkLayoutBarEnableCountDown.Checked

        End Sub

        Public Sub cboLayoutBarCountDownHourUnituuid_SelectedValueChanged(sender As Object, e As EventArgs)
            cboLayoutBarCountDownHourUnituuid_SelectedValueChanged()
        End Sub

        Public Sub cboLayoutBarCountDownHourUnituuid_SelectedValueChanged()
            ' Stores SelectedValue converted with CStr rather than the display text. The minute
            ' and seconds unit combos below follow the same rule, so their data sources must
            ' supply values that convert to strings.
            WELSALIXAdmin3x.varLayoutCountDownHourUnituuid = CStr(cboLayoutBarCountDownHourUnituuid.SelectedValue)
        End Sub

        Public Sub cboLayoutBarCountDownMinuteUnituuid_SelectedValueChanged(sender As Object, e As EventArgs)
            cboLayoutBarCountDownMinuteUnituuid_SelectedValueChanged()
        End Sub

        Public Sub cboLayoutBarCountDownMinuteUnituuid_SelectedValueChanged()
            WELSALIXAdmin3x.varLayoutCountDownMinuteUnituuid = CStr(cboLayoutBarCountDownMinuteUnituuid.SelectedValue)
        End Sub

        Public Sub cboLayoutBarCountDownSecondsUnituuid_SelectedValueChanged(sender As Object, e As EventArgs)
            cboLayoutBarCountDownSecondsUnituuid_SelectedValueChanged()
        End Sub

        Public Sub cboLayoutBarCountDownSecondsUnituuid_SelectedValueChanged()
            WELSALIXAdmin3x.varLayoutCountDownSecondsUnituuid = CStr(cboLayoutBarCountDownSecondsUnituuid.SelectedValue)
        End Sub

        Public Sub chkRefreshLayoutManually_SelectedValueChanged(sender As Object, e As EventArgs)
            chkRefreshLayoutManually_SelectedValueChanged()
        End Sub

        Public Sub chkRefreshLayoutManually_SelectedValueChanged()
            WELSALIXAdmin3x.varRefreshLayoutManually = chkRefreshLayoutManually.Checked
        End Sub

        Public Sub chkAutoShowLayoutFirst_SelectedValueChanged(sender As Object, e As EventArgs)
            chkAutoShowLayoutFirst_SelectedValueChanged()
        End Sub

        Public Sub chkAutoShowLayoutFirst_SelectedValueChanged()
            WELSALIXAdmin3x.varShowLayoutFirst = chkAutoShowLayoutFirst.Checked
        End Sub

        Public Sub numReceiptTableSearchHourLimit_SelectedValueChanged(sender As Object, e As EventArgs)
            numReceiptTableSearchHourLimit_SelectedValueChanged()
        End Sub

        Public Sub numReceiptTableSearchHourLimit_SelectedValueChanged()
            ' The hour limit is stored as a whole number, with the same tie-to-even rounding: 24.5
            ' becomes 24.
            WELSALIXAdmin3x.varReceiptTableSearchHourLimit = CInt(numReceiptTableSearchHourLimit.Value)
        End Sub

        Public Sub chkLayoutKeepOpenAfterClickItem_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutKeepOpenAfterClickItem_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutKeepOpenAfterClickItem_SelectedValueChanged()
            WELSALIXAdmin3x.varKeepLayoutOpen = chkLayoutKeepOpenAfterClickItem.Checked
        End Sub

        Public Sub chkRunLayoutReminder_SelectedValueChanged(sender As Object, e As EventArgs)
            chkRunLayoutReminder_SelectedValueChanged()
        End Sub

        Public Sub chkRunLayoutReminder_SelectedValueChanged()
            WELSALIXAdmin3x.varLayoutReminder = chkRunLayoutReminder.Checked
        End Sub

        Public Sub numLayoutBarReminderMinu_SelectedValueChanged(sender As Object, e As EventArgs)
            numLayoutBarReminderMinu_SelectedValueChanged()
        End Sub

        Public Sub numLayoutBarReminderMinu_SelectedValueChanged()
            ' Reminder minutes are stored the same way, e.g. 15.5 becomes 16.
            WELSALIXAdmin3x.varReminderMinu = CInt(numLayoutBarReminderMinu.Value)
        End Sub

        Public Sub chkLayoutManualClearTableKeepTableOrder_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutManualClearTableKeepTableOrder_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutManualClearTableKeepTableOrder_SelectedValueChanged()
            ' The field name differs from the checkbox name, but the value copied is still the
            ' checkbox's Checked state.
            WELSALIXAdmin3x.varManualClearTable = chkLayoutManualClearTableKeepTableOrder.Checked
        End Sub

        Public Sub chkLayoutShowTimer_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutShowTimer_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutShowTimer_SelectedValueChanged()
            WELSALIXAdmin3x.varLayoutShowTimer = chkLayoutShowTimer.Checked
        End Sub

        Public Sub chkLayoutShowPendingPayment_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutShowPendingPayment_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutShowPendingPayment_SelectedValueChanged()
            WELSALIXAdmin3x.varLayoutShowPending = chkLayoutShowPendingPayment.Checked
        End Sub

        Public Sub chkLayoutShowServBy_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutShowServBy_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutShowServBy_SelectedValueChanged()
            WELSALIXAdmin3x.varLayoutShowServBy = chkLayoutShowServBy.Checked
        End Sub

        Public Sub chkLayoutLimitServeOneTable_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutLimitServeOneTable_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutLimitServeOneTable_SelectedValueChanged()
            WELSALIXAdmin3x.varLayoutLimitServeOneTable = chkLayoutLimitServeOneTable.Checked
        End Sub

        Public Sub chkLayoutPantryAbleShareTable_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutPantryAbleShareTable_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutPantryAbleShareTable_SelectedValueChanged()
            WELSALIXAdmin3x.varAbleShareTable = chkLayoutPantryAbleShareTable.Checked
        End Sub

        Public Sub chkLayoutAutoClearOrderChangeTable_SelectedValueChanged(sender As Object, e As EventArgs)
            chkLayoutAutoClearOrderChangeTable_SelectedValueChanged()
        End Sub

        Public Sub chkLayoutAutoClearOrderChangeTable_SelectedValueChanged()
            WELSALIXAdmin3x.varAutoClearOrderChangeTable = chkLayoutAutoClearOrderChangeTable.Checked
        End Sub

    End Class

    ''' <summary>
    ''' Each checkbox writes one alert flag as its check state changes; nothing is saved in this
    ''' class.
    ''' </summary>
    Friend Class Setting_CB_Alert
        Public chkAlertWebAppSentItem As CheckBox
        Public chkAlertPushNotification As CheckBox

        Public Sub chkAlertWebAppSentItem_CheckStateChanged(sender As Object, e As EventArgs)
            chkAlertWebAppSentItem_CheckStateChanged()
        End Sub

        Public Sub chkAlertWebAppSentItem_CheckStateChanged()
            ' Setting_CB_Partnership writes varAlertEmailToAdmin from its own checkbox, so
            ' whichever of the two changed last sets the value.
            WELSALIXAdmin3x.varAlertEmailToAdmin = chkAlertWebAppSentItem.Checked
        End Sub

        Public Sub chkAlertPushNotification_CheckStateChanged(sender As Object, e As EventArgs)
            chkAlertPushNotification_CheckStateChanged()
        End Sub

        Public Sub chkAlertPushNotification_CheckStateChanged()
            WELSALIXAdmin3x.varAlertPushNotification = chkAlertPushNotification.Checked
        End Sub
    End Class

    ''' <summary>
    ''' Holds a single handler that writes the same shared field as Setting_CB_Alert's
    ''' chkAlertWebAppSentItem.
    ''' </summary>
    Friend Class Setting_CB_Partnership
        Public chkAlertWebAppSentItem As CheckBox

        Public Sub chkAlertWebAppSentItem_CheckStateChanged(sender As Object, e As EventArgs)
            chkAlertWebAppSentItem_CheckStateChanged()
        End Sub

        Public Sub chkAlertWebAppSentItem_CheckStateChanged()
            WELSALIXAdmin3x.varAlertEmailToAdmin = chkAlertWebAppSentItem.Checked
        End Sub


    End Class

    ''' <summary>
    ''' Terminal identity and numbering settings, each written to WELSALIXAdmin3x when its control
    ''' changes.
    ''' </summary>
    Friend Class Setting_CB_Terminal
        Public cboTerminalClientServer As ComboBox
        Public chkReceiptRunningNoByTerminal As CheckBox
        Public numTerminalNo As NumericUpDown
        Public txtTerminalName As TextBox

        Public Sub numTerminalNo_ValueChanged(sender As Object, e As EventArgs)
            numTerminalNo_ValueChanged()
        End Sub

        Public Sub numTerminalNo_ValueChanged()
            ' The terminal number goes through CInt like the other number boxes, e.g. 3.5 becomes
            ' 4.
            WELSALIXAdmin3x.varTerminalNo = CInt(numTerminalNo.Value)
        End Sub

        Public Sub txtTerminalName_TextChanged(sender As Object, e As EventArgs)
            txtTerminalName_TextChanged()
        End Sub

        Public Sub txtTerminalName_TextChanged()
            ' Written on every text change, so the field always holds the current text, including
            ' an empty string when the box is cleared.
            WELSALIXAdmin3x.varTerminalName = txtTerminalName.Text
        End Sub

        Public Sub cboTerminalClientServer_Click(sender As Object, e As EventArgs)
            cboTerminalClientServer_Click()
        End Sub

        Public Sub cboTerminalClientServer_Click()
            ' Reads Text, so the stored value is whatever the combo shows when this handler runs.
            WELSALIXAdmin3x.varTerminalClientServer = cboTerminalClientServer.Text
        End Sub

        Public Sub chkReceiptRunningNoByTerminal_CheckStateChanged(sender As Object, e As EventArgs)
            chkReceiptRunningNoByTerminal_CheckStateChanged()
        End Sub

        Public Sub chkReceiptRunningNoByTerminal_CheckStateChanged()
            WELSALIXAdmin3x.varReceiptRunningNoByTerminal = chkReceiptRunningNoByTerminal.Checked
            ' Turning the option on forces the combo's text to "Current Terminal Only", while
            ' turning it off leaves the combo as it is. The forced text is set on the control
            ' only; this method does not write varTerminalClientServer.
            If chkReceiptRunningNoByTerminal.Checked Then
                cboTerminalClientServer.Text = "Current Terminal Only"
            End If
        End Sub


    End Class

    Partial Friend Class Setting_CB_Detail
        Public chkDtl1 As CheckBox
        Public chkDtl2 As CheckBox
        Public chkDtl3 As CheckBox
        Public chkDtl4 As CheckBox
        Public chkDtl5 As CheckBox
        Public chkDtl6 As CheckBox
        Public chkDtl7 As CheckBox
        Public chkDtlUnit As CheckBox
        Public chkDtl8 As CheckBox
        Public chkDtl9 As CheckBox
        Public chkDtl10 As CheckBox
        Public chkDtl11 As CheckBox
        Public chkDtlMfgCode As CheckBox
        Public chkPosAttach As CheckBox
        Public chkDtl12 As CheckBox
        Public chkDtl13 As CheckBox
        Public chkDtl14 As CheckBox
        Public chkDtl15 As CheckBox
        Public rdoDtl1 As RadioButton
        Public rdoDtl2 As RadioButton
        Public rdoDtl3 As RadioButton
        Public txtDtl As TextBox

        Public Sub chkDtlUnit_CheckedChanged(sender As Object, e As EventArgs)
            chkDtlUnit_CheckedChanged()
        End Sub

        ''' <summary>
        ''' Only three of this class's controls have handlers here. Each copies one checkbox into
        ''' one shared field and leaves saving to a later call.
        ''' </summary>
        Public Sub chkDtlUnit_CheckedChanged()
            WELSALIXAdmin3x.varDtlUnit = chkDtlUnit.Checked
        End Sub

        Public Sub chkDtlMfgCode_CheckedChanged(sender As Object, e As EventArgs)
            chkDtlMfgCode_CheckedChanged()
        End Sub

        Public Sub chkDtlMfgCode_CheckedChanged()
            ' Written on every check change, so the field always tracks the checkbox, with no save
            ' here.
            WELSALIXAdmin3x.varDtlMfgCode = chkDtlMfgCode.Checked
        End Sub

        Public Sub chkPosAttach_CheckedChanged(sender As Object, e As EventArgs)
            chkPosAttach_CheckedChanged()
        End Sub

        Public Sub chkPosAttach_CheckedChanged()
            ' The flag follows chkPosAttach.Checked as soon as it changes and stays in memory
            ' until a save runs.
            WELSALIXAdmin3x.varPosAttach = chkPosAttach.Checked
        End Sub
    End Class

End Class
