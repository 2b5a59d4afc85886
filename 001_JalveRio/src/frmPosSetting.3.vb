' Moves POS configuration between this form's controls and the shared WELSALIXAdmin3x variables:
' the Load routines copy stored values into controls, and the Set routines copy control state back
' without saving it. The form also keeps a shift-period grid, edited through from/to time combos
' and a name box, then flattened into one delimited string. It keeps an automatic-discount grid
' whose add, update and delete calls go through clsMembership, each followed by a repopulate of
' the grid. Other handlers enable or disable dependent controls, write receipt-logo and QR-code
' images to disk, and open sub-setting dialogs. Only the QR handlers persist at once, through
' saveSetting_Adhoc.
Imports System.IO
Imports Microsoft.Win32
Imports ThoughtWorks.QRCode.Codec

Partial Public Class frmPosSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the POS tab's controls into WELSALIXAdmin3x fields. It only assigns in-memory values
    ''' and writes nothing to storage itself.
    ''' </summary>
    Private Sub SetPOSSetting()


        ' The interface mode is always written as "Button", whatever the form shows.
        WELSALIXAdmin3x.varInterface = "Button"
        WELSALIXAdmin3x.varButtonImage = chkBtnImage.Checked

        WELSALIXAdmin3x.varRoundUp = nuRoundUp.Value
        WELSALIXAdmin3x.varRoundUpMethod = cboRoundUpMethod.Text

        ' Button order, other and cash flags are stored as the strings "True"/"False", not as
        ' Booleans. Code that reads them must compare text.
        If (chkOrderBtn.Checked = True) Then
            WELSALIXAdmin3x.varButtonOrder = "True"
        Else
            WELSALIXAdmin3x.varButtonOrder = "False"
        End If
        WELSALIXAdmin3x.varOrderText = txtOrderText.Text
        WELSALIXAdmin3x.varOrderConfirm = chkOrderConfirm.Checked
        WELSALIXAdmin3x.varOrderAllowZeroTrans = chkOrderAllowZeroTrans.Checked

        If (chkBtnOther.Checked = True) Then
            WELSALIXAdmin3x.varButtonOther = "True"
        Else
            WELSALIXAdmin3x.varButtonOther = "False"
        End If
        If (chkCashBtn.Checked = True) Then
            WELSALIXAdmin3x.varButtonCash = "True"
        Else
            WELSALIXAdmin3x.varButtonCash = "False"
        End If
        WELSALIXAdmin3x.varExactConfirm = chkExactConfirm.Checked

        WELSALIXAdmin3x.varDisableNewOrder = chkDisableNewOrder.Checked
        WELSALIXAdmin3x.varHideAllCategories = chkHideAllCategories.Checked

        WELSALIXAdmin3x.varItemBtnShowDesc = chkItemBtnShowDesc.Checked
        ' NumericUpDown.Value is a Decimal. Here it is assigned as it is, while some later fields
        ' wrap it in CInt.
        WELSALIXAdmin3x.varItemBtnFontSize = nuItemBtnFontSize.Value
        WELSALIXAdmin3x.varItemBtnHeight = nuItemBtnHeight.Value
        WELSALIXAdmin3x.varItemBtnWidth = nuItemBtnWidth.Value
        WELSALIXAdmin3x.varItemPanelHeight = nuItemPanelHeight.Value

        WELSALIXAdmin3x.varItemBtnShowOnhand = chkItemBtnShowOnhand.Checked
        WELSALIXAdmin3x.varItemBtnShowPrice = chkItemBtnShowPrice.Checked

        WELSALIXAdmin3x.varItemBtnShowItemName = chkItemBtnShowItemName.Checked

        ' varRounding follows the checkbox. nuRoundUp and cboRoundUpMethod above are saved even
        ' when rounding is off and those controls are disabled.
        If (chkRounding.Checked = True) Then
            WELSALIXAdmin3x.varRounding = True
        Else
            WELSALIXAdmin3x.varRounding = False
        End If

        WELSALIXAdmin3x.varClearBtn = chkClearBtn.Checked
        WELSALIXAdmin3x.varHideSetSidebar = chkHideSetSidebar.Checked

        WELSALIXAdmin3x.varDontFilterItemByVendor = chkDontFilterItemByVendor.Checked

        'SCAN ITEM METHOD
        Dim tmpItemByCodeList As New ArrayList
        ' The stored scan methods are the checkbox captions themselves, so renaming a caption
        ' changes the saved value. The order of these lines fixes the order in the list.
        If chkSMMFGCode.Checked Then tmpItemByCodeList.Add(chkSMMFGCode.Text)
        If chkSMSerial.Checked Then tmpItemByCodeList.Add(chkSMSerial.Text)
        If chkSMCustomerInfo.Checked Then tmpItemByCodeList.Add(chkSMCustomerInfo.Text)
        If chkSMOpenedby.Checked Then tmpItemByCodeList.Add(chkSMOpenedby.Text)
        If chkSMTableNo.Checked Then tmpItemByCodeList.Add(chkSMTableNo.Text)
        If chkSMPrepaidCredit.Checked Then tmpItemByCodeList.Add(chkSMPrepaidCredit.Text)
        If chkSMReceipt.Checked Then tmpItemByCodeList.Add(chkSMReceipt.Text)
        If chkSMCustomer.Checked Then tmpItemByCodeList.Add(chkSMCustomer.Text)
        If chkSMPriceCode.Checked Then tmpItemByCodeList.Add(chkSMPriceCode.Text)
        If chkSMCustomerReceipt.Checked Then tmpItemByCodeList.Add(chkSMCustomerReceipt.Text)
        If chkSMCustomMemberNoReceipt.Checked Then tmpItemByCodeList.Add(chkSMCustomMemberNoReceipt.Text)
        If chkSMMFGPriceCode.Checked Then tmpItemByCodeList.Add(chkSMMFGPriceCode.Text)
        If chkSMPriceMFGCode.Checked Then tmpItemByCodeList.Add(chkSMPriceMFGCode.Text)
        If chkSMTableScanID.Checked Then tmpItemByCodeList.Add(chkSMTableScanID.Text)
        If chkSMReceiptAttachments.Checked Then tmpItemByCodeList.Add(chkSMReceiptAttachments.Text)
        ' Checked captions are joined with commas, so two ticked boxes captioned A and B give
        ' "A,B", and none ticked gives an empty string.
        WELSALIXAdmin3x.varScanMethodList = String.Join(",", tmpItemByCodeList.ToArray)

        WELSALIXAdmin3x.varFooterItemCount = chkFooterItemCount.Checked

        ' CInt rounds any fraction to the nearest integer, with halves going to the even number,
        ' so 2.5 becomes 2.
        WELSALIXAdmin3x.varCategoryItemLimit = CInt(nuCategoryItemLimit.Value)

        WELSALIXAdmin3x.varDisableLayoutBtn = chkDisableLayoutBtn.Checked
        WELSALIXAdmin3x.varTransInfoCloseTimer = CInt(nuTransInfoCloseTimer.Value)

        WELSALIXAdmin3x.varDisableTimer = chkDisableTimer.Checked

        WELSALIXAdmin3x.varDisableMembershipExpiryChecks = chkDisableMembershipExpiryChecks.Checked
        WELSALIXAdmin3x.varDisableComboboxContactUpdate = chkDisableComboboxContactUpdate.Checked
        WELSALIXAdmin3x.varDisableEventReminder = chkDisableEventReminder.Checked
        WELSALIXAdmin3x.varDisableInstallmentAlert = chkDisableInstallmentAlert.Checked
        WELSALIXAdmin3x.varDisableFTPUpload = chkDisableFTPUpload.Checked
        WELSALIXAdmin3x.varDisableReceiptAlert = chkDisableReceiptAlert.Checked
        WELSALIXAdmin3x.varDisableOnlineContactChecks = chkDisableOnlineContactChecks.Checked

        WELSALIXAdmin3x.varIncItemDescSearch = chkIncItemDescSearch.Checked
        WELSALIXAdmin3x.varIncItemPriceSearch = chkIncItemPriceSearch.Checked
        WELSALIXAdmin3x.varIncItemOnHandSearch = chkIncItemOnhandSearch.Checked

        WELSALIXAdmin3x.varWebcamSnapEnabled = chkWebcamSnapEnabled.Checked
        WELSALIXAdmin3x.varWebcamSnapDays = CInt(nuWebcamSnapDays.Value)

        WELSALIXAdmin3x.varQtyByTimeFree10Min = chkQtyByTimeFree10Min.Checked

    End Sub
    ''' <summary>
    ''' Loads the single system-tab flag. SetSystemSetting below writes it back.
    ''' </summary>
    Private Sub LoadSystemSetting()
        chkShowMatchUnpaidOnly.Checked = WELSALIXAdmin3x.varShowMatchUnpaidOnly
    End Sub
    Private Sub SetSystemSetting()
        WELSALIXAdmin3x.varShowMatchUnpaidOnly = chkShowMatchUnpaidOnly.Checked
    End Sub

    Private Sub btnPosCompulsory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPosCompulsory.Click
        frmPosCompulsory.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills both time combos with DateTime values in 5-minute steps and resets the shift-period
    ''' editor to an empty, non-updating state.
    ''' </summary>
    Private Sub LoadShiftPeriod()
        Dim tim1 As DateTime
        ' tim2 starts at midnight of today. Because the 5 minutes are added before each item, the
        ' first entry is 00:05, not 00:00.
        Dim tim2 As DateTime = DateTime.ParseExact("00:00", "HH:mm", Nothing)
        Dim tim3 As TimeSpan

        ' Only cboFrom is cleared here before both combos are filled.
        cboFrom.Items.Clear()

        cboFrom.SelectedIndex = -1
        cboTo.SelectedIndex = -1
        txtPeriodName.Text = ""
        btnUpdate.Enabled = False

        tim1 = DateTime.ParseExact("23:59", "HH:mm", Nothing)

        ' The loop adds items up to and including midnight of the next day. At 23:55 the test
        ' still passes and 00:00 is appended, then tim2 passes 23:59 and the loop ends, giving 288
        ' entries per combo.
        While (tim2 <= tim1)
            tim3 = New TimeSpan(0, 5, 0)
            tim2 = tim2.Add(tim3)
            cboFrom.Items.Add(tim2)
            cboTo.Items.Add(tim2)
        End While

    End Sub
    ''' <summary>
    ''' Pushes the receipt-list values into their controls. The numeric assignments throw if a
    ''' stored value falls outside the control's Minimum/Maximum.
    ''' </summary>
    Private Sub LoadReceipListtSetting()
        chkHideRestaurantStatus.Checked = WELSALIXAdmin3x.varHideRestaurantSetting
        chkShowFirstPaymentType.Checked = WELSALIXAdmin3x.varShowFirstPaymentType
        nuVoidReceiptAuthLevel.Value = WELSALIXAdmin3x.varVoidReceiptAuthLevel
        nuBlockVoidReceiptAfterDays.Value = WELSALIXAdmin3x.varBlockVoidReceiptAfterDays

    End Sub
    Private Sub SetReceipListtSetting()
        WELSALIXAdmin3x.varShowFirstPaymentType = chkShowFirstPaymentType.Checked
        WELSALIXAdmin3x.varVoidReceiptAuthLevel = CInt(nuVoidReceiptAuthLevel.Value)
        WELSALIXAdmin3x.varBlockVoidReceiptAfterDays = CInt(nuBlockVoidReceiptAfterDays.Value)
    End Sub

    ''' <summary>
    ''' Flattens the shift grid into "name|start to end" entries separated by commas. It expects
    ''' exactly three columns: name, start, end.
    ''' </summary>
    Private Sub SetShiftPeriodSetting()
        Dim tmpStr As String = ""
        ' tmpBol is False only at the start of each row after the first. It makes the name column
        ' end with "|" instead of " to ".
        Dim tmpBol As Boolean = True
        For i = 0 To dgwShiftPeriod.RowCount - 1
            For j = 0 To dgwShiftPeriod.ColumnCount - 1
                ' Trace with rows (Morning, 7:00 AM, 3:00 PM) and (Night, 11:00 PM, 7:00 AM). Row
                ' 0 builds "Morning|7:00 AM to 3:00 PM" and then appends ",". Row 1 takes the
                ' tmpBol False branch for "Night|" and finishes with "11:00 PM to 7:00 AM".
                If tmpStr = "" Then
                    tmpStr = dgwShiftPeriod.Item(j, i).Value.ToString & "|"
                Else
                    If tmpBol = False Then
                        tmpStr = tmpStr & dgwShiftPeriod.Item(j, i).Value.ToString & "|"
                    Else
                        If j <> dgwShiftPeriod.ColumnCount - 1 Then
                            tmpStr = tmpStr & dgwShiftPeriod.Item(j, i).Value.ToString & " to "
                        Else
                            tmpStr = tmpStr & dgwShiftPeriod.Item(j, i).Value.ToString
                        End If
                    End If
                End If
                tmpBol = True
            Next
            ' The comma goes between rows only, so the last entry has no trailing separator. An
            ' empty grid gives an empty string.
            If i <> dgwShiftPeriod.RowCount - 1 Then
                tmpStr = tmpStr & ","
            End If
            tmpBol = False
        Next
        WELSALIXAdmin3x.varShiftPeriod = tmpStr
    End Sub

    ''' <summary>
    ''' Lets the user pick a JPG, resizes it with resizePhoto and stores it under the fixed name
    ''' receiptLogoNew.jpg in My.Settings.fileLoc. Both the preview and the path text box then point
    ''' at that file.
    ''' </summary>
    Private Sub btnReceiptLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceiptLogo.Click
        OpenFileDlg.FileName = "*.jpg"
        OpenFileDlg.Filter = "jpg (*.jpg)|*.jpg"

        If OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim tmp As Image = resizePhoto(Image.FromFile(OpenFileDlg.FileName), 200)
            ' The existing file is removed first so Save can write the new one. File.Delete does
            ' not throw when the file is absent, so the first pick also works.
            File.Delete(My.Settings.fileLoc & "\receiptLogoNew.jpg")
            tmp.Save(My.Settings.fileLoc & "\receiptLogoNew.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            picReceiptLogo.ImageLocation = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            txtReceiptLogo.Text = My.Settings.fileLoc & "\receiptLogoNew.jpg"
        End If
    End Sub

    ''' <summary>
    ''' Appends a shift row only while the button reads "Insert" and a start time, an end time and a
    ''' name are all present. The inputs are cleared afterwards in every case.
    ''' </summary>
    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        Dim tmp As String()
        Dim startVal As DateTime = cboFrom.SelectedItem
        Dim endVal As DateTime = cboTo.SelectedItem

        If btnInsert.Text = "Insert" Then

            If cboFrom.SelectedItem <> Nothing And cboTo.SelectedItem <> Nothing And txtPeriodName.Text <> "" Then
                ReDim tmp(2)
                tmp(0) = txtPeriodName.Text
                ' Times are stored as text in "h:mm tt" form, for example 7:00 AM. That text
                ' becomes part of the string SetShiftPeriodSetting builds.
                tmp(1) = startVal.ToString("h:mm tt")
                tmp(2) = endVal.ToString("h:mm tt")
                dgwShiftPeriod.Rows.Add(tmp)
            End If

        End If

        cboFrom.SelectedIndex = -1
        cboTo.SelectedIndex = -1
        txtPeriodName.Text = ""
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' Removes the row holding the current cell. Any exception, such as when there is no
            ' current row, is ignored, and the inputs are then not cleared.
            dgwShiftPeriod.Rows.RemoveAt(dgwShiftPeriod.CurrentCellAddress.Y)
            cboFrom.SelectedIndex = -1
            cboTo.SelectedIndex = -1
            txtPeriodName.Text = ""

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Loads the clicked row into the editor and enables Update. The combos receive the row's time
    ''' text through their Text property, not by selecting a DateTime item.
    ''' </summary>
    Private Sub dgwShiftPeriod_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgwShiftPeriod.CellMouseClick
        cboFrom.SelectedIndex = -1
        cboTo.SelectedIndex = -1
        txtPeriodName.Text = ""

        txtPeriodName.Text = dgwShiftPeriod.Rows(e.RowIndex).Cells(0).Value

        cboFrom.Text = dgwShiftPeriod.Rows(e.RowIndex).Cells(1).Value
        cboTo.Text = dgwShiftPeriod.Rows(e.RowIndex).Cells(2).Value

        ' The string "True" is converted to a Boolean when assigned to Enabled.
        btnUpdate.Enabled = "True"
    End Sub

    ''' <summary>
    ''' Replaces the current shift row by deleting it and appending the edited values at the end, so
    ''' an updated row moves to the bottom of the grid.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Dim tmp As String()
        Dim startVal As DateTime = cboFrom.SelectedItem
        Dim endVal As DateTime = cboTo.SelectedItem
        If cboFrom.SelectedItem <> Nothing And cboTo.SelectedItem <> Nothing And txtPeriodName.Text <> "" Then
            ' The new row's values are captured before btnDelete is clicked. That click clears the
            ' combos and the name box, so reading them afterwards would give empty values.
            ReDim tmp(2)
            tmp(0) = txtPeriodName.Text
            tmp(1) = startVal.ToString("h:mm tt")
            tmp(2) = endVal.ToString("h:mm tt")
            btnDelete.PerformClick()
            dgwShiftPeriod.Rows.Add(tmp)
        End If
    End Sub

    ''' <summary>
    ''' Adds an automatic discount from the editor fields. The uuid returned by addAutoDiscount is
    ''' passed to populateAutoDiscount with the grid when it is reloaded.
    ''' </summary>
    Private Sub btnAddDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDiscount.Click
        Dim [myClass] As New clsMembership
        Dim newUuid As String = [myClass].addAutoDiscount("", chkAutoDiscountIncludeCurrent.Checked, txtAutoDiscountValue.Text, cboAutoDiscountType.Text, _
                             txtAutoDiscountMin.Text, cboAutoDiscountRange.Text, cboCategoryDiscount.SelectedValue, nuMinQty.Value, chkEnableDiscount.Checked, _
                             txtDiscTitle.Text, nuDiscPriority.Value)
        [myClass].populateAutoDiscount(dgwAutoDiscount, "", newUuid)
    End Sub

    Private Sub btnUpdDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdDiscount.Click
        Dim [myClass] As New clsMembership
        ' The selected discount is identified by the pos_discount_uuid column of the grid's
        ' current row, which must exist.
        Dim newUuid As String = dgwAutoDiscount.Item("pos_discount_uuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        [myClass].updAutoDiscount(newUuid, chkAutoDiscountIncludeCurrent.Checked, txtAutoDiscountValue.Text, cboAutoDiscountType.Text, _
                             txtAutoDiscountMin.Text, cboAutoDiscountRange.Text, cboCategoryDiscount.SelectedValue, nuMinQty.Value, chkEnableDiscount.Checked, _
                             txtDiscTitle.Text, nuDiscPriority.Value)
        [myClass].populateAutoDiscount(dgwAutoDiscount, "", newUuid)
    End Sub

    ''' <summary>
    ''' Deletes the current row's discount by its uuid and reloads the grid with no uuid passed.
    ''' </summary>
    Private Sub btnDelDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelDiscount.Click
        Dim [myClass] As New clsMembership
        Dim newUuid As String = dgwAutoDiscount.Item("pos_discount_uuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        [myClass].delAutoDiscount(newUuid)
        [myClass].populateAutoDiscount(dgwAutoDiscount, "", "")
    End Sub

    ''' <summary>
    ''' Copies the current discount row into the editor. The two checkboxes are set only when their
    ''' column text is exactly "Yes".
    ''' </summary>
    Private Sub dgwAutoDiscount_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwAutoDiscount.CellClick
        txtAutoDiscountMin.Text = dgwAutoDiscount.Item("minimum_purchase", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        txtAutoDiscountValue.Text = dgwAutoDiscount.Item("discount_amount", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        cboAutoDiscountType.Text = dgwAutoDiscount.Item("discount_type", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        cboAutoDiscountRange.Text = dgwAutoDiscount.Item("sales_sum_range", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        chkAutoDiscountIncludeCurrent.Checked = If(dgwAutoDiscount.Item("include_current_receipt", dgwAutoDiscount.CurrentRow.Index).Value.ToString = "Yes", True, False)
        cboCategoryDiscount.SelectedValue = dgwAutoDiscount.Item("categoryuuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        ' The text is converted to Decimal for the NumericUpDown. A value outside the control's
        ' range throws.
        nuMinQty.Value = dgwAutoDiscount.Item("min_qty", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        txtDiscTitle.Text = dgwAutoDiscount.Item("discount_title", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        chkEnableDiscount.Checked = If(dgwAutoDiscount.Item("discount_enabled", dgwAutoDiscount.CurrentRow.Index).Value.ToString = "Yes", True, False)
        nuDiscPriority.Value = dgwAutoDiscount.Item("discount_priority", dgwAutoDiscount.CurrentRow.Index).Value.ToString

        ' A non-empty categoryuuid marks a category discount, and an empty one marks a sales-based
        ' discount. Both radio buttons are set explicitly.
        If dgwAutoDiscount.Item("categoryuuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString <> "" Then
            rdoChooseCategory.Checked = True
            rdoChooseSales.Checked = False
        Else
            rdoChooseCategory.Checked = False
            rdoChooseSales.Checked = True
        End If

    End Sub

    Private Sub cboAutoDiscountRange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAutoDiscountRange.SelectedIndexChanged
        ' A "Receipt" range always includes the current receipt, so the box is forced on and
        ' locked. Other ranges unlock it but keep its current tick.
        If cboAutoDiscountRange.Text = "Receipt" Then
            chkAutoDiscountIncludeCurrent.Checked = True
            chkAutoDiscountIncludeCurrent.Enabled = False
        Else
            chkAutoDiscountIncludeCurrent.Enabled = True
        End If

    End Sub

    Private Sub chkUseLogoOrderFooter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseLogoOrderFooter.CheckedChanged
        ' Keeps the cash-footer logo option equal to the order-footer option whenever the order
        ' option changes.
        chkUseLogoCashFooter.Checked = chkUseLogoOrderFooter.Checked
    End Sub

    ''' <summary>
    ''' The round-up amount and method can be edited only while rounding is enabled.
    ''' </summary>
    Private Sub chkRounding_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRounding.CheckedChanged
        If chkRounding.Checked = True Then
            nuRoundUp.Enabled = True
            cboRoundUpMethod.Enabled = True
        Else
            nuRoundUp.Enabled = False
            cboRoundUpMethod.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Loads payment types, marking hidden ones and defaulting offline to 0, then adds extra
    ''' entries and sorts the table by name.
    ''' </summary>
    Private Sub populatePaymentTypeCbo()
        Dim sql As String = ""
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter

        ' The left join gives status -1 for types that have no row in pos_payment_type_hide.
        ' Otherwise status is the hidden type's id.
        sql = "select a.payment_type_id, a.payment_type, coalesce(b.payment_type_id, -1) as [status], coalesce(offline, 0) as offline from pos_payment_type a left join pos_payment_type_hide b on b.payment_type_id = a.payment_type_id;"
        ' The query is passed through t_my_select before it runs, and its result is what goes to
        ' the adapter.
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        adp = getAdp(sql)
        adp.Fill(dt)

        ' Extra rows for ids 100 and 101 are added only when the query returned at least one row.
        ' These rows fill only the first two columns.
        If dt.Rows.Count > 0 Then
            Dim da As String() = {"100", "RFID Pay"} ' rfid Pay
            dt.Rows.Add(da)
            da = {"101", "Pay"} ' others Pay
            dt.Rows.Add(da)
        Else
            Dim da As String() = {"1"}
            dt.Rows.Add(da)
        End If

        Dim dv As DataView = dt.DefaultView
        ' Sorting through DefaultView and ToTable produces a new, ordered DataTable in place of
        ' dt.
        dv.Sort = "payment_type asc"
        dt = dv.ToTable ' sort it, so layout in a way

    End Sub
    Private Sub chkTaxOnline_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTaxOnline.CheckedChanged
        taxCtrlGroup_check()
    End Sub

    ''' <summary>
    ''' When tax comes from online, the manual tax amount, type and enable controls are locked.
    ''' </summary>
    Private Sub taxCtrlGroup_check()
        If chkTaxOnline.Checked Then
            txtTaxAmount.Enabled = False
            cboTaxType.Enabled = False
            chkTaxEnable.Enabled = False
        Else
            txtTaxAmount.Enabled = True
            cboTaxType.Enabled = True
            chkTaxEnable.Enabled = True
        End If
    End Sub
    Private Sub chkSrvcOnline_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSrvcOnline.CheckedChanged
        srvcCtrlGroup_check()
    End Sub

    ''' <summary>
    ''' With online service charge on, the manual controls are locked and refilled from the config
    ''' parameters. Turning it off only unlocks them and keeps the loaded values.
    ''' </summary>
    Private Sub srvcCtrlGroup_check()
        If chkSrvcOnline.Checked Then
            txtChargeAmt.Enabled = False
            cboChargeType.Enabled = False
            chkSrvcEnabled.Enabled = False
            ' Val of the stored flag: 0, or text that does not start with a number, means
            ' disabled. Any other number means enabled.
            chkSrvcEnabled.Checked = If(Val(WELSALIX3x.getConfigPara("enable_srvc_charge")) = 0, False, True)
            Dim tmpstr As String = WELSALIX3x.getConfigPara("overall_srvc_charge")
            ' The "%" is removed before Val, so a stored "10%" shows 10 with type Percentage and
            ' "5" shows 5 with type Amount.
            txtChargeAmt.Text = Val(tmpstr.ToString().Replace("%", ""))
            If tmpstr.Contains("%") Then
                cboChargeType.Text = "Percentage"
            Else
                cboChargeType.Text = "Amount"
            End If
        Else
            txtChargeAmt.Enabled = True
            cboChargeType.Enabled = True
            chkSrvcEnabled.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Writes the message-suppression checkboxes back to WELSALIXAdmin3x. LoadMiscListSetting
    ''' mirrors it field by field, so a new option needs a line in both.
    ''' </summary>
    Private Sub SetMiscListSetting()
        WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous = chkNeverShowMsgNoPriceAnonymous.Checked
        WELSALIXAdmin3x.varNeverShowMsgNoPriceContact = chkNeverShowMsgNoPriceContact.Checked
        WELSALIXAdmin3x.varNeverShowMsgRestartToLoadNewData = chkNeverShowMsgRestartToLoadNewData.Checked
        WELSALIXAdmin3x.varNeverShowMsgSymbolsAndSpacesRemove = chkNeverShowMsgSymbolsAndSpacesRemove.Checked
        WELSALIXAdmin3x.varNeverShowMsgZeroOutPettyCashCloseAccount = chkNeverShowMsgZeroOutPettyCashCloseAccount.Checked
        WELSALIXAdmin3x.varNeverShowMsgZeroOutPettyCashCloseShift = chkNeverShowMsgZeroOutPettyCashCloseShift.Checked
        WELSALIXAdmin3x.varNeverAskConfirmationRemoveDiscForRedeem = chkNeverAskConfirmationRemoveDiscForRedeem.Checked

        WELSALIXAdmin3x.varNeverShowReminderAverageCostNewItem = chkNeverShowReminderAverageCostNewItem.Checked
        WELSALIXAdmin3x.varNeverShowReminderAverageCostEditItem = chkNeverShowReminderAverageCostEditItem.Checked

        WELSALIXAdmin3x.varNeverShowMsgCreditCardSwiped = chkNeverShowMsgCreditCardSwiped.Checked

        WELSALIXAdmin3x.varAutoCloseMsgBoxOutOfStock = chkAutoCloseMsgBoxOutOfStock.Checked
        WELSALIXAdmin3x.varNeverShowMsgOverwriteRemark = chkNeverShowMsgOverwriteRemark.Checked
    End Sub

    Private Sub LoadMiscListSetting()
        chkNeverShowMsgNoPriceAnonymous.Checked = WELSALIXAdmin3x.varNeverShowMsgNoPriceAnonymous
        chkNeverShowMsgNoPriceContact.Checked = WELSALIXAdmin3x.varNeverShowMsgNoPriceContact
        chkNeverShowMsgRestartToLoadNewData.Checked = WELSALIXAdmin3x.varNeverShowMsgRestartToLoadNewData
        chkNeverShowMsgSymbolsAndSpacesRemove.Checked = WELSALIXAdmin3x.varNeverShowMsgSymbolsAndSpacesRemove
        chkNeverShowMsgZeroOutPettyCashCloseAccount.Checked = WELSALIXAdmin3x.varNeverShowMsgZeroOutPettyCashCloseAccount
        chkNeverShowMsgZeroOutPettyCashCloseShift.Checked = WELSALIXAdmin3x.varNeverShowMsgZeroOutPettyCashCloseShift
        chkNeverAskConfirmationRemoveDiscForRedeem.Checked = WELSALIXAdmin3x.varNeverAskConfirmationRemoveDiscForRedeem

        chkNeverShowReminderAverageCostNewItem.Checked = WELSALIXAdmin3x.varNeverShowReminderAverageCostNewItem
        chkNeverShowReminderAverageCostEditItem.Checked = WELSALIXAdmin3x.varNeverShowReminderAverageCostEditItem

        chkNeverShowMsgCreditCardSwiped.Checked = WELSALIXAdmin3x.varNeverShowMsgCreditCardSwiped

        chkAutoCloseMsgBoxOutOfStock.Checked = WELSALIXAdmin3x.varAutoCloseMsgBoxOutOfStock
        chkNeverShowMsgOverwriteRemark.Checked = WELSALIXAdmin3x.varNeverShowMsgOverwriteRemark
    End Sub


    Private Sub btnPettyCashSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPettyCashSetting.Click
        frmPosSettingPettyCash.ShowDialog()
    End Sub

    Private Sub btnEmailSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailSMS.Click
        frmPosSettingEmailSMS.ShowDialog()
    End Sub

    Private Sub btnQrGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQrGenerate.Click
        Dim qrCode As Image
        Dim qRCodeEncoder As QRCodeEncoder = New QRCodeEncoder()
        ' Byte mode, module scale 3, symbol version 5 and error-correction level L. Version 5 sets
        ' the symbol size and so limits how much link text fits.
        qRCodeEncoder.QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
        qRCodeEncoder.QRCodeScale = 3
        qRCodeEncoder.QRCodeVersion = 5
        qRCodeEncoder.QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.L
        qrCode = qRCodeEncoder.Encode("https://" & txtQRcodelink.Text)

        Dim bmp = New Bitmap(qrCode)
        ' The image is written to generalImgPath under the name held in varQRCodeImg, which is the
        ' same file that btnSelectQRCode_Click replaces.
        bmp.Save(generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg)
        PictureBox1.ImageLocation = generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg
        WELSALIXAdmin3x.varQRCodeLink = txtQRcodelink.Text
        ' saveSetting_Adhoc is called with the two connection locations, an empty string and
        ' False. Unlike the Set routines, this step persists at once.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

    End Sub

    ''' <summary>
    ''' Replaces the QR image with a user-chosen JPG. It clears the stored link, so the picture no
    ''' longer matches any generated link, and persists that change immediately.
    ''' </summary>
    Private Sub btnSelectQRCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectQRCode.Click
        OpenFileDlg.FileName = "*.jpg"
        OpenFileDlg.Filter = "jpg (*.jpg)|*.jpg"

        If OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A resized copy is saved and shown first. The file at that path is then deleted and
            ' replaced by a straight copy of the chosen file.
            Dim tmp As Image = resizePhoto(Image.FromFile(OpenFileDlg.FileName), 200)
            File.Delete(generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg)
            tmp.Save(generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg, System.Drawing.Imaging.ImageFormat.Jpeg)
            PictureBox1.ImageLocation = generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg
            txtQRCodeImg.Text = generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg
            File.Delete(generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg)
            File.Copy(OpenFileDlg.FileName, generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg)
            txtQRcodelink.Text = ""
            WELSALIXAdmin3x.varQRCodeLink = ""
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Opens the template dialog modally. This form waits until it is closed.
    ''' </summary>
    Private Sub btnPosTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPosTemplate.Click

        frmPosTemplate.ShowDialog()

    End Sub


End Class
