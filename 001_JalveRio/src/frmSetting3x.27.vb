' Builds two pages of the settings form inside the right-hand pane of a split container: the
' terminal page and the receipt-detail page. Each builder clears the pane and turns off the
' toolbar save button. It creates its controls in code and seeds each one from the matching field
' of WELSALIXAdmin3x. Each control is placed relative to the one created before it, and the page's
' own Save button is wired to btnsave_click. Layout therefore depends on the order of the With
' blocks, because a control's Location reads the Width or Height of a control already configured.
Imports ixlavel
Partial Public Class frmSetting3x
    Inherits Form

    ''' <summary>
    ''' Builds the terminal page in Panel2 from the values held in WELSALIXAdmin3x. Each control
    ''' gets its stored value before its change handler is attached, so filling the page does not
    ''' raise those handlers.
    ''' </summary>
    Public Sub System_Terminal()
        ' The pane is emptied first so that switching from another page does not leave its
        ' controls stacked under the new ones.
        container.Panel2.Controls.Clear()
        ' The toolbar save button is disabled while this page is shown; saving goes through the
        ' page's own Save button at the bottom instead.
        tsBtnSaveSetting.Enabled = False

        Dim grpTerminal As New GroupBox
        Dim lblTerminalInfoNo As New Label
        Dim nuTerminalInfoNo As New NumericUpDown
        Dim lblTerminalInfoName As New Label
        Dim txtTerminalInfoName As New TextBox
        Dim lblReceiptView As New Label
        Dim cboTerminalInfoClientServer As New ComboBox
        Dim chkReceiptRunningNoByTerminal As New CheckBox
        Dim btnterminallist As New Button
        Dim btnSave As New Button

        ' All labels in the left column share this width, so the input controls line up at X = 20
        ' + 80 = 100 inside the group box.
        Dim leftlabelwidth As Integer = 80
        With lblTerminalInfoNo
            .Name = "lblNo"
            .Text = "No."
            .Width = leftlabelwidth
            .Location = New Point(20, 20)
        End With

        With nuTerminalInfoNo
            .Name = "nuTerminalNo"
            ' NumericUpDown keeps its default range of 0 to 100 here because Minimum and Maximum
            ' are never set, so the stored terminal number must fall in that range; setting Value
            ' outside it raises ArgumentOutOfRangeException.
            .Value = WELSALIXAdmin3x.varTerminalNo
            .Width = 50
            ' Read after the label's Width has been set, which puts this control at X = 100, Y =
            ' 20, directly to the right of its label.
            .Location = New Point(lblTerminalInfoNo.Location.X + lblTerminalInfoNo.Width, lblTerminalInfoNo.Location.Y)
            AddHandler .ValueChanged, AddressOf nuTerminalInfoNo_ValueChanged
        End With
        With lblTerminalInfoName
            .Name = "lblName"
            .Text = "Name"
            .Width = leftlabelwidth
            ' Each label sits one label-height below the previous one, so the rows stack without
            ' fixed Y values; the input beside it copies the label's Y.
            .Location = New Point(lblTerminalInfoNo.Location.X, lblTerminalInfoNo.Location.Y + lblTerminalInfoNo.Height)
        End With
        With txtTerminalInfoName
            .Name = "txtTerminalName"
            .Text = WELSALIXAdmin3x.varTerminalName
            .Location = New Point(lblTerminalInfoName.Location.X + lblTerminalInfoName.Width, lblTerminalInfoName.Location.Y)
            AddHandler .TextChanged, AddressOf txtTerminalName_TextChanged
        End With
        With lblReceiptView
            .Name = "lblReceiptView"
            .Text = "Receipt View"
            .Width = leftlabelwidth
            .Location = New Point(lblTerminalInfoName.Location.X, lblTerminalInfoName.Location.Y + lblTerminalInfoName.Height)
        End With
        With cboTerminalInfoClientServer
            .Name = "cboTerminalClientServer"
            ' The text is assigned before the items exist and the combo keeps its default editable
            ' style, so a stored value that matches neither listed option still shows as typed
            ' text.
            .Text = WELSALIXAdmin3x.varTerminalClientServer
            .Width = 150
            .Items.Add("View All")
            .Items.Add("Current Terminal Only")
            .Location = New Point(lblReceiptView.Location.X + lblReceiptView.Width, lblReceiptView.Location.Y)
            AddHandler .TextChanged, AddressOf cboTerminalClientServer_TextChanged
        End With

        With chkReceiptRunningNoByTerminal
            .Name = "chkReceiptRunningNoByTerminal"
            ' The check box text is split into two lines with vbCrLf, which is why Height is
            ' raised to 80 below so that both lines fit in the 350-pixel width.
            .Text = "Receipt running number different for each terminal." + vbCrLf + _
                    "(Please set terminal configuration to - Current Terminal Only)"
            .Width = 350
            .Height = 80
            .Checked = WELSALIXAdmin3x.varReceiptRunningNoByTerminal
            .Location = New Point(lblReceiptView.Location.X, lblReceiptView.Location.Y + lblReceiptView.Height)
            AddHandler .CheckedChanged, AddressOf chkReceiptRunningNoByTerminal_CheckChanged
        End With

        ' Locations of the child controls above are relative to this group box, not to Panel2, so
        ' moving the group moves the whole block together.
        With grpTerminal
            .Width = 400
            .Height = 180
            .Text = "Terminal Configuration (Please Restart)"
            .Controls.Add(lblTerminalInfoNo)
            .Controls.Add(nuTerminalInfoNo)
            .Controls.Add(lblTerminalInfoName)
            .Controls.Add(txtTerminalInfoName)
            .Controls.Add(lblReceiptView)
            .Controls.Add(cboTerminalInfoClientServer)
            .Controls.Add(chkReceiptRunningNoByTerminal)
            .Location = New Point(20, 20)
        End With
        With btnterminallist
            .Name = "btnterminallist"
            .Text = "Terminal list"
            .Width = 120
            .Height = 40
            ' Placed just under the group box: Y = 20 + 180 = 200, with X = 20 matching the group.
            .Location = New Point(grpTerminal.Location.X, grpTerminal.Location.Y + grpTerminal.Height)
            AddHandler .Click, AddressOf btnterminallist_click
        End With
        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 120
            .Height = 40
            ' Stacked under the terminal list button: Y = 200 + 40 = 240.
            .Location = New Point(btnterminallist.Location.X, btnterminallist.Location.Y + btnterminallist.Height)
            AddHandler .Click, AddressOf btnsave_click
        End With
        ' The group box and both buttons are added to the pane only after every location is
        ' computed, so nothing needs repositioning once shown.
        container.Panel2.Controls.Add(btnterminallist)
        container.Panel2.Controls.Add(grpTerminal)
        container.Panel2.Controls.Add(btnSave)

    End Sub

    ''' <summary>
    ''' Builds the receipt-detail page as two columns of check boxes seeded from WELSALIXAdmin3x,
    ''' then two radio groups and a Save button below the left column.
    ''' </summary>
    Private Sub receipt_detail()
        container.Panel2.Controls.Clear()
        ' As on the terminal page, the toolbar save stays off and the page relies on its own Save
        ' button.
        tsBtnSaveSetting.Enabled = False

        'Item Dtl
        Dim chkDtlUnit As New CheckBox
        Dim chkpriceset As New CheckBox
        Dim chkMfgCode As New CheckBox
        Dim varSrvcBy As New CheckBox
        Dim txtSrvcByText As New TextBox
        Dim chkPosAttach As New CheckBox
        Dim chkInvRemark As New CheckBox
        Dim chkDiscountInPercent As New CheckBox
        Dim chkCustomerLocker As New CheckBox
        Dim chkCategorizedItem As New CheckBox
        Dim chkHideSetDetails As New CheckBox
        Dim chkDtlRemark As New CheckBox
        Dim chkPrintPaymentHist As New CheckBox
        Dim chkPrintTaxCode As New CheckBox
        Dim chkHistSumPaid As New CheckBox
        Dim varIndividualItemtaxvalue As New CheckBox
        Dim chkDtlTaxAmt As New CheckBox
        Dim chkDtlNameWithNick As New CheckBox
        Dim chkDtlNickname As New CheckBox
        Dim btnSave As New Button
        ' Shared width for most check boxes; it also sets the column spacing, because the right
        ' column starts at 20 + 200 = 220.
        Dim rwidth As Integer = 200

        ' Top of the left column; each following left-column control is placed one control-height
        ' below the one before it.
        With chkDtlUnit
            .Name = "chkDtlUnit"
            .Text = "Unit"
            .Checked = WELSALIXAdmin3x.varDtlUnit
            .Location = New Point(20, 20)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkDtlUnit_CheckedChanged
        End With
        With chkMfgCode
            .Name = "chkMfgCode"
            .Text = "Mfg Code"
            .Checked = WELSALIXAdmin3x.varDtlMfgCode
            .Location = New Point(chkDtlUnit.Location.X, chkDtlUnit.Location.Y + chkDtlUnit.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkMfgCode_CheckedChanged
        End With
        With chkPosAttach
            .Name = "chkPosAttach"
            .Text = "Attached Tags"
            .Checked = WELSALIXAdmin3x.varPosAttach
            .Location = New Point(chkMfgCode.Location.X, chkMfgCode.Location.Y + chkMfgCode.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkPosAttach_CheckedChanged
        End With
        With chkDiscountInPercent
            .Name = "chkDiscountInPercent"
            .Text = "Discount In %"
            .Checked = WELSALIXAdmin3x.varDiscountInPercent
            .Location = New Point(chkPosAttach.Location.X, chkPosAttach.Location.Y + chkPosAttach.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkDiscountInPercent_CheckedChanged
        End With
        With chkCategorizedItem
            .Name = "chkCategorizedItem"
            .Text = "Categorize Item"
            .Checked = WELSALIXAdmin3x.varCategorizeItem
            .Location = New Point(chkDiscountInPercent.Location.X, chkDiscountInPercent.Location.Y + chkDiscountInPercent.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkCategorizedItem_CheckedChanged
        End With
        With chkDtlRemark
            .Name = "chkDtlRemark"
            .Text = "Detail Remark"
            .Checked = WELSALIXAdmin3x.varDtlRemark
            .Location = New Point(chkCategorizedItem.Location.X, chkCategorizedItem.Location.Y + chkCategorizedItem.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkDtlRemark_CheckedChanged
        End With
        With chkPrintTaxCode
            .Name = "chkPrintTaxCode"
            .Text = "Print Tax Code"
            .Checked = WELSALIXAdmin3x.varPrintTaxCode
            .Location = New Point(chkDtlRemark.Location.X, chkDtlRemark.Location.Y + chkDtlRemark.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkPrintTaxCode_CheckedChanged
        End With
        With varIndividualItemtaxvalue
            .Name = "varIndividualItemtaxvalue"
            .Text = "Dtl Tax Value"
            .Checked = WELSALIXAdmin3x.varIndividualItemtaxvalue
            .Location = New Point(chkPrintTaxCode.Location.X, chkPrintTaxCode.Location.Y + chkPrintTaxCode.Height)
            .Width = rwidth
            ' This box is created under a name that starts with var rather than chk, and its
            ' handler name differs from the usual _CheckedChanged pattern; any lookup by control
            ' name must use "varIndividualItemtaxvalue".
            AddHandler .CheckedChanged, AddressOf chkindividualItem_tax_value
        End With

        ' Starts the rows under the tax value box; chkDtlNickname and the grpSameItem group below
        ' take their positions from wherever this control ends up after the next block runs.
        With chkDtlNameWithNick
            .Name = "chkDtlNameWithNick"
            .Text = "Replace Name With Nickname"
            .Checked = WELSALIXAdmin3x.varDtlNameWithNick
            .Location = New Point(varIndividualItemtaxvalue.Location.X, varIndividualItemtaxvalue.Location.Y + varIndividualItemtaxvalue.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkDtlNameWithNick_CheckedChanged
        End With
        With chkDtlNameWithNick
            .Name = "chkDtlNameWithNick"
            .Text = "Replace Name With Nickname"
            .Checked = WELSALIXAdmin3x.varDtlNameWithNick
            .Location = New Point(chkDtlNameWithNick.Location.X, chkDtlNameWithNick.Location.Y + chkDtlNameWithNick.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkDtlNameWithNick1_CheckedChanged
        End With
        With chkDtlNickname
            .Name = "chkDtlNickname"
            .Text = "Nickname"
            .Checked = WELSALIXAdmin3x.varDtlNickname
            ' Its Y comes from chkDtlNameWithNick's location as last assigned, so any change to
            ' the two blocks above also shifts this box and everything under it.
            .Location = New Point(chkDtlNameWithNick.Location.X, chkDtlNameWithNick.Location.Y + chkDtlNameWithNick.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkDtlNickname_CheckedChanged
        End With
        With chkpriceset
            .Name = "chkpriceset"
            .Text = "Show Price Within SET"
            .Checked = WELSALIXAdmin3x.varPriceSet
            ' Starts the right column at the same Y as chkDtlUnit: X = 20 + 200 = 220, Y = 20.
            .Location = New Point(chkDtlUnit.Location.X + chkDtlUnit.Width, chkDtlUnit.Location.Y)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkpriceset_CheckedChanged
        End With
        With varSrvcBy
            .Name = "varSrvcBy"
            .Text = "Srvc By"
            .Checked = WELSALIXAdmin3x.varSrvcBy
            .Location = New Point(chkpriceset.Location.X, chkpriceset.Location.Y + chkpriceset.Height)
            ' Narrower than the other boxes so that the caption text box can sit on the same row
            ' beside it.
            .Width = 80
            AddHandler .CheckedChanged, AddressOf chkSrvcBy1_CheckedChanged
        End With

        With txtSrvcByText
            .Name = "txtSrvcByText"
            .Text = "Service By"
            ' The text box ends up holding the stored caption from WELSALIXAdmin3x, because this
            ' later assignment replaces the literal set on the line above.
            .Text = WELSALIXAdmin3x.varSrvcByText
            ' Offset by 100 from the check box's X, giving X = 320 and a 20-pixel gap after the
            ' 80-pixel box.
            .Location = New Point(varSrvcBy.Location.X + 100, varSrvcBy.Location.Y)
            .Width = 100
            AddHandler .TextChanged, AddressOf txtSrvcByText_TextChanged
        End With
        With chkInvRemark
            .Name = "chkInvRemark"
            .Text = "Inv Remark"
            .Checked = WELSALIXAdmin3x.varDtlInvRemark
            ' Continues the right column under the service-by row, using the check box's Y and
            ' Height, not the text box's.
            .Location = New Point(varSrvcBy.Location.X, varSrvcBy.Location.Y + varSrvcBy.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkInvRemark_CheckedChanged
        End With
        With chkCustomerLocker
            .Name = "chkCustomerLocker"
            .Text = "Customer Locker"
            .Checked = WELSALIXAdmin3x.varCustomerLocker
            .Location = New Point(chkInvRemark.Location.X, chkInvRemark.Location.Y + chkInvRemark.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkCustomerLocker_CheckedChanged
        End With
        With chkHideSetDetails
            .Name = "chkHideSetDetails"
            .Text = "Hide Set Details"
            .Checked = WELSALIXAdmin3x.varDtlHideSetDetails
            .Location = New Point(chkCustomerLocker.Location.X, chkCustomerLocker.Location.Y + chkCustomerLocker.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkHideSetDetails_CheckedChanged
        End With
        With chkPrintPaymentHist
            .Name = "chkPrintPaymentHist"
            .Text = "Payment History"
            .Checked = WELSALIXAdmin3x.varPrintPaymentHist
            .Location = New Point(chkHideSetDetails.Location.X, chkHideSetDetails.Location.Y + chkHideSetDetails.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkPrintPaymentHist_CheckedChanged
        End With
        With chkHistSumPaid
            .Name = "chkHistSumPaid"
            .Text = "Total Paid History"
            .Checked = WELSALIXAdmin3x.varHistSumPaid
            .Location = New Point(chkPrintPaymentHist.Location.X, chkPrintPaymentHist.Location.Y + chkPrintPaymentHist.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkHistSumPaid_CheckedChanged
        End With
        With chkDtlTaxAmt
            .Name = "chkDtlTaxAmt"
            .Text = "Dtl Tax Amount"
            .Checked = WELSALIXAdmin3x.varDtlTaxAmt
            .Location = New Point(chkHistSumPaid.Location.X, chkHistSumPaid.Location.Y + chkHistSumPaid.Height)
            .Width = rwidth
            AddHandler .CheckedChanged, AddressOf chkDtlTaxAmt_CheckedChanged
        End With

        ' Each pair of radio buttons gets its own GroupBox so that they form two independent
        ' choices; putting all four in one container would let a choice in one pair clear the
        ' other.
        Dim grpPriceDisc As New GroupBox
        Dim rdoDtlPriceBeforeDisc As New RadioButton
        Dim rdoDtlPriceAfterDisc As New RadioButton
        Dim grpSameItem As New GroupBox
        Dim rdoGroupSameItem As New RadioButton
        Dim rdoGroupSingleItem As New RadioButton

        With rdoGroupSameItem
            .Name = "rdoGroupSameItem"
            .Text = "Group Same Item"
            .Width = 150
            ' Radio positions are relative to their group box, so both groups can use the same
            ' (20, 20) starting point.
            .Location = New Point(20, 20)
        End With
        With rdoGroupSingleItem
            .Name = "rdoGroupSingleItem"
            .Text = "Single Item Only"
            .Width = 150
            .Location = New Point(rdoGroupSameItem.Location.X, rdoGroupSameItem.Location.Y + rdoGroupSameItem.Height)
        End With
        With grpSameItem
            .Name = "grpSameItem"
            .Text = ""
            .Width = 200
            .Height = 80
            .Controls.Add(rdoGroupSameItem)
            .Controls.Add(rdoGroupSingleItem)
            ' The group is placed under chkDtlNickname, at the bottom of the left column.
            .Location = New Point(chkDtlNickname.Location.X, chkDtlNickname.Location.Y + chkDtlNickname.Height)
        End With
        With rdoDtlPriceBeforeDisc
            .Name = "rdoDtlPriceBeforeDisc"
            .Text = "Price Before Disc"
            .Width = 150
            ' Both price options are seeded from two separate stored flags rather than one value,
            ' so which button shows as selected depends on what those two flags hold.
            .Checked = WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc
            .Location = New Point(20, 20)
        End With
        With rdoDtlPriceAfterDisc
            .Name = "rdoDtlPriceAfterDisc"
            .Text = "Price After Disc"
            .Checked = WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc
            .Width = 150
            .Location = New Point(rdoDtlPriceBeforeDisc.Location.X, rdoDtlPriceBeforeDisc.Location.Y + rdoDtlPriceBeforeDisc.Height)
        End With
        With grpPriceDisc
            .Name = "grpPriceDisc"
            .Text = ""
            .Width = 200
            .Height = 80
            .Controls.Add(rdoDtlPriceBeforeDisc)
            .Controls.Add(rdoDtlPriceAfterDisc)
            ' Placed beside grpSameItem at X = 20 + 200 = 220, which lines it up with the right
            ' column of check boxes.
            .Location = New Point(grpSameItem.Location.X + grpSameItem.Width, grpSameItem.Location.Y)
        End With
        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40
            ' The Save button sits under the radio groups at the left and goes to the same
            ' btnsave_click handler as the terminal page.
            .Location = New Point(grpSameItem.Location.X, grpSameItem.Location.Y + grpSameItem.Height)
            AddHandler .Click, AddressOf btnsave_click
        End With


        ' The grouping mode is applied after both buttons exist. Any stored value other than
        ' GroupSameItem selects Single Item Only, so exactly one button ends up checked. No
        ' handlers are attached to these two buttons, so this selection raises no save logic.
        If WELSALIXAdmin3x.varDtlGroup = clsAdmin3x.dtlGroup.GroupSameItem Then
            rdoGroupSameItem.Checked = True
        Else
            rdoGroupSingleItem.Checked = True
        End If

        ' Controls are added to the pane only after all positions and states are set; the group
        ' boxes carry their radio buttons with them.
        container.Panel2.Controls.Add(chkDtlUnit)
        container.Panel2.Controls.Add(chkpriceset)
        container.Panel2.Controls.Add(chkMfgCode)
        container.Panel2.Controls.Add(varSrvcBy)
        container.Panel2.Controls.Add(txtSrvcByText)
        container.Panel2.Controls.Add(chkPosAttach)
        container.Panel2.Controls.Add(chkInvRemark)
        container.Panel2.Controls.Add(chkDiscountInPercent)
        container.Panel2.Controls.Add(chkCustomerLocker)
        container.Panel2.Controls.Add(chkCategorizedItem)
        container.Panel2.Controls.Add(chkHideSetDetails)
        container.Panel2.Controls.Add(chkDtlRemark)
        container.Panel2.Controls.Add(chkPrintPaymentHist)
        container.Panel2.Controls.Add(chkPrintTaxCode)
        container.Panel2.Controls.Add(chkHistSumPaid)
        container.Panel2.Controls.Add(varIndividualItemtaxvalue)
        container.Panel2.Controls.Add(chkDtlTaxAmt)
        container.Panel2.Controls.Add(chkDtlNameWithNick)
        container.Panel2.Controls.Add(chkDtlNickname)
        container.Panel2.Controls.Add(grpSameItem)
        container.Panel2.Controls.Add(grpPriceDisc)
        container.Panel2.Controls.Add(btnSave)

    End Sub
End Class
