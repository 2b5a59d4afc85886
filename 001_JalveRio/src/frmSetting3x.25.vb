' POSLayout rebuilds the POS screen-layout settings page inside container.Panel2. It reloads the
' interface file through WELSALIXInterface.ReadFile and clears the panel. It then creates a
' preset-layout combo box plus check boxes, number boxes and text boxes. Most take their starting
' values from WELSALIXInterface's L_ properties, and three come from WELSALIXAdmin3x instead. The
' controls form three 200-pixel columns, and most are placed relative to the control above them,
' so moving or removing one shifts everything chained beneath it. Every control is a local
' variable that survives only as a child of Panel2, and Preview and Reset are enabled only when a
' frmPOS25x form is open.
Partial Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call builds a fresh set of controls and clears the previous page first, so anything
    ''' typed into the old controls and not saved is replaced by what the interface file holds now.
    ''' </summary>
    Public Sub POSLayout()
        Dim lbl_chooseLayout As New Label
        Dim cbo_chooseLayout As New ComboBox
        ' In VB, Dim a, b As New CheckBox gives each variable its own new CheckBox, so every name
        ' in these declarations is a separate control.
        Dim chk_showDate, chk_receiptNo As New CheckBox
        Dim chk_Contact, chk_Contact_ReadOnly, chk_Contact_Search, chk_memberInfo As New CheckBox
        Dim chk_table, chk_Pax, chk_OpenedBy, chk_Currency, chk_PosStatus, chk_SplitPay, chk_AdvanceSearch, chk_searchItem, chk_stickyCursor As New CheckBox
        Dim chk_scanTextBox, chk_scanTextBox2, chk_topMenu, chk_topMenuStrip As New CheckBox

        Dim chk_btnLocker, chk_btnLayout, chk_btnAlert, chk_frontRoundUp, chk_frontTendered, chk_frontChange, chk_tabReceipt, chk_tabDate, chk_tabOther, chk_tabAttach As New CheckBox
        Dim chk_tabVehicle, chk_tabPet, chk_webcam, chkWebcamSnapEnabled, chk_frontExtraDisc, chk_frontOrder, chk_frontOther, chk_frontExact, chk_frontCash As New CheckBox
        Dim chk_btnOrderKioskInfo, chk_btnTransRemarkTop, chk_chkOrder, chk_pager, chk_btnSet, chk_btnKeyboard, chk_btnPriceChecker, chk_btnPaymentDetail, chk_editGrid, chk_gridDisplayImage, chk_template As New CheckBox

        ' frmPOS is only the loop variable for the scan of open forms below; no reference to a POS
        ' form is kept after the loop.
        Dim frmPOS As Form
        Dim posOpen As Boolean = False
        ' 200 is the column width. The first column starts at X 10, the second at 10 + 200 = 210
        ' and the third at 210 + 200 = 410. Font-size labels are 200 - 54 - 20 = 126 wide, so an
        ' indented 54-wide number box plus its label end exactly at the column's right edge.
        Dim label_width As Integer = 200

        Dim txt_transRemarkTopInst, txt_frontExact As New TextBox
        Dim lbl_webcamSnapDays As New Label
        Dim nu_webcamSnapDays As New NumericUpDown

        Dim lbl_tableFontSize As New Label
        Dim nu_tableFontSize As New NumericUpDown
        Dim lbl_openedByFontSize As New Label
        Dim nu_openedByFontSize As New NumericUpDown
        Dim lbl_itemNameFontSize As New Label
        Dim nu_itemNameFontSize As New NumericUpDown

        ' Looks for any open frmPOS25x and stops at the first one found; if none is open, posOpen
        ' stays False and Preview and Reset are built disabled.
        For Each frmPOS In System.Windows.Forms.Application.OpenForms
            If TypeOf frmPOS Is frmPOS25x Then
                posOpen = True
                Exit For
            End If
        Next

        '*****PAGE*****
        WELSALIXInterface.ReadFile(generalInterfaceFileloc)
        ' ReadFile above must run before any control below reads an L_ property, so the page
        ' reflects the file as it is now. Clearing Panel2 removes whatever page was shown,
        ' including an earlier copy of this one, so the new controls do not pile onto old ones.
        container.Panel2.Controls.Clear() ' clear items

        '****POSITIONING****
        'Page Title
        With lbl_chooseLayout
            .Name = "lbl_chooseLayout"
            .Text = "Choose Preset Layout"
            .AutoSize = True
            ' The only absolutely placed control at the top of the page; the combo box takes its
            ' position from it.
            .Location = New Point(10, 10)
        End With

        'Preset Layout
        With cbo_chooseLayout
            .Name = "cbo_chooseLayout"
            ' Item order fixes the index each preset has: F & B is 0, Retail 1, Order Kiosk 2. No
            ' item is selected here, so SelectedIndex starts at -1.
            .Items.Add("F & B")
            .Items.Add("Retail")
            .Items.Add("Order Kiosk")
            ' X is the label's X plus its width plus a 15-pixel gap; Y is 10 - 4 = 6, four pixels
            ' above the label's top.
            .Location = New Point(lbl_chooseLayout.Location.X + lbl_chooseLayout.Width + 15, lbl_chooseLayout.Location.Y - 4)
            ' Attached after the items are added and without any selection being made, so the
            ' handler first runs when the user picks a preset.
            AddHandler .SelectedIndexChanged, AddressOf cbo_chooseLayout_SelectedIndexChanged
        End With

        'show date
        With chk_showDate
            ' The Name string, not the local variable, is how this control can be found in
            ' Panel2.Controls once this method returns. Several controls below have a Name that
            ' differs from their variable name.
            .Name = "chk_showDate"
            .Text = "Date"
            .Width = label_width
            ' Reflects the L_showDate value just loaded by ReadFile; the same pattern sets every
            ' L_-backed control below.
            .Checked = WELSALIXInterface.L_showDate
            ' The first column starts at (10, 30). Each control beneath takes its Y from the
            ' previous control's Y plus its Height, so chk_receiptNo lands at 30 +
            ' chk_showDate.Height and the rows stack without gaps.
            .Location = New Point(10, 30)
        End With

        'receipt No
        With chk_receiptNo
            .Name = "chk_receiptNo"
            .Text = "Receipt No"
            .Width = label_width
            .Checked = WELSALIXInterface.L_receiptNo
            .Location = New Point(chk_showDate.Location.X, chk_showDate.Location.Y + chk_showDate.Height)
        End With

        'Contact
        With chk_Contact
            .Name = "chk_Contact"
            .Text = "Contact"
            ' Contact and Read Only share one row at 100 pixels each; Read Only sits at X 10 + 100
            ' = 110.
            .Width = 100
            .Checked = WELSALIXInterface.L_Contact
            .Location = New Point(chk_receiptNo.Location.X, chk_receiptNo.Location.Y + chk_receiptNo.Height)
        End With

        'Contact_ReadOnly
        With chk_Contact_ReadOnly
            .Name = "chk_Contact_ReadOnly"
            .Text = "Read Only"
            .Width = 100
            .Checked = WELSALIXInterface.L_Contact_ReadOnly
            .Location = New Point(chk_receiptNo.Location.X + chk_Contact.Width, chk_receiptNo.Location.Y + chk_receiptNo.Height)
        End With

        'Contact_Search
        With chk_Contact_Search
            .Name = "chk_Contact_Search"
            .Text = "Search Button"
            .Width = 100
            .Checked = WELSALIXInterface.L_Contact_Search
            ' Indented 20 pixels to X 30, one row below Contact. The following rows keep this
            ' indent until chk_table steps back out.
            .Location = New Point(chk_Contact.Location.X + 20, chk_Contact.Location.Y + chk_Contact.Height)
        End With

        'memberInfo
        With chk_memberInfo
            .Name = "chk_memberInfo"
            .Text = "Extra Contact Info"
            ' Width 180 = 200 - 20, so the indented row still ends at X 210 like the unindented
            ' ones.
            .Width = label_width - 20
            .Checked = WELSALIXInterface.L_memberInfo
            .Location = New Point(chk_Contact_Search.Location.X, chk_Contact_Search.Location.Y + chk_Contact_Search.Height)
        End With

        'table
        With chk_table
            .Name = "chk_table"
            .Text = "Table"
            .Width = label_width
            .Checked = WELSALIXInterface.L_table
            ' Steps back out of the indent, from X 30 to X 10.
            .Location = New Point(chk_memberInfo.Location.X - 20, chk_memberInfo.Location.Y + chk_memberInfo.Height)
        End With

        'table font size
        With nu_tableFontSize
            .Name = "nuTableFontSize"
            .Width = 54
            ' Maximum and Minimum are set before Value because NumericUpDown starts with a 0 to
            ' 100 range and throws ArgumentOutOfRangeException for a Value outside it.
            ' L_tableFontSize must therefore lie between 1 and 9999.
            .Maximum = 9999
            .Minimum = 1
            .Value = WELSALIXInterface.L_tableFontSize
            ' Indented under Table at X 10 + 20 = 30, in the row just below the check box.
            .Location = New Point(chk_table.Location.X + 20, chk_table.Location.Y + chk_table.Height)
        End With
        With lbl_tableFontSize
            .Name = "lblTableFontSize"
            .Text = "Font Size"
            .Width = label_width - 54 - 20
            ' Sits right after the 54-wide number box at X 10 + 20 + 54 = 84. Its width of 126
            ' makes it end at X 210.
            .Location = New Point(chk_table.Location.X + 20 + 54, chk_table.Location.Y + chk_table.Height)
        End With

        'Pax
        With chk_Pax
            .Name = "chk_Pax"
            .Text = "Pax"
            .Width = label_width
            .Checked = WELSALIXInterface.L_Pax
            ' Chains off the number box rather than the label, so it starts one number-box height
            ' lower and steps back to X 30 - 20 = 10.
            .Location = New Point(nu_tableFontSize.Location.X - 20, nu_tableFontSize.Location.Y + nu_tableFontSize.Height)
        End With


        'openedby
        With chk_OpenedBy
            .Name = "chk_OpenedBy"
            .Text = "Opened By"
            .Width = label_width
            .Checked = WELSALIXInterface.L_OpenedBy
            .Location = New Point(chk_Pax.Location.X, chk_Pax.Location.Y + chk_Pax.Height)
        End With

        'opened by font size
        With nu_openedByFontSize
            .Name = "nuOpenedByFontSize"
            .Width = 54
            .Maximum = 9999
            .Minimum = 1
            ' The same ordering rule applies here: L_OpenedByFontSize must lie between 1 and 9999,
            ' or this assignment throws.
            .Value = WELSALIXInterface.L_OpenedByFontSize
            .Location = New Point(chk_OpenedBy.Location.X + 20, chk_OpenedBy.Location.Y + chk_OpenedBy.Height)
        End With
        With lbl_openedByFontSize
            .Name = "lblOpenedByFontSize"
            .Text = "Font Size"
            .Width = label_width - 54 - 20
            .Location = New Point(chk_OpenedBy.Location.X + 20 + 54, chk_OpenedBy.Location.Y + chk_OpenedBy.Height)
        End With

        'Currency
        With chk_Currency
            .Name = "chk_Currency"
            .Text = "Currency"
            .Width = label_width
            .Checked = WELSALIXInterface.L_Currency
            ' Returns from the indented number box at X 30 to the column edge at X 10.
            .Location = New Point(nu_openedByFontSize.Location.X - 20, nu_openedByFontSize.Location.Y + nu_openedByFontSize.Height)
        End With

        'chk_PosStatus
        With chk_PosStatus
            .Name = "chk_PosStatus"
            .Text = "Status"
            .Width = label_width
            .Checked = WELSALIXInterface.L_PosStatus
            .Location = New Point(chk_Currency.Location.X, chk_Currency.Location.Y + chk_Currency.Height)
        End With

        'chk_SplitPay
        With chk_SplitPay
            .Name = "chk_SplitPay"
            .Text = "Split Pay"
            .Width = label_width
            .Checked = WELSALIXInterface.L_SplitPay
            .Location = New Point(chk_PosStatus.Location.X, chk_PosStatus.Location.Y + chk_PosStatus.Height)
        End With

        'chk_AdvanceSearch
        With chk_AdvanceSearch
            .Name = "chk_AdvanceSearch"
            .Text = "Advance Search"
            .Width = label_width
            .Checked = WELSALIXInterface.L_AdvanceSearch
            .Location = New Point(chk_SplitPay.Location.X, chk_SplitPay.Location.Y + chk_SplitPay.Height)
        End With

        'chk_searchItem
        With chk_searchItem
            .Name = "chk_searchItem"
            .Text = "Search Item"
            .Width = label_width
            .Checked = WELSALIXInterface.L_searchItem
            .Location = New Point(chk_AdvanceSearch.Location.X, chk_AdvanceSearch.Location.Y + chk_AdvanceSearch.Height)
        End With

        'chk_stickyCursor
        With chk_stickyCursor
            .Name = "chk_stickyCursor"
            .Text = "Sticky Cursor"
            .Width = label_width - 20
            .Checked = WELSALIXInterface.L_stickyCursor
            ' Indented under Search Item at X 30, with width 180 so it still ends at X 210.
            .Location = New Point(chk_searchItem.Location.X + 20, chk_searchItem.Location.Y + chk_searchItem.Height)
        End With

        'chk_scanTextBox
        With chk_scanTextBox
            .Name = "chk_scanTextBox"
            .Text = "Scan Text Box"
            .Width = label_width
            .Checked = WELSALIXInterface.L_scanTextBox
            ' Steps back from X 30 to X 10.
            .Location = New Point(chk_stickyCursor.Location.X - 20, chk_stickyCursor.Location.Y + chk_stickyCursor.Height)
        End With

        'chk_scanTextBox2
        With chk_scanTextBox2
            .Name = "chk_scanTextBox2"
            .Text = "Scan Text Box 2"
            .Width = label_width
            .Checked = WELSALIXInterface.L_scanTextBox2
            .Location = New Point(chk_scanTextBox.Location.X, chk_scanTextBox.Location.Y + chk_scanTextBox.Height)
        End With

        'chk_topMenu
        With chk_topMenu
            .Name = "chk_topMenu"
            .Text = "Top Menu Button"
            .Width = label_width
            .Checked = WELSALIXInterface.L_topMenu
            ' Last control in the first column. The Preview button takes its X from this control,
            ' and this control's Height sets the button row's offset.
            .Location = New Point(chk_scanTextBox2.Location.X, chk_scanTextBox2.Location.Y + chk_scanTextBox2.Height)
        End With

        'chk_topMenuStrip
        With chk_topMenuStrip
            .Name = "chk_topMenuStrip"
            .Text = "Top Menu Strip"
            .Width = label_width
            .Checked = WELSALIXInterface.L_topMenuStrip
            ' The second column starts at X 10 + 200 = 210, level with chk_showDate at Y 30. From
            ' here on its chain is independent of the first column's heights.
            .Location = New Point(chk_showDate.Location.X + label_width, chk_showDate.Location.Y)
        End With

        'chk_btnLocker
        With chk_btnLocker
            .Name = "chk_btnLocker"
            .Text = "Locker"
            .Width = label_width
            .Checked = WELSALIXInterface.L_btnLocker
            .Location = New Point(chk_topMenuStrip.Location.X, chk_topMenuStrip.Location.Y + chk_topMenuStrip.Height)
        End With

        'chk_btnLayout
        With chk_btnLayout
            .Name = "chk_btnLayout"
            .Text = "Layout"
            .Width = label_width
            .Checked = WELSALIXInterface.L_btnLayout
            .Location = New Point(chk_btnLocker.Location.X, chk_btnLocker.Location.Y + chk_btnLocker.Height)
        End With

        'chk_btnAlert
        With chk_btnAlert
            .Name = "chk_btnAlert"
            .Text = "Alert"
            .Width = label_width
            .Checked = WELSALIXInterface.L_btnAlert
            .Location = New Point(chk_btnLayout.Location.X, chk_btnLayout.Location.Y + chk_btnLayout.Height)
        End With

        'chk_frontRoundUp
        With chk_frontRoundUp
            .Name = "chk_frontRoundUp"
            .Text = "Front Round Up"
            .Width = label_width
            .Checked = WELSALIXInterface.L_frontRoundUp
            .Location = New Point(chk_btnAlert.Location.X, chk_btnAlert.Location.Y + chk_btnAlert.Height)
        End With

        'chk_frontTendered
        With chk_frontTendered
            .Name = "chk_frontTendered"
            .Text = "Front Tendered"
            .Width = label_width
            .Checked = WELSALIXInterface.L_frontTendered
            .Location = New Point(chk_frontRoundUp.Location.X, chk_frontRoundUp.Location.Y + chk_frontRoundUp.Height)
        End With

        'chk_frontChange
        With chk_frontChange
            .Name = "chk_frontChange"
            .Text = "Front Change"
            .Width = label_width
            .Checked = WELSALIXInterface.L_frontChange
            .Location = New Point(chk_frontTendered.Location.X, chk_frontTendered.Location.Y + chk_frontTendered.Height)
        End With

        'chk_tabReceipt
        With chk_tabReceipt
            .Name = "chk_tabReceipt"
            .Text = "Receipt Tab"
            .Width = label_width
            .Checked = WELSALIXInterface.L_tabReceipt
            .Location = New Point(chk_frontChange.Location.X, chk_frontChange.Location.Y + chk_frontChange.Height)
        End With

        'chk_tabDate
        With chk_tabDate
            .Name = "chk_tabDate"
            .Text = "Date Tab"
            .Width = label_width
            .Checked = WELSALIXInterface.L_tabDate
            .Location = New Point(chk_tabReceipt.Location.X, chk_tabReceipt.Location.Y + chk_tabReceipt.Height)
        End With

        'chk_tabOther
        With chk_tabOther
            .Name = "chk_tabOther"
            .Text = "Other Tab"
            .Width = label_width
            .Checked = WELSALIXInterface.L_tabOther
            .Location = New Point(chk_tabDate.Location.X, chk_tabDate.Location.Y + chk_tabDate.Height)
        End With

        'chk_tabAttach
        With chk_tabAttach
            .Name = "chk_tabAttach"
            .Text = "Attach Tab"
            .Width = label_width
            .Checked = WELSALIXInterface.L_tabAttach
            .Location = New Point(chk_tabOther.Location.X, chk_tabOther.Location.Y + chk_tabOther.Height)
        End With

        'chk_tabVehicle
        With chk_tabVehicle
            .Name = "chk_tabVehicle"
            .Text = "Vechicle Tab (Requires Vehicle Module)"
            .Width = label_width
            .Checked = WELSALIXInterface.L_tabVehicle
            .Location = New Point(chk_tabAttach.Location.X, chk_tabAttach.Location.Y + chk_tabAttach.Height)
        End With

        'chk_tabPet
        With chk_tabPet
            .Name = "chk_tabPet"
            .Text = "Pet Tab (Requires Pet Module)"
            .Width = label_width
            .Checked = WELSALIXInterface.L_tabPet
            .Location = New Point(chk_tabVehicle.Location.X, chk_tabVehicle.Location.Y + chk_tabVehicle.Height)
        End With

        'chk_webcam
        With chk_webcam
            .Name = "chk_webcam"
            .Text = "Web Cam"
            .Width = label_width
            .Checked = WELSALIXInterface.L_webcam
            .Location = New Point(chk_tabPet.Location.X, chk_tabPet.Location.Y + chk_tabPet.Height)
        End With

        'chkWebcamSnapEnabled
        With chkWebcamSnapEnabled
            .Name = "chkWebcamSnapEnabled"
            .Text = "Snapshot After Transaction"
            ' Indented by 20 under Web Cam, so the width is reduced by 20 to keep the right edge
            ' at X 410.
            .Width = label_width - 20
            ' This value comes from WELSALIXAdmin3x rather than the interface file read above, so
            ' it is not refreshed by that read.
            .Checked = WELSALIXAdmin3x.varWebcamSnapEnabled
            ' X = 210 + 20 = 230, one row below Web Cam.
            .Location = New Point(chk_webcam.Location.X + 20, chk_webcam.Location.Y + chk_webcam.Height)
        End With
        'nuWebcamSnapDays
        With nu_webcamSnapDays
            .Name = "nuWebcamSnapDays"
            .Width = 54
            ' The maximum is raised before Value is assigned, so snapshot-day counts above the
            ' default limit of 100 load without throwing.
            .Maximum = 9999
            ' 0 is allowed here, so a stored snapshot-days value of 0 loads without error. The
            ' range must still cover whatever WELSALIXAdmin3x holds, or the assignment below
            ' throws.
            .Minimum = 0
            .Value = WELSALIXAdmin3x.varWebcamSnapDays
            .Location = New Point(chkWebcamSnapEnabled.Location.X, chkWebcamSnapEnabled.Location.Y + chkWebcamSnapEnabled.Height)
        End With
        'lblWebcamSnapDays
        With lbl_webcamSnapDays
            .Name = "lblWebcamSnapDays"
            .Text = "Keep Snapshot Days"
            .Width = label_width - 54 - 20
            ' X = 230 + 54 = 284 and width 126, so the label ends at X 410, where the third column
            ' begins.
            .Location = New Point(chkWebcamSnapEnabled.Location.X + 54, chkWebcamSnapEnabled.Location.Y + chkWebcamSnapEnabled.Height)
        End With

        'chk_frontExtraDisc
        With chk_frontExtraDisc
            .Name = "chk_frontExtraDisc"
            .Text = "Front Extra Discount Button"
            .Width = label_width
            .Checked = WELSALIXInterface.L_frontExtraDisc
            ' Chains off the number box and steps back from X 230 to X 210.
            .Location = New Point(nu_webcamSnapDays.Location.X - 20, nu_webcamSnapDays.Location.Y + nu_webcamSnapDays.Height)
        End With

        'chk_frontOrder
        With chk_frontOrder
            .Name = "chk_frontOrder"
            .Text = "Front Order Button"
            .Width = label_width
            .Checked = WELSALIXInterface.L_frontOrder
            .Location = New Point(chk_frontExtraDisc.Location.X, chk_frontExtraDisc.Location.Y + chk_frontExtraDisc.Height)
        End With

        'chk_frontOther
        With chk_frontOther
            .Name = "chk_frontOther"
            .Text = "Front Other Button"
            .Width = label_width
            .Checked = WELSALIXInterface.L_frontOther
            .Location = New Point(chk_frontOrder.Location.X, chk_frontOrder.Location.Y + chk_frontOrder.Height)
        End With

        'chk_frontExact
        With chk_frontExact
            .Name = "chk_frontExact"
            .Text = "Front Exact Button"
            .Width = label_width
            .Checked = WELSALIXInterface.L_frontExact
            ' The third column starts at chk_frontRoundUp's X (210) plus 200, which is X 410,
            ' level with the top row at Y 30.
            .Location = New Point(chk_frontRoundUp.Location.X + label_width, chk_showDate.Location.Y)
        End With
        'txt_frontExact
        With txt_frontExact
            .Name = "txt_frontExact"
            .Width = label_width
            .Text = WELSALIXInterface.L_frontExactTxt
            ' Placed beside its check box at X 410 + 200 = 610, on the same row.
            .Location = New Point(chk_frontRoundUp.Location.X + label_width + chk_frontExact.Width, chk_showDate.Location.Y)
        End With

        'chk_frontCash
        With chk_frontCash
            .Name = "chk_frontCash"
            .Text = "Front Cash Button"
            .Width = label_width
            .Checked = WELSALIXInterface.L_frontCash
            .Location = New Point(chk_frontExact.Location.X, chk_frontExact.Location.Y + chk_frontExact.Height)
        End With

        'chk_btnOrderKioskInfo
        With chk_btnOrderKioskInfo
            .Name = "chk_btnOrderKioskInfo"
            .Text = "Order Kiosk Location/Time Slot Info"
            .Width = label_width
            .Checked = WELSALIXInterface.L_btnOrderKioskInfo
            .Location = New Point(chk_frontCash.Location.X, chk_frontCash.Location.Y + chk_frontCash.Height)
        End With

        'chk_btnTransRemarkTop
        With chk_btnTransRemarkTop
            .Name = "chk_btnTransRemarkTop"
            .Text = "Top Bar Transaction Remark"
            .Width = label_width
            .Checked = WELSALIXInterface.L_btnTransRemarkTop
            .Location = New Point(chk_btnOrderKioskInfo.Location.X, chk_btnOrderKioskInfo.Location.Y + chk_btnOrderKioskInfo.Height)
        End With
        'txt_TransRemarkTopInst
        With txt_transRemarkTopInst
            .Name = "txt_btnTransRemarkTop"
            ' Unlike txt_frontExact, this box starts with fixed text, and nothing here reads its
            ' value from WELSALIXInterface.
            .Text = "Transaction Remark"
            .Width = 150
            ' X = 160 + 410 = 570, on the same row as chk_btnTransRemarkTop, which spans X 410 to
            ' 610, so the two overlap by 40 pixels.
            .Location = New Point(160 + chk_btnOrderKioskInfo.Location.X, chk_btnOrderKioskInfo.Location.Y + chk_btnOrderKioskInfo.Height)
        End With

        'chk_chkOrder
        With chk_chkOrder
            .Name = "chk_chkOrder"
            .Text = "Check Order"
            .Width = label_width
            .Checked = WELSALIXInterface.L_chkOrder
            ' Chains off the check box, not the text box, so the overlapping text box takes no row
            ' of its own.
            .Location = New Point(chk_btnTransRemarkTop.Location.X, chk_btnTransRemarkTop.Location.Y + chk_btnTransRemarkTop.Height)
        End With

        'chk_pager
        With chk_pager
            .Name = "chk_pager"
            .Text = "Pager"
            .Width = label_width
            .Checked = WELSALIXInterface.L_pager
            .Location = New Point(chk_chkOrder.Location.X, chk_chkOrder.Location.Y + chk_chkOrder.Height)
        End With

        'chk_btnSet
        With chk_btnSet
            .Name = "chk_btnSet"
            .Text = "Set Button"
            .Width = label_width
            .Checked = WELSALIXInterface.L_set
            .Location = New Point(chk_pager.Location.X, chk_pager.Location.Y + chk_pager.Height)
        End With

        'chk_btnKeyboard
        With chk_btnKeyboard
            .Name = "chk_btnKeyboard"
            .Text = "Keyboard Button"
            .Width = label_width
            .Checked = WELSALIXInterface.L_keyboard
            .Location = New Point(chk_btnSet.Location.X, chk_btnSet.Location.Y + chk_btnSet.Height)
        End With

        'chk_btnPriceChecker
        With chk_btnPriceChecker
            .Name = "chk_btnPriceChecker"
            .Text = "Price Checker"
            .Width = label_width
            .Checked = WELSALIXInterface.L_btnPriceChecker
            .Location = New Point(chk_btnKeyboard.Location.X, chk_btnKeyboard.Location.Y + chk_btnKeyboard.Height)
        End With

        'chk_btnPaymentDetail
        With chk_btnPaymentDetail
            .Name = "chk_btnPaymentDetail"
            .Text = "Payment Detail"
            .Width = label_width
            .Checked = WELSALIXInterface.L_btnPaymentDetail
            .Location = New Point(chk_btnPriceChecker.Location.X, chk_btnPriceChecker.Location.Y + chk_btnPriceChecker.Height)
        End With

        'chk_editGrid
        With chk_editGrid
            ' Named "chk_btnEditGrid", not after its variable, so lookups in Panel2.Controls must
            ' use that Name.
            .Name = "chk_btnEditGrid"
            .Text = "Edit Grid"
            .Width = label_width
            .Checked = WELSALIXInterface.L_editGrid
            .Location = New Point(chk_btnPaymentDetail.Location.X, chk_btnPaymentDetail.Location.Y + chk_btnPaymentDetail.Height)
        End With
        'nuItemNameFont
        With nu_itemNameFontSize
            .Name = "nuItemNameFont"
            .Width = 54
            .Maximum = 9999
            ' This box allows 0, so L_itemFontSize may range from 0 to 9999 without throwing.
            .Minimum = 0
            .Value = WELSALIXInterface.L_itemFontSize
            .Location = New Point(chk_editGrid.Location.X + 20, chk_editGrid.Location.Y + chk_editGrid.Height)
        End With
        'lblItemNameFont
        With lbl_itemNameFontSize
            .Name = "lblItemNameFont"
            .Text = "Grid Font Size"
            .Width = label_width - 54 - 20
            .Location = New Point(chk_editGrid.Location.X + 20 + 54, chk_editGrid.Location.Y + chk_editGrid.Height)
        End With

        'chk_gridDisplayImage
        With chk_gridDisplayImage
            .Name = "chk_gridDisplayImage"
            .Text = "Display Grid Image"
            .Width = label_width
            ' Also read from WELSALIXAdmin3x, not from the interface file.
            .Checked = WELSALIXAdmin3x.varPosDisplayImage
            ' Steps back from the number box at X 430 to X 410.
            .Location = New Point(nu_itemNameFontSize.Location.X - 20, nu_itemNameFontSize.Location.Y + nu_itemNameFontSize.Height)
        End With

        'chk_template
        With chk_template
            .Name = "chk_template"
            .Text = "Template"
            .Width = label_width
            .Checked = WELSALIXInterface.L_Template
            ' Last control in the third column.
            .Location = New Point(chk_gridDisplayImage.Location.X, chk_gridDisplayImage.Location.Y + chk_gridDisplayImage.Height)
        End With

        '*****ADD CONTROLS*****
        container.Panel2.Controls.Add(lbl_chooseLayout)
        ' Positions are already fixed, so the order of the Add calls below matters only for
        ' overlap. In WinForms, a control added earlier sits above one added later.
        container.Panel2.Controls.Add(cbo_chooseLayout)

        container.Panel2.Controls.Add(chk_showDate)
        container.Panel2.Controls.Add(chk_receiptNo)
        container.Panel2.Controls.Add(chk_Contact)
        container.Panel2.Controls.Add(chk_Contact_ReadOnly)
        container.Panel2.Controls.Add(chk_Contact_Search)
        container.Panel2.Controls.Add(chk_table)
        container.Panel2.Controls.Add(nu_tableFontSize)
        container.Panel2.Controls.Add(lbl_tableFontSize)
        container.Panel2.Controls.Add(chk_Pax)
        container.Panel2.Controls.Add(chk_OpenedBy)
        container.Panel2.Controls.Add(nu_openedByFontSize)
        container.Panel2.Controls.Add(lbl_openedByFontSize)
        container.Panel2.Controls.Add(chk_Currency)
        container.Panel2.Controls.Add(chk_PosStatus)
        container.Panel2.Controls.Add(chk_SplitPay)
        container.Panel2.Controls.Add(chk_AdvanceSearch)
        container.Panel2.Controls.Add(chk_searchItem)
        container.Panel2.Controls.Add(chk_stickyCursor)
        container.Panel2.Controls.Add(chk_scanTextBox)
        container.Panel2.Controls.Add(chk_scanTextBox2)
        container.Panel2.Controls.Add(chk_topMenu)
        container.Panel2.Controls.Add(chk_topMenuStrip)
        container.Panel2.Controls.Add(chk_btnLocker)
        container.Panel2.Controls.Add(chk_btnLayout)
        container.Panel2.Controls.Add(chk_btnAlert)
        container.Panel2.Controls.Add(chk_frontRoundUp)
        container.Panel2.Controls.Add(chk_frontTendered)
        container.Panel2.Controls.Add(chk_frontChange)
        container.Panel2.Controls.Add(chk_tabReceipt)
        container.Panel2.Controls.Add(chk_tabDate)
        container.Panel2.Controls.Add(chk_tabOther)
        container.Panel2.Controls.Add(chk_tabAttach)
        container.Panel2.Controls.Add(chk_tabVehicle)
        container.Panel2.Controls.Add(chk_tabPet)
        container.Panel2.Controls.Add(chk_memberInfo)
        container.Panel2.Controls.Add(chk_webcam)
        container.Panel2.Controls.Add(chkWebcamSnapEnabled)
        container.Panel2.Controls.Add(nu_webcamSnapDays)
        container.Panel2.Controls.Add(lbl_webcamSnapDays)
        container.Panel2.Controls.Add(chk_frontExtraDisc)
        container.Panel2.Controls.Add(chk_frontOrder)
        container.Panel2.Controls.Add(chk_frontOther)
        container.Panel2.Controls.Add(chk_frontExact)
        container.Panel2.Controls.Add(txt_frontExact)
        container.Panel2.Controls.Add(chk_frontCash)
        container.Panel2.Controls.Add(chk_chkOrder)
        container.Panel2.Controls.Add(chk_btnOrderKioskInfo)
        container.Panel2.Controls.Add(chk_btnTransRemarkTop)
        container.Panel2.Controls.Add(txt_transRemarkTopInst)
        ' The text box was added after chk_btnTransRemarkTop and would sit beneath it where they
        ' overlap (X 570 to 610). BringToFront lifts it to the top of Panel2's z-order so it stays
        ' visible and clickable.
        txt_transRemarkTopInst.BringToFront()
        container.Panel2.Controls.Add(chk_pager)
        container.Panel2.Controls.Add(chk_btnSet)
        container.Panel2.Controls.Add(chk_btnKeyboard)
        container.Panel2.Controls.Add(chk_btnPriceChecker)
        container.Panel2.Controls.Add(chk_btnPaymentDetail)
        container.Panel2.Controls.Add(chk_editGrid)
        container.Panel2.Controls.Add(nu_itemNameFontSize)
        container.Panel2.Controls.Add(lbl_itemNameFontSize)
        container.Panel2.Controls.Add(chk_gridDisplayImage)
        container.Panel2.Controls.Add(chk_template)

        '*****BUTTONS*****
        Dim btn_preview, btn_save, btn_reset As New Button

        '****PAGE LEVEL****
        'Preview Button
        With btn_preview
            .Name = "btnPreview"
            .Text = "Preview"
            .Width = 80
            .Height = 50
            ' posOpen is computed once when the page is built. If the POS form opens or closes
            ' later, this state is not refreshed until POSLayout runs again.
            .Enabled = posOpen
            ' X is the first column's edge (10). Y is one check-box height below the top of
            ' chk_frontOther, the last control of the second column.
            .Location = New Point(chk_topMenu.Location.X, chk_frontOther.Location.Y + chk_topMenu.Height)
        End With
        ' Every call to POSLayout creates new buttons, so handlers attached here never stack up on
        ' the same button across rebuilds.
        AddHandler btn_preview.Click, AddressOf btnPreview_Click

        'Save Button
        With btn_save
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 50
            ' Save sits right after Preview at X 10 + 80 = 90; Reset follows at X 90 + 80 = 170,
            ' on the same row.
            .Location = New Point(btn_preview.Location.X + btn_preview.Width, btn_preview.Location.Y)
        End With
        ' Save is wired to posLayoutSave_var and, unlike Preview and Reset, is never disabled.
        AddHandler btn_save.Click, AddressOf posLayoutSave_var

        'Reset Button
        With btn_reset
            .Name = "btnReset"
            .Text = "Reset"
            .Width = 80
            .Height = 50
            .Enabled = posOpen
            .Location = New Point(btn_save.Location.X + btn_save.Width, btn_save.Location.Y)
        End With
        ' Reset is enabled under the same posOpen condition as Preview.
        AddHandler btn_reset.Click, AddressOf btnReset_Click


        '*****ADD BUTTONS*****
        container.Panel2.Controls.Add(btn_preview)
        ' Buttons are added after all setting controls, so any setting control they overlap is
        ' drawn above them.
        container.Panel2.Controls.Add(btn_save)
        container.Panel2.Controls.Add(btn_reset)
    End Sub

End Class
