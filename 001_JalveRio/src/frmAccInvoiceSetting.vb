''' <summary>
''' A settings form for invoice, item-printer and delivery-order output. On load it copies the
''' shared settings held on WELSALIXAdmin3x, and values read through clsInvoice and clsDO, into its
''' controls. On save it writes the controls back the same way. The WELSALIXAdmin3x values are
''' changed in memory first and then persisted together by one saveSetting_Adhoc call. The
''' clsInvoice and clsDO values are saved directly through their own save methods. The file-picker
''' button only fills the custom invoice layout path box, and that path is stored with the other
''' settings on save.
''' </summary>
Public Class frmAccInvoiceSetting
    Dim invoice_cls As New clsInvoice
    ''' <summary>
    ''' The delivery-order helper is built once per form instance, from the shared WELSALIX3x object
    ''' and db_conn, and is used by both Load and Save.
    ''' </summary>
    Dim do_cls As New ixlavel.clsDO(WELSALIX3x, db_conn)
    Private Sub frmAccInvoiceSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' These two pages are taken out of the tab control each time the form loads, so their
        ' controls are never shown here.
        TabControl1.TabPages.RemoveByKey("tQuotation")
        TabControl1.TabPages.RemoveByKey("tbInvoicePrinting")

        ' Each vehicle flag only ticks its box; a False flag leaves the box as the designer set
        ' it.
        If WELSALIXAdmin3x.varShowVehicleTab Then
            chkShowVehicleTab.Checked = True
        End If
        If WELSALIXAdmin3x.varShowVehicleRegistNoCol Then
            chkShowVehicleRegistNoCol.Checked = True
        End If
        If WELSALIXAdmin3x.varShowVehicleModelCol Then
            chkShowVehicleModelCol.Checked = True
        End If
        If WELSALIXAdmin3x.varShowVehicleColorCol Then
            chkShowVehicleColorCol.Checked = True
        End If

        'invoice setting tnc
        txtInvPrefix.Text = invoice_cls.getInvPrefix
        txtInvSuffix.Text = invoice_cls.getInvSuffix
        rcInvFooter.Text = invoice_cls.getTermsConds
        ' The stored invoice-number flag is matched against "on" and "off" only. Any other value
        ' leaves the checkbox unchanged.
        If invoice_cls.getInvNo = "on" Then
            chkInvReadOnly.Checked = True
        ElseIf invoice_cls.getInvNo = "off" Then
            chkInvReadOnly.Checked = False
        End If
        txtCustomLayoutInv.Text = WELSALIXAdmin3x.varInvoiceCustomLayout

        txtTitleForA4.Text = WELSALIXAdmin3x.varTitleForInvoice
        ' Setting NumericUpDown.Value throws if the stored number falls outside the control's
        ' Minimum and Maximum, which would stop this load handler.
        nuTitleForA4Font.Value = WELSALIXAdmin3x.varTitleForInvoiceFont
        cboInvoiceLayoutA4.Text = WELSALIXAdmin3x.varInvoiceLayoutA4
        txtInvoiceNoLabel.Text = WELSALIXAdmin3x.varInvoiceNoLabel
        rtfInvoicePrinterFooter.Text = WELSALIXAdmin3x.varInvoicePrinterFooter
        chkFooterPrintInvoice.Checked = WELSALIXAdmin3x.varFooterAtPrintInvoice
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

        'do setting tnc
        txtDOPrefix.Text = do_cls.getDOPrefix
        rtbDOTnC.Text = do_cls.getTermsConds
        txtTitleForDeliveryOrder.Text = WELSALIXAdmin3x.varTitleForDeliveryOrder
        nuTitleForDeliveryOrderFontSize.Value = WELSALIXAdmin3x.varTitleForDeliveryOrderFontSize
        txtDOSuffix.Text = do_cls.getDOSuffix
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varShowVehicleTab = chkShowVehicleTab.Checked
        WELSALIXAdmin3x.varShowVehicleRegistNoCol = chkShowVehicleRegistNoCol.Checked
        WELSALIXAdmin3x.varShowVehicleModelCol = chkShowVehicleModelCol.Checked
        WELSALIXAdmin3x.varShowVehicleColorCol = chkShowVehicleColorCol.Checked
        WELSALIXAdmin3x.varInvoiceCustomLayout = txtCustomLayoutInv.Text

        ' Prefix, suffix and terms are saved only when non-empty, so clearing a box keeps the
        ' previously stored value instead of blanking it.
        If txtInvPrefix.Text <> "" Then
            invoice_cls.saveInvPrefix(txtInvPrefix.Text)
        End If

        If txtInvSuffix.Text <> "" Then
            invoice_cls.saveInvSuffix(txtInvSuffix.Text)
        End If

        If rcInvFooter.Text <> "" Then
            invoice_cls.saveInvTNC(rcInvFooter.Text)
        End If

        ' The read-only flag is always written as "on" or "off", the two values the load handler
        ' recognises.
        If chkInvReadOnly.Checked = True Then
            invoice_cls.saveInvNo("on")
        Else
            invoice_cls.saveInvNo("off")
        End If

        WELSALIXAdmin3x.varTitleForInvoice = txtTitleForA4.Text
        WELSALIXAdmin3x.varTitleForInvoiceFont = nuTitleForA4Font.Value
        WELSALIXAdmin3x.varInvoiceLayoutA4 = cboInvoiceLayoutA4.Text
        WELSALIXAdmin3x.varInvoiceNoLabel = txtInvoiceNoLabel.Text
        WELSALIXAdmin3x.varInvoicePrinterFooter = rtfInvoicePrinterFooter.Text
        ' The checkbox state is assigned as its Boolean text, "True" or "False".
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

        If txtDOPrefix.Text <> "" Then
            do_cls.saveDOPrefix(txtDOPrefix.Text)
        End If

        If rtbDOTnC.Text <> "" Then
            do_cls.saveDOTNC(rtbDOTnC.Text)
        End If

        If txtDOSuffix.Text <> "" Then
            do_cls.saveDOSuffix(txtDOSuffix.Text)
        End If

        WELSALIXAdmin3x.varTitleForDeliveryOrder = txtTitleForDeliveryOrder.Text
        WELSALIXAdmin3x.varTitleForDeliveryOrderFontSize = nuTitleForDeliveryOrderFontSize.Value
        ' This call must come after every WELSALIXAdmin3x assignment above, because it persists
        ' the values held at that moment. The prefix, suffix and terms were already written by the
        ' clsInvoice and clsDO calls.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
        Me.Close()
    End Sub

    Private Sub btnCustomLayoutInv_Click(sender As Object, e As EventArgs) Handles btnCustomLayoutInv.Click
        ' Only the chosen .repx path is kept. The file is not opened here, and cancelling the
        ' dialog leaves the current path untouched.
        OpenFileDlg.Filter = "supported files|*.repx"
        If OpenFileDlg.ShowDialog() = DialogResult.OK Then
            txtCustomLayoutInv.Text = OpenFileDlg.FileName
        End If
    End Sub

End Class
