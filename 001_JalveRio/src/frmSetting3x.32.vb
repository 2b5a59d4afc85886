' Keeps the printer, petty-cash, voucher and offline-mode options of the settings form in step
' with shared objects in modGlobals. In ej, each printer slot has a Select routine and a Set
' routine. The Select routine shows a PrintDialog and, on OK, serializes a clone of the chosen
' PrinterSettings with BinaryFormatter into that slot's own numbered .vxd file under SettingLoc,
' then puts the printer name in the slot's text box. The Set routine copies that text box, or a
' copy-count spinner, into WELSALIXAdmin3x. Every On… handler only forwards to its worker through
' f. ek and em copy check-box and text values straight across, while el writes three voucher
' values as WELSALIX3x config parameters and then calls lzSett.saveLzSetting.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Partial Friend Class ej
        ''' <summary>
        ''' Holds the printer slots, copy counts and barcode format. Each setter writes to
        ''' WELSALIXAdmin3x as soon as its control raises a change, so there is no separate save
        ''' step for these values.
        ''' </summary>
        Public cboBarcodeFmt As System.Windows.Forms.ComboBox
        ''' <summary>
        ''' Copy-count spinners for the item printer and its second to sixth slots. Each matching
        ''' Set routine turns the spinner's Decimal Value into an Integer with CInt before storing
        ''' it in WELSALIXAdmin3x.
        ''' </summary>
        Public numItemCopy As System.Windows.Forms.NumericUpDown
        Public num2ndItemCopy As System.Windows.Forms.NumericUpDown
        Public num3rdItemCopy As System.Windows.Forms.NumericUpDown
        Public num4thItemCopy As System.Windows.Forms.NumericUpDown
        Public num5thItemCopy As System.Windows.Forms.NumericUpDown
        Public num6thItemCopy As System.Windows.Forms.NumericUpDown
        ''' <summary>
        ''' Copy count for A4 receipts. Only SetReceiptCopyA4 reads it, and it goes through the same
        ''' CInt rounding as the item copy counts.
        ''' </summary>
        Public numReceiptCopyA4 As System.Windows.Forms.NumericUpDown
        ''' <summary>
        ''' Printer-name text boxes. Each one is filled by its slot's Select routine after a dialog
        ''' OK, and is read by the matching Set routine, which copies the text into the PrinterName
        ''' of the object returned by that slot's getter on WELSALIXAdmin3x.
        ''' </summary>
        Public txtItemPrinter As System.Windows.Forms.TextBox
        Public txt2ndItemPrinter As System.Windows.Forms.TextBox
        Public txt3rdPrinter As System.Windows.Forms.TextBox
        Public txt4thPrinter As System.Windows.Forms.TextBox
        Public txt5thPrinter As System.Windows.Forms.TextBox
        Public txt6thItemPrinter As System.Windows.Forms.TextBox
        ''' <summary>
        ''' Written only by SelectPrinter12. No Set routine here copies this box into
        ''' WELSALIXAdmin3x, so for this slot only the prt12.vxd file and the shown name change.
        ''' </summary>
        Public txtPrinter12 As System.Windows.Forms.TextBox
        Public txtBarCodePrinter As System.Windows.Forms.TextBox
        Public txtJobSheetPrinter As System.Windows.Forms.TextBox
        Public txtQueueNoPrinter As System.Windows.Forms.TextBox
        Public txtOrderStickerPrinter As System.Windows.Forms.TextBox
        Public txtReportPrinter As System.Windows.Forms.TextBox
        Public txtItemStickerPrinter As System.Windows.Forms.TextBox

        ''' <summary>
        ''' Lets the user pick a printer and keeps its settings as prt12.vxd. A Cancel or any result
        ''' other than OK leaves the file, the text box and all global settings as they were.
        ''' </summary>
        Public Sub SelectPrinter12()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' The numbered file name is the only thing tying a slot to its saved settings, so
                ' each slot must keep a number of its own. OpenOrCreate makes the file on first
                ' use and reopens it afterwards.
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt12.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                ' Serializes a clone of the dialog's PrinterSettings, not the dialog object. If
                ' Serialize throws, the exception leaves this routine before the text box is
                ' updated.
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                ' Text is set last, so the box shows the new printer only after its settings file
                ' has been written. PrinterName is already a String, so ToString returns the same
                ' text.
                txtPrinter12.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        ''' <summary>
        ''' Each On… handler ignores sender and e and runs its worker at once through f's Invoke.
        ''' DebuggerStepThrough makes the debugger step over this wrapper and stop in the worker
        ''' instead.
        ''' </summary>
        <DebuggerStepThrough>
        Public Sub OnReceiptCopyA4Changed(sender As Object, e As EventArgs)
            Call New f(AddressOf SetReceiptCopyA4).Invoke()
        End Sub

        Public Sub SetReceiptCopyA4()
            ' CInt rounds a Decimal to the nearest whole number and sends halves to the even
            ' neighbour: 2.5 becomes 2 and 3.5 becomes 4. A spinner that allows decimals therefore
            ' stores a rounded count.
            modGlobals.WELSALIXAdmin3x.varReceiptCopyA4 = CInt(numReceiptCopyA4.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub OnItemPrinterChanged(sender As Object, e As EventArgs)
            ' Same forwarding pattern as the receipt handler. The worker reads the text box at
            ' call time, not a value carried in e.
            Call New f(AddressOf SetItemPrinter).Invoke()
        End Sub

        Public Sub SetItemPrinter()
            ' Assigns onto whatever getItemPrinter returns instead of replacing that object. The
            ' name is stored as typed or picked, with no check that such a printer is installed.
            modGlobals.WELSALIXAdmin3x.getItemPrinter().PrinterName = txtItemPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelectItemPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf SelectItemPrinter).Invoke()
        End Sub

        ''' <summary>
        ''' The file number runs one ahead of the slot. The item printer uses prt2 and the second
        ''' item printer uses prt3, so the number cannot be taken from the slot's position.
        ''' </summary>
        Public Sub SelectItemPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt2.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                ' When the box is updated, its change handler, if one is attached, carries the
                ' picked name on to the global setting through SetItemPrinter.
                txtItemPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub OnItemCopyChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetItemCopy).Invoke()
        End Sub

        Public Sub SetItemCopy()
            ' Worked example: if the spinner shows 3, varItemCopy becomes 3. The stored value
            ' changes only when this routine runs, not when the global is read.
            modGlobals.WELSALIXAdmin3x.varItemCopy = CInt(numItemCopy.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub On2ndItemPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set2ndItemPrinter).Invoke()
        End Sub

        Public Sub Set2ndItemPrinter()
            modGlobals.WELSALIXAdmin3x.get2ndItemPrinter().PrinterName = txt2ndItemPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelect2ndItemPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf Select2ndItemPrinter).Invoke()
        End Sub

        ''' <summary>
        ''' Second item printer. Its settings are kept in prt3.vxd, and its name goes to
        ''' WELSALIXAdmin3x through Set2ndItemPrinter.
        ''' </summary>
        Public Sub Select2ndItemPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt3.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txt2ndItemPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub On2ndItemCopyChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set2ndItemCopy).Invoke()
        End Sub

        Public Sub Set2ndItemCopy()
            ' Reads num2ndItemCopy. Each copy-count setter is bound to its own spinner, so wiring
            ' a handler to the wrong slot would store that slot's count under the other name.
            modGlobals.WELSALIXAdmin3x.var2ndItemCopy = CInt(num2ndItemCopy.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub On3rdItemPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set3rdItemPrinter).Invoke()
        End Sub

        Public Sub Set3rdItemPrinter()
            ' Reads txt3rdPrinter, whose name lacks the "Item" part used by the first, second and
            ' sixth slots, into the third item printer's PrinterName.
            modGlobals.WELSALIXAdmin3x.get3rdItemPrinter().PrinterName = txt3rdPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelect3rdItemPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf Select3rdItemPrinter).Invoke()
        End Sub

        ''' <summary>
        ''' The third to sixth item slots use prt6 to prt9. They come after the barcode file (prt4)
        ''' and the report file (prt5), so slot order and file order differ.
        ''' </summary>
        Public Sub Select3rdItemPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt6.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txt3rdPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub On3rdItemCopyChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set3rdItemCopy).Invoke()
        End Sub

        Public Sub Set3rdItemCopy()
            modGlobals.WELSALIXAdmin3x.var3rdItemCopy = CInt(num3rdItemCopy.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub On4thItemPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set4thItemPrinter).Invoke()
        End Sub

        Public Sub Set4thItemPrinter()
            ' Reads txt4thPrinter and writes it onto the object returned by get4thItemPrinter.
            modGlobals.WELSALIXAdmin3x.get4thItemPrinter().PrinterName = txt4thPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelect4thItemPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf Select4thItemPrinter).Invoke()
        End Sub

        Public Sub Select4thItemPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' The fourth item slot owns prt7.vxd.
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt7.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txt4thPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub On4thItemCopyChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set4thItemCopy).Invoke()
        End Sub

        Public Sub Set4thItemCopy()
            modGlobals.WELSALIXAdmin3x.var4thItemCopy = CInt(num4thItemCopy.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub On5thItemPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set5thItemPrinter).Invoke()
        End Sub

        Public Sub Set5thItemPrinter()
            modGlobals.WELSALIXAdmin3x.get5thItemPrinter().PrinterName = txt5thPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelect5thItemPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf Select5thItemPrinter).Invoke()
        End Sub

        Public Sub Select5thItemPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' The fifth item slot owns prt8.vxd.
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt8.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txt5thPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub On5thItemCopyChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set5thItemCopy).Invoke()
        End Sub

        Public Sub Set5thItemCopy()
            modGlobals.WELSALIXAdmin3x.var5thItemCopy = CInt(num5thItemCopy.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub On6thItemPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set6thItemPrinter).Invoke()
        End Sub

        Public Sub Set6thItemPrinter()
            ' The sixth slot pairs txt6thItemPrinter with get6thItemPrinter.
            modGlobals.WELSALIXAdmin3x.get6thItemPrinter().PrinterName = txt6thItemPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelect6thItemPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf Select6thItemPrinter).Invoke()
        End Sub

        Public Sub Select6thItemPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' The sixth item slot owns prt9.vxd, the last file of the item-printer run.
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt9.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txt6thItemPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub On6thItemCopyChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf Set6thItemCopy).Invoke()
        End Sub

        Public Sub Set6thItemCopy()
            ' CInt rounding applies here as well: 4.5 is stored as 4.
            modGlobals.WELSALIXAdmin3x.var6thItemCopy = CInt(num6thItemCopy.Value)
        End Sub

        <DebuggerStepThrough>
        Public Sub OnBarCodePrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetBarCodePrinter).Invoke()
        End Sub

        Public Sub SetBarCodePrinter()
            ' The barcode printer name goes onto the object returned by getBarCodePrinter. The
            ' barcode format is stored separately, through SetBarcodeFormat.
            modGlobals.WELSALIXAdmin3x.getBarCodePrinter().PrinterName = txtBarCodePrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelectBarCodePrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf SelectBarCodePrinter).Invoke()
        End Sub

        Public Sub SelectBarCodePrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' The barcode printer owns prt4.vxd, between the second item file (prt3) and the
                ' report file (prt5).
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt4.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txtBarCodePrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub OnBarcodeFormatChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetBarcodeFormat).Invoke()
        End Sub

        Public Sub SetBarcodeFormat()
            ' Stores the combo box's displayed Text, not its index or item object. The saved value
            ' is therefore exactly the string the box shows when the change fires.
            modGlobals.WELSALIXAdmin3x.varBarcodeFormat = cboBarcodeFmt.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnReportPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetReportPrinter).Invoke()
        End Sub

        Public Sub SetReportPrinter()
            modGlobals.WELSALIXAdmin3x.getReportPrinter().PrinterName = txtReportPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelectReportPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf SelectReportPrinter).Invoke()
        End Sub

        Public Sub SelectReportPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' The report printer owns prt5.vxd.
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt5.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txtReportPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub OnJobSheetPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetJobSheetPrinter).Invoke()
        End Sub

        Public Sub SetJobSheetPrinter()
            ' The job sheet printer name goes onto the object returned by getJobSheetPrinter.
            modGlobals.WELSALIXAdmin3x.getJobSheetPrinter().PrinterName = txtJobSheetPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelectJobSheetPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf SelectJobSheetPrinter).Invoke()
        End Sub

        Public Sub SelectJobSheetPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' The job sheet printer owns prt10.vxd and the queue number printer owns
                ' prt11.vxd. Both come after the sixth item file.
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt10.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txtJobSheetPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub OnQueueNoPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetQueueNoPrinter).Invoke()
        End Sub

        Public Sub SetQueueNoPrinter()
            ' The queue number printer name goes onto the object returned by getQueueNoPrinter.
            modGlobals.WELSALIXAdmin3x.getQueueNoPrinter().PrinterName = txtQueueNoPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelectQueueNoPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf SelectQueueNoPrinter).Invoke()
        End Sub

        Public Sub SelectQueueNoPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt11.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txtQueueNoPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub OnOrderStickerPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetOrderStickerPrinter).Invoke()
        End Sub

        Public Sub SetOrderStickerPrinter()
            ' The order sticker printer name goes onto the object returned by
            ' getOrderStickerPrinter.
            modGlobals.WELSALIXAdmin3x.getOrderStickerPrinter().PrinterName = txtOrderStickerPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelectOrderStickerPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf SelectOrderStickerPrinter).Invoke()
        End Sub

        Public Sub SelectOrderStickerPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' Skips prt12, which SelectPrinter12 uses, and takes prt13.
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt13.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txtOrderStickerPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        <DebuggerStepThrough>
        Public Sub OnItemStickerPrinterChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetItemStickerPrinter).Invoke()
        End Sub

        Public Sub SetItemStickerPrinter()
            ' The item sticker printer name goes onto the object returned by
            ' getItemStickerPrinter.
            modGlobals.WELSALIXAdmin3x.getItemStickerPrinter().PrinterName = txtItemStickerPrinter.Text
        End Sub

        <DebuggerStepThrough>
        Public Sub OnSelectItemStickerPrinter(sender As Object, e As EventArgs)
            Call New f(AddressOf SelectItemStickerPrinter).Invoke()
        End Sub

        Public Sub SelectItemStickerPrinter()
            Dim dlg As PrintDialog = New PrintDialog()
            Dim result As DialogResult = dlg.ShowDialog()
            If result = DialogResult.OK Then
                Dim formatter As BinaryFormatter
                ' prt14 is the highest file number used in ej.
                Dim fs As FileStream = New FileStream(modGlobals.SettingLoc & "\prt14.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                formatter.Serialize(fs, dlg.PrinterSettings.Clone())
                fs.Close()
                txtItemStickerPrinter.Text = dlg.PrinterSettings.PrinterName.ToString()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Holds the petty-cash limit settings. Like ej, each change is written to WELSALIXAdmin3x
    ''' immediately.
    ''' </summary>
    Friend Class ek
        ''' <summary>
        ''' All three of these are check boxes despite their prefixes. rdbPettyCash feeds the enable
        ''' flag, rdbPettyCashE feeds the email flag, and cboPettyCash feeds the block-on-limit
        ''' flag.
        ''' </summary>
        Public cboPettyCash As System.Windows.Forms.CheckBox
        Public rdbPettyCash As System.Windows.Forms.CheckBox
        Public rdbPettyCashE As System.Windows.Forms.CheckBox
        Public txtPettyCashLimit As System.Windows.Forms.TextBox

        <DebuggerStepThrough>
        Public Sub OnPettyCashLimitEnableChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPettyCashLimitEnable).Invoke()
        End Sub

        Public Sub SetPettyCashLimitEnable()
            ' Copies the current Checked state rather than toggling the global. Running the
            ' handler twice in a row leaves the same value.
            modGlobals.WELSALIXAdmin3x.varPettyCashLimitEnable = rdbPettyCash.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub OnPettyCashLimitEnableEmailChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPettyCashLimitEnableEmail).Invoke()
        End Sub

        Public Sub SetPettyCashLimitEnableEmail()
            ' Independent of the enable flag above. Each box is stored on its own, with no rule
            ' here linking email to the limit being enabled.
            modGlobals.WELSALIXAdmin3x.varPettyCashLimitEnableEmail = rdbPettyCashE.Checked
        End Sub

        <DebuggerStepThrough>
        Public Sub OnPettyCashLimitChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPettyCashLimit).Invoke()
        End Sub

        Public Sub SetPettyCashLimit()
            ' CInt parses the text as a number and rounds it: "250" gives 250 and "12.5" gives 12.
            ' Text that is not a number throws InvalidCastException out of the handler, and
            ' varPettyCashLimit keeps its previous value.
            modGlobals.WELSALIXAdmin3x.varPettyCashLimit = CInt(txtPettyCashLimit.Text)
        End Sub

        <DebuggerStepThrough>
        Public Sub OnPettyCashBlockLimitReachChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetPettyCashBlockLimitReach).Invoke()
        End Sub

        Public Sub SetPettyCashBlockLimitReach()
            ' Stores whether the limit blocks further use once it is reached, taken straight from
            ' cboPettyCash.Checked.
            modGlobals.WELSALIXAdmin3x.varPettyCashBlockLimitReach = cboPettyCash.Checked
        End Sub
    End Class

    ''' <summary>
    ''' Voucher settings are written only when SaveVoucherSetting runs. ej and ek, by contrast, push
    ''' their values on every change.
    ''' </summary>
    Friend Class el
        Public cboPayBy As DevExpress.XtraEditors.LookUpEdit
        Public txtVouPrefix As System.Windows.Forms.TextBox
        Public txtVouSuffix As System.Windows.Forms.TextBox

        <DebuggerStepThrough>
        Public Sub OnSaveVoucherSetting(sender As Object, e As EventArgs)
            Call New f(AddressOf SaveVoucherSetting).Invoke()
        End Sub

        ''' <summary>
        ''' The three values go in under the keys VOU_PRE, VOU_SUF and VOU_PAYBY. The prefix and
        ''' suffix are stored exactly as typed, with no trimming.
        ''' </summary>
        Public Sub SaveVoucherSetting()
            modGlobals.WELSALIX3x.setConfigPara("VOU_PRE", txtVouPrefix.Text)
            modGlobals.WELSALIX3x.setConfigPara("VOU_SUF", txtVouSuffix.Text)
            ' EditValue is an Object, so CStr turns whatever key the lookup holds into text for
            ' the parameter.
            modGlobals.WELSALIX3x.setConfigPara("VOU_PAYBY", CStr(cboPayBy.EditValue))
            ' Called only after all three parameters are set. The confirmation appears only if
            ' every call above returns without throwing, so seeing it means each step completed.
            modGlobals.lzSett.saveLzSetting()
            MsgBox("Setting saved", MsgBoxStyle.OkOnly)
        End Sub
    End Class

    Partial Friend Class em
        ''' <summary>
        ''' Controls for the POS, cache, timeout, sound and e-wallet options. Of these,
        ''' SetOfflineModeAllowDuplicateContact reads only chkOfflineModeAllowDuplicateContact.
        ''' </summary>
        Public btnGWsave As System.Windows.Forms.Button
        Public Button10 As System.Windows.Forms.Button
        Public Button4 As System.Windows.Forms.Button
        Public cboPosOption As System.Windows.Forms.ComboBox
        Public cboPOSType As System.Windows.Forms.ComboBox
        Public chkAllowMoreThenOne As System.Windows.Forms.CheckBox
        Public chkAllowRepeat As System.Windows.Forms.CheckBox
        Public chkAutoAddSameItem As System.Windows.Forms.CheckBox
        Public chkOfflineModeAllowDuplicateContact As System.Windows.Forms.CheckBox
        Public chkUpload As System.Windows.Forms.CheckBox
        Public Chk_SounEff As System.Windows.Forms.CheckBox
        Public Numeric_TimeOut As System.Windows.Forms.NumericUpDown
        Public numSpeedKey As System.Windows.Forms.NumericUpDown
        Public txtCachePath As System.Windows.Forms.TextBox
        Public txtCacheServer As System.Windows.Forms.TextBox
        Public txteWalletDiscount As System.Windows.Forms.TextBox
        Public txteWalletSOI As System.Windows.Forms.TextBox
        Public TextBox1 As System.Windows.Forms.TextBox

        <DebuggerStepThrough>
        Public Sub OnOfflineModeAllowDuplicateContactChanged(sender As Object, e As EventArgs)
            Call New f(AddressOf SetOfflineModeAllowDuplicateContact).Invoke()
        End Sub

        Public Sub SetOfflineModeAllowDuplicateContact()
            ' Copies Checked straight across, so after each call the global flag matches the box.
            modGlobals.WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact = chkOfflineModeAllowDuplicateContact.Checked
        End Sub

    End Class

End Class
