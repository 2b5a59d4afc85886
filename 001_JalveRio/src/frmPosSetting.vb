' Edits point-of-sale settings held as shared variables on WELSALIXAdmin3x. The form's Load
' handler copies each setting group into the controls through the Load methods. The Save button
' copies the control values back through the Set methods, and then makes one saveSetting_Adhoc
' call to persist them. Printer assignments for categories go through the dgwCategory grid: the
' Load handler fixes its column layout, and SetPrinterSetting reads it by column index. The next
' receipt number is read from and written to runningReceipt3x rather than kept in the shared
' variables.
Imports JalveRio.WELSALIXDataSet
Imports JalveRio.WELSALIXDataSetTableAdapters
Imports System.IO

Partial Public Class frmPosSetting
    Inherits System.Windows.Forms.Form

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click

        ' Only the receipt number is checked before saving. It is checked first so that a bad
        ' value stops the save before any shared variable has been overwritten.
        If Not IsNumeric(txtReceiptNo.Text) Then
            MsgBox("Next Receipt No must be numeric.")
            Exit Sub
        End If

        ' Each Set call overwrites the shared variables straight away. If one of them throws (for
        ' example, CDec in SetTaxSetting on a blank amount), the earlier groups are already
        ' changed in memory, but saveSetting_Adhoc never runs.
        SetPOSSetting()
        SetAlertSetting()
        SetDiscountPaymentSetting()
        SetReceiptSetting()
        SetPrinterSetting()
        SetTaxSetting()
        SetRewardsSetting()
        SetSystemSetting()
        SetShiftPeriodSetting()
        SetReceipListtSetting()
        SetMiscListSetting()

        ' This must come after every Set call, because it persists whatever the shared variables
        ' hold at this moment. The final False argument is passed as is.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)

        ' The values are stored, but the message asks for a relogin before they take effect, and
        ' the form closes without reloading its controls.
        MsgBox("Setting saved. Please relogin for the setting to take effect.")
        Me.Close()


    End Sub

    ''' <summary>
    ''' Shows the alert options and enables the sales threshold box only when sales alerts are on.
    ''' </summary>
    Private Sub LoadAlertSetting()

        chkAutoPop.Checked = WELSALIXAdmin3x.varAutoAlertPopLogin
        chkShowTransationForm.Checked = WELSALIXAdmin3x.varShowTransForm
        chkEnableNotificationSoundForAlert.Checked = WELSALIXAdmin3x.varEnableNotificationSoundForAlert

        chkShowSalesAlert.Checked = WELSALIXAdmin3x.varShowSalesAlert
        chkPrintSalesAlertReceipt.Checked = WELSALIXAdmin3x.varPrintSalesAlert
        ' This sets the initial enabled state only. Any later toggling of the box is done outside
        ' this method.
        If chkShowSalesAlert.Checked Then
            txtSalesThreshold.Enabled = True
        Else
            txtSalesThreshold.Enabled = False
        End If

        ' The threshold is shown as text and saved back as text, with no numeric check.
        txtSalesThreshold.Text = WELSALIXAdmin3x.varSalesAlertThreshold


    End Sub

    ''' <summary>
    ''' Copies the alert controls back to the shared variables. The threshold box text is stored
    ''' even when the box is disabled.
    ''' </summary>
    Private Sub SetAlertSetting()

        WELSALIXAdmin3x.varAutoAlertPopLogin = chkAutoPop.Checked
        WELSALIXAdmin3x.varShowTransForm = chkShowTransationForm.Checked
        WELSALIXAdmin3x.varEnableNotificationSoundForAlert = chkEnableNotificationSoundForAlert.Checked
        WELSALIXAdmin3x.varShowSalesAlert = chkShowSalesAlert.Checked
        WELSALIXAdmin3x.varSalesAlertThreshold = txtSalesThreshold.Text
        WELSALIXAdmin3x.varPrintSalesAlert = chkPrintSalesAlertReceipt.Checked

    End Sub

    ''' <summary>
    ''' Fills the five percent-discount and five dollar-amount NumericUpDown controls. Assigning a
    ''' stored value outside a control's Minimum or Maximum throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub LoadDiscountPaymentSetting()

        nuDisc5.Value = WELSALIXAdmin3x.varDiscBtn5
        nuDisc10.Value = WELSALIXAdmin3x.varDiscBtn10
        nuDisc20.Value = WELSALIXAdmin3x.varDiscBtn20
        nuDisc25.Value = WELSALIXAdmin3x.varDiscBtn25
        nuDisc50.Value = WELSALIXAdmin3x.varDiscBtn50

        nuD1.Value = WELSALIXAdmin3x.varDollarBtn1
        nuD5.Value = WELSALIXAdmin3x.varDollarBtn5
        nuD10.Value = WELSALIXAdmin3x.varDollarBtn10
        nuD20.Value = WELSALIXAdmin3x.varDollarBtn20
        nuD50.Value = WELSALIXAdmin3x.varDollarBtn50

    End Sub

    ''' <summary>
    ''' Writes the ten quick-discount and dollar button values back, each taken straight from its
    ''' NumericUpDown.Value.
    ''' </summary>
    Private Sub SetDiscountPaymentSetting()

        WELSALIXAdmin3x.varDiscBtn5 = nuDisc5.Value
        WELSALIXAdmin3x.varDiscBtn10 = nuDisc10.Value
        WELSALIXAdmin3x.varDiscBtn20 = nuDisc20.Value
        WELSALIXAdmin3x.varDiscBtn25 = nuDisc25.Value

        WELSALIXAdmin3x.varDiscBtn50 = nuDisc50.Value
        WELSALIXAdmin3x.varDollarBtn1 = nuD1.Value

        WELSALIXAdmin3x.varDollarBtn5 = nuD5.Value
        WELSALIXAdmin3x.varDollarBtn10 = nuD10.Value
        WELSALIXAdmin3x.varDollarBtn20 = nuD20.Value
        WELSALIXAdmin3x.varDollarBtn50 = nuD50.Value

    End Sub
    ''' <summary>
    ''' Fills the service charge, tax and tourism tax controls. It relies on cboTaxCode having been
    ''' filled by populateTaxCode first, otherwise assigning SelectedValue cannot select the stored
    ''' code.
    ''' </summary>
    Private Sub LoadTaxSetting()

        ' populatingAdmin stays True while these controls are filled and is reset at the end, so
        ' other code can tell that a load is in progress.
        populatingAdmin = True

        If WELSALIXAdmin3x.varSrvcOnline = True Then
            chkSrvcOnline.Checked = True
        Else
            chkSrvcOnline.Checked = False
        End If
        If WELSALIXAdmin3x.varSrvcEnabled = True Then
            chkSrvcEnabled.Checked = True
        Else
            chkSrvcEnabled.Checked = False
        End If

        If WELSALIXAdmin3x.varTaxOnline = True Then
            chkTaxOnline.Checked = True
        Else
            chkTaxOnline.Checked = False
        End If

        ' chkTaxOnline is first set from varTaxOnline and then overwritten here by the centralized
        ' tax control value. For example, if varTaxOnline is True but getCentralized_tax_control
        ' throws, tService stays False and the box ends up unchecked.
        Dim tService As Boolean = False
        Try
            tService = WELSALIX3x.getCentralized_tax_control
        Catch ex As Exception

        End Try

        ' Because SetTaxSetting writes chkTaxOnline back to varTaxOnline, saving stores this
        ' centralized value rather than the one that was loaded.
        If tService Then
            chkTaxOnline.Checked = True
        Else
            chkTaxOnline.Checked = False
        End If
        If WELSALIXAdmin3x.varTaxEnabled = True Then
            chkTaxEnable.Checked = True
        Else
            chkTaxEnable.Checked = False
        End If

        cboChargeType.Text = WELSALIXAdmin3x.varSrvcType
        txtChargeAmt.Text = WELSALIXAdmin3x.varSrvcAmount
        txtSrvcChargeLabel.Text = WELSALIXAdmin3x.varSrvcChargeLabel

        cboTaxType.Text = WELSALIXAdmin3x.varTaxType
        txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount
        txtTaxLabel.Text = WELSALIXAdmin3x.varTaxLabel
        txtTaxLabelLong.Text = WELSALIXAdmin3x.varTaxLabelLong
        cboTaxCode.SelectedValue = WELSALIXAdmin3x.varTaxCode


        chkTourismTaxEnabled.Checked = WELSALIXAdmin3x.varTourismTaxEnabled
        cboTourismTaxType.Text = WELSALIXAdmin3x.varTourismTaxType
        txtTourismTaxAmount.Text = WELSALIXAdmin3x.varTourismTaxAmount
        txtTourismTaxLabel.Text = WELSALIXAdmin3x.varTourismTaxLabel
        txtTourismTaxLabelLong.Text = WELSALIXAdmin3x.varTourismTaxLabelLong
        txtTourismTaxNo.Text = WELSALIXAdmin3x.varTourismTaxNo
        txtTourismTaxDesc.Text = WELSALIXAdmin3x.varTourismTaxDesc
        chkHeaderTourismTaxNo.Checked = WELSALIXAdmin3x.varHeaderTourismTaxNo

        populatingAdmin = False

    End Sub
    ''' <summary>
    ''' Writes the service, tax and tourism tax controls back. The three amount boxes must hold text
    ''' that CDec can convert; nothing checks them first, so an empty or non-numeric entry throws
    ''' InvalidCastException partway through the save.
    ''' </summary>
    Private Sub SetTaxSetting()

        WELSALIXAdmin3x.varSrvcOnline = chkSrvcOnline.Checked
        WELSALIXAdmin3x.varSrvcEnabled = chkSrvcEnabled.Checked
        WELSALIXAdmin3x.varSrvcType = cboChargeType.Text
        WELSALIXAdmin3x.varSrvcAmount = CDec(txtChargeAmt.Text)
        WELSALIXAdmin3x.varSrvcChargeLabel = txtSrvcChargeLabel.Text

        WELSALIXAdmin3x.varTaxOnline = chkTaxOnline.Checked
        WELSALIXAdmin3x.varTaxEnabled = chkTaxEnable.Checked
        WELSALIXAdmin3x.varTaxType = cboTaxType.Text
        WELSALIXAdmin3x.varTaxAmount = CDec(txtTaxAmount.Text)
        WELSALIXAdmin3x.varTaxLabel = txtTaxLabel.Text
        WELSALIXAdmin3x.varTaxLabelLong = txtTaxLabelLong.Text
        ' SelectedValue is Nothing when no tax code is selected, and that Nothing is stored as is.
        WELSALIXAdmin3x.varTaxCode = cboTaxCode.SelectedValue

        WELSALIXAdmin3x.varTourismTaxEnabled = chkTourismTaxEnabled.Checked
        WELSALIXAdmin3x.varTourismTaxType = cboTourismTaxType.Text
        WELSALIXAdmin3x.varTourismTaxAmount = CDec(txtTourismTaxAmount.Text)
        WELSALIXAdmin3x.varTourismTaxLabel = txtTourismTaxLabel.Text
        WELSALIXAdmin3x.varTourismTaxLabelLong = txtTourismTaxLabelLong.Text
        WELSALIXAdmin3x.varTourismTaxNo = txtTourismTaxNo.Text
        WELSALIXAdmin3x.varTourismTaxDesc = txtTourismTaxDesc.Text
        WELSALIXAdmin3x.varHeaderTourismTaxNo = chkHeaderTourismTaxNo.Checked

    End Sub
    ''' <summary>
    ''' Sets the window options and fills the tax code list before LoadTaxSetting needs it. It then
    ''' loads every setting group, fills the category list and the auto-discount grid, and builds
    ''' the category and shift grids.
    ''' </summary>
    Private Sub frmPosSetting_Load(sender As Object, e As EventArgs)
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Appends the result of setVersionName to the current title each time the handler runs.
        Me.Text = Me.Text & setVersionName(Me.Text)

        Dim cForm As New clsInvForm(sqlceloc)
        cForm.populateTaxCode(cboTaxCode)

        LoadPOSSetting()
        LoadDiscountPaymentSetting()
        LoadAlertSetting()
        LoadReceiptSetting()
        LoadTaxSetting()
        LoadRewardsSetting()
        LoadPrinterSetting()
        LoadSystemSetting()
        LoadShiftPeriod()
        LoadReceipListtSetting()
        LoadMiscListSetting()

        populateCategory()

        'category auto discount 24.10.2017
        Dim cMembership As New clsMembership
        ' The two empty strings are passed as the filter arguments of populateAutoDiscount.
        cMembership.populateAutoDiscount(dgwAutoDiscount, "", "")

        ' Column order matters here: SetPrinterSetting reads column 0 as the category uuid and
        ' column 2 as the printer name by index.
        dgwCategory.Columns.Clear()
        dgwCategory.Rows.Clear()

        dgwCategory.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' The uuid column is hidden, but its value is what gets saved for each printer.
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

        ' The shift grid gets three read-only columns: shift name, from and to.
        dgwShiftPeriod.Columns.Clear()
        dgwShiftPeriod.Rows.Clear()

        dgwShiftPeriod.Columns.Add("shiftPeriod", "Shift")
        dgwShiftPeriod.Columns(0).Width = 120
        dgwShiftPeriod.Columns(0).ReadOnly = True
        dgwShiftPeriod.Columns(0).Visible = True

        dgwShiftPeriod.Columns.Add("From", "From")
        dgwShiftPeriod.Columns(1).Width = 100
        dgwShiftPeriod.Columns(1).ReadOnly = True
        dgwShiftPeriod.Columns(1).Visible = True

        dgwShiftPeriod.Columns.Add("To", "To")
        dgwShiftPeriod.Columns(2).Width = 100
        dgwShiftPeriod.Columns(2).ReadOnly = True
        dgwShiftPeriod.Columns(2).Visible = True

    End Sub

    Private Sub btnChgBtnLabel_Click(sender As Object, e As EventArgs) Handles btnChgBtnLabel.Click
        ' Opens the button label editor as a modal dialog, so this form waits until it closes.
        frmButtonsLabel.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the receipt number, GST number, footer options, logo, QR code and item count settings.
    ''' </summary>
    Private Sub LoadReceiptSetting()


        ' If reading the receipt number fails, the error is swallowed and the box keeps its
        ' existing text. The numeric check on save then makes the user enter a valid number.
        Try
            txtReceiptNo.Text = runningReceipt3x.getReceiptNo()
        Catch ex As Exception

        End Try

        txtGSTNo.Text = WELSALIXAdmin3x.varGSTNo
        chkHeaderGSTNo.Checked = WELSALIXAdmin3x.varHeaderGSTNo

        If (WELSALIXAdmin3x.varFooterTotal = True) Then
            chkFooterTotal.Checked = True
        Else
            chkFooterTotal.Checked = False
        End If
        If (WELSALIXAdmin3x.varFooterDisc = True) Then
            chkFooterDisc.Checked = True
        Else
            chkFooterDisc.Checked = False
        End If
        txtFooterDiscText.Text = WELSALIXAdmin3x.varFooterDiscText

        If (WELSALIXAdmin3x.varFooterGrand = True) Then
            chkFooterGrandTotal.Checked = True
        Else
            chkFooterGrandTotal.Checked = False
        End If
        If (WELSALIXAdmin3x.varFooterExtraDisc = True) Then
            chkFooterExtraDisc.Checked = True
        Else
            chkFooterExtraDisc.Checked = False
        End If
        nuExtraDiscPercentDecimal.Value = WELSALIXAdmin3x.varExtraDiscPercentDecimal

        chkFooterSrvc.Checked = WELSALIXAdmin3x.varFooterSrvc

        If (WELSALIXAdmin3x.varFooterTax = True) Then
            chkFooterTax.Checked = True
        Else
            chkFooterTax.Checked = False
        End If

        If (WELSALIXAdmin3x.varFooterTaxDesc = True) Then
            chkFooterTaxDesc.Checked = True
        Else
            chkFooterTaxDesc.Checked = False
        End If

        If (WELSALIXAdmin3x.varFooterRoundUp = True) Then
            chkFooterRoundUp.Checked = True
        Else
            chkFooterRoundUp.Checked = False
        End If
        If (WELSALIXAdmin3x.varFooterNett = True) Then
            chkFooterNett.Checked = True
        Else
            chkFooterNett.Checked = False
        End If
        If (WELSALIXAdmin3x.varFooterTendered = True) Then
            chkFooterTendered.Checked = True
        Else
            chkFooterTendered.Checked = False
        End If
        If (WELSALIXAdmin3x.varFooterChange = True) Then
            chkFooterChange.Checked = True
        Else
            chkFooterChange.Checked = False
        End If
        'Rounding >0 29102010
        chkFooterBeforeRounding.Checked = WELSALIXAdmin3x.varFooterBeforeRounding
        txtTextBeforeRounding.Text = WELSALIXAdmin3x.varTextBeforeRounding
        txtTextNett.Text = WELSALIXAdmin3x.varTextNett
        'Customer Delivery Charge and Signture 
        chkFooterCustDltandSign.Checked = WELSALIXAdmin3x.varFooterCustDltandSign
        txtFooterCustDltandSignTitle.Text = WELSALIXAdmin3x.varFooterCustDltandSignTitle
        nuFooterCustDltandSignFontSize.Value = WELSALIXAdmin3x.varFooterCustDltandSignFontSize

        chkFooterDeliveryCharge.Checked = WELSALIXAdmin3x.varFooterDeliveryCharge
        chkFooterServiceCharge.Checked = WELSALIXAdmin3x.varFooterServiceCharge
        rtfFooter.Text = WELSALIXAdmin3x.varReceiptFooter
        chkFooterRecepit.Checked = WELSALIXAdmin3x.varFooterAtReceipt
        ckhFooterOrderReceipt.Checked = WELSALIXAdmin3x.varFooterAtOrderReceipt

        cboFooterAlign.Text = WELSALIXAdmin3x.varFooterAlignment

        txtReceiptLogo.Text = WELSALIXAdmin3x.varReceiptLogo
        ' The picture box is pointed at the logo path only when a path is stored.
        If txtReceiptLogo.Text <> "" Then
            picReceiptLogo.ImageLocation = txtReceiptLogo.Text
        End If
        chkUseLogo.Checked = WELSALIXAdmin3x.varUseLogo
        chkUseLogoCashFooter.Checked = WELSALIXAdmin3x.varUseLogoCashFooter
        chkUseLogoOrder.Checked = WELSALIXAdmin3x.varUseLogoOrder
        chkUseLogoOrderFooter.Checked = WELSALIXAdmin3x.varUseLogoOrderFooter

        '18 May 2022
        txtQRcodelink.Text = WELSALIXAdmin3x.varQRCodeLink
        ' The QR image name is resolved against generalImgPath. If that file is not there, the QR
        ' text box and preview keep whatever they held before.
        If System.IO.File.Exists(generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg) Then
            txtQRCodeImg.Text = generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg
            PictureBox1.ImageLocation = generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg
        End If

        chkFooterQRCode.Checked = WELSALIXAdmin3x.varFooterQRCode
        nuQRCodeWidth.Value = WELSALIXAdmin3x.varQRCodeWidth


        chkFooterItemCount.Checked = WELSALIXAdmin3x.varFooterItemCount
    End Sub
    ''' <summary>
    ''' Writes the receipt controls back. The receipt number goes to runningReceipt3x.SetRecptNo;
    ''' its text has already passed the IsNumeric check in tsBtnSave_Click.
    ''' </summary>
    Private Sub SetReceiptSetting()


        runningReceipt3x.SetRecptNo(txtReceiptNo.Text, "", False)
        WELSALIXAdmin3x.varGSTNo = txtGSTNo.Text
        ' Checked.ToString stores the flag as the text "True" or "False". The same applies to the
        ' four logo flags below.
        WELSALIXAdmin3x.varHeaderGSTNo = chkHeaderGSTNo.Checked.ToString

        WELSALIXAdmin3x.varFooterTotal = chkFooterTotal.Checked
        WELSALIXAdmin3x.varFooterDisc = chkFooterDisc.Checked
        WELSALIXAdmin3x.varFooterDiscText = txtFooterDiscText.Text
        WELSALIXAdmin3x.varFooterGrand = chkFooterGrandTotal.Checked
        WELSALIXAdmin3x.varFooterExtraDisc = chkFooterExtraDisc.Checked
        ' CInt rounds the NumericUpDown decimal to the nearest whole number, with halves going to
        ' the even number. For example, 2.5 becomes 2.
        WELSALIXAdmin3x.varExtraDiscPercentDecimal = CInt(nuExtraDiscPercentDecimal.Value)
        WELSALIXAdmin3x.varFooterSrvc = chkFooterSrvc.Checked
        WELSALIXAdmin3x.varFooterTax = chkFooterTax.Checked
        WELSALIXAdmin3x.varFooterTaxDesc = chkFooterTaxDesc.Checked
        WELSALIXAdmin3x.varFooterRoundUp = chkFooterRoundUp.Checked
        WELSALIXAdmin3x.varFooterNett = chkFooterNett.Checked
        WELSALIXAdmin3x.varFooterTendered = chkFooterTendered.Checked
        WELSALIXAdmin3x.varFooterChange = chkFooterChange.Checked

        'Rounding >0 29102010
        WELSALIXAdmin3x.varFooterBeforeRounding = chkFooterBeforeRounding.Checked
        WELSALIXAdmin3x.varTextBeforeRounding = txtTextBeforeRounding.Text
        WELSALIXAdmin3x.varTextNett = txtTextNett.Text
        'Customer Delivery Charge and Signture
        WELSALIXAdmin3x.varFooterCustDltandSign = chkFooterCustDltandSign.Checked
        WELSALIXAdmin3x.varFooterCustDltandSignTitle = txtFooterCustDltandSignTitle.Text
        ' The font size is stored as text. For example, a value of 10 is stored as "10".
        WELSALIXAdmin3x.varFooterCustDltandSignFontSize = CStr(nuFooterCustDltandSignFontSize.Value)

        WELSALIXAdmin3x.varFooterDeliveryCharge = chkFooterDeliveryCharge.Checked
        WELSALIXAdmin3x.varFooterServiceCharge = chkFooterServiceCharge.Checked


        WELSALIXAdmin3x.varReceiptFooter = rtfFooter.Text
        WELSALIXAdmin3x.varFooterAtReceipt = chkFooterRecepit.Checked
        WELSALIXAdmin3x.varFooterAtOrderReceipt = ckhFooterOrderReceipt.Checked


        WELSALIXAdmin3x.varFooterAlignment = cboFooterAlign.Text
        WELSALIXAdmin3x.varReceiptLogo = txtReceiptLogo.Text
        WELSALIXAdmin3x.varUseLogo = chkUseLogo.Checked.ToString
        WELSALIXAdmin3x.varUseLogoCashFooter = chkUseLogoCashFooter.Checked.ToString
        WELSALIXAdmin3x.varUseLogoOrder = chkUseLogoOrder.Checked.ToString
        WELSALIXAdmin3x.varUseLogoOrderFooter = chkUseLogoOrderFooter.Checked.ToString

        '18 May 2022
        WELSALIXAdmin3x.varFooterQRCode = chkFooterQRCode.Checked
        WELSALIXAdmin3x.varQRCodeWidth = CInt(nuQRCodeWidth.Value)

    End Sub
    ''' <summary>
    ''' Loads only the copy count and the sub-category flag. Category-to-printer rows are not filled
    ''' here.
    ''' </summary>
    Private Sub LoadPrinterSetting()

        numCategoryPrintCopy.Value = WELSALIXAdmin3x.varCategoryPrintCopy
        chkNoSubCat.Checked = WELSALIXAdmin3x.varReportNoSubCat

    End Sub
    ''' <summary>
    ''' Groups the category uuids by the printer named in column 2 of dgwCategory. Each group
    ''' becomes one comma-separated list per printer variable.
    ''' </summary>
    Private Sub SetPrinterSetting()

        WELSALIXAdmin3x.varCategoryPrintCopy = CInt(numCategoryPrintCopy.Value)
        WELSALIXAdmin3x.varReportNoSubCat = chkNoSubCat.Checked

        Dim StrCat2ndItemPrinterSetting As String = ""
        Dim StrCatItemPrinterSetting As String = ""
        Dim StrCatReceiptPrinterSetting As String = ""
        Dim StrCatBarcodePrinterSetting As String = ""
        Dim StrCatReportPrinterSetting As String = ""
        Dim StrCatReceiptPrinterA4Setting As String = ""
        Dim Str3rdItemPrinterSetting As String = ""
        Dim Str4thItemPrinterSetting As String = ""
        Dim Str5thItemPrinterSetting As String = ""
        Dim Str6thItemPrinterSetting As String = ""

        ' Each row must have a value in column 2, because calling ToString on an empty cell's
        ' Nothing throws. A row whose printer text matches none of the names below is left out of
        ' every list.
        For ctr As Integer = 0 To dgwCategory.RowCount - 1
            If dgwCategory.Item(2, ctr).Value.ToString() = "Receipt Printer 80mm" Then
                ' The empty check prevents a leading comma. For example, rows A and C set to "Item
                ' Printer" and row B set to "Report Printer" give "A,C" for the item printer and
                ' "B" for the report printer.
                If StrCatReceiptPrinterSetting = "" Then
                    StrCatReceiptPrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    StrCatReceiptPrinterSetting = StrCatReceiptPrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "Receipt Printer A4" Then
                If StrCatReceiptPrinterA4Setting = "" Then
                    StrCatReceiptPrinterA4Setting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    StrCatReceiptPrinterA4Setting = StrCatReceiptPrinterA4Setting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "Item Printer" Then
                If StrCatItemPrinterSetting = "" Then
                    StrCatItemPrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    StrCatItemPrinterSetting = StrCatItemPrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "2nd Item Printer" Then
                If StrCat2ndItemPrinterSetting = "" Then
                    StrCat2ndItemPrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    StrCat2ndItemPrinterSetting = StrCat2ndItemPrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "Barcode Printer" Then
                If StrCatBarcodePrinterSetting = "" Then
                    StrCatBarcodePrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    StrCatBarcodePrinterSetting = StrCatBarcodePrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "Report Printer" Then
                If StrCatReportPrinterSetting = "" Then
                    StrCatReportPrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    StrCatReportPrinterSetting = StrCatReportPrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "3rd Item Printer" Then
                If Str3rdItemPrinterSetting = "" Then
                    Str3rdItemPrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    Str3rdItemPrinterSetting = Str3rdItemPrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "4th Item Printer" Then
                If Str4thItemPrinterSetting = "" Then
                    Str4thItemPrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    Str4thItemPrinterSetting = Str4thItemPrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "5th Item Printer" Then
                If Str5thItemPrinterSetting = "" Then
                    Str5thItemPrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    Str5thItemPrinterSetting = Str5thItemPrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            ElseIf dgwCategory.Item(2, ctr).Value.ToString() = "6th Item Printer" Then
                If Str6thItemPrinterSetting = "" Then
                    Str6thItemPrinterSetting = dgwCategory.Item(0, ctr).Value.ToString
                Else
                    Str6thItemPrinterSetting = Str6thItemPrinterSetting & "," & dgwCategory.Item(0, ctr).Value.ToString
                End If
            End If
        Next

        ' Every printer variable is overwritten, so a printer with no rows assigned is saved as an
        ' empty string.
        WELSALIXAdmin3x.varCategoryToReceiptPrinter = StrCatReceiptPrinterSetting
        WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 = StrCatReceiptPrinterA4Setting
        WELSALIXAdmin3x.varCategoryToItemPrinter = StrCatItemPrinterSetting
        WELSALIXAdmin3x.varCategoryTo2ndItemPrinter = StrCat2ndItemPrinterSetting
        WELSALIXAdmin3x.varCategoryToBarcodePrinter = StrCatBarcodePrinterSetting
        WELSALIXAdmin3x.varCategoryToReportPrinter = StrCatReportPrinterSetting
        WELSALIXAdmin3x.varCategoryTo3rdItemPrinter = Str3rdItemPrinterSetting
        WELSALIXAdmin3x.varCategoryTo4thItemPrinter = Str4thItemPrinterSetting
        WELSALIXAdmin3x.varCategoryTo5thItemPrinter = Str5thItemPrinterSetting
        WELSALIXAdmin3x.varCategoryTo6thItemPrinter = Str6thItemPrinterSetting

    End Sub
    ''' <summary>
    ''' Reads the company's active categories and binds the same DataTable to both the category list
    ''' and the discount category combo box.
    ''' </summary>
    Private Sub populateCategory()

        Dim dtt As New DataTable
        Dim ssql As String = ""

        ' A category is kept when its companyid matches and datedelete is null, empty or earlier
        ' than 2010-01-01 00:00:01. It is also kept only when offline is null or not '3'. Rows
        ' come back sorted by category name.
        ssql = "Select categoryuuid, category From itemcategory where  companyid=@companyid AND (datedelete is null or datedelete ='' or datedelete<'2010-01-01 00:00:01') and (offline <> '3' or offline is null) order by category;"

        Dim sAdp As SqlClient.SqlDataAdapter = getAdp(ssql)
        ' The company id is passed as a parameter rather than joined into the SQL text.
        sAdp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        sAdp.Fill(dtt)

        lstCategory.DataSource = dtt
        lstCategory.DisplayMember = "category"
        lstCategory.ValueMember = "categoryuuid"

        ' Both controls bind to one DataTable on the same form, so they share its rows and binding
        ' position.
        cboCategoryDiscount.DataSource = dtt
        cboCategoryDiscount.DisplayMember = "category"
        cboCategoryDiscount.ValueMember = "categoryuuid"
        ' Clears the combo's selection after binding, so no discount category is selected at
        ' first.
        cboCategoryDiscount.SelectedIndex = -1

    End Sub
End Class
