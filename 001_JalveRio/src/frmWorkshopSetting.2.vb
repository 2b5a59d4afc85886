' Moves printing, receipt and discount settings between this form's controls and the shared
' WELSALIXAdmin3x object, in both directions. Load routines copy stored values into radio buttons,
' checkboxes and spinners, and the matching Set routines copy them back. The category grid pairs
' each category uuid with a printer label, and SetPrinterSetting turns those rows into one
' comma-joined uuid list per label. Printer choices are kept apart from that object: each
' selection button serializes the chosen PrinterSettings with BinaryFormatter into a numbered
' prtN.vxd file under SettingLoc. LoadPrinterSetting fills a printer name box only when the
' matching file exists.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports ixlavel
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Partial Public Class frmWorkshopSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the five discount spinners and the five dollar spinners into the shared
    ''' WELSALIXAdmin3x settings object. Nothing is written to disk here.
    ''' </summary>
    Private Sub SetDiscountPaymentSetting()
        With WELSALIXAdmin3x
            .varDiscBtn5 = nuDisc5.Value
            .varDiscBtn10 = nuDisc10.Value
            .varDiscBtn20 = nuDisc20.Value
            .varDiscBtn25 = nuDisc25.Value
            .varDiscBtn50 = nuDisc50.Value

            .varDollarBtn1 = nuD1.Value
            .varDollarBtn5 = nuD5.Value
            .varDollarBtn10 = nuD10.Value
            .varDollarBtn20 = nuD20.Value
            .varDollarBtn50 = nuD50.Value
        End With
    End Sub

    ''' <summary>
    ''' The load steps fill the controls from WELSALIXAdmin3x. The category grid is then rebuilt
    ''' from scratch, so it always opens with no rows.
    ''' </summary>
    Private Sub frmPosSetting_Load(sender As System.Object, e As System.EventArgs)
        ' TopMost is applied before the loaders run, so the form takes the stored stacking
        ' behaviour from the start.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        loadPOSSetting()
        loadDiscountPaymentSetting()
        loadAlertSetting()
        LoadReceiptSetting()
        loadRewardsSetting()
        LoadPrinterSetting()

        LoadCompanyInfo()
        populateCategory()
        ' Columns are cleared as well as rows, so repeated loads do not stack duplicate columns.
        ' The columns are then added in a fixed order because SetPrinterSetting reads cells by
        ' index: 0 holds the uuid and 2 holds the printer label.
        dgwCategory.Columns.Clear()
        dgwCategory.Rows.Clear()

        ' The uuid column is hidden from the user, but SetPrinterSetting reads it to build the
        ' stored category lists.
        dgwCategory.Columns.Add("categoryuuid", "categoryuuid")
        dgwCategory.Columns(0).Width = 40
        dgwCategory.Columns(0).ReadOnly = True
        dgwCategory.Columns(0).Visible = False

        dgwCategory.Columns.Add("Category", "Category")
        dgwCategory.Columns(1).Width = 100
        dgwCategory.Columns(1).ReadOnly = True
        dgwCategory.Columns(1).Visible = True

        dgwCategory.Columns.Add("Printer", "Printer")
        dgwCategory.Columns(2).Width = 140
        dgwCategory.Columns(2).ReadOnly = True
        dgwCategory.Columns(2).Visible = True

    End Sub

    Private Sub cboLayoutTheme_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboLayoutTheme.SelectedIndexChanged
        ' Only "Hair Salon" gives "Seat". Every other theme text, including "Restaurant" and an
        ' empty selection, gives "Tbl/Order".
        If cboLayoutTheme.Text = "Restaurant" Then
            txtThemePreferredName.Text = "Tbl/Order"
        ElseIf cboLayoutTheme.Text = "Hair Salon" Then
            txtThemePreferredName.Text = "Seat"
        Else : txtThemePreferredName.Text = "Tbl/Order"
        End If
    End Sub

    Private Sub btnChgBtnLabel_Click(sender As System.Object, e As System.EventArgs) Handles btnChgBtnLabel.Click
        ' The dialog is modal, so this form waits until the button label dialog is closed.
        frmButtonsLabel.ShowDialog()
    End Sub


    Private Sub LoadReceiptSetting()
        ' The receipt type is matched as an exact string. If the stored value is none of
        ' "Printer", "SMS" or "Both", no radio button is changed and the designer state remains.
        If WELSALIXAdmin3x.varPrintReceiptType = "Printer" Then
            rdoPrinterBtn.Checked = True
            rdoSmsBtn.Checked = False
            rdoPrinterSMSBoth.Checked = False

        ElseIf WELSALIXAdmin3x.varPrintReceiptType = "SMS" Then
            rdoPrinterBtn.Checked = False
            rdoSmsBtn.Checked = True
            rdoPrinterSMSBoth.Checked = False
        ElseIf WELSALIXAdmin3x.varPrintReceiptType = "Both" Then
            rdoPrinterBtn.Checked = False
            rdoSmsBtn.Checked = False
            rdoPrinterSMSBoth.Checked = True
        End If


        ' The dtlGroup value is treated as two-state here: any value other than group selects the
        ' single-item radio.
        If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.group Then
            rdoGroupSameItem.Checked = True
        Else
            rdoGroupSingleItem.Checked = True
        End If

        ' Both radios are set explicitly, so the pair always reflects the stored flag, whatever
        ' state the designer left.
        If WELSALIXAdmin3x.varPrintAfterSplit = True Then
            rdoPrintAfterSplit.Checked = True
            rdoNoPrintAfterSplit.Checked = False
        Else
            rdoPrintAfterSplit.Checked = False
            rdoNoPrintAfterSplit.Checked = True
        End If

        ' The two price radios are set from two separate stored flags rather than from one value.
        rdoDtlPriceBeforeDisc.Checked = WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc
        rdoDtlPriceAfterDisc.Checked = WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc
        chkAttachPaid.Checked = WELSALIXAdmin3x.varAttachPaid

    End Sub

    Private Sub SetReceiptSetting()
        ' If no receipt radio is checked, varPrintReceiptType keeps its earlier value.
        If rdoPrinterBtn.Checked = True Then
            WELSALIXAdmin3x.varPrintReceiptType = "Printer"
        ElseIf rdoSmsBtn.Checked = True Then
            WELSALIXAdmin3x.varPrintReceiptType = "SMS"
        ElseIf rdoPrinterSMSBoth.Checked = True Then
            WELSALIXAdmin3x.varPrintReceiptType = "Both"
        End If

        WELSALIXAdmin3x.varPrintAfterSplit = rdoPrintAfterSplit.Checked
        WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = rdoDtlPriceBeforeDisc.Checked
        WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = rdoDtlPriceAfterDisc.Checked
        WELSALIXAdmin3x.varAttachPaid = chkAttachPaid.Checked

        ' The enum is two-state here as well: unless rdoGroupSameItem is checked, one is stored.
        ' This mirrors the read in LoadReceiptSetting.
        Dim grp As clsAdmin3x.dtlGroup
        If rdoGroupSameItem.Checked = True Then
            grp = clsAdmin3x.dtlGroup.group
        Else
            grp = clsAdmin3x.dtlGroup.one
        End If
        WELSALIXAdmin3x.varDtlGroup = grp

    End Sub

    Private Sub btnReceiptImage_Click(sender As System.Object, e As System.EventArgs)
        ' FileName is set to a wildcard, so the dialog opens with only .jpg files listed.
        OpenFileDlg.FileName = "*.jpg"
        OpenFileDlg.Filter = "jpg (*.jpg)|*.jpg"
        If OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Two logos come from one chosen file. A copy resized by img_dll.resizePhoto is saved
            ' as receiptLogo.jpg, and the unmodified original is copied to receiptLogoA4.jpg.
            Dim img = img_dll.resizePhoto(Image.FromFile(OpenFileDlg.FileName), 200)
            ' File.Delete does nothing when the file is missing.
            System.IO.File.Delete(My.Settings.fileLoc & "\receiptLogo.jpg")
            img.Save(My.Settings.fileLoc & "\receiptLogo.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

            ' The delete is needed before File.Copy, because File.Copy without its overwrite flag
            ' throws when the target already exists.
            System.IO.File.Delete(My.Settings.fileLoc & "\receiptLogoA4.jpg")
            System.IO.File.Copy(OpenFileDlg.FileName, My.Settings.fileLoc & "\receiptLogoA4.jpg")
        End If
    End Sub


    Private Sub LoadPrinterSetting()
        ' Each prtN.vxd file belongs to one printer role, and the numbers do not follow the order
        ' on the form. prt12 is the A4 receipt printer, prt13 the order sticker printer, and prt6
        ' to prt9 are the 3rd to 6th item printers. When a file is absent, the text box keeps its
        ' current text.
        If IO.File.Exists(SettingLoc & "\prt1.vxd") Then txtinvoiceprinter.Text = WELSALIXAdmin3x.getReceiptPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt2.vxd") Then txtitemprinter.Text = WELSALIXAdmin3x.getItemPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt3.vxd") Then txt2ndItemPrinter.Text = WELSALIXAdmin3x.get2ndItemPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt4.vxd") Then txtBarcodePrinter.Text = WELSALIXAdmin3x.getBarCodePrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt5.vxd") Then txtReportPrinter.Text = WELSALIXAdmin3x.getReportPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt6.vxd") Then txt3rdItemPrinter.Text = WELSALIXAdmin3x.get3rdItemPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt7.vxd") Then txt4thItemPrinter.Text = WELSALIXAdmin3x.get4thItemPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt8.vxd") Then txt5thItemPrinter.Text = WELSALIXAdmin3x.get5thItemPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt9.vxd") Then txt6thItemPrinter.Text = WELSALIXAdmin3x.get6thItemPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt10.vxd") Then txtJobSheetPrinter.Text = WELSALIXAdmin3x.getJobSheetPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt11.vxd") Then txtQueueNoPrinter.Text = WELSALIXAdmin3x.getQueueNoPrinter.PrinterName
        If IO.File.Exists(SettingLoc & "\prt12.vxd") Then txtInvoicePrinterA4.Text = WELSALIXAdmin3x.getReceiptPrinterA4.PrinterName
        If IO.File.Exists(SettingLoc & "\prt13.vxd") Then txtOrderStickerPrinter.Text = WELSALIXAdmin3x.getOrderStickerPrinter.PrinterName

        ' Val turns the stored value into a number, and text that is not numeric gives 0.
        ' NumericUpDown.Value throws ArgumentOutOfRangeException when the result lies outside the
        ' spinner's Minimum and Maximum.
        numInvoiceCopy.Value = Val(WELSALIXAdmin3x.varReceiptCopy)
        numInvoiceCopyA4.Value = Val(WELSALIXAdmin3x.varReceiptCopyA4)
        numItemCopy.Value = Val(WELSALIXAdmin3x.varItemCopy)
        num2ndItemCopy.Value = Val(WELSALIXAdmin3x.var2ndItemCopy)
        num3rdItemCopy.Value = Val(WELSALIXAdmin3x.var3rdItemCopy)
        num4thItemCopy.Value = Val(WELSALIXAdmin3x.var4thItemCopy)
        num5thItemCopy.Value = Val(WELSALIXAdmin3x.var5thItemCopy)
        num6thItemCopy.Value = Val(WELSALIXAdmin3x.var6thItemCopy)

        numOrderStickerCopy.Value = Val(WELSALIXAdmin3x.varOrderStickerCopy)
        cboBarcodeFormat.Text = WELSALIXAdmin3x.varBarcodeFormat

        chkPrintJobSumm.Checked = WELSALIXAdmin3x.varPrintJobSumm
        chkPrintJobDtl.Checked = WELSALIXAdmin3x.varPrintJobDtl
        chkPrintAppSumm.Checked = WELSALIXAdmin3x.varPrintAppSumm
        chkPrintAppDtl.Checked = WELSALIXAdmin3x.varPrintAppDtl
        chkPrintCarSumm.Checked = WELSALIXAdmin3x.varPrintCarSumm
        chkPrintCarDtl.Checked = WELSALIXAdmin3x.varPrintCarDtl

        ' Each detail checkbox is enabled only while its summary checkbox is checked. The detail's
        ' checked state is still loaded from storage even when it ends up disabled.
        If chkPrintJobSumm.Checked = True Then
            chkPrintJobDtl.Enabled = True
        Else
            chkPrintJobDtl.Enabled = False
        End If

        If chkPrintAppSumm.Checked = True Then
            chkPrintAppDtl.Enabled = True
        Else
            chkPrintAppDtl.Enabled = False
        End If

        If chkPrintCarSumm.Checked = True Then
            chkPrintCarDtl.Enabled = True
        Else
            chkPrintCarDtl.Enabled = False
        End If


        numCategoryPrintCopy.Value = WELSALIXAdmin3x.varCategoryPrintCopy

        chkNoSubCat.Checked = WELSALIXAdmin3x.varReportNoSubCat
        If WELSALIXAdmin3x.varPrintOrder Then chkOrderPrint.Checked = True Else chkOrderPrint.Checked = False

        chkrcptBarcode.Checked = WELSALIXAdmin3x.varEnableReceiptBarcode

        chkPrintItemSeparately.Checked = WELSALIXAdmin3x.varPrintItemSeparately
        chkPrintItemSeparatelyOrder.Checked = WELSALIXAdmin3x.varPrintItemSeparatelyOrder
        chkPrintRecent.Checked = WELSALIXAdmin3x.varPrintRecent

        chkItemBarcode.Checked = WELSALIXAdmin3x.varItemBarcode
        chkSeparateEachItem.Checked = WELSALIXAdmin3x.varSeparateEachItem
        chkCutCategory.Checked = WELSALIXAdmin3x.varCutItemCategory
        chkPrintKitchenAfterVoid.Checked = WELSALIXAdmin3x.varPrintKitchenAfterVoid

        nuFontSize.Value = WELSALIXAdmin3x.varPrinterFontSize
        nuStatFontSize.Value = WELSALIXAdmin3x.varStatFontSize
        nuRoundFontSize.Value = WELSALIXAdmin3x.varRoundFontSize
        nuChangeFontSize.Value = WELSALIXAdmin3x.varChangeFontSize
        nuNettFontSize.Value = WELSALIXAdmin3x.varNettFontSize
        nuTenderedFontSize.Value = WELSALIXAdmin3x.varTenderedFontSize
        nuInvoiceNoSize.Value = WELSALIXAdmin3x.varReceiptNoSize
        nuItemFontSize.Value = WELSALIXAdmin3x.varItemFontSize
        chkFullItemPrint.Checked = WELSALIXAdmin3x.varFullItemPrint
        chkPrintOrderSticker.Checked = WELSALIXAdmin3x.varPrintOrderSticker
        chkPrintLockerSeparately.Checked = WELSALIXAdmin3x.varPrintLockerSeparately
        ' This must run after chkPrintRecent is loaded, because it overrides that value. In
        ' grouped mode, print-recent is forced off and locked. This code sets Enabled only in that
        ' case.
        If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.group Then
            chkPrintRecent.Checked = False
            chkPrintRecent.Enabled = False
        End If
    End Sub

    Private Sub SetPrinterSetting()
        ' The copy counts go back to the same fields LoadPrinterSetting reads them from, in the
        ' same order of printer roles.
        WELSALIXAdmin3x.varReceiptCopy = numInvoiceCopy.Text
        WELSALIXAdmin3x.varReceiptCopyA4 = numInvoiceCopyA4.Value
        WELSALIXAdmin3x.varItemCopy = numItemCopy.Value
        WELSALIXAdmin3x.var2ndItemCopy = num2ndItemCopy.Value
        WELSALIXAdmin3x.var3rdItemCopy = num3rdItemCopy.Value
        WELSALIXAdmin3x.var4thItemCopy = num4thItemCopy.Value
        WELSALIXAdmin3x.var5thItemCopy = num5thItemCopy.Value
        WELSALIXAdmin3x.var6thItemCopy = num6thItemCopy.Value

        WELSALIXAdmin3x.varOrderStickerCopy = numOrderStickerCopy.Value
        WELSALIXAdmin3x.varBarcodeFormat = cboBarcodeFormat.Text

        WELSALIXAdmin3x.varPrintJobSumm = chkPrintJobSumm.Checked
        WELSALIXAdmin3x.varPrintJobDtl = chkPrintJobDtl.Checked
        WELSALIXAdmin3x.varPrintAppSumm = chkPrintAppSumm.Checked
        WELSALIXAdmin3x.varPrintAppDtl = chkPrintAppDtl.Checked
        WELSALIXAdmin3x.varPrintCarSumm = chkPrintCarSumm.Checked
        WELSALIXAdmin3x.varPrintCarDtl = chkPrintCarDtl.Checked

        WELSALIXAdmin3x.varCategoryPrintCopy = numCategoryPrintCopy.Value
        WELSALIXAdmin3x.varReportNoSubCat = chkNoSubCat.Checked
        WELSALIXAdmin3x.varPrintOrder = chkOrderPrint.Checked
        WELSALIXAdmin3x.varEnableReceiptBarcode = chkrcptBarcode.Checked

        WELSALIXAdmin3x.varPrintItemSeparately = chkPrintItemSeparately.Checked
        WELSALIXAdmin3x.varPrintItemSeparatelyOrder = chkPrintItemSeparatelyOrder.Checked
        WELSALIXAdmin3x.varPrintRecent = chkPrintRecent.Checked

        WELSALIXAdmin3x.varItemBarcode = chkItemBarcode.Checked
        WELSALIXAdmin3x.varSeparateEachItem = chkSeparateEachItem.Checked
        WELSALIXAdmin3x.varCutItemCategory = chkCutCategory.Checked
        WELSALIXAdmin3x.varPrintKitchenAfterVoid = chkPrintKitchenAfterVoid.Checked


        ' There is one accumulator per printer label, and each starts empty. An empty string is
        ' how "no rows yet" is detected below, so that no leading comma is written.
        Dim invoice As String = ""
        Dim invoiceA4 As String = ""
        Dim item As String = ""
        Dim item2nd As String = ""
        Dim barcode As String = ""
        Dim report As String = ""

        Dim item3rd As String = ""
        Dim item4th As String = ""
        Dim item5th As String = ""
        Dim item6th As String = ""

        ' Each row's column 2 label is compared exactly against fixed strings, and rows with any
        ' other label are skipped. For example, rows (A, "Item Printer"), (B, "Report Printer")
        ' and (C, "Item Printer") give item = "A,C" and report = "B", and the other lists stay "".
        ' Cells 0 and 2 of every row must hold values, since ToString is called on them.
        For j As Integer = 0 To dgwCategory.RowCount - 1

            If dgwCategory.Item(2, j).Value.ToString = "Receipt Printer 80mm" Then
                If invoice = "" Then
                    invoice = dgwCategory.Item(0, j).Value.ToString
                Else
                    invoice = invoice & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            ElseIf dgwCategory.Item(2, j).Value.ToString = "Receipt Printer A4" Then
                If invoiceA4 = "" Then
                    invoiceA4 = dgwCategory.Item(0, j).Value.ToString
                Else
                    invoiceA4 = invoiceA4 & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            ElseIf dgwCategory.Item(2, j).Value.ToString = "Item Printer" Then
                If item = "" Then
                    item = dgwCategory.Item(0, j).Value.ToString
                Else
                    item = item & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            ElseIf dgwCategory.Item(2, j).Value.ToString = "2nd Item Printer" Then
                If item2nd = "" Then
                    item2nd = dgwCategory.Item(0, j).Value.ToString
                Else
                    item2nd = item2nd & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            ElseIf dgwCategory.Item(2, j).Value.ToString = "Barcode Printer" Then
                If barcode = "" Then
                    barcode = dgwCategory.Item(0, j).Value.ToString
                Else
                    barcode = barcode & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            ElseIf dgwCategory.Item(2, j).Value.ToString = "Report Printer" Then
                If report = "" Then
                    report = dgwCategory.Item(0, j).Value.ToString
                Else
                    report = report & "," & dgwCategory.Item(0, j).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, j).Value.ToString = "3rd Item Printer" Then
                If item3rd = "" Then
                    item3rd = dgwCategory.Item(0, j).Value.ToString
                Else
                    item3rd = item3rd & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            ElseIf dgwCategory.Item(2, j).Value.ToString = "4th Item Printer" Then
                If item4th = "" Then
                    item4th = dgwCategory.Item(0, j).Value.ToString
                Else
                    item4th = item4th & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            ElseIf dgwCategory.Item(2, j).Value.ToString = "5th Item Printer" Then
                If item5th = "" Then
                    item5th = dgwCategory.Item(0, j).Value.ToString
                Else
                    item5th = item5th & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            ElseIf dgwCategory.Item(2, j).Value.ToString = "6th Item Printer" Then
                If item6th = "" Then
                    item6th = dgwCategory.Item(0, j).Value.ToString
                Else
                    item6th = item6th & "," & dgwCategory.Item(0, j).Value.ToString
                End If

            End If

        Next j

        ' All ten lists are written, including empty ones, so a label with no rows clears the list
        ' stored for it earlier.
        WELSALIXAdmin3x.varCategoryToReceiptPrinter = invoice
        WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 = invoiceA4
        WELSALIXAdmin3x.varCategoryToItemPrinter = item
        WELSALIXAdmin3x.varCategoryTo2ndItemPrinter = item2nd
        WELSALIXAdmin3x.varCategoryToBarcodePrinter = barcode
        WELSALIXAdmin3x.varCategoryToReportPrinter = report
        WELSALIXAdmin3x.varCategoryTo3rdItemPrinter = item3rd
        WELSALIXAdmin3x.varCategoryTo4thItemPrinter = item4th
        WELSALIXAdmin3x.varCategoryTo5thItemPrinter = item5th
        WELSALIXAdmin3x.varCategoryTo6thItemPrinter = item6th

        ' The font sizes are copied straight from their spinners, matching the fields
        ' LoadPrinterSetting fills them from.
        WELSALIXAdmin3x.varPrinterFontSize = nuFontSize.Value
        WELSALIXAdmin3x.varStatFontSize = nuStatFontSize.Value

        WELSALIXAdmin3x.varRoundFontSize = nuRoundFontSize.Value
        WELSALIXAdmin3x.varChangeFontSize = nuChangeFontSize.Value
        WELSALIXAdmin3x.varNettFontSize = nuNettFontSize.Value
        WELSALIXAdmin3x.varTenderedFontSize = nuTenderedFontSize.Value
        WELSALIXAdmin3x.varReceiptNoSize = nuInvoiceNoSize.Value

        WELSALIXAdmin3x.varItemFontSize = nuItemFontSize.Value
        ' Checked.ToString stores the text "True" or "False" rather than a Boolean.
        WELSALIXAdmin3x.varFullItemPrint = chkFullItemPrint.Checked.ToString
        WELSALIXAdmin3x.varPrintOrderSticker = chkPrintOrderSticker.Checked.ToString
        WELSALIXAdmin3x.varPrintLockerSeparately = chkPrintLockerSeparately.Checked.ToString

    End Sub

    Private Sub populateCategory()
        Dim dataTable As New DataTable
        Dim sql As String = ""

        ' A category counts as not deleted when datedelete is null, empty, or earlier than
        ' 1999-01-01 00:00:01. The rows are sorted by category name and limited to the current
        ' companyid.
        sql = "Select categoryuuid, category From itemcategory where  companyid=" & WELSALIX3x.companyid & " AND " & _
                "(datedelete is null or " & _
                "datedelete ='' or datedelete<'1999-01-01 00:00:01'" & _
                ") order by category;"
        Dim dataadapter = getAdp(sql)
        ' Fill creates the uuid and category columns in the DataTable from the query, which the
        ' combo bindings below rely on by name.
        dataadapter.Fill(dataTable)


        ' The combo shows the category name, and its SelectedValue gives the uuid.
        cboCategory.DataSource = dataTable
        cboCategory.DisplayMember = "category"
        cboCategory.ValueMember = "categoryuuid"
        ' Setting SelectedIndex to -1 leaves nothing selected. Binding a DataSource would
        ' otherwise select the first row.
        cboCategory.SelectedIndex = -1
    End Sub

    Private Sub btnSelInvoicePrinter_Click(sender As System.Object, e As System.EventArgs) Handles btnSelInvoicePrinter.Click
        ' The dialog edits PrinterDlg.PrinterSettings in place, so the values serialized next are
        ' whatever the dialog holds once it closes.
        PrinterDlg.ShowDialog()
        ' prt1.vxd is the file LoadPrinterSetting checks before showing the receipt printer name.
        Dim fs As New FileStream(SettingLoc & "\prt1.vxd", FileMode.OpenOrCreate)
        Dim bf As New BinaryFormatter
        ' A clone of the PrinterSettings is serialized, not the dialog's live object. The stream
        ' is closed right after, so the file is released before any later read.
        bf.Serialize(fs, PrinterDlg.PrinterSettings.Clone)
        fs.Close()
        txtinvoiceprinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    Private Sub btnSelReceiptPrinterA4_Click(sender As System.Object, e As System.EventArgs) Handles btnSelInvoicePrinterA4.Click
        PrinterDlg.ShowDialog()
        ' prt12.vxd is the file LoadPrinterSetting checks for the A4 receipt printer.
        Dim fs As New FileStream(SettingLoc & "\prt12.vxd", FileMode.OpenOrCreate)
        Dim bf As New BinaryFormatter
        bf.Serialize(fs, PrinterDlg.PrinterSettings.Clone)
        fs.Close()
        txtInvoicePrinterA4.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    Private Sub btnSelItemPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btnSelItemPrinter.Click
        PrinterDlg.ShowDialog()
        ' prt2.vxd is the file LoadPrinterSetting checks for the item printer.
        Dim fs As New FileStream(SettingLoc & "\prt2.vxd", FileMode.OpenOrCreate)
        Dim bf As New BinaryFormatter
        bf.Serialize(fs, PrinterDlg.PrinterSettings.Clone)
        fs.Close()
        txtitemprinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    Private Sub btn2ndSelItemPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btn2ndSelItemPrinter.Click
        PrinterDlg.ShowDialog()
        ' prt3.vxd holds the 2nd item printer, as read in LoadPrinterSetting.
        Dim fs As New FileStream(SettingLoc & "\prt3.vxd", FileMode.OpenOrCreate)
        Dim bf As New BinaryFormatter
        bf.Serialize(fs, PrinterDlg.PrinterSettings.Clone)
        fs.Close()
        txt2ndItemPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    Private Sub btn3rdSelItemPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btn3rdSelItemPrinter.Click
        PrinterDlg.ShowDialog()
        ' The 3rd item printer uses prt6.vxd, not prt4, because prt4 and prt5 belong to the
        ' barcode and report printers.
        Dim fs As New FileStream(SettingLoc & "\prt6.vxd", FileMode.OpenOrCreate)
        Dim bf As New BinaryFormatter
        bf.Serialize(fs, PrinterDlg.PrinterSettings.Clone)
        fs.Close()
        txt3rdItemPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

    Private Sub btn4thSelItemPrinter_Click(sender As System.Object, e As System.EventArgs) Handles btn4thSelItemPrinter.Click
        PrinterDlg.ShowDialog()
        ' The 4th item printer uses prt7.vxd, following the same numbering LoadPrinterSetting
        ' uses.
        Dim fs As New FileStream(SettingLoc & "\prt7.vxd", FileMode.OpenOrCreate)
        Dim bf As New BinaryFormatter
        bf.Serialize(fs, PrinterDlg.PrinterSettings.Clone)
        fs.Close()
        ' The text box shows the name from the dialog's current settings, which match what was
        ' just serialized.
        txt4thItemPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub

End Class
