' Handles part of the workshop settings form: choosing and saving printers, a grid that maps
' product categories to printer labels, moving rewards and POS options between the shared
' WELSALIXAdmin3x fields and the controls, and loading company and branch details. Each printer
' button opens the one shared PrinterDlg and writes what it holds to its own file under
' SettingLoc. The load methods copy shared fields into controls and the Set methods copy them
' back, so each field needs its pair in both. Grid rows always hold category id, category name and
' printer label, in that order.
Imports System.IO
Imports System.Data.Sql
Imports System.Data.SqlClient

Imports System.Drawing.Color
Imports System.Data.OleDb
Imports DevExpress.XtraGrid
Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Configuration
Imports System.Collections.Generic

Partial Public Class frmWorkshopSetting
    Inherits System.Windows.Forms.Form

#Region "Printer Related Functions"

    ''' <summary>
    ''' Opens the shared dialog, then serializes a clone of its PrinterSettings to prt8.vxd. The
    ''' clone is a snapshot, so later changes in the dialog do not alter what was written. The text
    ''' box then shows the chosen printer's name. Because PrinterDlg is shared, the dialog opens on
    ''' whichever printer any button chose last.
    ''' </summary>
    Private Sub btn5thSelItemPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btn5thSelItemPrinter.Click
        PrinterDlg.ShowDialog()
        Dim ioStream As FileStream = New FileStream(SettingLoc & "\prt8.vxd", FileMode.OpenOrCreate)
        Dim biFormatter As BinaryFormatter = New BinaryFormatter
        biFormatter.Serialize(ioStream, PrinterDlg.PrinterSettings.Clone())
        ioStream.Close()
        txt5thItemPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    ''' <summary>
    ''' Same pattern as the 5th item printer, stored in prt9.vxd.
    ''' </summary>
    Private Sub btn6thSelItemPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btn6thSelItemPrinter.Click
        PrinterDlg.ShowDialog()
        Dim ioStream As FileStream = New FileStream(SettingLoc & "\prt9.vxd", FileMode.OpenOrCreate)
        Dim biFormatter As BinaryFormatter = New BinaryFormatter
        biFormatter.Serialize(ioStream, PrinterDlg.PrinterSettings.Clone())
        ioStream.Close()
        txt6thItemPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    ''' <summary>
    ''' Same pattern, stored in prt4.vxd for the barcode printer.
    ''' </summary>
    Private Sub btnBarcodePrinter_Click(sender As System.Object, e As System.EventArgs) Handles btnBarcodePrinter.Click
        PrinterDlg.ShowDialog()
        Dim ioStream As FileStream = New FileStream(SettingLoc & "\prt4.vxd", FileMode.OpenOrCreate)
        Dim biFormatter As BinaryFormatter = New BinaryFormatter
        biFormatter.Serialize(ioStream, PrinterDlg.PrinterSettings.Clone())
        ioStream.Close()
        txtBarcodePrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    ''' <summary>
    ''' Same pattern, stored in prt5.vxd for the report printer.
    ''' </summary>
    Private Sub btnReportPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btnReportPrinter.Click
        PrinterDlg.ShowDialog()
        Dim ioStream As FileStream = New FileStream(SettingLoc & "\prt5.vxd", FileMode.OpenOrCreate)
        Dim biFormatter As BinaryFormatter = New BinaryFormatter
        biFormatter.Serialize(ioStream, PrinterDlg.PrinterSettings.Clone())
        ioStream.Close()
        txtReportPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    ''' <summary>
    ''' Same pattern, stored in prt10.vxd for the job sheet printer.
    ''' </summary>
    Private Sub btnJobSheetPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btnJobSheetPrinter.Click
        PrinterDlg.ShowDialog()
        Dim ioStream As FileStream = New FileStream(SettingLoc & "\prt10.vxd", FileMode.OpenOrCreate)
        Dim biFormatter As BinaryFormatter = New BinaryFormatter
        biFormatter.Serialize(ioStream, PrinterDlg.PrinterSettings.Clone())
        ioStream.Close()
        txtJobSheetPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    ''' <summary>
    ''' Same pattern, stored in prt11.vxd for the queue number printer.
    ''' </summary>
    Private Sub btnQueueNoPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btnQueueNoPrinter.Click
        PrinterDlg.ShowDialog()
        Dim ioStream As FileStream = New FileStream(SettingLoc & "\prt11.vxd", FileMode.OpenOrCreate)
        Dim biFormatter As BinaryFormatter = New BinaryFormatter
        biFormatter.Serialize(ioStream, PrinterDlg.PrinterSettings.Clone())
        ioStream.Close()
        txtQueueNoPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    ''' <summary>
    ''' Does double duty, depending on the button caption. In "Add" mode it appends a row. In
    ''' "Update" mode, set by clicking a grid row, it deletes the current row and appends the edited
    ''' one. The edited row therefore moves to the end of the grid rather than keeping its position.
    ''' </summary>
    Private Sub btnAddCatPrinterSetting_Click(sender As System.Object, e As System.EventArgs) Handles btnAddCatPrinterSetting.Click

        If btnAddCatPrinterSetting.Text = "Add" Then
            ' A category value and printer text are both required to add. When either is missing
            ' nothing is added, but the inputs are still cleared below.
            If cboCategory.SelectedValue <> "" And cboPrinterList.Text <> "" Then
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            End If
        ElseIf btnAddCatPrinterSetting.Text = "Update" Then
            ' Reuses the delete handler, which removes the row holding the current cell. That is
            ' the row the user clicked to enter Update mode.
            btnDeleteCatPrinterSetting.PerformClick()

            Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
            dgwCategory.Rows.Add(newrow1)

            btnAddCatPrinterSetting.Text = "Add"
        End If

        ' Clearing the selection raises SelectedIndexChanged, which also puts the button caption
        ' back to "Add".
        cboCategory.SelectedIndex = -1
        cboPrinterList.Text = ""

    End Sub

    ''' <summary>
    ''' Removes the row at the current cell's row index. With no current cell the index is -1,
    ''' RemoveAt throws, and the exception is swallowed, so nothing is removed.
    ''' </summary>
    Private Sub btnDeleteCatPrinterSetting_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteCatPrinterSetting.Click
        Try
            dgwCategory.Rows.RemoveAt(dgwCategory.CurrentCellAddress.Y)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The detail option can be changed only while the summary option is checked. Unchecking the
    ''' summary disables the detail box but leaves its checked state as it is.
    ''' </summary>
    Private Sub chkPrintJobSumm_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPrintJobSumm.CheckedChanged
        If chkPrintJobSumm.Checked = True Then
            chkPrintJobDtl.Enabled = True
        Else
            chkPrintJobDtl.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same dependency for the appointment summary and detail options.
    ''' </summary>
    Private Sub chkPrintAppSumm_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPrintAppSumm.CheckedChanged
        If chkPrintAppSumm.Checked = True Then
            chkPrintAppDtl.Enabled = True
        Else
            chkPrintAppDtl.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Any change of category selection drops Update mode. This includes the change made while
    ''' loading a clicked row.
    ''' </summary>
    Private Sub cboCategory_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        btnAddCatPrinterSetting.Text = "Add"
    End Sub

    ''' <summary>
    ''' A header click gives RowIndex -1 and is ignored.
    ''' </summary>
    Private Sub dgwCategory_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgwCategory.CellMouseClick

        If e.RowIndex < 0 Then Exit Sub

        ' Setting SelectedValue raises SelectedIndexChanged, which sets the caption to "Add". The
        ' caption is set to "Update" only after that, so the order of these lines matters. Cell 0
        ' is the category id and cell 2 the printer label.
        cboCategory.SelectedValue = dgwCategory.Rows(e.RowIndex).Cells(0).Value
        cboPrinterList.Text = dgwCategory.Rows(e.RowIndex).Cells(2).Value
        btnAddCatPrinterSetting.Text = "Update"

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the shared fields. Each field is a comma-separated list of category
    ''' ids for one printer label. Each id is given to cboCategory as SelectedValue so that its Text
    ''' yields the category name for the row. For example, varCategoryToItemPrinter "3,7" adds two
    ''' rows, each holding the id, the category's display name and "Item Printer". Rows are added
    ''' once per id, so the same id under two labels appears twice.
    ''' </summary>
    Private Sub frmPosSetting_Shown(sender As Object, e As System.EventArgs)

        If WELSALIXAdmin3x.varCategoryToReceiptPrinter <> "" Then
            Dim SplPrinterType() As String = Split(WELSALIXAdmin3x.varCategoryToReceiptPrinter, ",") 'split receipt printer setting
            For Each ln1 As String In SplPrinterType
                cboCategory.SelectedValue = ln1
                ' The 80mm receipt list and the A4 receipt list get separate labels, so the two
                ' receipt sizes stay distinguishable in the grid.
                cboPrinterList.Text = "Receipt Printer 80mm"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 <> "" Then
            Dim SplPrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryToReceiptPrinterA4, ",") 'split receipt printer setting
            For Each ln1 As String In SplPrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "Receipt Printer A4"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryToItemPrinter <> "" Then
            Dim SplPrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryToItemPrinter, ",") 'split printer setting
            For Each ln1 As String In SplPrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "Item Printer"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryTo2ndItemPrinter <> "" Then
            Dim SplPrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryTo2ndItemPrinter, ",") 'split printer setting
            For Each ln1 As String In SplPrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "2nd Item Printer"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryToBarcodePrinter <> "" Then
            Dim SplBarcodePrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryToBarcodePrinter, ",") 'split barcode printer setting
            For Each ln1 As String In SplBarcodePrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "Barcode Printer"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryToReportPrinter <> "" Then
            Dim SplReportPrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryToReportPrinter, ",") 'split report printer setting
            For Each ln1 As String In SplReportPrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "Report Printer"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryTo3rdItemPrinter <> "" Then
            Dim Spl3rdItemPrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryTo3rdItemPrinter, ",") 'split item printer setting
            For Each ln1 As String In Spl3rdItemPrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "3rd Item Printer"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryTo4thItemPrinter <> "" Then
            Dim Spl4thItemPrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryTo4thItemPrinter, ",") 'split item printer setting
            For Each ln1 As String In Spl4thItemPrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "4th Item Printer"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryTo5thItemPrinter <> "" Then
            Dim Spl5thItemPrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryTo5thItemPrinter, ",") 'split item printer setting
            For Each ln1 As String In Spl5thItemPrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "5th Item Printer"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If

        If WELSALIXAdmin3x.varCategoryTo6thItemPrinter <> "" Then
            Dim Spl6thItemPrinterNo() As String = Split(WELSALIXAdmin3x.varCategoryTo6thItemPrinter, ",") 'split item printer setting
            For Each ln1 As String In Spl6thItemPrinterNo
                cboCategory.SelectedValue = ln1
                cboPrinterList.Text = "6th Item Printer"
                Dim newrow1() As String = New String() {cboCategory.SelectedValue, cboCategory.Text, cboPrinterList.Text}
                dgwCategory.Rows.Add(newrow1)
            Next
        End If


        ' Leaves the category selection cleared and the printer box preset to "Receipt Printer"
        ' for the next manual add.
        cboCategory.SelectedIndex = -1
        cboPrinterList.Text = "Receipt Printer"

    End Sub

#End Region

#Region "Currency Related"

    Private Sub btnCurrency_Click(sender As System.Object, e As System.EventArgs) Handles btnCurrency.Click
        ' Opens the currency form modally through its default instance. Control returns here only
        ' after it closes.
        frmCurrency.ShowDialog()
    End Sub

#End Region

#Region "CarDock Related Function"

    ''' <summary>
    ''' Same summary and detail dependency as the job and appointment options, for car dock
    ''' printing.
    ''' </summary>
    Private Sub chkPrintCarSumm_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPrintCarSumm.CheckedChanged
        If chkPrintCarSumm.Checked = True Then
            chkPrintCarDtl.Enabled = True
        Else
            chkPrintCarDtl.Enabled = False
        End If
    End Sub

#End Region

#Region "Rewards Subs Function"

    ''' <summary>
    ''' Copies the rewards and auto-discount settings from WELSALIXAdmin3x into the controls.
    ''' SetRewardsSetting is the reverse, so a field added here needs its pair there.
    ''' </summary>
    Private Sub loadRewardsSetting()

        ' These controls read the values directly, with no conversion or checks of their own.
        chkPartialRedemption.Checked = WELSALIXAdmin3x.varPartialRedemption
        chkSetRedeemExpiry.Checked = WELSALIXAdmin3x.varSetRedeemExpiry
        ' NumericUpDown throws ArgumentOutOfRangeException if the stored value lies outside the
        ' control's Minimum and Maximum. A stored value therefore has to fit the control's range.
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
        ' The three condition spinners have the same range rule. A buy-from or buy-to value
        ' outside the control limits stops the load at that line.
        nuAutoDiscCondBuyFr.Value = WELSALIXAdmin3x.varAutoDiscCondBuyFr
        nuAutoDiscCondBuyTo.Value = WELSALIXAdmin3x.varAutoDiscCondBuyTo
        nuAutoDiscCondDisc.Value = WELSALIXAdmin3x.varAutoDiscCondDisc
        cboAutoDiscCondType.Text = WELSALIXAdmin3x.varAutoDiscCondType
        cboAutoDiscCondItemCode.Text = WELSALIXAdmin3x.varAutoDiscCondItemCode

        ' True selects the "all items follow" radio button and False selects "only one item".
        ' Because the two share a group, checking one clears the other.
        If WELSALIXAdmin3x.varMinimumQtyCond = True Then
            rdoAllItemsFollow.Checked = True
        Else
            rdoOnlyOneItem.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Writes the rewards and auto-discount controls back into WELSALIXAdmin3x, field for field
    ''' against loadRewardsSetting.
    ''' </summary>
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

        WELSALIXAdmin3x.varAutoDiscCondBuyFr = nuAutoDiscCondBuyFr.Value
        WELSALIXAdmin3x.varAutoDiscCondBuyTo = nuAutoDiscCondBuyTo.Value
        WELSALIXAdmin3x.varAutoDiscCondDisc = nuAutoDiscCondDisc.Value
        WELSALIXAdmin3x.varAutoDiscCondType = cboAutoDiscCondType.Text
        WELSALIXAdmin3x.varAutoDiscCondItemCode = cboAutoDiscCondItemCode.Text

        ' Holds the value saved to varMinimumQtyCond. "All items follow" gives True, and "only one
        ' item" or neither checked gives False. This matches the mapping in loadRewardsSetting, so
        ' a load followed by a save keeps the value.
        Dim varAutoDiscCondOnlyOneItem As Boolean = True
        If rdoAllItemsFollow.Checked = True Then
            varAutoDiscCondOnlyOneItem = True
        ElseIf rdoOnlyOneItem.Checked = True Then
            varAutoDiscCondOnlyOneItem = False
        Else
            varAutoDiscCondOnlyOneItem = False
        End If

        WELSALIXAdmin3x.varMinimumQtyCond = varAutoDiscCondOnlyOneItem

    End Sub

#End Region

    ''' <summary>
    ''' Copies POS layout and button options from WELSALIXAdmin3x into the controls. SetPOSSetting
    ''' is its reverse.
    ''' </summary>
    Private Sub loadPOSSetting()

        ' Only the exact value "List" selects the list layout. Any other value, including an empty
        ' one, shows buttons.
        If WELSALIXAdmin3x.varInterface = "List" Then
            rdoList.Checked = True
            rdoButtons.Checked = False
        Else
            rdoButtons.Checked = True
            rdoList.Checked = False
        End If

        If WELSALIXAdmin3x.varButtonImage = True Then
            chkBtnImage.Checked = True
        Else
            chkBtnImage.Checked = False
        End If

        nuRoundUp.Value = WELSALIXAdmin3x.varRoundUp

        ' These three button options are stored as the strings "True" and "False". The comparison
        ' is exact, so any other spelling loads as unchecked.
        If WELSALIXAdmin3x.varButtonOrder = "True" Then
            chkOderBtn.Checked = True
        Else
            chkOderBtn.Checked = False
        End If

        If WELSALIXAdmin3x.varButtonOther = "True" Then
            chkBtnOther.Checked = True
        Else
            chkBtnOther.Checked = False
        End If

        If WELSALIXAdmin3x.varButtonCash = "True" Then
            chkCashBtn.Checked = True
        Else
            chkCashBtn.Checked = False
        End If

        chkDisableNewOrder.Checked = WELSALIXAdmin3x.varDisableNewOrder

        chkCustomerPriceHistory.Checked = WELSALIXAdmin3x.varCustomerPriceHistory

        chkAllowDeleteSetItems.Checked = WELSALIXAdmin3x.varAllowDeleteSetItems

        chkHideAllCategories.Checked = WELSALIXAdmin3x.varHideAllCategories

    End Sub

    ''' <summary>
    ''' Writes the POS controls back to WELSALIXAdmin3x. The string flags use the same "True" and
    ''' "False" spellings that loadPOSSetting tests for.
    ''' </summary>
    Private Sub SetPOSSetting()

        ' If neither layout radio button is checked, varInterface keeps its previous value.
        If rdoButtons.Checked = True Then
            WELSALIXAdmin3x.varInterface = "Button"
        ElseIf rdoList.Checked = True Then
            WELSALIXAdmin3x.varInterface = "List"
        End If

        WELSALIXAdmin3x.varButtonImage = chkBtnImage.Checked

        ' The NumericUpDown value is written without conversion.
        WELSALIXAdmin3x.varRoundUp = nuRoundUp.Value

        If chkOderBtn.Checked = True Then
            WELSALIXAdmin3x.varButtonOrder = "True"
        Else
            WELSALIXAdmin3x.varButtonOrder = "False"
        End If

        If chkBtnOther.Checked = True Then
            WELSALIXAdmin3x.varButtonOther = "True"
        Else
            WELSALIXAdmin3x.varButtonOther = "False"
        End If

        If chkCashBtn.Checked = True Then
            WELSALIXAdmin3x.varButtonCash = "True"
        Else
            WELSALIXAdmin3x.varButtonCash = "False"
        End If

        WELSALIXAdmin3x.varDisableNewOrder = chkDisableNewOrder.Checked

        WELSALIXAdmin3x.varCustomerPriceHistory = chkCustomerPriceHistory.Checked

        WELSALIXAdmin3x.varAllowDeleteSetItems = chkAllowDeleteSetItems.Checked

        WELSALIXAdmin3x.varHideAllCategories = chkHideAllCategories.Checked

    End Sub

#Region "Printer Related Functions"

    ''' <summary>
    ''' Same printer pattern as above, stored in prt13.vxd for the order sticker printer.
    ''' </summary>
    Private Sub btnOrderStickerPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btnOrderStickerPrinter.Click
        PrinterDlg.ShowDialog()
        Dim ioStream As FileStream = New FileStream(SettingLoc & "\prt13.vxd", FileMode.OpenOrCreate)
        Dim biFormatter As BinaryFormatter = New BinaryFormatter
        biFormatter.Serialize(ioStream, PrinterDlg.PrinterSettings.Clone())
        ioStream.Close()
        txtOrderStickerPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

