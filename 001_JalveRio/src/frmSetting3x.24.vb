' Builds the POS display settings page at run time inside Panel2 of the form's split container,
' then writes the user's choices back to shared fields in WELSALIXAdmin3x. POSScreen seeds each
' checkbox and number box from those fields and lays them out in three columns. It also attaches a
' Save button whose handler walks the panel's controls and maps each one back to its field by
' control Name. The Name given to a control and the Case label in the handler must match exactly,
' since that string is the only link between them. After saving, the handler raises
' sqlUpdateSaleSetting and calls UpdateTableColumnsWidth on a new clsAccess.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Deployment.Application
Imports System.Deployment.Application.ApplicationDeployment
Imports Microsoft.Win32
Imports System.ComponentModel
Imports JalveRio.modGlobals.WELSALIXAdmin3x

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call rebuilds the page from scratch, so the values shown are re-read from
    ''' WELSALIXAdmin3x at that moment rather than carried over from an earlier visit to this page.
    ''' </summary>
    Sub POSScreen()
        ' The form-level save button is turned off because this page saves through its own button,
        ' created further down.
        tsBtnSaveSetting.Enabled = False
        ' Clearing first keeps controls from a previously shown settings page from stacking under
        ' the new ones.
        container.Panel2.Controls.Clear()
        Dim chkNo As New CheckBox
        Dim chkMark As New CheckBox
        Dim chkImage As New CheckBox
        Dim chkItemName As New CheckBox
        Dim chkItemNameSize As New NumericUpDown
        Dim chkNickName As New CheckBox
        Dim chkNickNameSize As New NumericUpDown
        Dim chkItemDesc As New CheckBox
        Dim chkItemDescSize As New NumericUpDown
        Dim chkPrice As New CheckBox
        Dim chkAmount As New CheckBox
        Dim chkQuantity As New CheckBox
        Dim chkDiscount As New CheckBox
        Dim chkDiscountPct As New CheckBox
        Dim chkOption As New CheckBox
        Dim chkOptionSize As New NumericUpDown
        Dim chkSerial As New CheckBox
        Dim chkGoodsExchange As New CheckBox
        Dim chkTax As New CheckBox
        Dim chkTaxSize As New NumericUpDown
        Dim chkSetDetail As New CheckBox
        Dim chkServiceBy As New CheckBox
        Dim chKAutoConfirm As New CheckBox
        Dim chkUnit As New CheckBox
        Dim chkCost As New CheckBox
        Dim chkTaxCode As New CheckBox
        Dim chkCompleteDate As New CheckBox
        Dim chkHide As New CheckBox
        Dim chkRemark As New CheckBox
        Dim lblGeneralRowHeight As New Label
        Dim nuGeneralRowHeight As New NumericUpDown
        ' Both widths also serve as offsets: a number box sits numWidth to the right of its
        ' checkbox or label, e.g. at X = 10 + 160 = 170 in the first column.
        Dim checkboxWidth As Integer = 160
        Dim numWidth As Integer = 160
        Dim lblChkColumnWidth As New Label
        Dim nuChkColumnWidth As New NumericUpDown

        ' The first column starts at (10, 30), and each following control takes the previous
        ' control's Y plus its Height. The rows therefore stack without gaps, and moving or
        ' resizing one row shifts every row beneath it.
        chkNo.Name = "chkNo" : chkNo.Text = "No." : chkNo.Width = checkboxWidth : chkNo.Checked = WELSALIXAdmin3x.varPosDisplayNo : chkNo.Location = New Point(10, 30)
        chkMark.Name = "chkMarkPrev" : chkMark.Text = "Mark Previous Order With *" : chkMark.Width = checkboxWidth : chkMark.Checked = WELSALIXAdmin3x.varPosDisplayMarkPreviousOrder : chkMark.Location = New Point(chkNo.Location.X, chkNo.Location.Y + chkNo.Height)
        chkImage.Name = "chkImage" : chkImage.Text = "Image" : chkImage.Width = checkboxWidth : chkImage.Checked = WELSALIXAdmin3x.varPosDisplayImage : chkImage.Location = New Point(chkMark.Location.X, chkMark.Location.Y + chkMark.Height)
        chkItemName.Name = "chkItemName" : chkItemName.Text = "Item Name" : chkItemName.Width = checkboxWidth : chkItemName.Checked = WELSALIXAdmin3x.varPosDisplayItemName : chkItemName.Location = New Point(chkImage.Location.X, chkImage.Location.Y + chkImage.Height)
        ' Minimum is set before Value, so a stored size of 0 or less already falls outside the
        ' range. With the default Maximum of 100, any stored value outside 1 to 100 makes the
        ' assignment throw, and the Catch falls back to 1.
        chkItemNameSize.Name = "nuItemNameFont" : chkItemNameSize.Minimum = 1
        Try
            chkItemNameSize.Value = WELSALIXAdmin3x.varPosFontSizeItemName
        Catch ex As Exception
            ' For example, a stored size of 0 or 250 is shown as 1, and pressing Save then writes
            ' 1 back to the field.
            chkItemNameSize.Value = 1
        End Try
        ' This puts the box on the same row as the Item Name checkbox, because chkImage.Y +
        ' chkImage.Height is exactly the Y that chkItemName received.
        chkItemNameSize.Width = 50 : chkItemNameSize.Height = 20 : chkItemNameSize.Location = New Point(chkItemName.Location.X + numWidth, chkImage.Location.Y + chkImage.Height)

        chkNickName.Name = "chkNickName" : chkNickName.Text = "Nickname" : chkNickName.Checked = WELSALIXAdmin3x.varPosDisplayNickname : chkNickName.Width = checkboxWidth : chkNickName.Location = New Point(chkItemName.Location.X, chkItemName.Location.Y + chkItemName.Height)
        ' Same pattern as the item name size: minimum 1, out-of-range stored values shown as 1,
        ' and placed numWidth to the right of its checkbox on the same Y.
        chkNickNameSize.Name = "nuNickName" : chkNickNameSize.Minimum = 1 : 
        Try
            chkNickNameSize.Value = WELSALIXAdmin3x.varPosFontSizeNickname
        Catch ex As Exception
            chkNickNameSize.Value = 1
        End Try
        chkNickNameSize.Width = 50 : chkNickNameSize.Height = 20 : chkNickNameSize.Location = New Point(chkNickName.Location.X + numWidth, chkNickName.Location.Y)

        chkItemDesc.Name = "chkItemDesc" : chkItemDesc.Text = "Item Desc" : chkItemDesc.Checked = WELSALIXAdmin3x.varPosDisplayItemDesc : chkItemDesc.Width = checkboxWidth : chkItemDesc.Location = New Point(chkNickName.Location.X, chkNickName.Location.Y + chkNickName.Height)
        ' Item description size follows the same range and fallback rule as the other size boxes.
        chkItemDescSize.Name = "nuItemDesc" : chkItemDescSize.Minimum = 1 
        Try
            chkItemDescSize.Value = WELSALIXAdmin3x.varPosFontSizeItemDesc
        Catch ex As Exception
            chkItemDescSize.Value = 1
        End Try
        chkItemDescSize.Width = 50 : chkItemDescSize.Height = 20 : chkItemDescSize.Location = New Point(chkItemDesc.Location.X + numWidth, chkItemDesc.Location.Y)

        chkPrice.Name = "chkPrice" : chkPrice.Text = "Price" : chkPrice.Checked = WELSALIXAdmin3x.varPosDisplayPrice : chkPrice.Width = checkboxWidth : chkPrice.Location = New Point(chkItemDesc.Location.X, chkItemDesc.Location.Y + chkItemDesc.Height)
        chkQuantity.Name = "chkQuantity" : chkQuantity.Text = "Quantity" : chkQuantity.Checked = WELSALIXAdmin3x.varPosDisplayQty : chkQuantity.Width = checkboxWidth : chkQuantity.Location = New Point(chkPrice.Location.X, chkPrice.Location.Y + chkPrice.Height)
        ' Given 240 instead of checkboxWidth so the longer caption fits on one line.
        chkSetDetail.Name = "chkSetDetail" : chkSetDetail.Text = "Set Details (Whole Row Invisible If Disabled)" : chkSetDetail.Checked = WELSALIXAdmin3x.varPosDisplaySetDtl : chkSetDetail.Width = 240 : chkSetDetail.Location = New Point(chkQuantity.Location.X, chkQuantity.Location.Y + chkQuantity.Height)

        ' The label takes a checkbox's place in the stack, so its number box lands at X + numWidth
        ' on the same line, just as the size boxes do.
        lblGeneralRowHeight.Name = "lblGeneralRowHeight" : lblGeneralRowHeight.Text = "General Row Height" : lblGeneralRowHeight.Width = checkboxWidth : lblGeneralRowHeight.Location = New Point(chkSetDetail.Location.X, chkSetDetail.Location.Y + chkSetDetail.Height)
        ' Row height uses the same 1-to-100 range and falls back to 1 when the stored value is
        ' outside it.
        nuGeneralRowHeight.Name = "nuGeneralRowHeight" : nuGeneralRowHeight.Minimum = 1 
        Try
            nuGeneralRowHeight.Value = WELSALIXAdmin3x.varPosGeneralRowHeight
        Catch ex As Exception
            nuGeneralRowHeight.Value = 1
        End Try
        nuGeneralRowHeight.Width = 50 : nuGeneralRowHeight.Height = 20 : nuGeneralRowHeight.Location = New Point(lblGeneralRowHeight.Location.X + numWidth, lblGeneralRowHeight.Location.Y)

        lblChkColumnWidth.Name = "lblChkColumnWidth" : lblChkColumnWidth.Text = "Checkbox Column Width" : lblChkColumnWidth.Width = checkboxWidth : lblChkColumnWidth.Location = New Point(lblGeneralRowHeight.Location.X, lblGeneralRowHeight.Location.Y + lblGeneralRowHeight.Height)
        ' This number box sets Value directly, with no Minimum and no Try, so it keeps the
        ' control's default range of 0 to 100. A stored 0 is therefore shown as 0 rather than
        ' replaced by 1.
        nuChkColumnWidth.Name = "nuchkColumnWidth" : nuChkColumnWidth.Value = WELSALIXAdmin3x.varPosChkColWidth : nuChkColumnWidth.Width = 50 : nuChkColumnWidth.Height = 20 : nuChkColumnWidth.Location = New Point(lblChkColumnWidth.Location.X + numWidth, lblChkColumnWidth.Location.Y)

        ' The second column starts at X = 10 + 160 + 100 = 270, on chkNo's Y of 30, and stacks
        ' downward the same way as the first.
        chkAmount.Name = "chkAmount" : chkAmount.Text = "Amount" : chkAmount.Checked = WELSALIXAdmin3x.varPosDisplayAmount : chkAmount.Width = checkboxWidth : chkAmount.Location = New Point(chkNo.Location.X + checkboxWidth + 100, chkNo.Location.Y)
        chkDiscount.Name = "chkDiscount" : chkDiscount.Text = "Discount" : chkDiscount.Checked = WELSALIXAdmin3x.varPosDisplayDisc : chkDiscount.Width = checkboxWidth : chkDiscount.Location = New Point(chkAmount.Location.X, chkAmount.Location.Y + chkAmount.Height)
        chkDiscountPct.Name = "chkDiscountPct" : chkDiscountPct.Text = "Discount %" : chkDiscountPct.Checked = WELSALIXAdmin3x.varPosDisplayDiscPercent : chkDiscountPct.Width = checkboxWidth : chkDiscountPct.Location = New Point(chkDiscount.Location.X, chkDiscount.Location.Y + chkDiscount.Height)
        chkOption.Name = "chkoption" : chkOption.Text = "Option" : chkOption.Checked = WELSALIXAdmin3x.varPosDisplayOption : chkOption.Width = checkboxWidth : chkOption.Location = New Point(chkDiscountPct.Location.X, chkDiscountPct.Location.Y + chkDiscountPct.Height)
        ' The option font size gets the same minimum and out-of-range fallback as the other size
        ' boxes.
        chkOptionSize.Name = "nuOptionSize" : chkOptionSize.Minimum = 1 : 
        Try
            chkOptionSize.Value = WELSALIXAdmin3x.varPosFontSizeOption
        Catch ex As Exception
            chkOptionSize.Value = 1
        End Try
        chkOptionSize.Width = 50 : chkOptionSize.Height = 20 : chkOptionSize.Location = New Point(chkOption.Location.X + numWidth, chkOption.Location.Y)

        ' Serial and Goods Exchange continue the second column's stack directly beneath the option
        ' row.
        chkSerial.Name = "chkSerial" : chkSerial.Text = "Serial" : chkSerial.Checked = WELSALIXAdmin3x.varPosDisplaySerial : chkSerial.Width = checkboxWidth : chkSerial.Location = New Point(chkOption.Location.X, chkOption.Location.Y + chkOption.Height)
        chkGoodsExchange.Name = "chkGoodsExChange" : chkGoodsExchange.Text = "Goods Exchange" : chkGoodsExchange.Checked = WELSALIXAdmin3x.varPosDisplayGoodsExchange : chkGoodsExchange.Width = checkboxWidth : chkGoodsExchange.Location = New Point(chkSerial.Location.X, chkSerial.Location.Y + chkSerial.Height)
        chkTax.Name = "chkTax" : chkTax.Text = "Tax" : chkTax.Checked = WELSALIXAdmin3x.varPosDisplayTax : chkTax.Width = checkboxWidth : chkTax.Location = New Point(chkGoodsExchange.Location.X, chkGoodsExchange.Location.Y + chkGoodsExchange.Height)
        ' The tax font size follows the same pattern and sits beside the Tax checkbox.
        chkTaxSize.Name = "nuTaxSize" : chkTaxSize.Minimum = 1 : 
        Try
            chkTaxSize.Value = WELSALIXAdmin3x.varPosFontSizeTax
        Catch ex As Exception
            chkTaxSize.Value = 1
        End Try
        chkTaxSize.Width = 50 : chkTaxSize.Height = 20 : chkTaxSize.Location = New Point(chkTax.Location.X + numWidth, chkTax.Location.Y)

        ' The third column starts at X = 270 + 160 + 100 = 530, again on Y 30, because it is
        ' measured from chkAmount.
        chkServiceBy.Name = "chkServiceBy" : chkServiceBy.Text = "Service By" : chkServiceBy.Checked = WELSALIXAdmin3x.varPosDisplayServiceBy : chkServiceBy.Width = checkboxWidth : chkServiceBy.Location = New Point(chkAmount.Location.X + checkboxWidth + 100, chkAmount.Location.Y)
        ' Auto-confirm is stored in its own Service By field in WELSALIXAdmin3x and stacked
        ' directly under the Service By checkbox; it is widened to 240 for its caption.
        chKAutoConfirm.Name = "chkAutoConfirm" : chKAutoConfirm.Text = "Auto Confirm (Close form after admin added)" : chKAutoConfirm.Checked = WELSALIXAdmin3x.varPosDisplayServiceByAutoConfirm : chKAutoConfirm.Width = 240 : chKAutoConfirm.Location = New Point(chkServiceBy.Location.X, chkServiceBy.Location.Y + chkServiceBy.Height)
        chkUnit.Name = "chkUnit" : chkUnit.Text = "Unit" : chkUnit.Checked = WELSALIXAdmin3x.varPosDisplayUnit : chkUnit.Width = checkboxWidth : chkUnit.Location = New Point(chKAutoConfirm.Location.X, chKAutoConfirm.Location.Y + chKAutoConfirm.Height)
        chkCost.Name = "chkCost" : chkCost.Text = "Cost" : chkCost.Checked = WELSALIXAdmin3x.varPosDisplayCost : chkCost.Width = checkboxWidth : chkCost.Location = New Point(chkUnit.Location.X, chkUnit.Location.Y + chkUnit.Height)
        chkTaxCode.Name = "chkTaxCode" : chkTaxCode.Text = "Tax Code" : chkTaxCode.Checked = WELSALIXAdmin3x.varPosDisplayTaxCode : chkTaxCode.Width = checkboxWidth : chkTaxCode.Location = New Point(chkCost.Location.X, chkCost.Location.Y + chkCost.Height)
        chkCompleteDate.Name = "chkCompleteDate" : chkCompleteDate.Text = "Complete Date" : chkCompleteDate.Checked = WELSALIXAdmin3x.varPosDisplayCompleteDate : chkCompleteDate.Width = checkboxWidth : chkCompleteDate.Location = New Point(chkTaxCode.Location.X, chkTaxCode.Location.Y + chkTaxCode.Height)
        chkHide.Name = "chkhide" : chkHide.Text = "Hide(From Receipt)" : chkHide.Checked = WELSALIXAdmin3x.varPosDisplayHideFromReceipt : chkHide.Width = checkboxWidth : chkHide.Location = New Point(chkCompleteDate.Location.X, chkCompleteDate.Location.Y + chkCompleteDate.Height)
        chkRemark.Name = "chkRemark" : chkRemark.Text = "Remark" : chkRemark.Checked = WELSALIXAdmin3x.varPosDisplayRemark : chkRemark.Width = checkboxWidth : chkRemark.Location = New Point(chkHide.Location.X, chkHide.Location.Y + chkHide.Height)
        Dim SaveVisible As New Button
        ' The Save button sits 20 pixels below the Remark checkbox, at the foot of the third
        ' column.
        SaveVisible.Name = "btnSavePOSVisible" : SaveVisible.Text = "Save" : SaveVisible.Width = 100 : SaveVisible.Height = 40 : SaveVisible.Location = New Point(chkRemark.Location.X, chkRemark.Location.Y + chkRemark.Height + 20)
        ' The handler reads controls from Panel2 at click time rather than using the local
        ' variables. As a result, it sees whatever controls are in the panel when the button is
        ' pressed.
        AddHandler SaveVisible.Click, Sub()
                                          For Each item In container.Panel2.Controls
                                              ' Labels and the Save button fail the type test and
                                              ' are skipped. Each remaining control is held as a
                                              ' Control only so its Name can be read.
                                              If TypeOf item Is NumericUpDown OrElse TypeOf item Is CheckBox Then
                                                  Dim ctl As Control = item
                                                  ' Each Case label must stay identical to the Name
                                                  ' assigned above, including irregular ones such as
                                                  ' "chkGoodsExChange", "chkoption", "chkhide" and
                                                  ' "nuchkColumnWidth". A control whose Name matches
                                                  ' no Case is passed over without error.
                                                  Select Case ctl.Name
                                                      Case "chkNo" : WELSALIXAdmin3x.varPosDisplayNo = CType(item, CheckBox).Checked
                                                      Case "chkMarkPrev" : WELSALIXAdmin3x.varPosDisplayMarkPreviousOrder = CType(item, CheckBox).Checked
                                                      Case "chkImage" : WELSALIXAdmin3x.varPosDisplayImage = CType(item, CheckBox).Checked
                                                      Case "chkItemName" : WELSALIXAdmin3x.varPosDisplayItemName = CType(item, CheckBox).Checked
                                                      ' Number box values are written back as shown; the
                                                      ' box has already kept them within its range.
                                                      Case "nuItemNameFont" : WELSALIXAdmin3x.varPosFontSizeItemName = CType(item, NumericUpDown).Value
                                                      Case "chkNickName" : WELSALIXAdmin3x.varPosDisplayNickname = CType(item, CheckBox).Checked
                                                      Case "nuNickName" : WELSALIXAdmin3x.varPosFontSizeNickname = CType(item, NumericUpDown).Value
                                                      Case "chkItemDesc" : WELSALIXAdmin3x.varPosDisplayItemDesc = CType(item, CheckBox).Checked
                                                      Case "nuItemDesc" : WELSALIXAdmin3x.varPosFontSizeItemDesc = CType(item, NumericUpDown).Value
                                                      Case "chkPrice" : WELSALIXAdmin3x.varPosDisplayPrice = CType(item, CheckBox).Checked
                                                      Case "chkQuantity" : WELSALIXAdmin3x.varPosDisplayQty = CType(item, CheckBox).Checked
                                                      Case "chkSetDetail" : WELSALIXAdmin3x.varPosDisplaySetDtl = CType(item, CheckBox).Checked
                                                      Case "nuGeneralRowHeight" : WELSALIXAdmin3x.varPosGeneralRowHeight = CType(item, NumericUpDown).Value
                                                      Case "chkAmount" : WELSALIXAdmin3x.varPosDisplayAmount = CType(item, CheckBox).Checked
                                                      Case "chkDiscount" : WELSALIXAdmin3x.varPosDisplayDisc = CType(item, CheckBox).Checked
                                                      Case "chkDiscountPct" : WELSALIXAdmin3x.varPosDisplayDiscPercent = CType(item, CheckBox).Checked
                                                      Case "chkoption" : WELSALIXAdmin3x.varPosDisplayOption = CType(item, CheckBox).Checked
                                                      Case "nuOptionSize" : WELSALIXAdmin3x.varPosFontSizeOption = CType(item, NumericUpDown).Value
                                                      Case "chkSerial" : WELSALIXAdmin3x.varPosDisplaySerial = CType(item, CheckBox).Checked
                                                      Case "chkGoodsExChange" : WELSALIXAdmin3x.varPosDisplayGoodsExchange = CType(item, CheckBox).Checked
                                                      Case "chkTax" : WELSALIXAdmin3x.varPosDisplayTax = CType(item, CheckBox).Checked
                                                      Case "nuTaxSize" : WELSALIXAdmin3x.varPosFontSizeTax = CType(item, NumericUpDown).Value
                                                      Case "chkServiceBy" : WELSALIXAdmin3x.varPosDisplayServiceBy = CType(item, CheckBox).Checked
                                                      Case "chkAutoConfirm" : WELSALIXAdmin3x.varPosDisplayServiceByAutoConfirm = CType(item, CheckBox).Checked
                                                      Case "chkUnit" : WELSALIXAdmin3x.varPosDisplayUnit = CType(item, CheckBox).Checked
                                                      Case "chkCost" : WELSALIXAdmin3x.varPosDisplayCost = CType(item, CheckBox).Checked
                                                      Case "chkTaxCode" : WELSALIXAdmin3x.varPosDisplayTaxCode = CType(item, CheckBox).Checked
                                                      Case "chkCompleteDate" : WELSALIXAdmin3x.varPosDisplayCompleteDate = CType(item, CheckBox).Checked
                                                      Case "chkhide" : WELSALIXAdmin3x.varPosDisplayHideFromReceipt = CType(item, CheckBox).Checked
                                                      Case "chkRemark" : WELSALIXAdmin3x.varPosDisplayRemark = CType(item, CheckBox).Checked
                                                      ' The checkbox column width is saved from its number
                                                      ' box like the font sizes, using the Name
                                                      ' "nuchkColumnWidth".
                                                      Case "nuchkColumnWidth" : WELSALIXAdmin3x.varPosChkColWidth = CType(item, NumericUpDown).Value
                                                  End Select
                                              End If
                                          Next
                                          ' The flag is set only after the loop, so every field
                                          ' already holds its new value when the flag is raised.
                                          sqlUpdateSaleSetting = True
                                          ' A new clsAccess is created on each click, and this
                                          ' call comes after all field updates in the handler.
                                          Call New clsAccess().UpdateTableColumnsWidth()
                                      End Sub

        ' The Save loop reaches only controls added to Panel2 here. A new setting therefore needs
        ' both an Add call below and a matching Case label in the handler.
        container.Panel2.Controls.Add(chkNo)
        container.Panel2.Controls.Add(chkMark)
        container.Panel2.Controls.Add(chkImage)
        container.Panel2.Controls.Add(chkItemName)
        container.Panel2.Controls.Add(chkItemNameSize)
        container.Panel2.Controls.Add(chkNickName)
        container.Panel2.Controls.Add(chkItemDesc)
        container.Panel2.Controls.Add(chkPrice)
        container.Panel2.Controls.Add(chkQuantity)
        container.Panel2.Controls.Add(chkSetDetail)
        container.Panel2.Controls.Add(chkAmount)
        container.Panel2.Controls.Add(chkDiscount)
        container.Panel2.Controls.Add(chkDiscountPct)
        container.Panel2.Controls.Add(chkOption)
        container.Panel2.Controls.Add(chkSerial)
        container.Panel2.Controls.Add(chkGoodsExchange)
        container.Panel2.Controls.Add(chkTax)
        container.Panel2.Controls.Add(chkServiceBy)
        container.Panel2.Controls.Add(chKAutoConfirm)
        container.Panel2.Controls.Add(chkUnit)
        container.Panel2.Controls.Add(chkCost)
        container.Panel2.Controls.Add(chkTaxCode)
        container.Panel2.Controls.Add(chkCompleteDate)
        container.Panel2.Controls.Add(chkHide)
        container.Panel2.Controls.Add(chkRemark)
        ' The click handler was attached before the button was added, so it is active as soon as
        ' the button appears.
        container.Panel2.Controls.Add(SaveVisible)
    End Sub
End Class
