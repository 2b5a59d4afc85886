' Settings-form logic is split into nested classes, one per group of options, and each handler
' copies its control's current value into a shared field on WELSALIXAdmin3x. The copy happens at
' the moment the control raises its change event. Colour choices are held as "R,G,B" strings and
' are parsed back with Split to repaint preview buttons, so the stored string and the visible
' colour always come from the same text. Two handlers then call saveSetting_Adhoc after their own
' updates: the colour reset in em and btnSavePrinter_Click in en. The ep class only declares
' fields for pay-rate data and SMS inputs.
Imports System.Data.SqlClient

Imports System.Drawing.Printing
Imports ixlavel
Imports System.Net.Mail
Imports JalveRio.modGlobals

Imports DPFP
Imports DPFP.Capture
Imports DPFP.Processing
Imports DPFP.Verification

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Partial Friend Class em
            ''' <summary>
            ''' Each handler in this class writes straight into WELSALIXAdmin3x as its control changes.
            ''' Nothing is persisted until saveSetting_Adhoc runs, and in this class only the reset
            ''' button calls it.
            ''' </summary>
            Public btnOnlineServerLocal As Button
            ''' <summary>
            ''' Both server buttons also act as the preview of the theme: the colour handlers paint
            ''' their BackColor and ForeColor from the stored theme strings.
            ''' </summary>
            Public btnOnlineServerCloud As Button
            ''' <summary>
            ''' Shows the item panel colour chosen in btnFormItemPanel_Click and is repainted with
            ''' the default colour by the reset handler.
            ''' </summary>
            Public btnResetColor As Button
            Public cboAMPM As ComboBox
            Public cboAutoSyncFrequency As ComboBox
            Public chkAutoSyncAllowDelay As CheckBox
            Public chkPosBorder As CheckBox
            Public chkAutoSync As CheckBox
            Public chkShutDownAfterAutoSync As CheckBox
            Public chkShutDownAfterSync As CheckBox
            Public numAutoSyncHour As NumericUpDown
            Public numAutoSyncMin As NumericUpDown
            Public txtServerLocal_IP As TextBox
            Public txtServerLocal_DB As TextBox
            Public txtServerLocal_Port As TextBox
            Public txtServerLocal_Pw As TextBox
            Public txtServerLocal_User As TextBox


            ''' <summary>
            ''' Fills the connection boxes with a preset and then copies them into WELSALIXAdmin3x, so
            ''' the fields and the globals hold the same values. The values are not saved here.
            ''' </summary>
            Public Sub btnOnlineServerLocal_Click(sender As Object, e As EventArgs)
                ' Presets go into the text boxes first so that the user sees what will be used and
                ' can still edit it before saving.
                txtServerLocal_IP.Text = "(LocalDB)\MSSQLLocalDB"
                txtServerLocal_DB.Text = "welsalix_offline"
                txtServerLocal_Port.Text = "1433"
                txtServerLocal_User.Text = "posuser"
                Me.txtServerLocal_Pw.Text = "bmo4 localdb password"

                ' The globals are read back from the boxes rather than from the literals, so the
                ' boxes and WELSALIXAdmin3x hold identical strings after the click.
                WELSALIXAdmin3x.varServerIP = txtServerLocal_IP.Text
                WELSALIXAdmin3x.varServerDBName = txtServerLocal_DB.Text
                WELSALIXAdmin3x.varServerPort = txtServerLocal_Port.Text
                WELSALIXAdmin3x.varServerUser = txtServerLocal_User.Text
                WELSALIXAdmin3x.varServerPwd = txtServerLocal_Pw.Text
            End Sub

            ''' <summary>
            ''' Same flow as the local preset, with a different host, port and user, so switching
            ''' between the two buttons overwrites all five globals each time.
            ''' </summary>
            Public Sub btnOnlineServerCloud_Click(sender As Object, e As EventArgs)
                txtServerLocal_IP.Text = "localhost"
                txtServerLocal_DB.Text = "welsalix_offline"
                txtServerLocal_Port.Text = "3306"
                txtServerLocal_User.Text = "root"
                Me.txtServerLocal_Pw.Text = "bmo5 mysql password"

                WELSALIXAdmin3x.varServerIP = txtServerLocal_IP.Text
                WELSALIXAdmin3x.varServerDBName = txtServerLocal_DB.Text
                WELSALIXAdmin3x.varServerPort = txtServerLocal_Port.Text
                WELSALIXAdmin3x.varServerUser = txtServerLocal_User.Text
                WELSALIXAdmin3x.varServerPwd = txtServerLocal_Pw.Text
            End Sub


            ''' <summary>
            ''' WinForms raises CheckedChanged when code sets Checked as well as when the user
            ''' clicks, so filling the form from stored values writes the same values straight back
            ''' here.
            ''' </summary>
            Public Sub chkAutoSync_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varAutoSync = chkAutoSync.Checked
            End Sub

            Public Sub chkShutDownAfterSync_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varShutDownAfterSync = chkShutDownAfterSync.Checked
            End Sub

            Public Sub cboAutoSyncFrequency_SelectedValueChanged(sender As Object, e As EventArgs)
                ' Text is the displayed item, so an empty selection stores an empty string.
                WELSALIXAdmin3x.varAutoSyncFrequency = cboAutoSyncFrequency.Text
            End Sub

            Public Sub numAutoSyncHour_ValueChanged(sender As Object, e As EventArgs)
                ' NumericUpDown.Value is a Decimal kept inside the control's Minimum and Maximum,
                ' so the hour field gets only values the control allows.
                WELSALIXAdmin3x.varAutoSyncHour = numAutoSyncHour.Value
            End Sub

            Public Sub numAutoSyncMin_ValueChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varAutoSyncMin = numAutoSyncMin.Value
            End Sub

            Public Sub cboAMPM_SelectedValueChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varAutoSyncAMPM = cboAMPM.Text
            End Sub

            Public Sub chkAutoSyncAllowDelay_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varAutoSyncAllowDelay = chkAutoSyncAllowDelay.Checked
            End Sub

            Public Sub chkShutDownAfterAutoSync_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varShutDownAfterAutoSync = chkShutDownAfterAutoSync.Checked
            End Sub

            Public Sub chkPosBorder_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varPosBorder = chkPosBorder.Checked
            End Sub

            Public Sub btnFormBackColor(sender As Object, e As EventArgs)
                ' The dialog starts on the current preview colour, so cancelling or confirming
                ' without change keeps the theme as it was.
                Dim colorPicker As New ColorDialog()

                colorPicker.Color = btnOnlineServerLocal.BackColor
                ' ColorDialog returns OK or Cancel, so anything that is not Cancel is taken as a
                ' confirmed choice.
                If colorPicker.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    ' Alpha is dropped and each channel is written in decimal, e.g. R=55, G=97,
                    ' B=128 gives "55,97,128".
                    WELSALIXAdmin3x.varThemeBackColor = colorPicker.Color.R.ToString + "," + colorPicker.Color.G.ToString + "," + colorPicker.Color.B.ToString

                    Dim tempColor() As String
                    ' The preview is rebuilt from the stored string, not from colorPicker.Color,
                    ' so what is shown is exactly what was stored. Split gives three strings that
                    ' VB converts to Integer for Color.FromArgb.
                    tempColor = Split(WELSALIXAdmin3x.varThemeBackColor, ",")
                    btnOnlineServerLocal.BackColor = Color.FromArgb(tempColor(0), tempColor(1), tempColor(2))
                    btnOnlineServerCloud.BackColor = Color.FromArgb(tempColor(0), tempColor(1), tempColor(2))

                    Dim tempForeColor() As String
                    ' The fore colour is reapplied from varThemeForeColor, which must already hold
                    ' three comma-separated numbers, or indexing tempForeColor fails.
                    tempForeColor = Split(WELSALIXAdmin3x.varThemeForeColor, ",")
                    btnOnlineServerLocal.ForeColor = Color.FromArgb(tempForeColor(0), tempForeColor(1), tempForeColor(2))
                    btnOnlineServerCloud.ForeColor = Color.FromArgb(tempForeColor(0), tempForeColor(1), tempForeColor(2))
                End If
            End Sub

            ''' <summary>
            ''' Mirrors btnFormBackColor with the roles swapped: the chosen colour becomes
            ''' varThemeForeColor, and both colours are then reapplied to the preview buttons.
            ''' </summary>
            Public Sub btnFormForeColor(sender As Object, e As EventArgs)
                Dim colorPicker As New ColorDialog()
                colorPicker.Color = btnOnlineServerLocal.BackColor

                If colorPicker.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    ' Same "R,G,B" format as the back colour, so both strings can be parsed by the
                    ' same Split code.
                    WELSALIXAdmin3x.varThemeForeColor = colorPicker.Color.R.ToString + "," + colorPicker.Color.G.ToString + "," + colorPicker.Color.B.ToString

                    Dim tempColor() As String
                    ' The back colour is repainted too, so varThemeBackColor must hold three parts
                    ' even when only the fore colour was changed.
                    tempColor = Split(WELSALIXAdmin3x.varThemeBackColor, ",")
                    btnOnlineServerCloud.BackColor = Color.FromArgb(tempColor(0), tempColor(1), tempColor(2))
                    btnOnlineServerLocal.BackColor = Color.FromArgb(tempColor(0), tempColor(1), tempColor(2))

                    Dim tempForeColor() As String
                    tempForeColor = Split(WELSALIXAdmin3x.varThemeForeColor, ",")
                    btnOnlineServerCloud.ForeColor = Color.FromArgb(tempForeColor(0), tempForeColor(1), tempForeColor(2))
                    btnOnlineServerLocal.ForeColor = Color.FromArgb(tempForeColor(0), tempForeColor(1), tempForeColor(2))
                End If
            End Sub

            ''' <summary>
            ''' Only btnResetColor previews the item panel colour, so only that button is repainted
            ''' here.
            ''' </summary>
            Public Sub btnFormItemPanel_Click(sender As Object, e As EventArgs)
                Dim colorPicker As New ColorDialog()
                colorPicker.Color = btnOnlineServerLocal.BackColor

                If colorPicker.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    WELSALIXAdmin3x.varThemeItemPanelBackColor = colorPicker.Color.R.ToString + "," + colorPicker.Color.G.ToString + "," + colorPicker.Color.B.ToString
                    Dim tempColor() As String
                    ' Parsing the string just built yields the three channels of the picked
                    ' colour.
                    tempColor = Split(WELSALIXAdmin3x.varThemeItemPanelBackColor, ",")
                    btnResetColor.BackColor = Color.FromArgb(tempColor(0), tempColor(1), tempColor(2))
                End If
            End Sub

            Public Sub Button3_Click(sender As Object, e As EventArgs) 'reset color
                ' The defaults are written as strings in the same comma-separated layout that the
                ' colour handlers split.
                WELSALIXAdmin3x.varThemeBackColor = "55, 97, 128"
                WELSALIXAdmin3x.varThemeItemPanelBackColor = "55, 97, 128"
                WELSALIXAdmin3x.varThemeForeColor = "255,255,255"

                ' The preview colours are built from numeric literals equal to the default
                ' strings, so no parsing is needed on reset.
                Dim grayBG As Color = Color.FromArgb(55, 97, 128)
                Dim grayFR As Color = Color.FromArgb(255, 255, 255)
                btnOnlineServerCloud.BackColor = grayBG
                btnOnlineServerLocal.BackColor = grayBG
                btnResetColor.BackColor = grayBG
                btnOnlineServerCloud.ForeColor = grayFR
                btnOnlineServerLocal.ForeColor = grayFR

                ' Unlike the picker handlers, the reset persists immediately, so any field values
                ' already set in WELSALIXAdmin3x are present when saveSetting_Adhoc is called.
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
                MsgBox("Setting saved.")
            End Sub

    End Class

    ''' <summary>
    ''' Print and receipt options. Check boxes update WELSALIXAdmin3x on every change. The paper size and
    ''' print-after-split radios are read only when btnSavePrinter is clicked.
    ''' </summary>
    Friend Class en
            Public cboReceiptLayout80mm As ComboBox
            Public cboOnTendered As ComboBox

            Public chkNegativeQty As CheckBox
            Public chkGroupByType As CheckBox
            Public chkPrintCash As CheckBox
            Public chkGoodsExchangeBlockLesserValue As CheckBox
            Public chkDuplicateQty As CheckBox
            Public chkItemOptionsManual As CheckBox
            Public chkPrintOrder As CheckBox
            Public chkReceiptless As CheckBox
            Public chkReceiptlessReqPhone As CheckBox
            Public chkRecordPasswordAuth As CheckBox
            Public chkRecordPosDelete As CheckBox
            Public chkMustEnterTableNo As CheckBox

            Public rdoPrintPOS As RadioButton
            Public rdoPrintPrinter As RadioButton
            Public rdoPrintPrinterNSMS As RadioButton
            Public rdo80mm As RadioButton
            Public rdoA4 As RadioButton
            Public rdoPrintSMS As RadioButton

            Public txtReceiptLayout80mm As TextBox
            Public txtTenderedLimit As TextBox

            ''' <summary>
            ''' All three radio handlers share one body that checks the three radios in a fixed
            ''' order. The result depends only on which radio is checked, so it does not matter
            ''' which radio's event fires, or in what order. If none of the three is checked,
            ''' varPrintReceiptType keeps its previous value.
            ''' </summary>
            Public Sub rdoPrintPrinter_CheckedChanged(sender As Object, e As EventArgs)
                If rdoPrintPrinter.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "Printer"
                ElseIf rdoPrintSMS.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "SMS"
                ElseIf rdoPrintPrinterNSMS.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "Both"
                End If
            End Sub

            Public Sub rdoPrintPrinterNSMS_CheckedChanged(sender As Object, e As EventArgs)
                If rdoPrintPrinter.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "Printer"
                ElseIf rdoPrintSMS.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "SMS"
                ElseIf rdoPrintPrinterNSMS.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "Both"
                End If
            End Sub

            Public Sub rdoPrintSMS_CheckedChanged(sender As Object, e As EventArgs)
                If rdoPrintPrinter.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "Printer"
                ElseIf rdoPrintSMS.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "SMS"
                ElseIf rdoPrintPrinterNSMS.Checked Then
                    WELSALIXAdmin3x.varPrintReceiptType = "Both"
                End If
            End Sub


            Public Sub chkGoodsExchangeBlockLesserValue_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varGoodsExchangeBlockLesserValue = chkGoodsExchangeBlockLesserValue.Checked
            End Sub

            Public Sub chkDuplicateQty_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varGoodsExchangeBlockLesserValue = chkDuplicateQty.Checked
            End Sub

            ''' <summary>
            ''' The chosen built-in layout name is stored as displayed text.
            ''' </summary>
            Public Sub cboReceiptLayout80mm_SelectedValueChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varReceiptLayout80 = cboReceiptLayout80mm.Text
            End Sub

            ''' <summary>
            ''' This also fires when the browse handler fills the box, so picking a file updates
            ''' varReceiptCustomLayout80 without a separate step.
            ''' </summary>
            Public Sub txtReceiptCustomLayout80_TextChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varReceiptCustomLayout80 = txtReceiptLayout80mm.Text
            End Sub


            ''' <summary>
            ''' The dialog lists only .repx files and opens in the "xreports" folder under
            ''' SettingLoc. The two are joined by plain concatenation, so SettingLoc must end with a
            ''' path separator.
            ''' </summary>
            Public Sub btnBrowseThermal80mm_DoubleClick(sender As Object, e As EventArgs)
                Dim [OF] As New OpenFileDialog
                [OF].Filter = "supported files|*.repx"
                [OF].InitialDirectory = SettingLoc & "xreports"

                ' Only OK copies the path, so a cancelled dialog leaves the box and the global
                ' unchanged.
                If [OF].ShowDialog = Windows.Forms.DialogResult.OK Then
                    txtReceiptLayout80mm.Text = [OF].FileName
                End If
            End Sub

            Public Sub chkPrintCash_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varPrintCash = chkPrintCash.Checked
            End Sub

            Public Sub chkPrintOrder_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varPrintOrder = chkPrintOrder.Checked
            End Sub

            Public Sub chkReceiptless_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varReceiptless = chkReceiptless.Checked
            End Sub

            Public Sub chkReceiptlessReqPhone_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varReceiptlessReqPhone = chkReceiptlessReqPhone.Checked
            End Sub

            Public Sub chkNegativeQty_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varAllowNegativeQty = chkNegativeQty.Checked
            End Sub

            Public Sub chkMustEnterTableNo_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varMustEnterTableNo = chkMustEnterTableNo.Checked
            End Sub

            Public Sub chkAutoHideEmptyCategory_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varAutoHideEmptyCategory = chkGroupByType.Checked
            End Sub

            Public Sub chkItemOptionsManual_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varItemOptionsManual = chkItemOptionsManual.Checked
            End Sub

            Public Sub chkRecordPasswordAuth_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varRecordPasswordAuth = chkRecordPasswordAuth.Checked
            End Sub

            Public Sub chkRecordPosDelete_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varRecordPosDelete = chkRecordPosDelete.Checked
            End Sub

            ''' <summary>
            ''' Only text that IsNumeric accepts is stored, so the field keeps the last valid
            ''' number. Typing "1", "15", then "15x" leaves "15", and clearing the box, which
            ''' IsNumeric rejects, also keeps the previous value.
            ''' </summary>
            Public Sub txtTenderedLimit_TextChanged(sender As Object, e As EventArgs)
                If IsNumeric(txtTenderedLimit.Text) Then
                    WELSALIXAdmin3x.varTenderedLimit = txtTenderedLimit.Text
                End If
            End Sub

            ''' <summary>
            ''' The action is stored as the displayed text of the combo box.
            ''' </summary>
            Public Sub cbOnTendered_SelectedValueChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varTenderedLimitAction = cboOnTendered.Text
            End Sub

            ''' <summary>
            ''' The paper-size and print-after-split values are taken only here, just before saving,
            ''' so changing those radios has no effect until this button is clicked.
            ''' </summary>
            Public Sub btnSavePrinter_Click(sender As Object, e As EventArgs)
                ' Both sizes are stored as separate flags read from the radios; if neither radio
                ' is checked, both flags become False.
                WELSALIXAdmin3x.varReceipt80mm = rdo80mm.Checked
                WELSALIXAdmin3x.varReceiptA4 = rdoA4.Checked
                WELSALIXAdmin3x.varPrintAfterSplit = rdoPrintPOS.Checked

                ' The save runs after the three assignments above, so those values are in
                ' WELSALIXAdmin3x when saveSetting_Adhoc is called. The 64 passed to MsgBox is the
                ' information icon style.
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
                MsgBox("Data updated", 64, "Setting")
            End Sub


    End Class

    ''' <summary>
    ''' Receipt header options. Each handler copies its control's value into WELSALIXAdmin3x as it
    ''' changes.
    ''' </summary>
    Friend Class eo
            Public cboHeaderDateFormat As ComboBox

            Public chkGlobalReceiptHeader As CheckBox
            Public chkUseBothImage As CheckBox


            ''' <summary>
            ''' The date format is stored as the raw displayed text, with no check that it is a
            ''' valid format string.
            ''' </summary>
            Public Sub cboHeaderDateFormat_SelectedValueChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varHeaderDateFormat = cboHeaderDateFormat.Text
            End Sub


            ''' <summary>
            ''' Like the other handlers, this also runs when the check box is set by code, not only
            ''' by a user click.
            ''' </summary>
            Public Sub chkUseBoth_Image_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varUseBothImage = chkUseBothImage.Checked
            End Sub

            Public Sub chkGlobalReceiptHeader_CheckedChanged(sender As Object, e As EventArgs)
                WELSALIXAdmin3x.varGlobalReceiptHeader = chkGlobalReceiptHeader.Checked
            End Sub


    End Class

    Partial Friend Class ep
            ''' <summary>
            ''' A SqlCommandBuilder attached to a SqlDataAdapter generates the insert, update and
            ''' delete commands from the adapter's select command, which lets edits to a table such
            ''' as tblPayRate be written back with Update.
            ''' </summary>
            Public adpRate As SqlDataAdapter
            Public sbCmdRate As SqlCommandBuilder
            Public cboManualTimeInHour As ComboBox
            Public cboManualTimeInMin As ComboBox
            Public chkRateCharge As CheckBox
            Public chkRateOT As CheckBox
            Public tblPayRate As DataTable
            Public inProgressRate As Boolean

            Public numDefaultPayRateValidity As NumericUpDown
            Public txtSmsURL As TextBox
            Public txtSmsAPIKey As TextBox
            Public txtSmsMobile As TextBox

    End Class


End Class