#End Region

#Region "POS Function Setup"

    ''' <summary>
    ''' Opens the compulsory POS fields form modally.
    ''' </summary>
    Private Sub btnPosCompulsory_Click(sender As System.Object, e As System.EventArgs) Handles btnPosCompulsory.Click
        frmPosCompulsory.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the additional printers form modally.
    ''' </summary>
    Private Sub btnMorePrinters_Click(sender As System.Object, e As System.EventArgs) Handles btnMorePrinters.Click
        frmMorePrinters.ShowDialog()
    End Sub

#End Region

#Region "company Info"

    ''' <summary>
    ''' Fills the company fields from the companyinfo row for the current company id. It then fills
    ''' the branch fields from the current admin's entry in dicAdminAll.
    ''' </summary>
    Private Sub LoadCompanyInfo()

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select * from companyinfo where companyid = @companyid"
        ' A null company id is sent as an empty string, so the parameter always has a value. It
        ' then matches no row unless a company has an empty id.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim dr1 As SqlDataReader = cmd.ExecuteReader
        ' Only the first matching row is read. With no match the company fields keep their
        ' previous text.
        If dr1.Read = True Then
            txtCompName.Text = dr1.Item("companyname").ToString
            txtCompAddr1.Text = dr1.Item("companyadd").ToString
            txtCompAddr2.Text = dr1.Item("companyadd2").ToString
            txtCompPostcode.Text = dr1.Item("companypostcode").ToString
            txtCompFax.Text = dr1.Item("companyfax").ToString
            ' The country column holds an id. populateCompCountry reloads the country list and
            ' selects that id in the combo box.
            populateCompCountry(dr1.Item("companycountry").ToString)
            txtCompTelephone.Text = dr1.Item("companyphone").ToString
            txtCompEmail.Text = dr1.Item("companyemail").ToString
            txtCompCity.Text = dr1.Item("companycity").ToString
            txtCompState.Text = dr1.Item("companystate").ToString
        End If
        cmd.Connection.Close()

        '=== Branch Info ==============================================================================

        Dim usercode As String = WELSALIXAdmin3x_local.getUserCode_Table(WELSALIX3x.currentAdminUUID)
        ' The admin entry is one semicolon-separated string, looked up by the user code of the
        ' current admin. A missing user code throws KeyNotFoundException.
        Dim keydata As String() = Split(CType(WELSALIX3x.dicAdminAll, Dictionary(Of String, Object))(usercode).ToString, ";")

        ' The fields are read by fixed position: 3 name, 8 and 9 address, 10 city, 11 state, 12
        ' postcode, 13 country id, 14 phone, 15 fax, 21 email. The record must have at least 22
        ' fields, or indexing throws IndexOutOfRangeException.
        txtBranchName.Text = keydata(3)
        txtBranchAddr1.Text = keydata(8)
        txtBranchAddr2.Text = keydata(9)
        txtBranchPostcode.Text = keydata(12)
        txtBranchFax.Text = keydata(15)
        populateBranchCountry(keydata(13).ToString)
        txtBranchTelephone.Text = keydata(14)
        txtBranchEmail.Text = keydata(21)
        txtBranchCity.Text = keydata(10)
        txtBranchState.Text = keydata(11)

    End Sub

    ''' <summary>
    ''' Queries all countries sorted by name, binds them to the company country combo box, and
    ''' selects the given id. The list is queried again on every call.
    ''' </summary>
    Private Sub populateCompCountry(ByVal country_id As Object)
        Dim clsdt As New DataTable
        Dim str As String
        str = ""
        str = "select country_id, country_name from country order by country_name ASC;"
        Dim adp As SqlDataAdapter
        adp = getAdp(str)
        adp.Fill(clsdt)

        ' Adds two extra columns to the bound table. The display and value members do not use
        ' them.
        clsdt.Columns.Add("", GetType(String))
        clsdt.Columns.Add("", GetType(String))
        ' DataSource, DisplayMember and ValueMember are set before SelectedValue, so the id can be
        ' matched against the country_id column.
        cboCompCountry.DataSource = clsdt
        cboCompCountry.DisplayMember = "country_name"
        cboCompCountry.ValueMember = "country_id"
        cboCompCountry.SelectedValue = country_id
        cboCompCountry.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Does the same as populateCompCountry, but binds to the branch country combo box.
    ''' </summary>
    Private Sub populateBranchCountry(ByVal country_id As Object)
        Dim clsdt As New DataTable
        Dim str As String
        str = ""
        str = "select country_id, country_name from country order by country_name ASC;"
        Dim adp As SqlDataAdapter
        adp = getAdp(str)
        adp.Fill(clsdt)

        clsdt.Columns.Add("", GetType(String))
        clsdt.Columns.Add("", GetType(String))
        cboBranchCountry.DataSource = clsdt
        cboBranchCountry.DisplayMember = "country_name"
        cboBranchCountry.ValueMember = "country_id"
        cboBranchCountry.SelectedValue = country_id
        cboBranchCountry.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

#End Region

End Class
