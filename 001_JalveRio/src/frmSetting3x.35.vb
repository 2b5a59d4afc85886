' Backs the settings form's reminder, payment-terminal, second-screen, printing and location
' options: each nested class holds references to form controls and pairs every event handler with
' a parameterless method that does the work. Each handler ignores its arguments, builds a new f
' around its paired method with AddressOf and calls Invoke on it. Each paired method copies a
' control's current state into a field of the shared modGlobals.WELSALIXAdmin3x object, so that
' object holds the in-memory settings for the whole program. Some of these methods also enable or
' disable other controls, so one checkbox can gate another. Every control field must be assigned
' before its events can fire, because the methods read them directly. Of the methods shown, only
' SaveMembershipReminders calls saveSetting_Adhoc.
Partial Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Partial Friend Class er
        ''' <summary>
        ''' bhr, bhs and bht feed the three vehicle next-service enable flags, and biq, bir and bis
        ''' give their day counts. bhu, bhv and bhw with bij, bik and bil supply the membership
        ''' reminders, which are read only when SaveMembershipReminders runs. bif supplies custom
        ''' expiry reminder day 3.
        ''' </summary>
        Public bhr As CheckBox
        Public bhs As CheckBox
        Public bht As CheckBox
        Public bhu As CheckBox
        Public bhv As CheckBox
        Public bhw As CheckBox
        Public bif As NumericUpDown
        Public bij As NumericUpDown
        Public bik As NumericUpDown
        Public bil As NumericUpDown
        Public biq As NumericUpDown
        Public bir As NumericUpDown
        Public bis As NumericUpDown

        ''' <summary>
        ''' Every *_Changed and *_Click handler in these classes follows this shape: sender and e
        ''' are ignored, and the setter named in AddressOf is passed to a new f and invoked. The
        ''' logic therefore lives in the parameterless method next to each handler.
        ''' </summary>
        <DebuggerStepThrough>
        Public Sub CustomExpiryReminderDay3_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetCustomExpiryReminderDay3).Invoke()
        End Sub

        Public Sub SetCustomExpiryReminderDay3()
            ' NumericUpDown.Value is a Decimal, so CInt rounds half to even: 2.5 becomes 2 and 3.5
            ' becomes 4. A value outside the Int32 range raises an OverflowException here.
            modGlobals.WELSALIXAdmin3x.varCustomExpiryReminderDay3 = CInt(bif.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub VehicleServiceReminder1_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetVehicleServiceReminder1).Invoke()
        End Sub

        Public Sub SetVehicleServiceReminder1()
            ' Only the in-memory global flag changes. Nothing in this class persists it except the
            ' save in SaveMembershipReminders, which runs on that button's click.
            modGlobals.WELSALIXAdmin3x.varEnableVehicleNextServiceReminder1 = bhr.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub VehicleServiceReminderDay1_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetVehicleServiceReminderDay1).Invoke()
        End Sub

        Public Sub SetVehicleServiceReminderDay1()
            modGlobals.WELSALIXAdmin3x.varVehicleNextServiceReminderDay1 = CInt(biq.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub VehicleServiceReminder2_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetVehicleServiceReminder2).Invoke()
        End Sub

        Public Sub SetVehicleServiceReminder2()
            modGlobals.WELSALIXAdmin3x.varEnableVehicleNextServiceReminder2 = bhs.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub VehicleServiceReminderDay2_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetVehicleServiceReminderDay2).Invoke()
        End Sub

        Public Sub SetVehicleServiceReminderDay2()
            modGlobals.WELSALIXAdmin3x.varVehicleNextServiceReminderDay2 = CInt(bir.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub VehicleServiceReminder3_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetVehicleServiceReminder3).Invoke()
        End Sub

        Public Sub SetVehicleServiceReminder3()
            modGlobals.WELSALIXAdmin3x.varEnableVehicleNextServiceReminder3 = bht.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub VehicleServiceReminderDay3_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetVehicleServiceReminderDay3).Invoke()
        End Sub

        Public Sub SetVehicleServiceReminderDay3()
            modGlobals.WELSALIXAdmin3x.varVehicleNextServiceReminderDay3 = CInt(bis.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub SaveMembershipReminders_Click(sender As Object, e As EventArgs)
            Call New f(AddressOf SaveMembershipReminders).Invoke()
        End Sub

        ''' <summary>
        ''' Unlike the per-control setters, this method reads all six membership controls at once,
        ''' then persists the settings object and confirms to the user. Changing those controls
        ''' alone updates nothing until this runs.
        ''' </summary>
        Public Sub SaveMembershipReminders()
            modGlobals.WELSALIXAdmin3x.varEnableMembershipReminder1 = bhu.Checked
            ' Value is turned into text and then back into an Integer, so the same half-to-even
            ' rounding applies to the parsed number, as in 2.5 giving 2.
            modGlobals.WELSALIXAdmin3x.varMembershipReminderDay1 = CInt(bij.Value.ToString())
            modGlobals.WELSALIXAdmin3x.varEnableMembershipReminder2 = bhv.Checked
            modGlobals.WELSALIXAdmin3x.varMembershipReminderDay2 = CInt(bik.Value.ToString())
            modGlobals.WELSALIXAdmin3x.varEnableMembershipReminder3 = bhw.Checked
            modGlobals.WELSALIXAdmin3x.varMembershipReminderDay3 = CInt(bil.Value.ToString())
            ' The settings object is saved with both configured database locations, an empty third
            ' argument and False. The membership fields above must be assigned first so they are
            ' part of what is written.
            modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(modGlobals.sqlServerloc, modGlobals.sqlceloc, "", False)
            ' No exception handling surrounds the save, so if saveSetting_Adhoc throws, this
            ' message is never shown.
            MsgBox("Setting saved", MsgBoxStyle.OkOnly)
        End Sub
    End Class

    Friend Class es
        Public blp As CheckBox
        Public blq As TextBox
        Public blr As TextBox

        <DebuggerStepThrough>
        Public Sub PaymentTerminal_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPaymentTerminal).Invoke()
        End Sub

        ''' <summary>
        ''' The checkbox picks between a fixed terminal identifier string and an empty string.
        ''' Downstream code can only tell which terminal is chosen by comparing
        ''' defaultPaymentTerminal against those two values.
        ''' </summary>
        Public Sub SetPaymentTerminal()
            If blp.Checked Then
                modGlobals.WELSALIXAdmin3x.defaultPaymentTerminal = "ipay88terminal"
            Else
                modGlobals.WELSALIXAdmin3x.defaultPaymentTerminal = ""
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub PaymentTerminalIP_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPaymentTerminalIP).Invoke()
        End Sub

        Public Sub SetPaymentTerminalIP()
            ' The address text is stored exactly as typed on every change. Nothing here checks its
            ' format, so partial input is written while the user is still typing.
            modGlobals.WELSALIXAdmin3x.defaultPaymentTerminalIP = blq.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub PaymentTerminalPort_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPaymentTerminalPort).Invoke()
        End Sub

        Public Sub SetPaymentTerminalPort()
            ' The port is kept as a String, not parsed, so non-numeric text reaches the settings
            ' object unchanged.
            modGlobals.WELSALIXAdmin3x.defaultPaymentTerminalPort = blr.Text
        End Sub
    End Class

    ''' <summary>
    ''' Holds the second-screen options: display toggles, font and image sizes, item colours, the
    ''' layout and centralize-monitor chain, and the per-item stock display list built from the grid
    ''' bml.
    ''' </summary>
    Friend Class et
        Public bly As ComboBox
        Public blz As CheckBox
        Public bma As CheckBox
        Public bmb As CheckBox
        Public bmc As CheckBox
        Public bmd As CheckBox
        Public bme As CheckBox
        Public bmf As CheckBox
        Public bmg As CheckBox
        Public bmh As CheckBox
        Public bmi As CheckBox
        Public bmj As CheckBox
        Public bmk As CheckBox
        ''' <summary>
        ''' ApplyStockItemDisplay reads the cells of this grid by the column names "display" and
        ''' "itemuuid", so both columns must exist.
        ''' </summary>
        Public bml As DataGridView
        ''' <summary>
        ''' bmn serves as the colour preview whose BackColor and ForeColor are saved as the item
        ''' colours. bmm is shown only while tiny-screen mode is on.
        ''' </summary>
        Public bmm As Label
        Public bmn As Label
        Public bmq As NumericUpDown
        Public bmr As NumericUpDown
        Public bms As NumericUpDown
        Public bmt As NumericUpDown
        Public bmu As NumericUpDown
        Public bmv As NumericUpDown

        <DebuggerStepThrough>
        Public Sub DualScreen_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreen).Invoke()
        End Sub

        Public Sub SetDualScreen()
            modGlobals.WELSALIXAdmin3x.varDualScreen = bma.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenRemoveBorders_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenRemoveBorders).Invoke()
        End Sub

        Public Sub SetDualScreenRemoveBorders()
            modGlobals.WELSALIXAdmin3x.varDualScreenRemoveBorders = bmg.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenPrepaid_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenPrepaid).Invoke()
        End Sub

        Public Sub SetDualScreenPrepaid()
            modGlobals.WELSALIXAdmin3x.varDualScreenPrepaid = bme.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenInternal_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenInternal).Invoke()
        End Sub

        Public Sub SetDualScreenInternal()
            modGlobals.WELSALIXAdmin3x.varDualScreenInternal = bmb.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenRedeem_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenRedeem).Invoke()
        End Sub

        Public Sub SetDualScreenRedeem()
            modGlobals.WELSALIXAdmin3x.varDualScreenRedeem = bmf.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub SecondScreenFontSize_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetSecondScreenFontSize).Invoke()
        End Sub

        Public Sub SetSecondScreenFontSize()
            ' Rounded by CInt in the same half-to-even way as the other NumericUpDown values, as
            ' are the image sizes and seconds below.
            modGlobals.WELSALIXAdmin3x.var2ndScreenFontSize = CInt(bmr.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenWordWrap_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenWordWrap).Invoke()
        End Sub

        Public Sub SetDualScreenWordWrap()
            modGlobals.WELSALIXAdmin3x.varDualScreenWordWrap = bmj.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub ScreenImageWidth_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetScreenImageWidth).Invoke()
        End Sub

        Public Sub SetScreenImageWidth()
            modGlobals.WELSALIXAdmin3x.varScreenImageWidth = CInt(bmv.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub ScreenImageBottomHeight_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetScreenImageBottomHeight).Invoke()
        End Sub

        Public Sub SetScreenImageBottomHeight()
            modGlobals.WELSALIXAdmin3x.varScreenImageBottomHeight = CInt(bmu.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub ItemBgColor_Click(sender As Object, e As EventArgs)
            Call New f(AddressOf PickItemBgColor).Invoke()
        End Sub

        ''' <summary>
        ''' A new ColorDialog opens on each click. Any result other than Cancel applies the chosen
        ''' colour to the preview label first, and the stored value is then read back from that
        ''' label.
        ''' </summary>
        Public Sub PickItemBgColor()
            Dim dlg As New ColorDialog()
            If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
                bmn.BackColor = dlg.Color
                ' ToArgb packs alpha, red, green and blue into one signed 32-bit integer, and that
                ' integer is stored as decimal text. Opaque white (&HFFFFFFFF) is saved as "-1",
                ' and opaque black (&HFF000000) as "-16777216".
                modGlobals.WELSALIXAdmin3x.varItemBgColor = bmn.BackColor.ToArgb().ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub ItemTextColor_Click(sender As Object, e As EventArgs)
            Call New f(AddressOf PickItemTextColor).Invoke()
        End Sub

        Public Sub PickItemTextColor()
            Dim dlg As New ColorDialog()
            If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
                bmn.ForeColor = dlg.Color
                ' Uses the same ARGB-to-text encoding as the background colour, but for the
                ' preview's ForeColor.
                modGlobals.WELSALIXAdmin3x.varItemTextColor = bmn.ForeColor.ToArgb().ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub TinyScreen_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetTinyScreen).Invoke()
        End Sub

        ''' <summary>
        ''' Turning tiny mode on repaints the preview black on white and shows bmm, but it writes
        ''' neither varItemBgColor nor varItemTextColor. The stored colours keep their earlier
        ''' values. Turning it off only hides bmm and leaves the preview colours as they are.
        ''' </summary>
        Public Sub SetTinyScreen()
            If bmk.Checked Then
                bmn.BackColor = Color.Black
                bmn.ForeColor = Color.White
                bmm.Visible = True
            Else
                bmm.Visible = False
            End If
            modGlobals.WELSALIXAdmin3x.varTinyScreen = bmk.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub HideCheckedRow_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetHideCheckedRow).Invoke()
        End Sub

        Public Sub SetHideCheckedRow()
            modGlobals.WELSALIXAdmin3x.var2ndHideRowCheckedRow = blz.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenTranInfo_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenTranInfo).Invoke()
        End Sub

        Public Sub SetDualScreenTranInfo()
            modGlobals.WELSALIXAdmin3x.varDualScreenTranInfo = bmi.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenTransInfoClose_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenTransInfoClose).Invoke()
        End Sub

        Public Sub SetDualScreenTransInfoClose()
            modGlobals.WELSALIXAdmin3x.varDualScreenTransInfoClose = CInt(bmt.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenLayout_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenLayout).Invoke()
        End Sub

        ''' <summary>
        ''' This is the first link of a dependency chain: bmc gates bmd, and bmd gates bmq.
        ''' Unchecking bmc disables bmd, clears its check and disables bmq, so the
        ''' centralize-monitor option cannot remain on without the layout.
        ''' </summary>
        Public Sub SetDualScreenLayout()
            If bmc.Checked Then
                bmd.Enabled = True
            Else
                bmd.Enabled = False
                bmd.Checked = False
                bmq.Enabled = False
            End If
            modGlobals.WELSALIXAdmin3x.varDualScreenLayout = bmc.Checked
            ' Whichever branch ran, bmd ends enabled exactly when bmc is checked.
            bmd.Enabled = bmc.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub CentralizeMonitor_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetCentralizeMonitor).Invoke()
        End Sub

        ''' <summary>
        ''' bmq, the seconds box, is enabled only while bmd is checked, and the global flag mirrors
        ''' bmd.
        ''' </summary>
        Public Sub SetCentralizeMonitor()
            If bmd.Checked Then
                bmq.Enabled = True
            Else
                bmq.Enabled = False
            End If
            modGlobals.WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitor = bmd.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub CentralizeMonitorSeconds_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetCentralizeMonitorSeconds).Invoke()
        End Sub

        Public Sub SetCentralizeMonitorSeconds()
            modGlobals.WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitorSeconds = CInt(bmq.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenStock_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenStock).Invoke()
        End Sub

        Public Sub SetDualScreenStock()
            modGlobals.WELSALIXAdmin3x.varDualScreenStock = bmh.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub DualScreenStockFontSize_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDualScreenStockFontSize).Invoke()
        End Sub

        Public Sub SetDualScreenStockFontSize()
            modGlobals.WELSALIXAdmin3x.varDualScreenStockFontSize = CInt(bms.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub StockItemDisplay_Click(sender As Object, e As EventArgs)
            Call New f(AddressOf ApplyStockItemDisplay).Invoke()
        End Sub

        ''' <summary>
        ''' Writes the combo box's text into the display column of every selected row. It then
        ''' rebuilds varDualScreenStockItemList from the whole grid, not just the selection, as a
        ''' comma-separated list of itemuuid values whose display cell reads exactly "Yes".
        ''' </summary>
        Public Sub ApplyStockItemDisplay()
            Dim itemList As String
            Dim cell As DataGridViewCell
            Dim i, j As Integer
            ' A selected cell promotes its entire row to selected, so picking any single cell in a
            ' row is enough to include that row in the update loop.
            For Each cell In bml.SelectedCells
                bml.Rows(cell.RowIndex).Selected = True
            Next
            For i = 0 To bml.Rows.Count - 1
                If bml.Rows(i).Selected Then
                    bml("display", i).Value = bly.Text
                End If
            Next
            itemList = ""
            ' Example: rows 0, 2 and 3 hold "Yes", "No" and "Yes", with itemuuids A, B and C. The
            ' loop yields "A,C": the first match is taken alone and each later one is appended
            ' after a comma. The comparison is case-sensitive, so "yes" does not count.
            For j = 0 To bml.RowCount - 1
                If bml("display", j).Value.ToString() = "Yes" Then
                    If itemList = "" Then
                        itemList = bml("itemuuid", j).Value.ToString()
                    Else
                        itemList = itemList & "," & bml("itemuuid", j).Value.ToString()
                    End If
                End If
            Next
            ' The previous list is replaced outright, so it always reflects the grid as a whole
            ' after this call.
            modGlobals.WELSALIXAdmin3x.varDualScreenStockItemList = itemList
        End Sub
    End Class

    Friend Class eu
        Public bom As CheckBox
        Public bon As CheckBox

        <DebuggerStepThrough>
        Public Sub PrintCarSummary_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPrintCarSummary).Invoke()
        End Sub

        ''' <summary>
        ''' bom is enabled only while bon is checked. The stored summary flag follows bon.
        ''' </summary>
        Public Sub SetPrintCarSummary()
            If bon.Checked Then
                bom.Enabled = True
            Else
                bom.Enabled = False
            End If
            modGlobals.WELSALIXAdmin3x.varPrintCarSumm = bon.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub PrintCarDetail_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPrintCarDetail).Invoke()
        End Sub

        ''' <summary>
        ''' Enabling again follows bon, not bom. The stored detail flag, however, comes from
        ''' bom.Checked.
        ''' </summary>
        Public Sub SetPrintCarDetail()
            If bon.Checked Then
                bom.Enabled = True
            Else
                bom.Enabled = False
            End If
            modGlobals.WELSALIXAdmin3x.varPrintCarDtl = bom.Checked
        End Sub
    End Class

    Friend Class ew
        Public bos As CheckBox
        Public bot As CheckBox
        Public bou As TextBox

        <DebuggerStepThrough>
        Public Sub PrintJobSummary_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPrintJobSummary).Invoke()
        End Sub

        ''' <summary>
        ''' Each job-sheet option is copied straight from its checkbox or text box with no
        ''' dependency between them.
        ''' </summary>
        Public Sub SetPrintJobSummary()
            modGlobals.WELSALIXAdmin3x.varPrintJobSumm = bot.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub PrintJobDetail_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPrintJobDetail).Invoke()
        End Sub

        Public Sub SetPrintJobDetail()
            modGlobals.WELSALIXAdmin3x.varPrintJobDtl = bos.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub JobSheetNPDText_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetJobSheetNPDText).Invoke()
        End Sub

        Public Sub SetJobSheetNPDText()
            ' The text is stored raw on every change.
            modGlobals.WELSALIXAdmin3x.varJobSheetNPDText = bou.Text
        End Sub
    End Class

    Partial Friend Class ex
        Public bpb As System.Data.SqlClient.SqlDataAdapter
        Public bpc As System.Data.SqlClient.SqlCommandBuilder
        Public bpd As ComboBox
        Public bpe As ComboBox
        Public bpf As CheckBox
        Public bpg As CheckBox
        Public bph As CheckBox
        Public bpi As CheckBox
        Public bpj As DataTable
        ''' <summary>
        ''' The grid view whose data rows carry the kioskLink and ddnslink columns that ApplyDDNS
        ''' rewrites.
        ''' </summary>
        Public bpk As DevExpress.XtraGrid.Views.Grid.GridView
        Public bpl As TextBox
        Public bpm As TextBox
        Public bpn As TextBox

        <DebuggerStepThrough>
        Public Sub ReceiptCustomLayout80_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetReceiptCustomLayout80).Invoke()
        End Sub

        ''' <summary>
        ''' The layout path is stored as raw text, whether it was typed or filled in by
        ''' BrowseReceiptLayout.
        ''' </summary>
        Public Sub SetReceiptCustomLayout80()
            modGlobals.WELSALIXAdmin3x.varReceiptCustomLayout80 = bpl.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub BrowseReceiptLayout_Click(sender As Object, e As EventArgs)
            Call New f(AddressOf BrowseReceiptLayout).Invoke()
        End Sub

        ''' <summary>
        ''' The dialog lists only .repx files and starts in the xreports folder under SettingLoc. It
        ''' writes into bpl rather than into the settings object directly.
        ''' </summary>
        Public Sub BrowseReceiptLayout()
            Dim dlg As New OpenFileDialog()
            dlg.Filter = "supported files|*.repx"
            ' The folder name is appended to SettingLoc with no separator added, so the resulting
            ' path is correct only if SettingLoc already ends with one.
            dlg.InitialDirectory = modGlobals.SettingLoc & "xreports"
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Only an OK result changes the text box. Cancelling leaves the previous path in
                ' place.
                bpl.Text = dlg.FileName
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub DDNS_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf ApplyDDNS).Invoke()
        End Sub

        ''' <summary>
        ''' Stores the DDNS text, then regenerates the ddnslink of every row in bpk from that row's
        ''' kiosklink. The links therefore stay in step with the address on every edit. With zero
        ''' rows, only the global value changes.
        ''' </summary>
        Public Sub ApplyDDNS()
            modGlobals.WELSALIXAdmin3x.varDDNS = bpm.Text
            If bpk.RowCount > 0 Then
                Dim row As DataRow
                Dim i As Integer
                For i = 0 To bpk.RowCount - 1
                    row = bpk.GetDataRow(i)
                    ' kiosklink is UTF-8 encoded and then Base64 encoded before being placed after
                    ' q=. For example, a 3-character ASCII link becomes 3 bytes and 4 Base64
                    ' characters. varDDNS is joined to "selfservice/" with no separator inserted.
                    row("ddnslink") = modGlobals.WELSALIXAdmin3x.varDDNS & "selfservice/index.php?q=" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(row("kiosklink")))
                Next
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub DefaultLocation_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetDefaultLocation).Invoke()
        End Sub

        ''' <summary>
        ''' Errors are swallowed. If SelectedValue is Nothing, the ToString call throws before
        ''' either field is assigned, so both keep their previous values.
        ''' </summary>
        Public Sub SetDefaultLocation()
            Try
                ' The UUID is taken from the bound value and the display name from the combo's
                ' text, so both fields describe the same selection.
                modGlobals.WELSALIXAdmin3x.varDefLocUUID = bpd.SelectedValue.ToString()
                modGlobals.WELSALIXAdmin3x.varDefLoc = bpd.Text
            Catch exc As Exception
            End Try
        End Sub

        <DebuggerStepThrough>
        Public Sub PrintOrder_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPrintOrder).Invoke()
        End Sub

        Public Sub SetPrintOrder()
            modGlobals.WELSALIXAdmin3x.varPrintOrder = bpg.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub MobileScan_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetMobileScan).Invoke()
        End Sub

        Public Sub SetMobileScan()
            modGlobals.WELSALIXAdmin3x.varEnableMobileScan = bpf.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub PrintQueueSlip_Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPrintQueueSlip).Invoke()
        End Sub

        Public Sub SetPrintQueueSlip()
            ' Checked.ToString() gives "True" or "False", and CBool parses that back, so the
            ' stored value equals Checked.
            modGlobals.WELSALIXAdmin3x.varPrintQueueSlip = CBool(bpi.Checked.ToString())
        End Sub

        <DebuggerStepThrough>
        Public Sub ActionHandler(sender As Object, e As EventArgs)
            Call New f(AddressOf bqd).Invoke()
        End Sub
    End Class
End Class
