' Fills the receipt configuration form with the values held in the global settings object
' modGlobals.WELSALIXAdmin3x. Data flows one way only, from settings into check boxes, text boxes,
' combo boxes, a rich text box and numeric spinners. The controls fall into groups: header fields,
' the unsuffixed and 80mm layout, reprint limits, the A4 layout, and the item and kitchen printer.
' The loading method writes no setting back. Beyond copying values, its only logic enables the
' table-number position boxes from the stored table-number flag.
Imports System.Data.OleDb
Imports System.Data.SQLite

Partial Public Class frmReceiptConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per form instance, since Shown is raised only the first time the form is
    ''' displayed. Every control is copied from modGlobals.WELSALIXAdmin3x, so editing those values
    ''' while the form is hidden and showing it again does not refresh the screen.
    ''' </summary>
    Private Sub frmdocPIM_Shown(sender As Object, e As System.EventArgs)

        ' Header options often come as a pair: a check box holding the flag and a text box holding
        ' its caption. Setting Checked, Text or Value raises the control's changed event when the
        ' value differs, so any change handlers on these controls run during loading, in this
        ' order.
        chkHeaderRedeemPoint.Checked = modGlobals.WELSALIXAdmin3x.varHeaderRedeemPoint
        txtHeaderRedeem.Text = modGlobals.WELSALIXAdmin3x.varHeaderRedeemPointText

        chkHeaderPrepaidCredit.Checked = modGlobals.WELSALIXAdmin3x.varHeaderPrepaidCredit
        txtHeaderPrepaid.Text = modGlobals.WELSALIXAdmin3x.varHeaderPrepaidCreditText

        chkItemOptionAtNewLine.Checked = modGlobals.WELSALIXAdmin3x.varItemOptionAtNewLine
        chkItemOption.Checked = modGlobals.WELSALIXAdmin3x.varItemOption
        chkDtlGoodsExchange.Checked = modGlobals.WELSALIXAdmin3x.varDtlGoodsExchange
        ' CBool is used here and for the terminal-name flag, unlike the neighbouring flags. It
        ' turns a number into a Boolean (0 becomes False, any other number becomes True) and
        ' accepts the strings "True" and "False". Any other string throws InvalidCastException.
        chkItemOptionPrice.Checked = CBool(modGlobals.WELSALIXAdmin3x.varItemOptionPrice)
        chkHeaderTableNo.Checked = modGlobals.WELSALIXAdmin3x.varHeaderTableNo
        ' The enabled state comes from the stored flag, not from chkHeaderTableNo.Checked. For
        ' example, a stored False greys out both position boxes even though the table-number box
        ' was just set.
        If modGlobals.WELSALIXAdmin3x.varHeaderTableNo = True Then
            chkTblNoTopPosition.Enabled = True
            chkTblNoBtmPosition.Enabled = True
        Else
            chkTblNoTopPosition.Enabled = False
            chkTblNoBtmPosition.Enabled = False
        End If

        txtHeaderTableNo.Text = modGlobals.WELSALIXAdmin3x.varHeaderTableNoText
        ' Both position flags are loaded even when their boxes are disabled, so the saved
        ' positions are kept. The code places no rule against top and bottom both being checked.
        chkTblNoTopPosition.Checked = modGlobals.WELSALIXAdmin3x.varTblNoPositionTop
        chkTblNoBtmPosition.Checked = modGlobals.WELSALIXAdmin3x.varTblNoPositionBtm
        chkHeaderPax.Checked = modGlobals.WELSALIXAdmin3x.varHeaderPax
        chkHeaderInsertBy.Checked = modGlobals.WELSALIXAdmin3x.varHeaderInsertBy
        chkHeaderOpenedBy.Checked = modGlobals.WELSALIXAdmin3x.varHeaderOpenedBy
        chkHeaderLocation.Checked = modGlobals.WELSALIXAdmin3x.varHeaderLocation
        chkHeaderStorage.Checked = modGlobals.WELSALIXAdmin3x.varHeaderStorage
        txtHeaderStorage.Text = modGlobals.WELSALIXAdmin3x.varHeaderStorageText
        chkHeaderTerm.Checked = modGlobals.WELSALIXAdmin3x.varHeaderTerm

        ' The four date flags (pickup, warranty, service and delivery) have no caption text box,
        ' unlike the redeem, prepaid, table and storage options above.
        chkHeaderPickup.Checked = modGlobals.WELSALIXAdmin3x.varHeaderPickupDate
        chkHeaderWarranty.Checked = modGlobals.WELSALIXAdmin3x.varHeaderWarrantyDate
        chkHeaderService.Checked = modGlobals.WELSALIXAdmin3x.varHeaderServiceDate
        chkHeaderDelivery.Checked = modGlobals.WELSALIXAdmin3x.varHeaderDeliveryDate

        chkHeaderTerminalName.Checked = CBool(modGlobals.WELSALIXAdmin3x.varHeaderTerminalName)
        chkHeaderTimeIn.Checked = modGlobals.WELSALIXAdmin3x.varHeaderTimeIn
        chkHeaderTimeOut.Checked = modGlobals.WELSALIXAdmin3x.varHeaderTimeOut
        chkDtlTransRemark.Checked = modGlobals.WELSALIXAdmin3x.varDtlTransRemark

        ' The unsuffixed font settings include statistics, receipt-number and queue-number sizes.
        ' The A4 set further down has no counterparts for these three.
        cboReceiptFontFamily.Text = modGlobals.WELSALIXAdmin3x.varReceiptFontFamily
        ' NumericUpDown.Value throws ArgumentOutOfRangeException when the stored number lies
        ' outside the control's Minimum to Maximum range. For example, a stored size of 0 fails if
        ' Minimum is 1, so the designer ranges must cover every value the settings can hold. The
        ' same rule applies to every nu control below.
        nuFontSize.Value = modGlobals.WELSALIXAdmin3x.varPrinterFontSize
        nuStatFontSize.Value = modGlobals.WELSALIXAdmin3x.varStatFontSize
        nuRoundFontSize.Value = modGlobals.WELSALIXAdmin3x.varRoundFontSize
        nuChangeFontSize.Value = modGlobals.WELSALIXAdmin3x.varChangeFontSize
        nuContactFontSize.Value = modGlobals.WELSALIXAdmin3x.varContactFontSize
        nuNettFontSize.Value = modGlobals.WELSALIXAdmin3x.varNettFontSize
        nuTenderedFontSize.Value = modGlobals.WELSALIXAdmin3x.varTenderedFontSize
        nuReceiptNoSize.Value = modGlobals.WELSALIXAdmin3x.varReceiptNoSize
        nuItemFontSize.Value = modGlobals.WELSALIXAdmin3x.varItemFontSize
        nuTablePaxFontSize.Value = modGlobals.WELSALIXAdmin3x.varTablePaxFontSize
        nuDiscountFontSize.Value = modGlobals.WELSALIXAdmin3x.varDiscountFontSize
        nuQueueNoFontSize.Value = modGlobals.WELSALIXAdmin3x.varQueueNoFontSize

        txtTitleFor80.Text = modGlobals.WELSALIXAdmin3x.varTitleFor80
        nuTitleFor80Font.Value = modGlobals.WELSALIXAdmin3x.varTitleFor80Font
        chkTitleFor80Enabled.Checked = modGlobals.WELSALIXAdmin3x.varTitleFor80Enabled
        cboHeaderAlign.Text = modGlobals.WELSALIXAdmin3x.varHeaderAlignment
        ' Margins are kept separately for 80mm and 50mm paper, but only the 80mm group has its own
        ' title, layout and logo settings here.
        nuPrinter80mmLeftMargin.Value = modGlobals.WELSALIXAdmin3x.varPrinter80mmLeftMargin
        nuPrinter80mmRightMargin.Value = modGlobals.WELSALIXAdmin3x.varPrinter80mmRightMargin
        nuPrinter50mmLeftMargin.Value = modGlobals.WELSALIXAdmin3x.varPrinter50mmLeftMargin
        nuPrinter50mmRightMargin.Value = modGlobals.WELSALIXAdmin3x.varPrinter50mmRightMargin
        ' The layout choice and its custom layout text are loaded independently. The custom text
        ' box is filled whatever layout the combo shows.
        cboReceiptLayout80.Text = modGlobals.WELSALIXAdmin3x.varReceiptLayout80
        txtCustomLayout80.Text = modGlobals.WELSALIXAdmin3x.varReceiptCustomLayout80
        nu80mmLogoSize.Value = modGlobals.WELSALIXAdmin3x.var80mmLogoSize
        chkDtlItemDesc80mm.Checked = modGlobals.WELSALIXAdmin3x.varDtlItemDesc80mm
        chkDtlDiscount80mm.Checked = modGlobals.WELSALIXAdmin3x.varDtlDiscount80mm
        txtReceiptNoLabel80.Text = modGlobals.WELSALIXAdmin3x.varReceiptNoLabel80
        cboPaymentInfoAlign.Text = modGlobals.WELSALIXAdmin3x.varPaymentInfoAlign

        ' These are the reprint limit settings: the flag, the copy count, the text, its location
        ' and its font size. Nothing here disables the dependent controls when the flag is off,
        ' unlike the table-number case.
        chkLimitReceiptReprint.Checked = modGlobals.WELSALIXAdmin3x.varLimitReceiptReprint
        nuLimitReceiptReprintCopy.Value = modGlobals.WELSALIXAdmin3x.varLimitReceiptReprintCopy
        txtLimitReceiptReprintText.Text = modGlobals.WELSALIXAdmin3x.varLimitReceiptReprintText
        cboLimitReceiptReprintTxtLoc.Text = modGlobals.WELSALIXAdmin3x.varLimitReceiptReprintTxtLoc
        nuLimitReceiptReprintFontSize.Value = modGlobals.WELSALIXAdmin3x.varLimitReceiptReprintFontSize

        ' Header rows one to six are loaded as plain text. Only the first two rows have their own
        ' font size.
        chkUse80Header.Checked = modGlobals.WELSALIXAdmin3x.var80UseHeader
        txt80Header1.Text = modGlobals.WELSALIXAdmin3x.var80ReceiptHeader1
        ' CDec converts the stored row size to Decimal for Value. A string such as "12" becomes
        ' 12, and a non-numeric string throws InvalidCastException.
        nu80HeaderFirstRowFontSize.Value = CDec(modGlobals.WELSALIXAdmin3x.var80HeaderFirstRowFontSize)
        nu80HeaderSecondRowFontSize.Value = CDec(modGlobals.WELSALIXAdmin3x.var80HeaderSecondRowFontSize)
        txt80Header2.Text = modGlobals.WELSALIXAdmin3x.var80ReceiptHeader2
        txt80Header3.Text = modGlobals.WELSALIXAdmin3x.var80ReceiptHeader3
        txt80Header4.Text = modGlobals.WELSALIXAdmin3x.var80ReceiptHeader4
        txt80Header5.Text = modGlobals.WELSALIXAdmin3x.var80ReceiptHeader5
        txt80Header6.Text = modGlobals.WELSALIXAdmin3x.var80ReceiptHeader6

        ' The A4 block mirrors the 80mm settings with separate storage, so loading one paper size
        ' never changes the other's controls.
        txtTitleForA4.Text = modGlobals.WELSALIXAdmin3x.varTitleForA4
        nuTitleForA4Font.Value = modGlobals.WELSALIXAdmin3x.varTitleForA4Font
        cboReceiptLayoutA4.Text = modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4
        chkDtlItemDesc.Checked = modGlobals.WELSALIXAdmin3x.varDtlItemDesc
        chkDtlItemCode.Checked = modGlobals.WELSALIXAdmin3x.varDtlItemCode
        txtReceiptNoLabel.Text = modGlobals.WELSALIXAdmin3x.varReceiptNoLabel
        txtCustomLayoutA4.Text = modGlobals.WELSALIXAdmin3x.varReceiptCustomLayoutA4
        nuPrinterA4LeftMargin.Value = modGlobals.WELSALIXAdmin3x.varPrinterA4LeftMargin
        nuPrinterA4RightMargin.Value = modGlobals.WELSALIXAdmin3x.varPrinterA4RightMargin
        nuA4LogoSize.Value = modGlobals.WELSALIXAdmin3x.varA4LogoSize
        txtContactLabel.Text = modGlobals.WELSALIXAdmin3x.varContactLabel
        ' The 80mm contact label is loaded inside the A4 block. Its position does not matter,
        ' because each line reads its own setting and depends on no earlier assignment.
        txtContactLabel80.Text = modGlobals.WELSALIXAdmin3x.varContactLabel80
        cboA4FooterPriceSumm.Text = modGlobals.WELSALIXAdmin3x.varA4FooterPriceSumm
        txtDtlNettTitle.Text = modGlobals.WELSALIXAdmin3x.varDtlNettTitle

        chkUseA4Header.Checked = modGlobals.WELSALIXAdmin3x.varA4UseHeader
        txtA4Header1.Text = modGlobals.WELSALIXAdmin3x.varA4ReceiptHeader1
        ' This uses the same CDec conversion as the 80mm header row sizes.
        nuA4HeaderFirstRowFontSize.Value = CDec(modGlobals.WELSALIXAdmin3x.varA4HeaderFirstRowFontSize)
        nuA4HeaderSecondRowFontSize.Value = CDec(modGlobals.WELSALIXAdmin3x.varA4HeaderSecondRowFontSize)
        txtA4Header2.Text = modGlobals.WELSALIXAdmin3x.varA4ReceiptHeader2
        txtA4Header3.Text = modGlobals.WELSALIXAdmin3x.varA4ReceiptHeader3
        txtA4Header4.Text = modGlobals.WELSALIXAdmin3x.varA4ReceiptHeader4
        txtA4Header5.Text = modGlobals.WELSALIXAdmin3x.varA4ReceiptHeader5
        txtA4Header6.Text = modGlobals.WELSALIXAdmin3x.varA4ReceiptHeader6

        ' A4 has its own font family and sizes. The statistics, receipt-number and queue-number
        ' sizes are absent here.
        cboReceiptFontFamilyA4.Text = modGlobals.WELSALIXAdmin3x.varReceiptFontFamilyA4
        nuFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varPrinterFontSizeA4
        nuRoundFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varRoundFontSizeA4
        nuChangeFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varChangeFontSizeA4
        nuContactFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varContactFontSizeA4
        nuNettFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varNettFontSizeA4
        nuTenderedFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varTenderedFontSizeA4
        nuItemFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varItemFontSizeA4
        nuTablePaxFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varTablePaxFontSizeA4
        nuDiscountFontSizeA4.Value = modGlobals.WELSALIXAdmin3x.varDiscountFontSizeA4

        ' The item printer has two layout pairs. cboItemPrinterLayout goes with
        ' txtKitchenLayoutCustomer, and cboItemPrinterKitchenLayout goes with
        ' txtKitchenLayoutKitchen; each pair is a layout choice plus its custom text.
        txtItemPrinterTitle.Text = modGlobals.WELSALIXAdmin3x.varItemPrinterTitle
        cboItemPrinterLayout.Text = modGlobals.WELSALIXAdmin3x.varItemPrinterLayout
        txtKitchenLayoutCustomer.Text = modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutCustomer
        ' Only the plain Text of the rich text box is set, so the footer is shown without
        ' formatting. A stored value containing RTF markup would appear as raw characters.
        rtfItemPrinterFooter.Text = modGlobals.WELSALIXAdmin3x.varItemPrinterFooter
        chkFooterPrintItem.Checked = modGlobals.WELSALIXAdmin3x.varFooterAtPrintItem
        nuItemPrinterFontSize.Value = modGlobals.WELSALIXAdmin3x.varItemPrinterFontSize
        txtItemPrinterOrderLbl.Text = modGlobals.WELSALIXAdmin3x.varItemPrinterOrderLbl
        chkHideSetName.Checked = modGlobals.WELSALIXAdmin3x.varItemPrinterHideSetName
        nuItemPrinterListFontSize.Value = modGlobals.WELSALIXAdmin3x.varItemPrinterListFontSize
        ' The two logo flags, one for the kitchen print and one for its footer, are independent.
        ' Either can be on without the other.
        chkUseLogoKitchen.Checked = modGlobals.WELSALIXAdmin3x.varUseLogoKitchen
        chkUseLogoKitchenFooter.Checked = modGlobals.WELSALIXAdmin3x.varUseLogoKitchenFooter
        chkKitchenTimeIn.Checked = modGlobals.WELSALIXAdmin3x.varKitchenTimeIn
        chkKitchenTimeOut.Checked = modGlobals.WELSALIXAdmin3x.varKitchenTimeOut
        cboItemPrinterKitchenLayout.Text = modGlobals.WELSALIXAdmin3x.varItemPrinterKitchenLayout
        txtKitchenLayoutKitchen.Text = modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutKitchen
        nuItemPrinterItemlistFontSize.Value = modGlobals.WELSALIXAdmin3x.varItemPrinterItemlistFontSize

        ' Service dates follow the flag-and-caption pattern of the header options, with their
        ' captions stored separately from the receipt labels.
        chkServiceDate.Checked = modGlobals.WELSALIXAdmin3x.varKitchenServiceDate
        txtServiceDate.Text = modGlobals.WELSALIXAdmin3x.varKitchenServiceDateLabel
        chkServiceDoneDate.Checked = modGlobals.WELSALIXAdmin3x.varKitchenServiceDoneDate
        txtServiceDoneDate.Text = modGlobals.WELSALIXAdmin3x.varKitchenServiceDoneDateLabel
        chkMvRecpStatFooter.Checked = modGlobals.WELSALIXAdmin3x.varMvRecpStatFooter
        ' Item printer font sizes (footer status, table/pax and date) go through the same
        ' NumericUpDown range rule as the receipt sizes.
        nuRecpStatFontSizeFooter.Value = modGlobals.WELSALIXAdmin3x.varRecpStatFontSizeFooter
        nuItemPrinterTablePaxFontSize.Value = modGlobals.WELSALIXAdmin3x.varItemPrinterTablePaxFontSize
        chkHideCatName.Checked = modGlobals.WELSALIXAdmin3x.varItemPrinterHideCatName
        nuItemPrinterDateFontSize.Value = modGlobals.WELSALIXAdmin3x.varItemPrinterDateFontSize
        ' The remaining kitchen flags are plain Boolean copies with no dependent enabling.
        chkKitchenCustomerAddress.Checked = modGlobals.WELSALIXAdmin3x.varKitchenCustomerAddress
        chkItemDefaultRemark.Checked = modGlobals.WELSALIXAdmin3x.varItemDefaultRemark
        chkItemNameWithNick.Checked = modGlobals.WELSALIXAdmin3x.varItemNameWithNick
        chkItemType.Checked = modGlobals.WELSALIXAdmin3x.varItemType
        chkKitchenPrintReceiptDate.Checked = modGlobals.WELSALIXAdmin3x.varKitchenPrintReceiptDate
        ' This is the final assignment. Because no line catches exceptions, a failure on any
        ' earlier line stops the method there, and every later control, including this one, keeps
        ' its designer value.
        chkKitchenPrintLastUpdate.Checked = modGlobals.WELSALIXAdmin3x.varKitchenPrintLastUpdate
    End Sub

End Class
