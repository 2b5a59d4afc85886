' Builds a customer display settings page at run time inside container.Panel2, with one group for
' the first stand display, a second group for stand display 2, and a Save button below them. Every
' control is created in code and placed relative to the control above it or to its left. Each
' control is seeded from the shared WELSALIXAdmin3x settings fields. The form-level loading flag
' stays raised for the whole build, so any events fired while controls are seeded happen with it
' set. User actions leave through two handlers attached here: the Save button's Click and the
' display type box's SelectedIndexChanged.
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the customer display page from scratch in Panel2, filling every control from the
    ''' current WELSALIXAdmin3x values. Calling it again replaces whatever the panel held before.
    ''' </summary>
    Private Sub customerdisplay()
        ' Set before any control is seeded. cboDisplayType's handler is attached before its Text
        ' is assigned, so that assignment can raise SelectedIndexChanged while this flag is still
        ' True.
        loading = True
        ' Emptying the panel first keeps a second call from stacking a new page on the old one.
        ' The controls below are new instances on each call, so each handler is attached once per
        ' instance.
        container.Panel2.Controls.Clear()
        ' Controls for the first display are declared up front; its two radio buttons are declared
        ' further down, where they are built.
        Dim grpDisplay1 As New GroupBox
        Dim chkEnableStandDisplay As New CheckBox
        Dim grpItmInfo As New GroupBox
        Dim chkShowDiscountPrice As New CheckBox
        Dim lblPort As New Label
        Dim cboPort As New ComboBox
        Dim lblBaud As New Label
        Dim cboBaud As New ComboBox
        Dim lblCharsPerLine As New Label
        Dim cboCharPerLine As New ComboBox
        Dim lblLine1 As New Label
        Dim txtLine1 As New TextBox
        Dim lblLine2 As New Label
        Dim txtLine2 As New TextBox
        Dim lblLineBreak As New Label
        Dim cboLineBreak As New ComboBox
        Dim lblDisplayType As New Label
        Dim cboDisplayType As New ComboBox
        Dim btnSaveCustomerDisplay As New Button

        Dim grpDisplay2 As New GroupBox
        Dim chkEnableStandDisplay2 As New CheckBox
        Dim grpItmInfo2 As New GroupBox
        Dim chkShowDiscountPrice2 As New CheckBox
        Dim lblPort2 As New Label
        Dim cboPort2 As New ComboBox
        Dim lblBaud2 As New Label
        Dim cboBaud2 As New ComboBox
        Dim lblCharsPerLine2 As New Label
        Dim cboCharPerLine2 As New ComboBox

        'Display 1
        chkEnableStandDisplay.Location = New Point(10, 20)
        ' The first group is laid out from this checkbox at (10, 20). Each new row takes the
        ' previous row's Y plus its Height, and each control to the right takes its neighbour's X
        ' plus Width.
        chkEnableStandDisplay.Name = "chkEnableStandDisplay"
        chkEnableStandDisplay.Text = "Enable Stand Display"
        chkEnableStandDisplay.Width = 200
        chkEnableStandDisplay.Checked = WELSALIXAdmin3x.varEnableStandDisplay
        Dim radDisplayItemInfo As New RadioButton
        radDisplayItemInfo.Name = "rdoDisplayItemInfo"
        ' Placed under the checkbox using its default Height, since no control here has its Height
        ' set.
        radDisplayItemInfo.Location = New Point(chkEnableStandDisplay.Location.X, chkEnableStandDisplay.Location.Y + chkEnableStandDisplay.Height)
        radDisplayItemInfo.Width = 150
        radDisplayItemInfo.Text = "Display Item Info"
        Dim radDisplayTotal As New RadioButton
        radDisplayTotal.Name = "rdoDisplayTotal"
        ' Same row, 150 pixels to the right: X = 10 + 150 = 160.
        radDisplayTotal.Location = New Point(radDisplayItemInfo.Location.X + radDisplayItemInfo.Width, radDisplayItemInfo.Location.Y)
        radDisplayTotal.Width = 150
        radDisplayTotal.Text = "Display Total"

        ' Only a value equal to "iteminfo" selects item info; any other stored value checks
        ' Display Total, so one of the pair always starts checked. Both buttons have grpDisplay1
        ' as parent, which makes them one mutually exclusive group.
        If WELSALIXAdmin3x.varStandDisplay1Display = "iteminfo" Then
            radDisplayItemInfo.Checked = True
        Else
            radDisplayTotal.Checked = True
        End If

        chkShowDiscountPrice.Name = "chkShowDiscountPrice"
        chkShowDiscountPrice.Text = "Show Discounted Price"
        chkShowDiscountPrice.Width = 150
        chkShowDiscountPrice.Location = New Point(radDisplayItemInfo.Location.X, radDisplayItemInfo.Location.Y + radDisplayItemInfo.Height)
        chkShowDiscountPrice.Checked = WELSALIXAdmin3x.varSt1ShowDiscPrice

        lblPort.Text = "Port"
        lblPort.Width = 40
        lblPort.Location = New Point(chkShowDiscountPrice.Location.X, chkShowDiscountPrice.Location.Y + chkShowDiscountPrice.Height)

        cboPort.Name = "cboPort"
        ' Port row: a label at X 10 that is 40 wide puts this box at 50. The box is 90 wide, so
        ' lblBaud starts at 140 and cboBaud at 180.
        cboPort.Location = New Point(lblPort.Location.X + lblPort.Width, lblPort.Location.Y)
        cboPort.Width = 90
        cboPort.Items.Clear()
        ' Lists COM1 through COM20 in order.
        cboPort.Items.Add("COM1")
        cboPort.Items.Add("COM2")
        cboPort.Items.Add("COM3")
        cboPort.Items.Add("COM4")
        cboPort.Items.Add("COM5")
        cboPort.Items.Add("COM6")
        cboPort.Items.Add("COM7")
        cboPort.Items.Add("COM8")
        cboPort.Items.Add("COM9")
        cboPort.Items.Add("COM10")
        cboPort.Items.Add("COM11")
        cboPort.Items.Add("COM12")
        cboPort.Items.Add("COM13")
        cboPort.Items.Add("COM14")
        cboPort.Items.Add("COM15")
        cboPort.Items.Add("COM16")
        cboPort.Items.Add("COM17")
        cboPort.Items.Add("COM18")
        cboPort.Items.Add("COM19")
        cboPort.Items.Add("COM20")
        ' The combo keeps the default DropDown style, so a stored port that is not in the list
        ' still shows as typed text instead of being rejected.
        cboPort.Text = WELSALIXAdmin3x.varCommPort

        lblBaud.Location = New Point(cboPort.Location.X + cboPort.Width, cboPort.Location.Y)
        lblBaud.Text = "Baud"
        lblBaud.Width = 40

        cboBaud.Name = "cboBaud"
        cboBaud.Location = New Point(lblBaud.Location.X + lblBaud.Width, lblBaud.Location.Y)
        cboBaud.Width = 90
        cboBaud.Items.Clear()
        ' Serial rates from 1200 up to 115200.
        cboBaud.Items.Add("1200")
        cboBaud.Items.Add("2400")
        cboBaud.Items.Add("4800")
        cboBaud.Items.Add("9600")
        cboBaud.Items.Add("14400")
        cboBaud.Items.Add("19200")
        cboBaud.Items.Add("38400")
        cboBaud.Items.Add("57600")
        cboBaud.Items.Add("115200")
        cboBaud.Text = WELSALIXAdmin3x.varBaudRate

        lblCharsPerLine.Text = "Characters per line"
        lblCharsPerLine.Width = 150
        ' Starts a new row under the Port label, back at X 10; this 150-wide label puts
        ' cboCharPerLine at X 160.
        lblCharsPerLine.Location = New Point(lblPort.Location.X, lblPort.Location.Y + lblPort.Height)

        cboCharPerLine.Items.Clear()
        ' Offers 5 through 30 characters, 26 entries, all added as strings.
        cboCharPerLine.Items.Add("5")
        cboCharPerLine.Items.Add("6")
        cboCharPerLine.Items.Add("7")
        cboCharPerLine.Items.Add("8")
        cboCharPerLine.Items.Add("9")
        cboCharPerLine.Items.Add("10")
        cboCharPerLine.Items.Add("11")
        cboCharPerLine.Items.Add("12")
        cboCharPerLine.Items.Add("13")
        cboCharPerLine.Items.Add("14")
        cboCharPerLine.Items.Add("15")
        cboCharPerLine.Items.Add("16")

        cboCharPerLine.Items.Add("17")
        cboCharPerLine.Items.Add("18")
        cboCharPerLine.Items.Add("19")
        cboCharPerLine.Items.Add("20")
        cboCharPerLine.Items.Add("21")
        cboCharPerLine.Items.Add("22")
        cboCharPerLine.Items.Add("23")
        cboCharPerLine.Items.Add("24")
        cboCharPerLine.Items.Add("25")
        cboCharPerLine.Items.Add("26")
        cboCharPerLine.Items.Add("27")
        cboCharPerLine.Items.Add("28")
        cboCharPerLine.Items.Add("29")
        cboCharPerLine.Items.Add("30")
        cboCharPerLine.Name = "cboCharPerLine"
        ' Text is set after the items are loaded, so a stored value such as "20" can match and
        ' select its entry.
        cboCharPerLine.Text = WELSALIXAdmin3x.varCharPerLine
        cboCharPerLine.Location = New Point(lblCharsPerLine.Location.X + lblCharsPerLine.Width, lblCharsPerLine.Location.Y)

        lblLine1.Text = "Line 1"
        lblLine1.Width = 50
        lblLine1.Location = New Point(lblCharsPerLine.Location.X, lblCharsPerLine.Location.Y + lblCharsPerLine.Height)

        txtLine1.Name = "txtLine1"
        txtLine1.Text = WELSALIXAdmin3x.varDisplayLine1
        txtLine1.Width = 220
        txtLine1.Location = New Point(lblLine1.Location.X + lblLine1.Width, lblLine1.Location.Y)

        lblLine2.Text = "Line 2"
        lblLine2.Width = 50
        lblLine2.Location = New Point(lblLine1.Location.X, lblLine1.Location.Y + lblLine1.Height)

        txtLine2.Name = "txtLine2"
        txtLine2.Text = WELSALIXAdmin3x.varDisplayLine2
        txtLine2.Width = 220
        txtLine2.Location = New Point(lblLine2.Location.X + lblLine2.Width, lblLine2.Location.Y)

        lblLineBreak.Text = "Line Break"
        lblLineBreak.Width = 80
        lblLineBreak.Location = New Point(lblLine2.Location.X, lblLine2.Location.Y + lblLine2.Height)

        cboLineBreak.Name = "cboLineBreak"
        ' An 80-wide label puts this box at X 90. Only Standard and Manual are offered, but the
        ' stored value is shown even if it is neither.
        cboLineBreak.Location = New Point(lblLineBreak.Location.X + lblLineBreak.Width, lblLineBreak.Location.Y)
        cboLineBreak.Items.Clear()
        cboLineBreak.Items.Add("Standard")
        cboLineBreak.Items.Add("Manual")
        cboLineBreak.Text = WELSALIXAdmin3x.varStandDisplayLineBreak


        lblDisplayType.Text = "Display Type"
        lblDisplayType.Width = 80
        lblDisplayType.Location = New Point(lblLineBreak.Location.X, lblLineBreak.Location.Y + lblLineBreak.Height)

        cboDisplayType.Name = "cboDisplayType"
        cboDisplayType.Location = New Point(lblDisplayType.Location.X + lblDisplayType.Width, lblDisplayType.Location.Y)
        cboDisplayType.Items.Clear()
        cboDisplayType.Items.Add("Dot Matrix")
        cboDisplayType.Items.Add("LED Display")
        cboDisplayType.Items.Add("7 Segment LED")
        ' Attached before Text is set below, so picking the initial type can already run
        ' cboDisplayType_SelectedIndexChanged, with loading still True.
        AddHandler cboDisplayType.SelectedIndexChanged, AddressOf cboDisplayType_SelectedIndexChanged
        ' The flags are tested in order, so LED wins when both are set. For example, varLEDDisplay
        ' True and var7SegLEDDisplay True gives "LED Display", while both False gives "Dot
        ' Matrix".
        If WELSALIXAdmin3x.varLEDDisplay Then
            cboDisplayType.Text = "LED Display"
        ElseIf WELSALIXAdmin3x.var7SegLEDDisplay Then
            cboDisplayType.Text = "7 Segment LED"
        Else
            cboDisplayType.Text = "Dot Matrix"
        End If

        ' grpDisplay1 gets no Location, so it sits at the panel origin (0, 0). Its height of 250
        ' decides where grpDisplay2 and the Save button go.
        grpDisplay1.Text = "Stand Display"
        grpDisplay1.Width = 500
        grpDisplay1.Height = 250
        grpDisplay1.Controls.Add(chkEnableStandDisplay)
        grpDisplay1.Controls.Add(radDisplayItemInfo)
        grpDisplay1.Controls.Add(radDisplayTotal)
        grpDisplay1.Controls.Add(chkShowDiscountPrice)
        grpDisplay1.Controls.Add(lblPort)
        grpDisplay1.Controls.Add(cboPort)
        grpDisplay1.Controls.Add(lblBaud)
        grpDisplay1.Controls.Add(cboBaud)
        grpDisplay1.Controls.Add(lblCharsPerLine)
        grpDisplay1.Controls.Add(cboCharPerLine)
        grpDisplay1.Controls.Add(lblLine1)
        grpDisplay1.Controls.Add(txtLine1)
        grpDisplay1.Controls.Add(lblLine2)
        grpDisplay1.Controls.Add(txtLine2)
        grpDisplay1.Controls.Add(lblLineBreak)
        grpDisplay1.Controls.Add(cboLineBreak)
        grpDisplay1.Controls.Add(lblDisplayType)
        grpDisplay1.Controls.Add(cboDisplayType)
        ' This parent is only temporary: a control can have a single parent, and the later
        ' Panel2.Controls.Add moves the button out of this group.
        grpDisplay1.Controls.Add(btnSaveCustomerDisplay)

        'Display 2
        chkEnableStandDisplay2.Location = New Point(10, 20)
        ' The second display repeats the first group's layout from (10, 20) inside its own group
        ' box. Every control name ends in 2, so the two sets stay distinct.
        chkEnableStandDisplay2.Name = "chkEnableStandDisplay2"
        chkEnableStandDisplay2.Text = "Enable Stand Display 2"
        chkEnableStandDisplay2.Width = 200
        chkEnableStandDisplay2.Checked = WELSALIXAdmin3x.varEnableStandDisplay2
        Dim radDisplayItemInfo2 As New RadioButton
        radDisplayItemInfo2.Name = "rdoDisplayItemInfo2"
        radDisplayItemInfo2.Location = New Point(chkEnableStandDisplay2.Location.X, chkEnableStandDisplay2.Location.Y + chkEnableStandDisplay2.Height)
        radDisplayItemInfo2.Width = 150
        radDisplayItemInfo2.Text = "Display Item Info"
        Dim radDisplayTotal2 As New RadioButton
        radDisplayTotal2.Name = "rdoDisplayTotal2"
        radDisplayTotal2.Location = New Point(radDisplayItemInfo2.Location.X + radDisplayItemInfo2.Width, radDisplayItemInfo2.Location.Y)
        radDisplayTotal2.Width = 150
        ' Named as a total button but captioned Display Round Up; it is checked whenever
        ' varStandDisplay2Display is not "iteminfo".
        radDisplayTotal2.Text = "Display Round Up"
        ' These radio buttons have grpDisplay2 as parent, so they form a group separate from the
        ' first display's pair.
        If WELSALIXAdmin3x.varStandDisplay2Display = "iteminfo" Then
            radDisplayItemInfo2.Checked = True
        Else
            radDisplayTotal2.Checked = True
        End If

        chkShowDiscountPrice2.Name = "chkShowDiscountPrice2"
        chkShowDiscountPrice2.Text = "Show Discounted Price"
        chkShowDiscountPrice2.Width = 150
        chkShowDiscountPrice2.Location = New Point(radDisplayItemInfo2.Location.X, radDisplayItemInfo2.Location.Y + radDisplayItemInfo2.Height)
        chkShowDiscountPrice2.Checked = WELSALIXAdmin3x.varSt2ShowDiscPrice

        lblPort2.Text = "Port"
        lblPort2.Width = 40
        lblPort2.Location = New Point(chkShowDiscountPrice2.Location.X, chkShowDiscountPrice2.Location.Y + chkShowDiscountPrice2.Height)

        cboPort2.Name = "cboPort2"
        cboPort2.Location = New Point(lblPort2.Location.X + lblPort2.Width, lblPort2.Location.Y)
        cboPort2.Width = 90
        cboPort2.Items.Clear()
        cboPort2.Items.Add("COM1")
        cboPort2.Items.Add("COM2")
        cboPort2.Items.Add("COM3")
        cboPort2.Items.Add("COM4")
        cboPort2.Items.Add("COM5")
        cboPort2.Items.Add("COM6")
        cboPort2.Items.Add("COM7")
        cboPort2.Items.Add("COM8")
        cboPort2.Items.Add("COM9")
        cboPort2.Items.Add("COM10")
        cboPort2.Items.Add("COM11")
        cboPort2.Items.Add("COM12")
        cboPort2.Items.Add("COM13")
        cboPort2.Items.Add("COM14")
        cboPort2.Items.Add("COM15")
        cboPort2.Items.Add("COM16")
        cboPort2.Items.Add("COM17")
        cboPort2.Items.Add("COM18")
        cboPort2.Items.Add("COM19")
        cboPort2.Items.Add("COM20")
        ' Port, baud and characters per line read the settings fields ending in 2, using the same
        ' item lists as the first display.
        cboPort2.Text = WELSALIXAdmin3x.varCommPort2

        lblBaud2.Location = New Point(cboPort2.Location.X + cboPort2.Width, cboPort2.Location.Y)
        lblBaud2.Text = "Baud"
        lblBaud2.Width = 40

        cboBaud2.Name = "cboBaud2"
        cboBaud2.Location = New Point(lblBaud2.Location.X + lblBaud2.Width, lblBaud2.Location.Y)
        cboBaud2.Width = 90
        cboBaud2.Items.Clear()
        cboBaud2.Items.Add("1200")
        cboBaud2.Items.Add("2400")
        cboBaud2.Items.Add("4800")
        cboBaud2.Items.Add("9600")
        cboBaud2.Items.Add("14400")
        cboBaud2.Items.Add("19200")
        cboBaud2.Items.Add("38400")
        cboBaud2.Items.Add("57600")
        cboBaud2.Items.Add("115200")
        cboBaud2.Text = WELSALIXAdmin3x.varBaudRate2

        lblCharsPerLine2.Text = "Characters per line"
        lblCharsPerLine2.Width = 150
        lblCharsPerLine2.Location = New Point(lblPort2.Location.X, lblPort2.Location.Y + lblPort2.Height)

        cboCharPerLine2.Items.Clear()
        cboCharPerLine2.Items.Add("5")
        cboCharPerLine2.Items.Add("6")
        cboCharPerLine2.Items.Add("7")
        cboCharPerLine2.Items.Add("8")
        cboCharPerLine2.Items.Add("9")
        cboCharPerLine2.Items.Add("10")
        cboCharPerLine2.Items.Add("11")
        cboCharPerLine2.Items.Add("12")
        cboCharPerLine2.Items.Add("13")
        cboCharPerLine2.Items.Add("14")
        cboCharPerLine2.Items.Add("15")
        cboCharPerLine2.Items.Add("16")

        cboCharPerLine2.Items.Add("17")
        cboCharPerLine2.Items.Add("18")
        cboCharPerLine2.Items.Add("19")
        cboCharPerLine2.Items.Add("20")
        cboCharPerLine2.Items.Add("21")
        cboCharPerLine2.Items.Add("22")
        cboCharPerLine2.Items.Add("23")
        cboCharPerLine2.Items.Add("24")
        cboCharPerLine2.Items.Add("25")
        cboCharPerLine2.Items.Add("26")
        cboCharPerLine2.Items.Add("27")
        cboCharPerLine2.Items.Add("28")
        cboCharPerLine2.Items.Add("29")
        cboCharPerLine2.Items.Add("30")
        cboCharPerLine2.Name = "cboCharPerLine2"
        cboCharPerLine2.Text = WELSALIXAdmin3x.varCharPerLine2
        cboCharPerLine2.Location = New Point(lblCharsPerLine2.Location.X + lblCharsPerLine2.Width, lblCharsPerLine2.Location.Y)

        ' Stacked directly under the first group: (0, 0 + 250) = (0, 250).
        grpDisplay2.Location = New Point(grpDisplay1.Location.X, grpDisplay1.Location.Y + grpDisplay1.Height)
        grpDisplay2.Width = 500
        grpDisplay2.Height = 200
        grpDisplay2.Controls.Add(chkEnableStandDisplay2)
        grpDisplay2.Controls.Add(radDisplayItemInfo2)
        grpDisplay2.Controls.Add(radDisplayTotal2)
        grpDisplay2.Controls.Add(chkShowDiscountPrice2)
        grpDisplay2.Controls.Add(lblPort2)
        grpDisplay2.Controls.Add(cboPort2)
        grpDisplay2.Controls.Add(lblBaud2)
        grpDisplay2.Controls.Add(cboBaud2)
        grpDisplay2.Controls.Add(lblCharsPerLine2)
        grpDisplay2.Controls.Add(cboCharPerLine2)

        ' The button's Name is plain "Save", unlike the prefixed names of the other controls.
        btnSaveCustomerDisplay.Name = "Save"
        btnSaveCustomerDisplay.Text = "Save"
        ' Ten pixels below the second group: Y = 250 + 200 + 10 = 460.
        btnSaveCustomerDisplay.Location = New Point(grpDisplay2.Location.X, grpDisplay2.Location.Y + grpDisplay2.Height + 10)
        ' Click goes to btnSaveCustomerDisplay_Click, attached to the fresh button each time the
        ' page is rebuilt.
        AddHandler btnSaveCustomerDisplay.Click, AddressOf btnSaveCustomerDisplay_Click

        ' Groups are added to the panel only after they are fully built and positioned.
        container.Panel2.Controls.Add(grpDisplay1)
        container.Panel2.Controls.Add(grpDisplay2)
        ' This Add moves the button from grpDisplay1 to the panel, so its (0, 460) location is now
        ' measured in panel coordinates, beneath both groups.
        container.Panel2.Controls.Add(btnSaveCustomerDisplay)
        ' Cleared only after every control is seeded and every handler attached, so the user's
        ' later edits happen with loading False.
        loading = False
    End Sub
End Class
