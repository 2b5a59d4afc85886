' Builds the receipt-header page of the settings form at run time inside container.Panel2.
' receipt_header throws away whatever page was showing and creates every checkbox, text box, combo
' box and numeric box in code. Each control is seeded from the matching field of WELSALIXAdmin3x,
' and only after that is its change event wired, so loading the stored values never fires a
' handler. Positions are chained: each control is placed relative to one built before it, so the
' order of construction matters. Edits leave through the named handlers, and a local Save button
' routes to btnSaveHeader_Click while the toolbar save button stays disabled.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Verification
Imports System.IO.Ports
Imports System.Management


Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the page from scratch on each call. All controls are local variables, so once this
    ''' returns they can be reached only through Panel2.Controls, their Name strings, or the sender
    ''' argument of a handler.
    ''' </summary>
    Public Sub receipt_header()
        ' Clearing first stops controls from a previous page, or from an earlier call of this
        ' method, from overlapping the new layout.
        container.Panel2.Controls.Clear()
        ' This page saves through its own btnSave below, so the shared toolbar save stays off
        ' while the page is shown.
        tsBtnSaveSetting.Enabled = False

        Dim chkHeaderComname As New CheckBox
        Dim chkHeaderAddress As New CheckBox
        Dim chkHeaderPostcode As New CheckBox
        Dim chkHeaderFax As New CheckBox
        Dim chkHeaderCountry As New CheckBox
        Dim chkHeaderTel As New CheckBox
        Dim chkHeaderEmail As New CheckBox
        Dim chkHeaderCity As New CheckBox
        Dim chkHeaderState As New CheckBox
        Dim chkHeaderRedeemPoint As New CheckBox
        Dim chkHeaderPrepaidCredit As New CheckBox
        Dim chkDtlTransRemark As New CheckBox
        Dim chkHeaderPickupDate As New CheckBox
        Dim chkHeaderDeliveryDate As New CheckBox
        Dim chkHeaderTerminalName As New CheckBox
        Dim chkHeaderInsertBy As New CheckBox
        Dim chkHeaderTableNo As New CheckBox
        Dim chkHeaderLocation As New CheckBox
        Dim chkHeaderWarrantyDate As New CheckBox
        Dim chkHeaderTimeIn As New CheckBox
        Dim chkHeaderStorage As New CheckBox
        Dim chkHeaderOpenedBy As New CheckBox
        Dim chkHeaderPax As New CheckBox
        Dim chkHeaderTerm As New CheckBox
        Dim chkHeaderService As New CheckBox
        Dim chkHeaderTimeOut As New CheckBox
        Dim lblDateFormat As New Label
        Dim cboDateFormat As New ComboBox
        Dim grpOverwrite As New GroupBox
        ' Common width for most boxes. It also sets column spacing, because each next column
        ' starts at the previous column's X plus Width, e.g. 10, 140 and 270 in the top group.
        Dim varWidth As Integer = 130

        ' For every checkbox here, Checked is assigned before AddHandler. Loading the stored value
        ' therefore does not raise CheckStateChanged and write the same value straight back.
        With chkHeaderComname
            .Name = "chkHeaderComname"
            .Text = "Company Name"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderCompanyName
            ' Anchor of the top group. Every other control in grpOverwrite is placed relative to
            ' this one, so moving it shifts the whole three-column grid.
            .Location = New Point(10, 20)
            AddHandler .CheckStateChanged, AddressOf chkHeaderComname_CheckChanged
        End With

        With chkHeaderAddress
            .Name = "chkHeaderAddress"
            .Text = "Address"
            .Width = varWidth
            ' Stacks directly under the box above by adding its Height, with no gap. Height is
            ' never set on these checkboxes, so it is the default CheckBox height.
            .Location = New Point(chkHeaderComname.Location.X, chkHeaderComname.Location.Y + chkHeaderComname.Height)
            .Checked = WELSALIXAdmin3x.varHeaderAddress
            AddHandler .CheckStateChanged, AddressOf chkHeaderAddress_CheckChanged
        End With

        With chkHeaderPostcode
            .Name = "chkHeaderPostcode"
            .Text = "PostCode"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderPostcode
            .Location = New Point(chkHeaderAddress.Location.X, chkHeaderAddress.Location.Y + chkHeaderAddress.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderPostcode_CheckChanged
        End With

        With chkHeaderFax
            .Name = "chkHeaderFax"
            .Text = "Fax"
            .Width = varWidth
            ' Starts the second column at the same Y as Company Name, shifted right by one width:
            ' 10 + 130 = 140.
            .Location = New Point(chkHeaderComname.Location.X + chkHeaderComname.Width, chkHeaderComname.Location.Y)
            .Checked = WELSALIXAdmin3x.varHeaderFax
            AddHandler .CheckStateChanged, AddressOf chkHeaderFax_CheckChanged
        End With

        With chkHeaderCountry
            .Name = "chkHeaderCountry"
            .Text = "Country"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderCountry
            .Location = New Point(chkHeaderFax.Location.X, chkHeaderFax.Location.Y + chkHeaderFax.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderCountry_CheckChanged
        End With

        With chkHeaderTel
            .Name = "chkHeaderTel"
            .Text = "Telephone"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderTel
            .Location = New Point(chkHeaderCountry.Location.X, chkHeaderCountry.Location.Y + chkHeaderCountry.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderTel_CheckChanged
        End With

        With chkHeaderEmail
            .Name = "chkHeaderEmail"
            .Text = "Email"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderEmail
            ' Third column at 140 + 130 = 270. A 130-wide box then ends at 400, exactly the
            ' group's width.
            .Location = New Point(chkHeaderFax.Location.X + chkHeaderFax.Width, chkHeaderFax.Location.Y)
            AddHandler .CheckStateChanged, AddressOf chkHeaderEmail_CheckChanged
        End With

        With chkHeaderCity
            .Name = "chkHeaderCity"
            .Text = "City"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderCity
            .Location = New Point(chkHeaderEmail.Location.X, chkHeaderEmail.Location.Y + chkHeaderEmail.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderCity_CheckChanged
        End With

        With chkHeaderState
            .Name = "chkHeaderState"
            .Text = "State"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderState
            .Location = New Point(chkHeaderCity.Location.X, chkHeaderCity.Location.Y + chkHeaderCity.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderState_CheckChanged
        End With

        With lblDateFormat
            .Name = "lblDateFormat"
            .Text = "Date Format"
            .Width = varWidth
            ' Placed in the first column under PostCode, giving a fourth row that holds the label
            ' and the combo box side by side.
            .Location = New Point(chkHeaderPostcode.Location.X, chkHeaderPostcode.Location.Y + chkHeaderPostcode.Height)
        End With

        With cboDateFormat
            .Name = "cboDateFormat"
            ' DropDown style lets the user type a pattern that is not in the list. The five
            ' entries are .NET custom date format strings.
            .DropDownStyle = ComboBoxStyle.DropDown
            ' Text is set from the stored format before any items exist, so a stored value that is
            ' not one of the five still appears as typed text.
            .Text = WELSALIXAdmin3x.varHeaderDateFormat
            .Items.Add("dd-MM-yyyy")
            .Items.Add("yyyy-MM-dd")
            .Items.Add("dd/MM/yyyy")
            .Items.Add("yyyy/MM/dd")
            .Items.Add("d MMM yyyy")
            .Width = varWidth
            .Location = New Point(lblDateFormat.Location.X + lblDateFormat.Width, lblDateFormat.Location.Y)
            ' Only SelectedIndexChanged is hooked, so choosing a list entry reaches the handler;
            ' typing text alone is not wired here.
            AddHandler .SelectedIndexChanged, AddressOf cboDateFormat_SelectedIndexChanged
        End With

        ' grpOverwrite never gets a Location, so it sits at 0,0 of Panel2. The controls added to
        ' it use coordinates inside the group, not inside Panel2. Its caption says these fields
        ' are replaced when the custom header option is on.
        With grpOverwrite
            .Name = "grpOverwrite"
            .Text = "Overwritten If 'Use Header/Custom' Checked"
            .Width = 400
            .Height = 140
            .Controls.Add(chkHeaderComname)
            .Controls.Add(chkHeaderAddress)
            .Controls.Add(chkHeaderPostcode)
            .Controls.Add(chkHeaderFax)
            .Controls.Add(chkHeaderCountry)
            .Controls.Add(chkHeaderTel)
            .Controls.Add(chkHeaderEmail)
            .Controls.Add(chkHeaderCity)
            .Controls.Add(chkHeaderState)
            .Controls.Add(lblDateFormat)
            .Controls.Add(cboDateFormat)
        End With


        With chkHeaderRedeemPoint
            .Name = "chkHeaderRedeemPoint"
            .Text = "Redeem Point"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderRedeemPoint
            ' First control placed directly on Panel2 beneath the group: X is 20 and Y = 0 + 140 +
            ' 10 = 150, which is 10 pixels below the group's bottom edge.
            .Location = New Point(20, grpOverwrite.Location.Y + grpOverwrite.Height + 10)
            AddHandler .CheckStateChanged, AddressOf chkHeaderRedeemPoint_CheckChanged
        End With

        With chkHeaderPrepaidCredit
            .Name = "chkHeaderPrepaidCredit"
            .Text = "Prepaid Credit"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderPrepaidCredit
            .Location = New Point(chkHeaderRedeemPoint.Location.X, chkHeaderRedeemPoint.Location.Y + chkHeaderRedeemPoint.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderPrepaidCredit_CheckChanged
        End With

        With chkDtlTransRemark
            .Name = "chkDtlTransRemark"
            .Text = "Transaction Remark"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varDtlTransRemark
            .Location = New Point(chkHeaderPrepaidCredit.Location.X, chkHeaderPrepaidCredit.Location.Y + chkHeaderPrepaidCredit.Height)
            AddHandler .CheckStateChanged, AddressOf chkDtlTransRemark_CheckChanged
        End With

        With chkHeaderPickupDate
            ' The Name string differs from the variable name, so code that finds this control by
            ' name must use "chkHeaderPickup".
            .Name = "chkHeaderPickup"
            .Text = "Pickup Date"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderPickupDate
            .Location = New Point(chkDtlTransRemark.Location.X, chkDtlTransRemark.Location.Y + chkDtlTransRemark.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderPickupDate_CheckChanged
        End With

        With chkHeaderDeliveryDate
            ' Name here is "chkHeaderDelivery", not the variable name.
            .Name = "chkHeaderDelivery"
            .Text = "Delivery Date"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderDeliveryDate
            .Location = New Point(chkHeaderPickupDate.Location.X, chkHeaderPickupDate.Location.Y + chkHeaderPickupDate.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderDeliveryDate_CheckChanged
        End With

        With chkHeaderTerminalName
            .Name = "chkHeaderTerminalName"
            .Text = "Terminal Name"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderTerminalName
            .Location = New Point(chkHeaderDeliveryDate.Location.X, chkHeaderDeliveryDate.Location.Y + chkHeaderDeliveryDate.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderTerminalName_CheckChanged
        End With

        With chkHeaderInsertBy
            .Name = "chkHeaderInsertBy"
            .Text = "Insert By"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderInsertBy
            ' Starts the middle column of this block level with Redeem Point, at X = 20 + 130 =
            ' 150.
            .Location = New Point(chkHeaderRedeemPoint.Location.X + chkHeaderRedeemPoint.Width, chkHeaderRedeemPoint.Location.Y)
            AddHandler .CheckStateChanged, AddressOf chkHeaderInsertBy_CheckChanged
        End With

        With chkHeaderTableNo
            .Name = "chkHeaderTableNo"
            .Text = "Table No"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderTableNo
            .Location = New Point(chkHeaderInsertBy.Location.X, chkHeaderInsertBy.Location.Y + chkHeaderInsertBy.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderTableNo_CheckChanged
        End With

        With chkHeaderLocation
            .Name = "chkHeaderLocation"
            .Text = "Location"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderLocation
            .Location = New Point(chkHeaderTableNo.Location.X, chkHeaderTableNo.Location.Y + chkHeaderTableNo.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderLocation_CheckChanged
        End With

        With chkHeaderWarrantyDate
            ' Name here is "chkHeaderWarranty", not the variable name.
            .Name = "chkHeaderWarranty"
            .Text = "Warranty Date"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderWarrantyDate
            .Location = New Point(chkHeaderLocation.Location.X, chkHeaderLocation.Location.Y + chkHeaderLocation.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderWarrantyDate_CheckChanged
        End With

        With chkHeaderTimeIn
            .Name = "chkHeaderTimeIn"
            .Text = "Time In"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderTimeIn
            .Location = New Point(chkHeaderWarrantyDate.Location.X, chkHeaderWarrantyDate.Location.Y + chkHeaderWarrantyDate.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderTimeIn_CheckChanged
        End With
        With chkHeaderStorage
            .Name = "chkHeaderStorage"
            .Text = "Storage Text : "
            .Width = 200
            .Checked = WELSALIXAdmin3x.varHeaderStorage
            ' Goes under Terminal Name, the last box of the left column, with an extra 10-pixel
            ' gap. It is 200 wide so its caption has room before the text box.
            .Location = New Point(chkHeaderTerminalName.Location.X, chkHeaderTerminalName.Location.Y + chkHeaderTerminalName.Height + 10)
            AddHandler .CheckStateChanged, AddressOf chkHeaderStorage_CheckChanged
        End With
        Dim txtHeaderStorage As New TextBox
        With txtHeaderStorage
            .Name = "txtHeaderStorage"
            .Text = WELSALIXAdmin3x.varHeaderStorageText
            .Width = varWidth
            ' The text box starts where the checkbox ends, at X = 20 + 200 = 220.
            .Location = New Point(chkHeaderStorage.Location.X + chkHeaderStorage.Width, chkHeaderStorage.Location.Y)
            ' The storage text is handed on only on LostFocus, not on each keystroke, so an edit
            ' reaches the handler only once focus leaves the box.
            AddHandler .LostFocus, AddressOf txtHeaderStorage_LostFocus
        End With

        With chkHeaderOpenedBy
            .Name = "chkHeaderOpenedBy"
            .Text = "Open By"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderOpenedBy
            ' Third column of this block at 150 + 130 = 280, level with Insert By.
            .Location = New Point(chkHeaderInsertBy.Location.X + chkHeaderInsertBy.Width, chkHeaderInsertBy.Location.Y)
            AddHandler .CheckStateChanged, AddressOf chkHeaderOpenedBy_CheckChanged
        End With

        With chkHeaderPax
            .Name = "chkHeaderPax"
            .Text = "Pax"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderPax
            .Location = New Point(chkHeaderOpenedBy.Location.X, chkHeaderOpenedBy.Location.Y + chkHeaderOpenedBy.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderPax_CheckChanged
        End With

        With chkHeaderTerm
            .Name = "chkHeaderTerm"
            .Text = "Term"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderTerm
            .Location = New Point(chkHeaderPax.Location.X, chkHeaderPax.Location.Y + chkHeaderPax.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderTerm_CheckChanged
        End With

        With chkHeaderService
            .Name = "chkHeaderService"
            .Text = "Service Date"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderServiceDate
            .Location = New Point(chkHeaderTerm.Location.X, chkHeaderTerm.Location.Y + chkHeaderTerm.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderService_CheckChanged
        End With

        With chkHeaderTimeOut
            .Name = "chkHeaderTimeOut"
            .Text = "Time Out"
            .Width = varWidth
            .Checked = WELSALIXAdmin3x.varHeaderTimeOut
            .Location = New Point(chkHeaderService.Location.X, chkHeaderService.Location.Y + chkHeaderService.Height)
            AddHandler .CheckStateChanged, AddressOf chkHeaderTimeOut_CheckChanged
        End With

        Dim grpHeader As New GroupBox
        ' Only these controls go directly onto Panel2. The nine header checkboxes, the label and
        ' the combo box are already inside grpOverwrite and appear through it.
        With container.Panel2
            .Controls.Add(grpOverwrite)
            .Controls.Add(chkHeaderRedeemPoint)
            .Controls.Add(chkHeaderPrepaidCredit)
            .Controls.Add(chkDtlTransRemark)
            .Controls.Add(chkHeaderPickupDate)
            .Controls.Add(chkHeaderDeliveryDate)
            .Controls.Add(chkHeaderTerminalName)
            .Controls.Add(chkHeaderInsertBy)
            .Controls.Add(chkHeaderTableNo)
            .Controls.Add(chkHeaderLocation)
            .Controls.Add(chkHeaderWarrantyDate)
            .Controls.Add(chkHeaderTimeIn)
            .Controls.Add(chkHeaderStorage)
            .Controls.Add(txtHeaderStorage)
            .Controls.Add(chkHeaderOpenedBy)
            .Controls.Add(chkHeaderPax)
            .Controls.Add(chkHeaderTerm)
            .Controls.Add(chkHeaderService)
            .Controls.Add(chkHeaderTimeOut)
        End With

        ' Second block: the header image, the header mode switches and six custom lines, all
        ' placed inside grpCustomLogo with coordinates relative to that group.
        Dim grpCustomLogo As New GroupBox
        Dim picReceiptHeader As New PictureBox
        Dim txtReceiptImage As New TextBox
        Dim btnReceiptImage As New Button
        Dim lblImageSize As New Label
        Dim chkUseHeaderCustom As New CheckBox
        Dim chkUseBothImage As New CheckBox
        Dim chkUseImage As New CheckBox
        Dim chkUseHeader As New CheckBox
        Dim chkGlobalPrintReceiptHeader As New CheckBox

        With picReceiptHeader
            .Name = "picReceiptHeader"
            .Location = New Point(10, 20)
            .BorderStyle = BorderStyle.FixedSingle
            .Size = New Size(100, 100)
            ' An empty stored path leaves the picture box blank; otherwise ImageLocation points it
            ' at the stored image location.
            If WELSALIXAdmin3x.varReceiptHeaderImage = "" Then
            Else
                .ImageLocation = WELSALIXAdmin3x.varReceiptHeaderImage
            End If
        End With

        With txtReceiptImage
            .Name = "txtReceiptImage"
            .Width = 150
            .Location = New Point(picReceiptHeader.Location.X + picReceiptHeader.Width + 10, picReceiptHeader.Location.Y)
            ' Read-only, so the path cannot be typed in; it only shows the stored value or
            ' whatever code assigns.
            .ReadOnly = True
            .Text = WELSALIXAdmin3x.varReceiptHeaderImage
        End With

        With lblImageSize
            .Text = "Use 700*110 px 90 dpi for A4"
            .Width = 150
            .Location = New Point(txtReceiptImage.Location.X, txtReceiptImage.Location.Y + txtReceiptImage.Height + 3)
        End With

        With btnReceiptImage
            .Name = "btnReceiptImage"
            .Width = 30
            .Height = 20
            ' The button sits at the right end of the text box. The text box starts at 10 + 100 +
            ' 10 = 120, so the button is at 120 + 150 = 270 inside the group.
            .Location = New Point(txtReceiptImage.Location.X + txtReceiptImage.Width, txtReceiptImage.Location.Y)
            AddHandler .Click, AddressOf btnReceiptImage_Click
        End With
        With chkUseHeaderCustom
            .Name = "chkUseHeaderCustom"
            .Text = "Use Custom Header"
            .Width = varWidth
            .Location = New Point(lblImageSize.Location.X, lblImageSize.Location.Y + lblImageSize.Height)
            .Checked = WELSALIXAdmin3x.varUseHeaderCustom
            ' This checkbox and the next two share chkHeaderCustom_CheckChanged with the six
            ' header text boxes and the two font-size boxes. That one handler receives every
            ' change in this block except the image button, Use both logo and the A4/80mm option.
            AddHandler chkUseHeaderCustom.CheckedChanged, AddressOf chkHeaderCustom_CheckChanged
        End With

        With chkUseImage
            .Name = "chkUseImage"
            .Text = "Use Image as header"
            .Width = varWidth
            .Location = New Point(chkUseHeaderCustom.Location.X, chkUseHeaderCustom.Location.Y + chkUseHeaderCustom.Height)
            ' Use Image loads varReceiptImageCustom, Use header loads varReceiptHeaderCustom and
            ' Use Custom Header loads varUseHeaderCustom; keep these pairings in mind when
            ' changing either side.
            .Checked = WELSALIXAdmin3x.varReceiptImageCustom
            AddHandler chkUseImage.CheckedChanged, AddressOf chkHeaderCustom_CheckChanged
        End With

        With chkUseHeader
            .Name = "chkUseHeader"
            .Text = "Use header"
            .Width = varWidth
            .Location = New Point(chkUseImage.Location.X, chkUseImage.Location.Y + chkUseImage.Height)
            .Checked = WELSALIXAdmin3x.varReceiptHeaderCustom
            AddHandler chkUseHeader.CheckedChanged, AddressOf chkHeaderCustom_CheckChanged
        End With

        With chkUseBothImage
            ' Name here is "chkUseBothLogo", not the variable name.
            .Name = "chkUseBothLogo"
            .Text = "Use both logo"
            .Width = varWidth
            .Location = New Point(chkUseHeader.Location.X, chkUseHeader.Location.Y + chkUseHeader.Height)
            .Checked = WELSALIXAdmin3x.varUseBothImage
            AddHandler chkUseBothImage.CheckedChanged, AddressOf chkUseBothImage_CheckedChanged
        End With

        With chkGlobalPrintReceiptHeader
            ' Name here is "chkA480mmReceiptHeader", not the variable name, for any lookup by
            ' name.
            .Name = "chkA480mmReceiptHeader"
            .Text = "A4/80mm Receipt Header"
            .Width = varWidth
            .Location = New Point(chkUseBothImage.Location.X, chkUseBothImage.Location.Y + chkUseBothImage.Height)
            .Checked = WELSALIXAdmin3x.varGlobalReceiptHeader
            AddHandler chkGlobalPrintReceiptHeader.CheckedChanged, AddressOf chkGlobalPrintReceiptHeader_CheckedChanged
        End With


        'For Custom Logo
        Dim lblCustomLine1 As New Label
        Dim lblCustomLine2 As New Label
        Dim lblCustomLine3 As New Label
        Dim lblCustomLine4 As New Label
        Dim lblCustomLine5 As New Label
        Dim lblCustomLine6 As New Label
        Dim txtHeader1 As New TextBox
        Dim txtHeader2 As New TextBox
        Dim txtHeader3 As New TextBox
        Dim txtHeader4 As New TextBox
        Dim txtHeader5 As New TextBox
        Dim txtHeader6 As New TextBox
        Dim nuPaxValue As New NumericUpDown
        Dim nuServiceValue As New NumericUpDown

        With lblCustomLine1
            ' Hint text telling the user that the token %receiptno can be typed into a header line
            ' to show the receipt number.
            .Text = "*type %receiptno to display receipt no"
            .Width = 200
            ' Starts the custom lines below the picture box at Y = 100 + 20 + 80 = 200.
            .Location = New Point(10, picReceiptHeader.Height + picReceiptHeader.Location.Y + 80)
        End With
        With lblCustomLine2
            ' Labels 1 to 6 number the header rows. Each text box sits to the right of its label,
            ' at the label's X plus Width, and each label stacks under the one before it.
            .Text = "1"
            .Location = New Point(lblCustomLine1.Location.X, lblCustomLine1.Location.Y + lblCustomLine1.Height)
        End With

        With txtHeader1
            .Name = "txtHeader1"
            ' Text is cleared here and then replaced by the stored line a few steps later, so the
            ' stored value is what shows.
            .Text = ""
            .Width = 200
            .Location = New Point(lblCustomLine2.Location.X + lblCustomLine2.Width, lblCustomLine2.Location.Y)
            .Text = WELSALIXAdmin3x.varReceiptHeader1
            ' LostFocus is wired to the handler that also serves the checkboxes. Both events use
            ' the EventHandler signature, so one method can take them.
            AddHandler .LostFocus, AddressOf chkHeaderCustom_CheckChanged
        End With

        ' nuPaxValue is the first-row font size box, as its Name and the field it loads show. It
        ' sits just right of the first header text box.
        With nuPaxValue
            .Name = "nuHeaderFirstRowFontSize"
            ' Value 10 is set while the default range is still in force, and then the range is
            ' narrowed to 5..25.
            .Value = 10
            .Width = 35
            .Maximum = 25
            .Minimum = 5
            .Increment = 1
            .Location = New Point(txtHeader1.Location.X + txtHeader1.Width + 5, txtHeader1.Location.Y)
            ' The stored size must lie within 5..25. NumericUpDown throws
            ' ArgumentOutOfRangeException for a value outside Minimum..Maximum, so a stored 30
            ' would stop this page from building.
            .Value = WELSALIXAdmin3x.varHeaderFirstRowFontSize
            ' Hooked after the stored value is loaded, so loading does not call the handler.
            AddHandler .ValueChanged, AddressOf chkHeaderCustom_CheckChanged
        End With

        With lblCustomLine3
            .Text = "2"
            .Location = New Point(lblCustomLine2.Location.X, lblCustomLine2.Location.Y + lblCustomLine2.Height)
        End With

        With txtHeader2
            .Name = "txtHeader2"
            .Text = ""
            .Width = 200
            .Location = New Point(lblCustomLine3.Location.X + lblCustomLine3.Width, lblCustomLine3.Location.Y)
            .Text = WELSALIXAdmin3x.varReceiptHeader2
            AddHandler .LostFocus, AddressOf chkHeaderCustom_CheckChanged
        End With

        ' nuServiceValue holds the second-row font size, as its Name and the field it loads show.
        ' It uses the same range and the same load order as the first-row box.
        With nuServiceValue
            .Name = "nuHeaderSecondRowFontSize"
            .Value = 10
            .Width = 35
            .Maximum = 25
            .Minimum = 5
            .Increment = 1
            .Location = New Point(txtHeader2.Location.X + txtHeader2.Width + 5, txtHeader2.Location.Y)
            ' Same range rule as the first row: a stored value outside 5..25 throws here.
            .Value = WELSALIXAdmin3x.varHeaderSecondRowFontSize
            AddHandler .ValueChanged, AddressOf chkHeaderCustom_CheckChanged
        End With

        With lblCustomLine4
            .Text = "3"
            .Location = New Point(lblCustomLine3.Location.X, lblCustomLine3.Location.Y + lblCustomLine3.Height)
        End With
        ' Rows 3 to 6 have no font-size box of their own, so only the first two header rows can be
        ' sized from this page.
        With txtHeader3
            .Name = "txtHeader3"
            .Text = ""
            .Width = 200
            .Location = New Point(lblCustomLine4.Location.X + lblCustomLine4.Width, lblCustomLine4.Location.Y)
            .Text = WELSALIXAdmin3x.varReceiptHeader3
            AddHandler .LostFocus, AddressOf chkHeaderCustom_CheckChanged
        End With

        With lblCustomLine5
            .Text = "4"
            .Location = New Point(lblCustomLine4.Location.X, lblCustomLine4.Location.Y + lblCustomLine4.Height)
        End With
        With txtHeader4
            .Name = "txtHeader4"
            .Text = ""
            .Width = 200
            .Location = New Point(lblCustomLine5.Location.X + lblCustomLine5.Width, lblCustomLine5.Location.Y)
            .Text = WELSALIXAdmin3x.varReceiptHeader4
            AddHandler .LostFocus, AddressOf chkHeaderCustom_CheckChanged
        End With

        With lblCustomLine6
            .Text = "5"
            .Location = New Point(lblCustomLine5.Location.X, lblCustomLine5.Location.Y + lblCustomLine5.Height)
        End With
        With txtHeader5
            .Name = "txtHeader5"
            .Text = ""
            .Width = 200
            .Location = New Point(lblCustomLine6.Location.X + lblCustomLine6.Width, lblCustomLine6.Location.Y)
            .Text = WELSALIXAdmin3x.varReceiptHeader5
            AddHandler .LostFocus, AddressOf chkHeaderCustom_CheckChanged
        End With
        ' Label for the sixth row. It is declared here instead of with the others but follows the
        ' same stacking rule.
        Dim lblCustomLine7 As New Label
        With lblCustomLine7
            .Text = "6"
            .Location = New Point(lblCustomLine6.Location.X, lblCustomLine6.Location.Y + lblCustomLine6.Height)
        End With

        With txtHeader6
            .Name = "txtHeader6"
            .Text = ""
            .Width = 200
            .Location = New Point(lblCustomLine7.Location.X + lblCustomLine7.Width, lblCustomLine7.Location.Y)
            .Text = WELSALIXAdmin3x.varReceiptHeader6
            AddHandler .LostFocus, AddressOf chkHeaderCustom_CheckChanged
        End With

        With grpCustomLogo
            .Text = "Custom Logo/Address"
            .Width = 370
            .Height = 400
            ' Placed to the right of grpOverwrite at X = 0 + 400 + 10 = 410, Y = 0, so both groups
            ' share the top edge. At 400 high it reaches far below grpOverwrite's 140.
            .Location = New Point(grpOverwrite.Location.X + grpOverwrite.Width + 10, grpOverwrite.Location.Y)
            .Controls.Add(picReceiptHeader)
            .Controls.Add(txtReceiptImage)
            .Controls.Add(btnReceiptImage)
            .Controls.Add(lblImageSize)
            .Controls.Add(chkUseHeaderCustom)
            .Controls.Add(chkUseImage)
            .Controls.Add(chkUseHeader)
            .Controls.Add(chkUseBothImage)
            .Controls.Add(chkGlobalPrintReceiptHeader)
            .Controls.Add(lblCustomLine1)
            .Controls.Add(lblCustomLine2)
            .Controls.Add(txtHeader1)
            .Controls.Add(nuPaxValue)
            .Controls.Add(lblCustomLine3)
            .Controls.Add(txtHeader2)
            .Controls.Add(nuServiceValue)
            .Controls.Add(lblCustomLine4)
            .Controls.Add(txtHeader3)
            .Controls.Add(lblCustomLine5)
            .Controls.Add(txtHeader4)
            .Controls.Add(lblCustomLine6)
            .Controls.Add(txtHeader5)
            .Controls.Add(lblCustomLine7)
            .Controls.Add(txtHeader6)
        End With

        Dim btnSave As New Button
        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 100
            .Height = 40
            ' Save sits under the Storage checkbox, in the same column as the left block.
            .Location = New Point(chkHeaderStorage.Location.X, chkHeaderStorage.Location.Y + chkHeaderStorage.Height)
            ' btnSaveHeader_Click is the save route for this page, since the toolbar save was
            ' disabled at the start.
            AddHandler .Click, AddressOf btnSaveHeader_Click
        End With

        ' Added last, once every child control has its position and handlers.
        With container.Panel2
            .Controls.Add(grpCustomLogo)
            .Controls.Add(btnSave)
        End With
    End Sub

End Class
