''' <summary>
''' Settings editor for the A4 invoice printout and the item printer. When the form is shown, it
''' copies the shared settings on WELSALIXAdmin3x into its controls. Save copies every control back
''' into those same fields and then calls saveSetting_Adhoc to persist them. Edits live only in the
''' controls until Save is clicked, so closing without saving leaves the shared settings unchanged.
''' </summary>
Public Class frmInvoiceConfig
    Private Sub frmdocPIM_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtTitleForA4.Text = WELSALIXAdmin3x.varTitleForInvoice
        nuTitleForA4Font.Value = WELSALIXAdmin3x.varTitleForInvoiceFont
        cboInvoiceLayoutA4.Text = WELSALIXAdmin3x.varInvoiceLayoutA4
        txtInvoiceNoLabel.Text = WELSALIXAdmin3x.varInvoiceNoLabel
        rtfInvoicePrinterFooter.Text = WELSALIXAdmin3x.varInvoicePrinterFooter
        chkFooterPrintInvoice.Checked = WELSALIXAdmin3x.varFooterAtPrintInvoice
        ' NumericUpDown.Value throws ArgumentOutOfRangeException if the stored setting lies
        ' outside the control's Minimum and Maximum, so those bounds must cover every value that
        ' can be saved.
        nuPrinterA4LeftMargin.Value = WELSALIXAdmin3x.varPrinterA4InvoiceLeftMargin
        nuPrinterA4RightMargin.Value = WELSALIXAdmin3x.varPrinterA4RightMargin
        nuA4LogoSize.Value = WELSALIXAdmin3x.varA4LogoSize

        txtItemPrinterTitle.Text = WELSALIXAdmin3x.varItemPrinterTitle
        cboItemPrinterLayout.Text = WELSALIXAdmin3x.varItemPrinterLayout
        rtfItemPrinterFooter.Text = WELSALIXAdmin3x.varItemPrinterFooter
        chkFooterPrintItem.Checked = WELSALIXAdmin3x.varFooterAtPrintItem
        nuItemPrinterFontSize.Value = WELSALIXAdmin3x.varItemPrinterFontSize

        txtItemPrinterOrderLbl.Text = WELSALIXAdmin3x.varItemPrinterOrderLbl
        chkHideSetName.Checked = WELSALIXAdmin3x.varItemPrinterHideSetName
        nuItemPrinterListFontSize.Value = WELSALIXAdmin3x.varItemPrinterListFontSize
    End Sub
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varTitleForInvoice = txtTitleForA4.Text
        WELSALIXAdmin3x.varTitleForInvoiceFont = nuTitleForA4Font.Value
        WELSALIXAdmin3x.varInvoiceLayoutA4 = cboInvoiceLayoutA4.Text
        WELSALIXAdmin3x.varInvoiceNoLabel = txtInvoiceNoLabel.Text
        WELSALIXAdmin3x.varInvoicePrinterFooter = rtfInvoicePrinterFooter.Text
        ' Checked.ToString stores the text "True" or "False"; the other two checkbox settings are
        ' saved the same way.
        WELSALIXAdmin3x.varFooterAtPrintInvoice = chkFooterPrintInvoice.Checked.ToString
        WELSALIXAdmin3x.varPrinterA4InvoiceLeftMargin = nuPrinterA4LeftMargin.Value
        WELSALIXAdmin3x.varPrinterA4RightMargin = nuPrinterA4RightMargin.Value
        WELSALIXAdmin3x.varA4LogoSize = nuA4LogoSize.Value

        WELSALIXAdmin3x.varItemPrinterTitle = txtItemPrinterTitle.Text
        WELSALIXAdmin3x.varItemPrinterLayout = cboItemPrinterLayout.Text
        WELSALIXAdmin3x.varItemPrinterFooter = rtfItemPrinterFooter.Text
        WELSALIXAdmin3x.varFooterAtPrintItem = chkFooterPrintItem.Checked.ToString
        WELSALIXAdmin3x.varItemPrinterFontSize = nuItemPrinterFontSize.Value

        WELSALIXAdmin3x.varItemPrinterOrderLbl = txtItemPrinterOrderLbl.Text
        WELSALIXAdmin3x.varItemPrinterHideSetName = chkHideSetName.Checked.ToString
        WELSALIXAdmin3x.varItemPrinterListFontSize = nuItemPrinterListFontSize.Value

        ' Runs last so that every field above already holds the form's values when they are
        ' written out.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Setting saved")
    End Sub

    Private Sub frmInvoiceConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load fires before Shown, so the topmost flag is applied before the controls are filled.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub
End Class
