' Lays out the second-monitor page of the settings form entirely in code. One method creates the
' labels, check boxes, spin boxes, text boxes, buttons and a grid, seeds the inputs from shared
' fields on WELSALIXAdmin3x, and wires change and click events to handlers kept elsewhere in this
' partial class. Layout is chained: most controls take their position from the control above or
' beside them, so moving or resizing one control shifts everything that measures from it. A second
' tree of nested group boxes holds the styling, transaction-info, layout and stock options, and
' coordinates there are relative to each control's own group. The stock grid is filled from
' populateStocks when the page is built.
Imports DevExpress.XtraTreeList.Nodes
Imports System.Drawing.Printing
Imports JalveRio.frm_report_pay_centre
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraReports.UI
Imports DevExpress.LookAndFeel
Imports JalveRio.frmSetting3x


Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the second-monitor settings page and puts it in the right panel of container,
    ''' replacing whatever that panel held. Each control starts from the matching WELSALIXAdmin3x
    ''' field. Its change handler is attached only after that first value is set, so filling the
    ''' form does not fire the handlers.
    ''' </summary>
    Private Sub secondMonitor()
        ' The outer group has a fixed size of 700 by 500, and its children are positioned inside
        ' it, so their coordinates are relative to this group's client area, not to the panel.
        Dim grpSecondMonitor As New GroupBox()
        grpSecondMonitor.Text = "Second Monitor"
        grpSecondMonitor.Width = 700
        grpSecondMonitor.Height = 500
        ' Clearing first means a second call replaces the page rather than stacking another copy
        ' beside it. Controls.Clear only detaches the old controls; it does not dispose them.
        container.Panel2.Controls.Clear()

        Dim chkDualScreen As CheckBox = New CheckBox()
        chkDualScreen.Name = "chkDualScreen"
        chkDualScreen.Location = New Point(10, 20)
        chkDualScreen.Text = "Dual Screen"
        chkDualScreen.Checked = WELSALIXAdmin3x.varDualScreen
        ' Two widths drive the grid-like layout: 150 for labels and check boxes, and 100 for
        ' inputs. With a row starting at X = 10, the second column starts at 10 + 150 + 10 = 170
        ' and the third at 170 + 100 + 10 = 280.
        Dim widthInput As Integer = 150
        Dim widthInput2 As Integer = 100
        chkDualScreen.Width = widthInput
        AddHandler chkDualScreen.CheckedChanged, AddressOf chkDualScreen_CheckedChanged
        grpSecondMonitor.Controls.Add(chkDualScreen)
        Dim chkDualScreenRemoveBorders As CheckBox = New CheckBox()
        chkDualScreenRemoveBorders.Name = "chkDualScreenRemoveBorders"
        ' Each row sits directly under the previous one because that control's Height is added to
        ' its Y, so the check boxes form a column with no gaps. Changing a height or removing a
        ' row moves every row that measures from it.
        chkDualScreenRemoveBorders.Location = New Point(chkDualScreen.Location.X, chkDualScreen.Location.Y + chkDualScreen.Height)
        chkDualScreenRemoveBorders.Text = "Remove Borders"
        chkDualScreenRemoveBorders.Checked = WELSALIXAdmin3x.varDualScreenRemoveBorders
        chkDualScreenRemoveBorders.Width = widthInput
        AddHandler chkDualScreenRemoveBorders.CheckedChanged, AddressOf chkDualScreenRemoveBorders_CheckedChanged
        grpSecondMonitor.Controls.Add(chkDualScreenRemoveBorders)

        Dim chkDualScreenPrepaid As CheckBox = New CheckBox()
        chkDualScreenPrepaid.Name = "chkDualScreenPrepaid"
        chkDualScreenPrepaid.Text = "Show Prepaid Credit"
        chkDualScreenPrepaid.Location = New Point(chkDualScreenRemoveBorders.Location.X, chkDualScreenRemoveBorders.Location.Y + chkDualScreenRemoveBorders.Height)
        chkDualScreenPrepaid.Checked = WELSALIXAdmin3x.varDualScreenPrepaid
        chkDualScreenPrepaid.Width = widthInput
        AddHandler chkDualScreenPrepaid.CheckedChanged, AddressOf chkDualScreenPrepaid_CheckedChanged
        grpSecondMonitor.Controls.Add(chkDualScreenPrepaid)

        Dim chkDualScreenInternal As CheckBox = New CheckBox()
        chkDualScreenInternal.Name = "chkDualScreenInternal"
        chkDualScreenInternal.Text = "Show Internal Credit"
        chkDualScreenInternal.Location = New Point(chkDualScreenPrepaid.Location.X, chkDualScreenPrepaid.Location.Y + chkDualScreenPrepaid.Height)
        chkDualScreenInternal.Checked = WELSALIXAdmin3x.varDualScreenInternal
        chkDualScreenInternal.Width = widthInput
        AddHandler chkDualScreenInternal.CheckedChanged, AddressOf chkDualScreenInternal_CheckedChanged
        grpSecondMonitor.Controls.Add(chkDualScreenInternal)

        Dim chkDualScreenRedeem As CheckBox = New CheckBox()
        chkDualScreenRedeem.Name = "chkDualScreenRedeem"
        chkDualScreenRedeem.Text = "Show Redeem Credit"
        chkDualScreenRedeem.Location = New Point(chkDualScreenInternal.Location.X, chkDualScreenInternal.Location.Y + chkDualScreenInternal.Height)
        chkDualScreenRedeem.Checked = WELSALIXAdmin3x.varDualScreenRedeem
        chkDualScreenRedeem.Width = widthInput
        AddHandler chkDualScreenRedeem.CheckedChanged, AddressOf chkDualScreenRedeem_CheckedChanged
        grpSecondMonitor.Controls.Add(chkDualScreenRedeem)

        Dim lblDualScreenFontSize As Label = New Label()
        lblDualScreenFontSize.Name = "lblDualScreenFontSize"
        lblDualScreenFontSize.Location = New Point(chkDualScreenRedeem.Location.X, chkDualScreenRedeem.Location.Y + chkDualScreenRedeem.Height)
        lblDualScreenFontSize.Text = "Item Font Size"
        lblDualScreenFontSize.Width = widthInput
        grpSecondMonitor.Controls.Add(lblDualScreenFontSize)

        Dim nuDualScreenFontSize As NumericUpDown = New NumericUpDown()
        nuDualScreenFontSize.Name = "nuDualScreenFontSize"
        ' The spin box sits on the same row as its label, one label width plus a 10 pixel gap to
        ' the right; with the redeem box at X = 10 this gives X = 170.
        nuDualScreenFontSize.Location = New Point(chkDualScreenRedeem.Location.X + widthInput + 10, chkDualScreenRedeem.Location.Y + chkDualScreenRedeem.Height)
        ' No Minimum or Maximum is set, so the NumericUpDown defaults of 0 to 100 apply. Assigning
        ' a Value outside that range throws ArgumentOutOfRangeException, so the stored font size
        ' must fall within it.
        nuDualScreenFontSize.Value = WELSALIXAdmin3x.var2ndScreenFontSize
        nuDualScreenFontSize.Width = widthInput2
        AddHandler nuDualScreenFontSize.ValueChanged, AddressOf nuDualScreenFontSize_ValueChanged
        grpSecondMonitor.Controls.Add(nuDualScreenFontSize)

        Dim chkDualScreenWordWrap As CheckBox = New CheckBox()
        chkDualScreenWordWrap.Name = "chkDualScreenWordWrap"
        chkDualScreenWordWrap.Text = "Word Wrap"
        ' Word Wrap fills the third column of the font-size row: 10 + 150 + 10 + 100 + 10 = 280.
        chkDualScreenWordWrap.Location = New Point(chkDualScreenRedeem.Location.X + widthInput + 10 + widthInput2 + 10, chkDualScreenRedeem.Location.Y + chkDualScreenRedeem.Height)
        chkDualScreenWordWrap.Checked = WELSALIXAdmin3x.varDualScreenWordWrap
        chkDualScreenWordWrap.Width = widthInput2
        AddHandler chkDualScreenWordWrap.CheckedChanged, AddressOf chkDualScreenWordWrap_CheckChanged
        grpSecondMonitor.Controls.Add(chkDualScreenWordWrap)

        Dim lblScreenImageRight As Label = New Label()
        lblScreenImageRight.Name = "lblScreenImageRight"
        ' The image rows are stacked under the font-size label, not under the spin box or the Word
        ' Wrap box, so their Y follows the label's height.
        lblScreenImageRight.Location = New Point(lblDualScreenFontSize.Location.X, lblDualScreenFontSize.Location.Y + lblDualScreenFontSize.Height)
        lblScreenImageRight.Text = "Screen Image (Right)"
        lblScreenImageRight.Width = widthInput
        grpSecondMonitor.Controls.Add(lblScreenImageRight)

        ' Only the initial text comes from varScreenImage; this method wires no event to the box,
        ' unlike the check boxes and spin boxes.
        Dim txtScreenImage As TextBox = New TextBox()
        txtScreenImage.Name = "txtScreenImage"
        txtScreenImage.Location = New Point(lblDualScreenFontSize.Location.X + widthInput + 10, lblDualScreenFontSize.Location.Y + lblDualScreenFontSize.Height)
        txtScreenImage.Text = WELSALIXAdmin3x.varScreenImage
        txtScreenImage.Width = widthInput2
        grpSecondMonitor.Controls.Add(txtScreenImage)

        Dim btnScreenImage As Button = New Button()
        btnScreenImage.Name = "btnScreenImage"
        btnScreenImage.Location = New Point(lblDualScreenFontSize.Location.X + widthInput + 10 + widthInput2 + 10, lblDualScreenFontSize.Location.Y + lblDualScreenFontSize.Height)
        btnScreenImage.Text = "Choose"
        AddHandler btnScreenImage.Click, AddressOf btnScreenImage_Click
        grpSecondMonitor.Controls.Add(btnScreenImage)

        Dim btnScreenImageClear As Button = New Button()
        btnScreenImageClear.Name = "btnScreenImageClear"
        ' Clear follows Choose, whose width is left at the Button default of 75, so on a row
        ' starting at X = 10 it lands at 280 + 75 + 10 = 365.
        btnScreenImageClear.Location = New Point(lblDualScreenFontSize.Location.X + widthInput + 10 + widthInput2 + 10 + btnScreenImage.Width + 10, lblDualScreenFontSize.Location.Y + lblDualScreenFontSize.Height)
        btnScreenImageClear.Text = "Clear"
        AddHandler btnScreenImageClear.Click, AddressOf btnScreenImageClear_Click
        grpSecondMonitor.Controls.Add(btnScreenImageClear)

        Dim lblScreenImageRightWidth As Label = New Label()
        lblScreenImageRightWidth.Name = "lblScreenImageRightWidth"
        lblScreenImageRightWidth.Location = New Point(lblScreenImageRight.Location.X, lblScreenImageRight.Location.Y + lblScreenImageRight.Height)
        lblScreenImageRightWidth.Text = "Width"
        lblScreenImageRightWidth.Width = widthInput
        grpSecondMonitor.Controls.Add(lblScreenImageRightWidth)

        Dim nuScreenImageRigthWidth As NumericUpDown = New NumericUpDown()
        nuScreenImageRigthWidth.Name = "nuScreenImageRigthWidth"
        nuScreenImageRigthWidth.Location = New Point(lblScreenImageRight.Location.X + widthInput + 10, lblScreenImageRight.Location.Y + lblScreenImageRight.Height)
        ' Minimum and Maximum are set before Value because the range is checked when Value is
        ' assigned; under the default 0 to 100 range, a stored width above 100 would throw.
        nuScreenImageRigthWidth.Minimum = 0
        nuScreenImageRigthWidth.Maximum = 9999
        nuScreenImageRigthWidth.Value = WELSALIXAdmin3x.varScreenImageWidth
        nuScreenImageRigthWidth.Width = widthInput2
        AddHandler nuScreenImageRigthWidth.ValueChanged, AddressOf nuScreenImageRigthWidth_ValueChanged
        grpSecondMonitor.Controls.Add(nuScreenImageRigthWidth)

        Dim lblScreenImageBottom As Label = New Label()
        lblScreenImageBottom.Name = "lblScreenImageBottom"
        lblScreenImageBottom.Location = New Point(lblScreenImageRightWidth.Location.X, lblScreenImageRightWidth.Location.Y + lblScreenImageRightWidth.Height)
        lblScreenImageBottom.Text = "Screen Image (Bottom)"
        lblScreenImageBottom.Width = widthInput
        grpSecondMonitor.Controls.Add(lblScreenImageBottom)

        Dim txtScreenImageBottom As TextBox = New TextBox()
        txtScreenImageBottom.Name = "txtScreenImageBottom"
        txtScreenImageBottom.Location = New Point(lblScreenImageRightWidth.Location.X + widthInput + 10, lblScreenImageRightWidth.Location.Y + lblScreenImageRightWidth.Height)
        txtScreenImageBottom.Text = WELSALIXAdmin3x.varScreenImageBottom
        txtScreenImageBottom.Width = widthInput2
        grpSecondMonitor.Controls.Add(txtScreenImageBottom)

        Dim btnScreenImageBottom As Button = New Button()
        btnScreenImageBottom.Name = "btnScreenImageBottom"
        btnScreenImageBottom.Location = New Point(lblScreenImageRightWidth.Location.X + widthInput + 10 + widthInput2 + 10, lblScreenImageRightWidth.Location.Y + lblScreenImageRightWidth.Height)
        btnScreenImageBottom.Text = "Choose"
        AddHandler btnScreenImageBottom.Click, AddressOf btnScreenImageBottom_Click
        grpSecondMonitor.Controls.Add(btnScreenImageBottom)

        Dim btnScreenImageBottomClear As Button = New Button()
        btnScreenImageBottomClear.Name = "btnScreenImageBottomClear"
        ' The bottom-image row repeats the right-image row's column positions, so the Clear button
        ' again lands at 365 when the row starts at X = 10.
        btnScreenImageBottomClear.Location = New Point(lblScreenImageRightWidth.Location.X + widthInput + 10 + widthInput2 + 10 + btnScreenImageBottom.Width + 10, lblScreenImageRightWidth.Location.Y + lblScreenImageRightWidth.Height)
        btnScreenImageBottomClear.Text = "Clear"
        AddHandler btnScreenImageBottomClear.Click, AddressOf btnScreenImageBottomClear_Click
        grpSecondMonitor.Controls.Add(btnScreenImageBottomClear)


        Dim lblScreenImageBottomHeight As Label = New Label()
        lblScreenImageBottomHeight.Name = "lblScreenImageBottomHeight"
        lblScreenImageBottomHeight.Location = New Point(lblScreenImageBottom.Location.X, lblScreenImageBottom.Location.Y + lblScreenImageBottom.Height)
        lblScreenImageBottomHeight.Text = "Height"
        lblScreenImageBottomHeight.Width = widthInput
        grpSecondMonitor.Controls.Add(lblScreenImageBottomHeight)

        Dim nuScreenImageBottomHeight As NumericUpDown = New NumericUpDown()
        nuScreenImageBottomHeight.Name = "nuScreenImageBottomHeight"
        nuScreenImageBottomHeight.Location = New Point(lblScreenImageBottom.Location.X + widthInput + 10, lblScreenImageBottom.Location.Y + lblScreenImageBottom.Height)
        ' This follows the same order as the width box: the 0 to 9999 range must be in place
        ' before the stored height is assigned.
        nuScreenImageBottomHeight.Minimum = 0
        nuScreenImageBottomHeight.Maximum = 9999
        nuScreenImageBottomHeight.Value = WELSALIXAdmin3x.varScreenImageBottomHeight
        nuScreenImageBottomHeight.Width = widthInput2
        AddHandler nuScreenImageBottomHeight.ValueChanged, AddressOf nuScreenImageBottomHeight_ValueChanged
        grpSecondMonitor.Controls.Add(nuScreenImageBottomHeight)

        Dim lblItemBgColor As Label = New Label()
        lblItemBgColor.Name = "lblItemBgColor"
        lblItemBgColor.Location = New Point(lblScreenImageBottomHeight.Location.X, lblScreenImageBottomHeight.Location.Y + lblScreenImageBottomHeight.Height)
        lblItemBgColor.Text = "Color"
        ' The label doubles as a colour preview: its background and text show the saved item
        ' colours. Each colour is read through CInt as a packed ARGB integer, so a non-numeric
        ' stored value makes CInt throw.
        If WELSALIXAdmin3x.varItemBgColor IsNot "" Then
            lblItemBgColor.BackColor = Color.FromArgb(CInt(WELSALIXAdmin3x.varItemBgColor))
        End If
        If WELSALIXAdmin3x.varItemTextColor IsNot "" Then
            lblItemBgColor.ForeColor = Color.FromArgb(CInt(WELSALIXAdmin3x.varItemTextColor))
        End If
        grpSecondMonitor.Controls.Add(lblItemBgColor)

        Dim btnChangeColor As Button = New Button()
        btnChangeColor.Name = "btnChangeColor"
        btnChangeColor.Location = New Point(lblItemBgColor.Location.X, lblItemBgColor.Location.Y + lblItemBgColor.Height)
        btnChangeColor.Text = "Change BG Color"
        ' The colour buttons stack under the preview at the 100 pixel input width rather than the
        ' 150 pixel label width.
        btnChangeColor.Width = widthInput2
        AddHandler btnChangeColor.Click, AddressOf btnChangeColor_Click
        grpSecondMonitor.Controls.Add(btnChangeColor)

        Dim btnChangeTextColor As Button = New Button()
        btnChangeTextColor.Name = "btnChangeTextColor"
        btnChangeTextColor.Location = New Point(btnChangeColor.Location.X, btnChangeColor.Location.Y + btnChangeColor.Height)
        btnChangeTextColor.Text = "Change Text Color"
        btnChangeTextColor.Width = widthInput2
        AddHandler btnChangeTextColor.Click, AddressOf btnChangeTextColor_Click
        grpSecondMonitor.Controls.Add(btnChangeTextColor)

        Dim btnResetLayout As Button = New Button()
        btnResetLayout.Name = "btnResetLayout"
        btnResetLayout.Text = "Reset Layout"
        btnResetLayout.Height = 40
        btnResetLayout.Width = 80
        ' Reset and Save share one row below the text-colour button, each 80 by 40.
        btnResetLayout.Location = New Point(btnChangeTextColor.Location.X, btnChangeTextColor.Location.Y + btnChangeTextColor.Height)
        AddHandler btnResetLayout.Click, AddressOf SecondMonitorResetLayout_Click
        grpSecondMonitor.Controls.Add(btnResetLayout)

        Dim btnSave As Button = New Button()
        btnSave.Name = "btnSave"
        btnSave.Text = "Save"
        btnSave.Height = 40
        btnSave.Width = 80
        ' Save is offset by Reset's 80 pixel width plus a 10 pixel gap, so with Reset at X = 10 it
        ' sits at X = 100.
        btnSave.Location = New Point(btnChangeTextColor.Location.X + btnResetLayout.Width + 10, btnChangeTextColor.Location.Y + btnChangeTextColor.Height)
        AddHandler btnSave.Click, AddressOf SecondMonitorSave_Click
        grpSecondMonitor.Controls.Add(btnSave)

        'Styling
        Dim chkTinyScreen As CheckBox = New CheckBox()
        ' From here on, controls go into nested group boxes rather than grpSecondMonitor. Points
        ' such as (10, 20) are measured inside each control's own group, so controls in different
        ' groups can reuse the same point without colliding.
        chkTinyScreen.Name = "chkTinyScreen"
        chkTinyScreen.Location = New Point(10, 20)
        chkTinyScreen.Text = "Tiny Screen"
        chkTinyScreen.Width = widthInput
        chkTinyScreen.Checked = WELSALIXAdmin3x.varTinyScreen
        AddHandler chkTinyScreen.CheckedChanged, AddressOf chkTinyScreen_CheckedChanged

        Dim lbl2ndImageRight As Label = New Label()
        lbl2ndImageRight.Name = "lbl2ndImageRight"
        ' The size hint sits directly under the Tiny Screen box in the same styling group and has
        ' no input of its own.
        lbl2ndImageRight.Location = New Point(chkTinyScreen.Location.X, chkTinyScreen.Location.Y + chkTinyScreen.Height)
        lbl2ndImageRight.Text = "Use 250 px width 750 px height"
        lbl2ndImageRight.Width = widthInput

        ' Like the other check boxes, this one is seeded from its shared field before its handler
        ' is attached, so building the page does not fire the handler.
        Dim chk2ndHideRowCheckedRow As CheckBox = New CheckBox()
        chk2ndHideRowCheckedRow.Name = "chk2ndHideRowCheckedRow"
        chk2ndHideRowCheckedRow.Location = New Point(10, 20)
        chk2ndHideRowCheckedRow.Text = "Hide Checked/Paid Item"
        chk2ndHideRowCheckedRow.Width = widthInput
        chk2ndHideRowCheckedRow.Checked = WELSALIXAdmin3x.var2ndHideRowCheckedRow
        AddHandler chk2ndHideRowCheckedRow.CheckedChanged, AddressOf chk2ndHideRowCheckedRow_CheckedChanged
        ' This sub-group, like the transaction-info and layout groups, keeps the GroupBox default
        ' size of 200 by 100, and the groups placed after it measure from that size.
        Dim grp2ndHideRowCheckedRow As GroupBox = New GroupBox()
        ' The point is copied from btnChangeTextColor, but because this group is added to
        ' grpStyling, the point is measured inside grpStyling, not inside grpSecondMonitor.
        grp2ndHideRowCheckedRow.Location = New Point(btnChangeTextColor.Location.X, btnChangeTextColor.Location.Y + btnChangeTextColor.Height)
        grp2ndHideRowCheckedRow.Text = "Row Display For 2nd Screen"
        grp2ndHideRowCheckedRow.Controls.Add(chk2ndHideRowCheckedRow)

        ' The transaction-info group stacks an enable flag, a two-line explanation and the
        ' auto-close spin box in that order, each under the one before.
        Dim chkDualScreenTranInfo As CheckBox = New CheckBox()
        chkDualScreenTranInfo.Name = "chkDualScreenTranInfo"
        chkDualScreenTranInfo.Location = New Point(10, 20)
        chkDualScreenTranInfo.Text = "Enable"
        chkDualScreenTranInfo.Width = widthInput
        chkDualScreenTranInfo.Checked = WELSALIXAdmin3x.varDualScreenTranInfo
        AddHandler chkDualScreenTranInfo.CheckedChanged, AddressOf chkDualScreenTranInfo_CheckChanged

        Dim lblDualScreenTransInfoClose As Label = New Label()
        lblDualScreenTransInfoClose.Location = New Point(chkDualScreenTranInfo.Location.X, chkDualScreenTranInfo.Location.Y + chkDualScreenTranInfo.Height)
        lblDualScreenTransInfoClose.Text = "Automatically close this window in seconds" & vbNewLine & "or upon new receipt"
        lblDualScreenTransInfoClose.Width = widthInput

        Dim nuDualScreenTransInfoClose As NumericUpDown = New NumericUpDown()
        nuDualScreenTransInfoClose.Name = "nuDualScreenTransInfoClose"
        nuDualScreenTransInfoClose.Location = New Point(lblDualScreenTransInfoClose.Location.X, lblDualScreenTransInfoClose.Location.Y + lblDualScreenTransInfoClose.Height)
        ' Only Minimum is raised, so the range is 5 to the default maximum of 100. Setting Minimum
        ' before Value means a stored close time outside 5 to 100 throws on assignment.
        nuDualScreenTransInfoClose.Minimum = 5
        nuDualScreenTransInfoClose.Value = WELSALIXAdmin3x.varDualScreenTransInfoClose
        AddHandler nuDualScreenTransInfoClose.ValueChanged, AddressOf nuDualScreenTransInfoClose_ValueChanged

        Dim grpDualScreenTransInfo As GroupBox = New GroupBox()
        ' The group sits directly under the hide-row group, whose default height of 100 is added
        ' to that group's Y.
        grpDualScreenTransInfo.Location = New Point(grp2ndHideRowCheckedRow.Location.X, grp2ndHideRowCheckedRow.Location.Y + grp2ndHideRowCheckedRow.Height)
        grpDualScreenTransInfo.Text = "Dual Screen Transaction Info"
        grpDualScreenTransInfo.Controls.Add(chkDualScreenTranInfo)
        grpDualScreenTransInfo.Controls.Add(lblDualScreenTransInfoClose)
        grpDualScreenTransInfo.Controls.Add(nuDualScreenTransInfoClose)

        Dim chkDualScreenLayout As CheckBox = New CheckBox()
        chkDualScreenLayout.Name = "chkDualScreenLayout"
        chkDualScreenLayout.Location = New Point(10, 20)
        chkDualScreenLayout.Text = "Enable"
        chkDualScreenLayout.Width = widthInput
        chkDualScreenLayout.Checked = WELSALIXAdmin3x.varDualScreenLayout
        AddHandler chkDualScreenLayout.CheckedChanged, AddressOf chkDualScreenLayout_CheckedChanged

        Dim chkDualScreenLayoutCentralizeMonitor As CheckBox = New CheckBox()
        chkDualScreenLayoutCentralizeMonitor.Name = "chkDualScreenLayoutCentralizeMonitor"
        chkDualScreenLayoutCentralizeMonitor.Location = New Point(chkDualScreenLayout.Location.X, chkDualScreenLayout.Location.Y + chkDualScreenLayout.Height)
        chkDualScreenLayoutCentralizeMonitor.Text = "Centralize Monitor"
        chkDualScreenLayoutCentralizeMonitor.Width = widthInput
        ' The centralize option is enabled only when the layout option is stored as on, so the two
        ' start out consistent.
        chkDualScreenLayoutCentralizeMonitor.Enabled = WELSALIXAdmin3x.varDualScreenLayout
        chkDualScreenLayoutCentralizeMonitor.Checked = WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitor
        AddHandler chkDualScreenLayoutCentralizeMonitor.CheckedChanged, AddressOf chkDualScreenLayoutCentralizeMonitor_CheckedChanged

        Dim nudDualScreenLayoutCentralizeMoniitorSeconds As NumericUpDown = New NumericUpDown()
        nudDualScreenLayoutCentralizeMoniitorSeconds.Name = "nudDualScreenLayoutCentralizeMoniitorSeconds"
        nudDualScreenLayoutCentralizeMoniitorSeconds.Location = New Point(chkDualScreenLayoutCentralizeMonitor.Location.X, chkDualScreenLayoutCentralizeMonitor.Location.Y + chkDualScreenLayoutCentralizeMonitor.Height)
        ' The seconds box is enabled from the centralize flag but kept hidden. The labels below
        ' still measure from its Location and Height, so they leave room for it.
        nudDualScreenLayoutCentralizeMoniitorSeconds.Enabled = WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitor
        nudDualScreenLayoutCentralizeMoniitorSeconds.Visible = False
        ' Maximum is raised to 9999 before Minimum and Value are set, so the stored interval must
        ' lie between 60 and 9999 when it is assigned.
        nudDualScreenLayoutCentralizeMoniitorSeconds.Maximum = 9999
        nudDualScreenLayoutCentralizeMoniitorSeconds.Minimum = 60
        nudDualScreenLayoutCentralizeMoniitorSeconds.Value = WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitorSeconds
        AddHandler nudDualScreenLayoutCentralizeMoniitorSeconds.ValueChanged, AddressOf nudDualScreenLayoutCentralizeMoniitorSeconds_ValueChanged

        Dim lblSeconds As Label = New Label()
        lblSeconds.Location = New Point(nudDualScreenLayoutCentralizeMoniitorSeconds.Location.X, nudDualScreenLayoutCentralizeMoniitorSeconds.Location.Y + nudDualScreenLayoutCentralizeMoniitorSeconds.Height)
        lblSeconds.Text = "Seconds"
        lblSeconds.Width = widthInput

        Dim lblDualScreenLayoutCentralizeMonitorText As Label = New Label()
        lblDualScreenLayoutCentralizeMonitorText.Location = New Point(lblSeconds.Location.X, lblSeconds.Location.Y + lblSeconds.Height)
        lblDualScreenLayoutCentralizeMonitorText.Text = "*Suggested interval time is 180 seconds " & vbNewLine & "*Too short interval time will slow down the system"
        lblDualScreenLayoutCentralizeMonitorText.Width = widthInput

        Dim grpDualScreenLayout As GroupBox = New GroupBox()
        ' The layout group forms a second column. Its X is the transaction-info group's X plus
        ' that group's default width of 200 plus 10, so X = 10 + 200 + 10 = 220. Its Y is pinned
        ' to 20 through chkTinyScreen rather than to a group above it.
        grpDualScreenLayout.Location = New Point(grpDualScreenTransInfo.Location.X + grpDualScreenTransInfo.Width + 10, chkTinyScreen.Location.Y)
        grpDualScreenLayout.Text = "Dual Screen Layout"
        grpDualScreenLayout.Controls.Add(chkDualScreenLayout)
        grpDualScreenLayout.Controls.Add(chkDualScreenLayoutCentralizeMonitor)
        grpDualScreenLayout.Controls.Add(nudDualScreenLayoutCentralizeMoniitorSeconds)
        grpDualScreenLayout.Controls.Add(lblSeconds)
        grpDualScreenLayout.Controls.Add(lblDualScreenLayoutCentralizeMonitorText)

        Dim chkDualScreenStock As CheckBox = New CheckBox()
        chkDualScreenStock.Name = "chkDualScreenStock"
        chkDualScreenStock.Location = New Point(10, 20)
        chkDualScreenStock.Text = "Enable"
        chkDualScreenStock.Width = widthInput
        chkDualScreenStock.Checked = WELSALIXAdmin3x.varDualScreenStock
        AddHandler chkDualScreenStock.CheckedChanged, AddressOf chkDualScreenStock_CheckedChanged

        Dim lblDualScreenStockFontSize As Label = New Label()
        lblDualScreenStockFontSize.Location = New Point(chkDualScreenStock.Location.X, chkDualScreenStock.Location.Y + chkDualScreenStock.Height)
        lblDualScreenStockFontSize.Text = "Font Size"
        lblDualScreenStockFontSize.Width = widthInput

        Dim nuDualScreenStockFontSize As NumericUpDown = New NumericUpDown()
        nuDualScreenStockFontSize.Name = "nuDualScreenStockFontSize"
        nuDualScreenStockFontSize.Location = New Point(lblDualScreenStockFontSize.Location.X, lblDualScreenStockFontSize.Location.Y + lblDualScreenStockFontSize.Height)
        ' The stock font size runs from 5 to the default maximum of 100, and the stored value must
        ' lie in that range when Value is assigned.
        nuDualScreenStockFontSize.Minimum = 5
        nuDualScreenStockFontSize.Value = WELSALIXAdmin3x.varDualScreenStockFontSize
        AddHandler nuDualScreenStockFontSize.ValueChanged, AddressOf nuDualScreenStockFontSize_ValueChanged

        Dim cboDualScreenStock As ComboBox = New ComboBox()
        cboDualScreenStock.Name = "cboDualScreenStock"
        cboDualScreenStock.Location = New Point(nuDualScreenStockFontSize.Location.X, nuDualScreenStockFontSize.Location.Y + nuDualScreenStockFontSize.Height)
        ' No SelectedIndex is set, so the Yes/No choice starts with nothing selected and its
        ' handler does not fire while the page is built.
        cboDualScreenStock.Items.Add("Yes")
        cboDualScreenStock.Items.Add("No")
        AddHandler cboDualScreenStock.SelectedIndexChanged, AddressOf cboDualScreenStock_SelectedIndexChanged

        Dim dtStocks As New DataTable
        ' The grid shows whatever rows populateStocks returns; its columns come from that table.
        dtStocks = populateStocks()

        Dim dgwItemDualScreenStock As New DataGridView
        dgwItemDualScreenStock.Name = "dgwItemDualScreenStock"
        dgwItemDualScreenStock.Location = New Point(cboDualScreenStock.Location.X, cboDualScreenStock.Location.Y + cboDualScreenStock.Height)
        ' Users cannot add or remove rows, so the grid keeps exactly the table's rows. Cells stay
        ' editable because ReadOnly is left at its default.
        dgwItemDualScreenStock.AllowUserToAddRows = False
        dgwItemDualScreenStock.AllowUserToDeleteRows = False
        dgwItemDualScreenStock.DataSource = dtStocks

        Dim grpDualScreenStockRemaining As GroupBox = New GroupBox()
        ' The stock group sits under the layout group in the same column, at that group's Y plus
        ' its default height of 100, so Y = 20 + 100 = 120. Only its height is raised to 200, to
        ' make room for the grid.
        grpDualScreenStockRemaining.Location = New Point(grpDualScreenLayout.Location.X, grpDualScreenLayout.Location.Y + grpDualScreenLayout.Height)
        grpDualScreenStockRemaining.Text = "Dual Screen Stock Remaining"
        grpDualScreenStockRemaining.Height = 200
        grpDualScreenStockRemaining.Controls.Add(chkDualScreenStock)
        grpDualScreenStockRemaining.Controls.Add(lblDualScreenStockFontSize)
        grpDualScreenStockRemaining.Controls.Add(nuDualScreenStockFontSize)
        grpDualScreenStockRemaining.Controls.Add(cboDualScreenStock)
        grpDualScreenStockRemaining.Controls.Add(dgwItemDualScreenStock)

        Dim grpStyling As GroupBox = New GroupBox()
        ' The styling group takes its point from the Reset button, just below it, and gets the
        ' same 700 by 500 size as the outer group.
        grpStyling.Location = New Point(btnResetLayout.Location.X, btnResetLayout.Location.Y + btnResetLayout.Height)
        grpStyling.Width = 700
        grpStyling.Height = 500
        grpStyling.Visible = True
        grpStyling.Controls.Add(chkTinyScreen)
        grpStyling.Controls.Add(lbl2ndImageRight)
        grpStyling.Controls.Add(grp2ndHideRowCheckedRow)
        grpStyling.Controls.Add(grpDualScreenTransInfo)
        grpStyling.Controls.Add(grpDualScreenLayout)
        grpStyling.Controls.Add(grpDualScreenStockRemaining)

        ' The page is attached to the panel only after all of its children are in place, so the
        ' panel receives the group fully built.
        container.Panel2.Controls.Add(grpSecondMonitor)


    End Sub
End Class
