' Backs a settings form for receipt, A4 invoice and kitchen or item printer output. Each control
' is read only when Save is clicked, which copies every value into the shared WELSALIXAdmin3x
' fields and then saves them in a single call. Until then, edits live only in the controls. The
' layout combo handlers swap a preview picture and a one-line description. The checkbox handlers
' enable or disable dependent options. The browse buttons put a chosen .repx report file path into
' a text box, and that path is saved only when Save is clicked.
Imports System.Drawing.Text


Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports JalveRio.modGeneral
Imports System.Drawing.Printing
Imports Zen.Barcode

Partial Public Class frmReceiptConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every control on all tabs into the shared WELSALIXAdmin3x fields and then saves once.
    ''' Each field is overwritten whether or not the user changed it, and no text value is checked
    ''' here.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        ' Header flags are copied straight from each checkbox's Checked state, so an unchecked box
        ' writes False over any earlier True.
        WELSALIXAdmin3x.varHeaderRedeemPoint = chkHeaderRedeemPoint.Checked
        WELSALIXAdmin3x.varHeaderRedeemPointText = txtHeaderRedeem.Text
        WELSALIXAdmin3x.varHeaderPrepaidCredit = chkHeaderPrepaidCredit.Checked
        WELSALIXAdmin3x.varHeaderPrepaidCreditText = txtHeaderPrepaid.Text
        WELSALIXAdmin3x.varItemOptionAtNewLine = chkItemOptionAtNewLine.Checked
        WELSALIXAdmin3x.varItemOption = chkItemOption.Checked
        WELSALIXAdmin3x.varDtlGoodsExchange = chkDtlGoodsExchange.Checked
        ' This field receives the Boolean as text through CStr, so it holds "True" or "False"
        ' rather than a Boolean value.
        WELSALIXAdmin3x.varItemOptionPrice = CStr(chkItemOptionPrice.Checked)
        WELSALIXAdmin3x.varHeaderTableNo = chkHeaderTableNo.Checked
        WELSALIXAdmin3x.varTblNoPositionTop = chkTblNoTopPosition.Checked
        WELSALIXAdmin3x.varTblNoPositionBtm = chkTblNoBtmPosition.Checked
        WELSALIXAdmin3x.varHeaderTableNoText = txtHeaderTableNo.Text
        WELSALIXAdmin3x.varHeaderPax = chkHeaderPax.Checked
        WELSALIXAdmin3x.varHeaderInsertBy = chkHeaderInsertBy.Checked
        WELSALIXAdmin3x.varHeaderOpenedBy = chkHeaderOpenedBy.Checked
        WELSALIXAdmin3x.varHeaderLocation = chkHeaderLocation.Checked
        WELSALIXAdmin3x.varHeaderStorage = chkHeaderStorage.Checked
        WELSALIXAdmin3x.varHeaderStorageText = txtHeaderStorage.Text
        WELSALIXAdmin3x.varHeaderTerm = chkHeaderTerm.Checked
        WELSALIXAdmin3x.varHeaderPickupDate = chkHeaderPickup.Checked
        WELSALIXAdmin3x.varHeaderWarrantyDate = chkHeaderWarranty.Checked
        WELSALIXAdmin3x.varHeaderServiceDate = chkHeaderService.Checked
        WELSALIXAdmin3x.varHeaderDeliveryDate = chkHeaderDelivery.Checked
        ' As with the item option price, the terminal-name flag is stored as the string form of
        ' the checkbox state.
        WELSALIXAdmin3x.varHeaderTerminalName = CStr(chkHeaderTerminalName.Checked)
        WELSALIXAdmin3x.varHeaderTimeIn = chkHeaderTimeIn.Checked
        WELSALIXAdmin3x.varHeaderTimeOut = chkHeaderTimeOut.Checked
        WELSALIXAdmin3x.varDtlTransRemark = chkDtlTransRemark.Checked
        ' The font family is taken from the combo's Text rather than from a selected item, so
        ' whatever the combo shows at save time is stored, including an empty string.
        WELSALIXAdmin3x.varReceiptFontFamily = cboReceiptFontFamily.Text
        ' Numeric sizes and margins are copied as they are, with no clamping or cross-checking
        ' here, so any range limit depends on the controls' own settings.
        WELSALIXAdmin3x.varPrinterFontSize = nuFontSize.Value
        WELSALIXAdmin3x.varStatFontSize = nuStatFontSize.Value
        WELSALIXAdmin3x.varRoundFontSize = nuRoundFontSize.Value
        WELSALIXAdmin3x.varChangeFontSize = nuChangeFontSize.Value
        WELSALIXAdmin3x.varContactFontSize = nuContactFontSize.Value
        WELSALIXAdmin3x.varNettFontSize = nuNettFontSize.Value
        WELSALIXAdmin3x.varTenderedFontSize = nuTenderedFontSize.Value
        WELSALIXAdmin3x.varReceiptNoSize = nuReceiptNoSize.Value
        WELSALIXAdmin3x.varItemFontSize = nuItemFontSize.Value
        WELSALIXAdmin3x.varTablePaxFontSize = nuTablePaxFontSize.Value
        WELSALIXAdmin3x.varDiscountFontSize = nuDiscountFontSize.Value
        WELSALIXAdmin3x.varQueueNoFontSize = nuQueueNoFontSize.Value
        ' The 80mm receipt settings start here: title, alignment, margins, layout choice, logo
        ' size and custom layout path.
        WELSALIXAdmin3x.varTitleFor80 = txtTitleFor80.Text
        WELSALIXAdmin3x.varTitleFor80Font = nuTitleFor80Font.Value
        WELSALIXAdmin3x.varTitleFor80Enabled = chkTitleFor80Enabled.Checked
        WELSALIXAdmin3x.varHeaderAlignment = cboHeaderAlign.Text
        WELSALIXAdmin3x.varPrinter80mmLeftMargin = nuPrinter80mmLeftMargin.Value
        WELSALIXAdmin3x.varPrinter80mmRightMargin = nuPrinter80mmRightMargin.Value
        WELSALIXAdmin3x.varPrinter50mmLeftMargin = nuPrinter50mmLeftMargin.Value
        WELSALIXAdmin3x.varPrinter50mmRightMargin = nuPrinter50mmRightMargin.Value
        WELSALIXAdmin3x.varReceiptLayout80 = cboReceiptLayout80.Text
        WELSALIXAdmin3x.var80mmLogoSize = nu80mmLogoSize.Value
        WELSALIXAdmin3x.varReceiptCustomLayout80 = txtCustomLayout80.Text
        ' CBool(Checked.ToString) gives back the same Boolean, for example True becomes "True" and
        ' then True again, so the stored value matches the checkbox exactly.
        WELSALIXAdmin3x.varDtlItemDesc80mm = CBool(chkDtlItemDesc80mm.Checked.ToString)
        WELSALIXAdmin3x.varDtlDiscount80mm = chkDtlDiscount80mm.Checked
        WELSALIXAdmin3x.varReceiptNoLabel80 = txtReceiptNoLabel80.Text
        WELSALIXAdmin3x.varPaymentInfoAlign = cboPaymentInfoAlign.Text
        ' The reprint-limit group is a flag, a copy count, a message, its location and its font
        ' size, and all of them are saved together even when the flag is off.
        WELSALIXAdmin3x.varLimitReceiptReprint = chkLimitReceiptReprint.Checked
        WELSALIXAdmin3x.varLimitReceiptReprintCopy = nuLimitReceiptReprintCopy.Value
        WELSALIXAdmin3x.varLimitReceiptReprintText = txtLimitReceiptReprintText.Text
        WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc = cboLimitReceiptReprintTxtLoc.Text
        WELSALIXAdmin3x.varLimitReceiptReprintFontSize = nuLimitReceiptReprintFontSize.Value
        WELSALIXAdmin3x.var80UseHeader = chkUse80Header.Checked
        WELSALIXAdmin3x.var80ReceiptHeader1 = txt80Header1.Text
        ' Header row font sizes are stored as text through CStr, so a spinner value of 12 is saved
        ' as "12".
        WELSALIXAdmin3x.var80HeaderFirstRowFontSize = CStr(nu80HeaderFirstRowFontSize.Value)
        WELSALIXAdmin3x.var80HeaderSecondRowFontSize = CStr(nu80HeaderSecondRowFontSize.Value)
        WELSALIXAdmin3x.var80ReceiptHeader2 = txt80Header2.Text
        WELSALIXAdmin3x.var80ReceiptHeader3 = txt80Header3.Text
        WELSALIXAdmin3x.var80ReceiptHeader4 = txt80Header4.Text
        WELSALIXAdmin3x.var80ReceiptHeader5 = txt80Header5.Text
        WELSALIXAdmin3x.var80ReceiptHeader6 = txt80Header6.Text
        ' The A4 settings start here and mirror the 80mm group: title, layout, detail columns,
        ' margins, logo, headers and their own set of font sizes.
        WELSALIXAdmin3x.varTitleForA4 = txtTitleForA4.Text
        WELSALIXAdmin3x.varTitleForA4Font = nuTitleForA4Font.Value
        WELSALIXAdmin3x.varReceiptLayoutA4 = cboReceiptLayoutA4.Text
        WELSALIXAdmin3x.varDtlItemDesc = CBool(chkDtlItemDesc.Checked.ToString)
        WELSALIXAdmin3x.varDtlItemCode = CBool(chkDtlItemCode.Checked.ToString)
        WELSALIXAdmin3x.varReceiptNoLabel = txtReceiptNoLabel.Text
        WELSALIXAdmin3x.varReceiptCustomLayoutA4 = txtCustomLayoutA4.Text
        WELSALIXAdmin3x.varPrinterA4LeftMargin = nuPrinterA4LeftMargin.Value
        WELSALIXAdmin3x.varPrinterA4RightMargin = nuPrinterA4RightMargin.Value
        WELSALIXAdmin3x.varA4LogoSize = nuA4LogoSize.Value
        WELSALIXAdmin3x.varContactLabel = txtContactLabel.Text
        WELSALIXAdmin3x.varContactLabel80 = txtContactLabel80.Text
        WELSALIXAdmin3x.varA4FooterPriceSumm = cboA4FooterPriceSumm.Text
        WELSALIXAdmin3x.varDtlNettTitle = txtDtlNettTitle.Text
        WELSALIXAdmin3x.varA4UseHeader = chkUse80Header.Checked
        WELSALIXAdmin3x.varA4ReceiptHeader1 = txtA4Header1.Text
        WELSALIXAdmin3x.varA4HeaderFirstRowFontSize = CStr(nuA4HeaderFirstRowFontSize.Value)
        WELSALIXAdmin3x.varA4HeaderSecondRowFontSize = CStr(nuA4HeaderSecondRowFontSize.Value)
        WELSALIXAdmin3x.varA4ReceiptHeader2 = txtA4Header2.Text
        WELSALIXAdmin3x.varA4ReceiptHeader3 = txtA4Header3.Text
        WELSALIXAdmin3x.varA4ReceiptHeader4 = txtA4Header4.Text
        WELSALIXAdmin3x.varA4ReceiptHeader5 = txtA4Header5.Text
        WELSALIXAdmin3x.varA4ReceiptHeader6 = txtA4Header6.Text
        ' The A4 font family comes from its own combo, which populateFontsFamily fills with the
        ' same installed-font list as the 80mm combo.
        WELSALIXAdmin3x.varReceiptFontFamilyA4 = cboReceiptFontFamilyA4.Text
        WELSALIXAdmin3x.varPrinterFontSizeA4 = nuFontSizeA4.Value
        WELSALIXAdmin3x.varRoundFontSizeA4 = nuRoundFontSizeA4.Value
        WELSALIXAdmin3x.varChangeFontSizeA4 = nuChangeFontSizeA4.Value
        WELSALIXAdmin3x.varContactFontSizeA4 = nuContactFontSizeA4.Value
        WELSALIXAdmin3x.varNettFontSizeA4 = nuNettFontSizeA4.Value
        WELSALIXAdmin3x.varTenderedFontSizeA4 = nuTenderedFontSizeA4.Value
        WELSALIXAdmin3x.varItemFontSizeA4 = nuItemFontSizeA4.Value
        WELSALIXAdmin3x.varTablePaxFontSizeA4 = nuTablePaxFontSizeA4.Value
        WELSALIXAdmin3x.varDiscountFontSizeA4 = nuDiscountFontSizeA4.Value
        ' The item or kitchen printer settings start here: title, customer and kitchen layouts
        ' with their custom .repx paths, footer, font sizes and per-field visibility flags.
        WELSALIXAdmin3x.varItemPrinterTitle = txtItemPrinterTitle.Text
        WELSALIXAdmin3x.varItemPrinterLayout = cboItemPrinterLayout.Text
        WELSALIXAdmin3x.varKitchenCustomLayoutCustomer = txtKitchenLayoutCustomer.Text
        WELSALIXAdmin3x.varItemPrinterFooter = rtfItemPrinterFooter.Text
        WELSALIXAdmin3x.varFooterAtPrintItem = chkFooterPrintItem.Checked
        WELSALIXAdmin3x.varItemPrinterFontSize = nuItemPrinterFontSize.Value
        WELSALIXAdmin3x.varItemPrinterOrderLbl = txtItemPrinterOrderLbl.Text
        WELSALIXAdmin3x.varItemPrinterHideSetName = CBool(chkHideSetName.Checked.ToString)
        WELSALIXAdmin3x.varItemPrinterListFontSize = nuItemPrinterListFontSize.Value
        WELSALIXAdmin3x.varUseLogoKitchen = chkUseLogoKitchen.Checked
        WELSALIXAdmin3x.varUseLogoKitchenFooter = chkUseLogoKitchenFooter.Checked
        WELSALIXAdmin3x.varKitchenTimeIn = chkKitchenTimeIn.Checked
        WELSALIXAdmin3x.varKitchenTimeOut = chkKitchenTimeOut.Checked
        WELSALIXAdmin3x.varItemPrinterKitchenLayout = cboItemPrinterKitchenLayout.Text
        WELSALIXAdmin3x.varKitchenCustomLayoutKitchen = txtKitchenLayoutKitchen.Text
        WELSALIXAdmin3x.varItemPrinterItemlistFontSize = nuItemPrinterItemlistFontSize.Value
        ' Each service-date flag is saved together with its label text, and the label is stored
        ' even when the flag is off.
        WELSALIXAdmin3x.varKitchenServiceDate = chkServiceDate.Checked
        WELSALIXAdmin3x.varKitchenServiceDateLabel = txtServiceDate.Text
        WELSALIXAdmin3x.varKitchenServiceDoneDate = chkServiceDoneDate.Checked
        WELSALIXAdmin3x.varKitchenServiceDoneDateLabel = txtServiceDoneDate.Text
        ' The receipt status footer flag and its font size are saved as a pair.
        WELSALIXAdmin3x.varMvRecpStatFooter = chkMvRecpStatFooter.Checked
        WELSALIXAdmin3x.varRecpStatFontSizeFooter = nuRecpStatFontSizeFooter.Value
        WELSALIXAdmin3x.varItemPrinterTablePaxFontSize = nuItemPrinterTablePaxFontSize.Value
        WELSALIXAdmin3x.varItemPrinterHideCatName = chkHideCatName.Checked
        WELSALIXAdmin3x.varItemPrinterDateFontSize = nuItemPrinterDateFontSize.Value
        WELSALIXAdmin3x.varKitchenCustomerAddress = chkKitchenCustomerAddress.Checked
        WELSALIXAdmin3x.varItemDefaultRemark = chkItemDefaultRemark.Checked
        WELSALIXAdmin3x.varItemNameWithNick = chkItemNameWithNick.Checked
        WELSALIXAdmin3x.varItemType = chkItemType.Checked
        WELSALIXAdmin3x.varKitchenPrintReceiptDate = chkKitchenPrintReceiptDate.Checked
        WELSALIXAdmin3x.varKitchenPrintLastUpdate = chkKitchenPrintLastUpdate.Checked

        ' The save runs once, after every field has been assigned. If it throws, the message box
        ' is skipped, but the shared fields already hold the new values in memory.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub

    Private Sub cboReceiptLayoutA4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReceiptLayoutA4.SelectedIndexChanged
        ' The comparisons use the exact combo text. Text that matches no branch, such as a
        ' different case or a typed value, leaves the previous preview and description in place.
        If cboReceiptLayoutA4.Text = "Layout 1" Then
            picLayoutA4.Image = My.Resources.a4layout1
            lblDescription.Text = "Works best with logo and custom address"
        ElseIf cboReceiptLayoutA4.Text = "Layout 2" Then
            picLayoutA4.Image = My.Resources.a4layout2
            lblDescription.Text = "Works with either header/logo"
        ElseIf cboReceiptLayoutA4.Text = "Layout 3" Then
            picLayoutA4.Image = My.Resources.a4layout3
            lblDescription.Text = "Works best with image header"
        ElseIf cboReceiptLayoutA4.Text = "Layout 4" Then
            picLayoutA4.Image = My.Resources.a4layout4
            lblDescription.Text = "Works best without tax and tax code"
        ElseIf cboReceiptLayoutA4.Text = "Layout 5" Then
            picLayoutA4.Image = My.Resources.a4layout5
            lblDescription.Text = "Works best with GST"
        ElseIf cboReceiptLayoutA4.Text = "Layout 6" Then
            ' Layouts 6 to 12 all reuse the a4layout5 preview image and differ only in their
            ' description.
            picLayoutA4.Image = My.Resources.a4layout5
            lblDescription.Text = "Customised Layout (Tax Code column in front)"
        ElseIf cboReceiptLayoutA4.Text = "Layout 7" Then
            picLayoutA4.Image = My.Resources.a4layout5
            lblDescription.Text = "Customised Layout (Without dashline)"
        ElseIf cboReceiptLayoutA4.Text = "Layout 8" Then
            picLayoutA4.Image = My.Resources.a4layout5
            lblDescription.Text = "Layout with GST summary"

        ElseIf cboReceiptLayoutA4.Text = "Layout 9" Then
            picLayoutA4.Image = My.Resources.a4layout5
            lblDescription.Text = "Center Header Layout"

        ElseIf cboReceiptLayoutA4.Text = "Layout 10" Then
            picLayoutA4.Image = My.Resources.a4layout5
            lblDescription.Text = "With Signature"
        ElseIf cboReceiptLayoutA4.Text = "Layout 11" Then
            picLayoutA4.Image = My.Resources.a4layout5
            lblDescription.Text = "Simplest Layout"
        ElseIf cboReceiptLayoutA4.Text = "Layout 12" Then
            picLayoutA4.Image = My.Resources.a4layout5
            lblDescription.Text = "Receipt Info Left Layout"
        ElseIf cboReceiptLayoutA4.Text = "Malay Version" Then
            ' The Malay Version reuses the Layout 1 preview image.
            picLayoutA4.Image = My.Resources.a4layout1
            lblDescription.Text = "Bahasa Malaysia Version"
        End If
    End Sub

    Private Sub cboReceiptLayout80_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReceiptLayout80.SelectedIndexChanged
        ' The 80mm previews are shared across layouts. Layouts 2, 4 and 9 all show lay2_80mm, and
        ' Layouts 1 and 5 and the Malay Version all show lay1_80mm.
        If cboReceiptLayout80.Text = "Layout 1" Then
            picLayout80.Image = My.Resources.lay1_80mm
            lblDescription80.Text = "Works best with logo and custom address"
        ElseIf cboReceiptLayout80.Text = "Layout 2" Then
            picLayout80.Image = My.Resources.lay2_80mm
            lblDescription80.Text = "Works with GST Summary"
        ElseIf cboReceiptLayout80.Text = "Layout 3" Then
            picLayout80.Image = My.Resources.lay3_80mm
            lblDescription80.Text = "Works best without Tax Code"
        ElseIf cboReceiptLayout80.Text = "Layout 4" Then
            picLayout80.Image = My.Resources.lay2_80mm
            lblDescription80.Text = "Works with GST Summary(cust.displayed bottom)"
        ElseIf cboReceiptLayout80.Text = "Layout 5" Then
            picLayout80.Image = My.Resources.lay1_80mm
            lblDescription80.Text = "Without Price and Total"
        ElseIf cboReceiptLayout80.Text = "Layout 6" Then
            picLayout80.Image = My.Resources.lay6_80mm
            lblDescription80.Text = "Show Item Img, Without Item Detail."

        ElseIf cboReceiptLayout80.Text = "Layout 7" Then
            picLayout80.Image = My.Resources.lay7_80mm
            lblDescription80.Text = "Works with GST Summary(Item name in a row)"
        ElseIf cboReceiptLayout80.Text = "Layout 8" Then
            picLayout80.Image = My.Resources.lay8_80mm
            lblDescription80.Text = "Works with GST Summary(Without unit price)"

        ElseIf cboReceiptLayout80.Text = "Layout 9" Then
            picLayout80.Image = My.Resources.lay2_80mm
            lblDescription80.Text = "Works with GST Summary(Decimal removed in details)"

        ElseIf cboReceiptLayout80.Text = "Layout 10" Then
            picLayout80.Image = My.Resources.lay10_80mm
            lblDescription80.Text = "Works with GST Summary(Description in a row)"

        ElseIf cboReceiptLayout80.Text = "Malay Version" Then
            picLayout80.Image = My.Resources.lay1_80mm
            lblDescription80.Text = "Bahasa Malaysia Version"

        End If
    End Sub

    Private Sub frmReceiptConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The form's TopMost state follows the shared flag, so when that flag is on the form stays
        ' above other windows.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' populateFontsFamily appends items without clearing the lists first, so running this
        ' twice would list every font twice.
        populateFontsFamily()

    End Sub

    Private Sub cboItemPrinterLayout_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboItemPrinterLayout.SelectedIndexChanged
        ' Layouts 2 and 3 share the kitchen_list_layout_2 preview, and only the description tells
        ' them apart.
        If cboItemPrinterLayout.Text = "Layout 1" Then
            picLayoutKitchen.Image = My.Resources.kitchen_list_layout_1
            lblDescKitchen.Text = "Layout 1 of kitchen list, default for kitchen use"
        ElseIf cboItemPrinterLayout.Text = "Layout 2" Then
            picLayoutKitchen.Image = My.Resources.kitchen_list_layout_2
            lblDescKitchen.Text = "Changes layout for customer, kitchen remains layout 1"
        ElseIf cboItemPrinterLayout.Text = "Layout 3" Then
            picLayoutKitchen.Image = My.Resources.kitchen_list_layout_2
            lblDescKitchen.Text = "Item layout with price"
        End If
    End Sub

    ''' <summary>
    ''' Unchecking item options also clears and disables the new-line option. Once this handler has
    ''' run, Save cannot store varItemOptionAtNewLine as True while varItemOption is False.
    ''' </summary>
    Private Sub chkItemOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkItemOption.CheckedChanged
        If chkItemOption.Checked = True Then
            chkItemOptionAtNewLine.Enabled = True
        Else
            chkItemOptionAtNewLine.Checked = False
            chkItemOptionAtNewLine.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike the item option handler, this only disables the two position boxes and keeps their
    ''' checked state. A saved position flag can therefore be True while varHeaderTableNo is False.
    ''' </summary>
    Private Sub chkHeaderTableNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHeaderTableNo.CheckedChanged
        If chkHeaderTableNo.Checked = True Then
            chkTblNoBtmPosition.Enabled = True
            chkTblNoTopPosition.Enabled = True
        Else
            chkTblNoBtmPosition.Enabled = False
            chkTblNoTopPosition.Enabled = False
        End If
    End Sub

    Private Sub cboItemPrinterKitchenLayout_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboItemPrinterKitchenLayout.SelectedIndexChanged
        If cboItemPrinterLayout.Text = "Layout 1" Then
            picLayoutKitchen.Image = My.Resources.kitchen_list_layout_1
            lblDescKitchen.Text = "Layout 1 of kitchen list, default for kitchen use"
        ElseIf cboItemPrinterLayout.Text = "Layout 2" Then
            picLayoutKitchen.Image = My.Resources.kitchen_list_layout_2
            lblDescKitchen.Text = "Changes layout for customer, kitchen remains layout 1"
        ElseIf cboItemPrinterLayout.Text = "Layout 3" Then
            picLayoutKitchen.Image = My.Resources.kitchen_list_layout_2
            lblDescKitchen.Text = "Item layout with price"
        End If
    End Sub

    Private Sub populateFontsFamily()
        ' InstalledFontCollection lists the font families installed on the machine running the
        ' form. Its Families array supplies the names used below.
        Dim fontsCollection As New InstalledFontCollection
        Dim fontFamilies() As FontFamily = fontsCollection.Families
        Dim font As FontFamily

        ' Each family name is added to both the 80mm and the A4 combo, so the two lists have the
        ' same entries in the same order.
        For Each font In fontFamilies
            cboReceiptFontFamily.Items.Add(font.Name)
            cboReceiptFontFamilyA4.Items.Add(font.Name)
        Next
    End Sub

    ''' <summary>
    ''' All four browse buttons share OpenFileDlg and set the filter again each time, limiting the
    ''' choice to DevExpress .repx report files.
    ''' </summary>
    Private Sub btnCustomLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomLayout80.Click
        OpenFileDlg.Filter = "supported files|*.repx"

        ' Cancelling the dialog leaves the text box as it was. A chosen full path takes effect
        ' only when Save copies it into the shared settings.
        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCustomLayout80.Text = OpenFileDlg.FileName
        End If
    End Sub

    Private Sub btnCustomLayoutA4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomLayoutA4.Click
        OpenFileDlg.Filter = "supported files|*.repx"

        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The selected A4 custom layout path goes to txtCustomLayoutA4, which Save copies into
            ' varReceiptCustomLayoutA4.
            txtCustomLayoutA4.Text = OpenFileDlg.FileName
        End If
    End Sub

    Private Sub btnKitchenLayoutKitchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKitchenLayoutKitchen.Click
        OpenFileDlg.Filter = "supported files|*.repx"

        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The kitchen-side custom layout path is saved into varKitchenCustomLayoutKitchen.
            txtKitchenLayoutKitchen.Text = OpenFileDlg.FileName
        End If
    End Sub

    Private Sub btnKitchenLayoutCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKitchenLayoutCustomer.Click
        OpenFileDlg.Filter = "supported files|*.repx"

        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The customer-side custom layout path is saved into varKitchenCustomLayoutCustomer.
            txtKitchenLayoutCustomer.Text = OpenFileDlg.FileName
        End If
    End Sub

End Class
