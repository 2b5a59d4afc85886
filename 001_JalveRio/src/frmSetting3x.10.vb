' Three methods build settings pages for the form at run time, and each one first empties
' container.Panel2 and then fills it with new controls. The cash drawer page, and the service
' charge and tax page, take their starting values from fields of WELSALIXAdmin3x. The fiscal year
' page loads the fiscal_year table into a grid. Each control is placed from the Location and size
' of the control before it, so the pages stack from the top down. Event handlers are attached with
' AddHandler. Because the controls are locals, later code can reach them only through Panel2,
' their parent group box, or their Name.
Imports System.Data.SqlClient
Imports JalveRio.modGlobals

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the cash drawer section from the saved values in WELSALIXAdmin3x each time it is
    ''' called. Every control is a local, so once this method returns the controls can only be
    ''' reached through Panel2's Controls collection or by their Name.
    ''' </summary>
    Private Sub cashdrawertrigger()

        ' Clearing first removes whatever page was shown before, so a repeated call swaps pages
        ' instead of piling a second group box on top of the first.
        container.Panel2.Controls.Clear()

        '-----------------------------------------------CASH DRAWER BEGIN--------------------------------------------------------------------------------
        Dim group1 As New System.Windows.Forms.GroupBox
        ' The checkboxes below stack by adding the previous control's Height to its Y. For
        ' example, this one sits at (10, 20), and the next one sits at Y = 20 plus this checkbox's
        ' height, with X kept at 10.
        Dim chkenablecashdrawertrigger As New System.Windows.Forms.CheckBox
        Dim chkautoopencashdrawerwhenorder As New System.Windows.Forms.CheckBox
        Dim chkauto_open_cash_drawer_exec_cash As New System.Windows.Forms.CheckBox
        Dim lblport As New System.Windows.Forms.Label
        Dim cboport As New System.Windows.Forms.ComboBox
        Dim lblbaud As New System.Windows.Forms.Label
        Dim cboBaud As New System.Windows.Forms.ComboBox
        Dim lbl As New System.Windows.Forms.Label
        Dim chkOpenOnlyPaymentTypeIsCash As New System.Windows.Forms.CheckBox
        Dim chk_enablecashdrawerkickcommand As New System.Windows.Forms.CheckBox
        Dim lblcashdrawerkickprinter As New System.Windows.Forms.Label
        Dim txtcashdrawerkickcommandprinter As New TextBox
        Dim btncashdrawerkickcommandprinter As New Button
        Dim lblcashdrawerkickcommand As New Label
        Dim txtcashdrawerkickcommand As New TextBox
        Dim btnSave As New Button

        '-----------------------------------------------CASH DRAWER ENABLE------------------------------------------------------------------------------
        With chkenablecashdrawertrigger
            .Location = New System.Drawing.Point(10, 20)
            .Name = "chkEnableCashDrawerTrigger"
            .Text = "Enable Cash Drawer Trigger"
            .Width = 400
            .Checked = WELSALIXAdmin3x.varCashDrawer
        End With

        '-----------------------------------------------AUTO OPEN WHEN ORDER------------------------------------------------------------------------------
        With chkautoopencashdrawerwhenorder
            .Location = New System.Drawing.Point(chkenablecashdrawertrigger.Location.X, chkenablecashdrawertrigger.Location.Y + chkenablecashdrawertrigger.Height)
            .Name = "chkAutoOpenCashDrawerWhenOrder"
            .Text = "Auto Open Cash Drawer When Order"
            .Width = 400
            .Checked = WELSALIXAdmin3x.varAutoOpenDrawerOrder
        End With

        '-----------------------------------------------AUTO OPEN WHEN EXEC/CASH------------------------------------------------------------------------------
        With chkauto_open_cash_drawer_exec_cash
            .Location = New System.Drawing.Point(chkautoopencashdrawerwhenorder.Location.X, chkautoopencashdrawerwhenorder.Location.Y + chkautoopencashdrawerwhenorder.Height)
            .Name = "chkAutoOpenCashDrawerWhenExec_Cash"
            .Text = "Auto Open Cash Drawer When Exec/Cash"
            .Width = 400
            .Checked = WELSALIXAdmin3x.varAutoOpenCashDrawer
        End With

        '-----------------------------------------------GROUPBOX PORT SETTING ------------------------------------------------------------------------------

        With lblport
            .Text = "Port"
            .Width = 80
            ' This row sets its X positions by adding each control's Width to the one before it:
            ' lblport starts at X 10 with width 80, cboport at 90 with width 100, lblbaud at 190
            ' with width 80, and cboBaud at 270. All four share the Y just below the third
            ' checkbox.
            .Location = New System.Drawing.Point(chkauto_open_cash_drawer_exec_cash.Location.X, chkauto_open_cash_drawer_exec_cash.Location.Y + chkauto_open_cash_drawer_exec_cash.Height)
        End With

        With cboport
            .Name = "cboPort"
            .Location = New System.Drawing.Point(lblport.Location.X + lblport.Width, lblport.Location.Y)
            .Width = 100
            .Items.Clear()
            .Items.Add("COM1")
            .Items.Add("COM2")
            .Items.Add("COM3")
            .Items.Add("COM4")
            .Items.Add("COM5")
            .Items.Add("COM6")
            .Items.Add("COM7")
            .Items.Add("COM8")
            .Items.Add("COM9")
            .Items.Add("COM10")
            .Items.Add("COM11")
            .Items.Add("COM12")
            .Items.Add("COM13")
            .Items.Add("COM14")
            .Items.Add("COM15")
            .Items.Add("COM16")
            .Items.Add("COM17")
            .Items.Add("COM18")
            .Items.Add("COM19")
            .Items.Add("COM20")
            ' Text is set instead of SelectedIndex. When the saved string matches one of COM1 to
            ' COM20, that item becomes selected. Because the combo keeps its default editable
            ' style, a saved port outside the list still shows as typed text.
            .Text = WELSALIXAdmin3x.varCashDrawerPort
        End With

        With lblbaud
            .Text = "Baud"
            .Width = 80
            .Location = New System.Drawing.Point(cboport.Location.X + cboport.Width, cboport.Location.Y)
        End With

        With cboBaud
            .Name = "cboBaud"
            .Location = New System.Drawing.Point(lblbaud.Location.X + lblbaud.Width, lblbaud.Location.Y)
            .Width = 100
            .Items.Clear()
            .Items.Add("1200")
            .Items.Add("2400")
            .Items.Add("4800")
            .Items.Add("9600")
            .Items.Add("14400")
            .Items.Add("19200")
            .Items.Add("38400")
            .Items.Add("57600")
            .Items.Add("115200")
            ' This works the same way as the port: a saved baud rate that matches a listed rate
            ' selects it, and any other value is kept as plain text.
            .Text = WELSALIXAdmin3x.varCashDrawerBaud
        End With

        With lbl
            .Text = "Cash Drawer Report is located at alert log file"
            .Width = 400
            ' The note goes below the port label, at the label's own height, so it starts the next
            ' row under both combo boxes.
            .Location = New System.Drawing.Point(lblport.Location.X, lblport.Location.Y + lblport.Height)
        End With

        With chkOpenOnlyPaymentTypeIsCash
            .Name = "chkOnlyOpenWhenPaymentTypeIsCash"
            .Text = "Only Open When Payment Type Is Cash"
            .Checked = WELSALIXAdmin3x.varOpenDrawerOnlyCash
            .Width = 400
            .Location = New System.Drawing.Point(lbl.Location.X, lbl.Location.Y + lbl.Height)
        End With

        '-----------------------------------------------KICK COMMAND------------------------------------------------------------------------------
        With chk_enablecashdrawerkickcommand
            .Location = New System.Drawing.Point(chkOpenOnlyPaymentTypeIsCash.Location.X, chkOpenOnlyPaymentTypeIsCash.Location.Y + chkOpenOnlyPaymentTypeIsCash.Height)
            .Name = "chkEnableCashDrawerKickCommand"
            .Text = "Enable Cash Drawer Kick Command (Please Enable Trigger)"
            .Width = 400
            .Checked = WELSALIXAdmin3x.varEnableCashDrawerKickCommand
        End With

        With lblcashdrawerkickprinter
            .Name = "lblCashDrawerKickCommandPrinter"
            .Location = New System.Drawing.Point(chk_enablecashdrawerkickcommand.Location.X, chk_enablecashdrawerkickcommand.Location.Y + chk_enablecashdrawerkickcommand.Height)
            .Text = "Kick Printer"
            .Width = 80
        End With

        With txtcashdrawerkickcommandprinter
            .Name = "txtCashDrawerKickCommandPrinter"
            ' This X is 10 + 10 + 80 = 100, a 10 pixel gap after the 80 wide label that starts at
            ' X 10. The text box shares the label's Y, so the two line up on one row.
            .Location = New System.Drawing.Point(chk_enablecashdrawerkickcommand.Location.X + 10 + 80, chk_enablecashdrawerkickcommand.Location.Y + chk_enablecashdrawerkickcommand.Height)
            .Text = WELSALIXAdmin3x.varCashDrawerKickCommandPrinter
            .Width = 400
        End With

        With btncashdrawerkickcommandprinter
            .Name = "btnCashDrawerKickCommandPrinter"
            .Text = "..."
            .Width = 30
            .Height = 20
            ' This X is 10 + 10 + 80 + 10 + 400 = 510, which puts the browse button 10 pixels past
            ' the 400 wide text box. Its right edge is then 540, inside group1's 700 width.
            .Location = New Point(chk_enablecashdrawerkickcommand.Location.X + 10 + 80 + 10 + txtcashdrawerkickcommandprinter.Width, chk_enablecashdrawerkickcommand.Location.Y + chk_enablecashdrawerkickcommand.Height)
            ' Each call builds a new button, so the handler is attached again to that new
            ' instance. Any earlier button removed by Clear keeps its own subscription.
            AddHandler btncashdrawerkickcommandprinter.Click, AddressOf btncashdrawerkickcommandprinter_Click
        End With

        With lblcashdrawerkickcommand
            .Name = "lblCashDrawerKickCommand"
            .Text = "Kick Command"
            .Width = 80
            .Location = New System.Drawing.Point(lblcashdrawerkickprinter.Location.X, lblcashdrawerkickprinter.Location.Y + lblcashdrawerkickprinter.Height)
        End With

        With txtcashdrawerkickcommand
            .Name = "txtCashDrawerKickCommand"
            .Text = WELSALIXAdmin3x.varCashDrawerKickCommand
            .Width = 400
            ' This text box uses the same X offset as the printer text box, so both text boxes
            ' line up in one column under the kick command checkbox.
            .Location = New System.Drawing.Point(lblcashdrawerkickprinter.Location.X + 10 + 80, lblcashdrawerkickprinter.Location.Y + lblcashdrawerkickprinter.Height)
        End With

        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Location = New System.Drawing.Point(lblcashdrawerkickcommand.Location.X, lblcashdrawerkickcommand.Location.Y + lblcashdrawerkickcommand.Height)
            ' After this method returns, these controls are children of group1 and not of Panel2.
            ' A lookup by the Name values set here must therefore search child controls as well,
            ' for example with Controls.Find and searchAllChildren set to True.
            AddHandler btnSave.Click, AddressOf btnSave_Click
        End With

        '--------------------------------------------------------------------GROUP 1------------------------------------------------------
        With group1
            ' group1 gets no Location, so it sits at the top left of Panel2. Its fixed 700 by 500
            ' size has to hold every control placed above, including the Save button at the
            ' bottom.
            .Width = 700
            .Height = 500
            .Text = "Cash Drawer Trigger"
            .Controls.Add(chkenablecashdrawertrigger)
            .Controls.Add(chkautoopencashdrawerwhenorder)
            .Controls.Add(chkauto_open_cash_drawer_exec_cash)
            .Controls.Add(lblport)
            .Controls.Add(cboport)
            .Controls.Add(lblbaud)
            .Controls.Add(cboBaud)
            .Controls.Add(lbl)
            .Controls.Add(chkOpenOnlyPaymentTypeIsCash)
            .Controls.Add(chk_enablecashdrawerkickcommand)
            .Controls.Add(lblcashdrawerkickprinter)
            .Controls.Add(txtcashdrawerkickcommandprinter)
            .Controls.Add(btncashdrawerkickcommandprinter)
            .Controls.Add(lblcashdrawerkickcommand)
            .Controls.Add(txtcashdrawerkickcommand)
            .Controls.Add(btnSave)
        End With

        ' The group is added only once all of its children are in it, so the whole section appears
        ' at once.
        container.Panel2.Controls.Add(group1)

        '----------------------------------------------------CASH DRAWER END--------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' This rebuilds Panel2 as two stacked group boxes, service charge and then tax, with a Save
    ''' button below them. Values come from WELSALIXAdmin3x, and the tax code choices are filled
    ''' through clsInvForm each time the page opens.
    ''' </summary>
    Sub service_charge()
        container.Panel2.Controls.Clear()

        '--------------------------------------------------------------------------SRVC START----------------------------------------------------
        Dim groupSrvcCharge As New System.Windows.Forms.GroupBox
        Dim chkSrvcOnline As New CheckBox
        Dim chkSrvcEnabled As New CheckBox
        Dim lblchargetype As New Label
        Dim cboChargeType As New ComboBox
        Dim lblchargeamt As New Label
        Dim txtChargeAmt As New TextBox
        Dim btnsave As New Button
        Dim grpOverallTaxControl As New GroupBox
        Dim chkTaxOnline As New CheckBox
        Dim chkTaxEnable As New CheckBox
        Dim lblTaxType As New Label
        Dim cboTaxType As New ComboBox
        Dim lblTaxAmount As New Label
        Dim txtTaxAmount As New TextBox
        Dim lblTaxLabelShort As New Label
        Dim txtTaxLabelShort As New TextBox
        Dim lblTaxLabelLong As New Label
        Dim txtTaxLabelLong As New TextBox
        Dim lblTaxCode As New Label
        Dim cboTaxCode As New ComboBox
        ' left is used as the width of the checkboxes. It is not an X coordinate.
        Dim left As Integer = 200
        Dim invForm As clsInvForm


        '----------------------------------------------------------------------------SRVC CHARGE---------------------------------------------------
        With chkSrvcOnline
            .Name = "chkSrvcOnline"
            .Text = "Srvc Charge Control Online"
            .Width = left
            .Checked = WELSALIXAdmin3x.varSrvcOnline
            .Location = New Point(20, 20)

            ' Both service charge checkboxes share chkSrvcCharge. Checked is set before AddHandler
            ' runs, so loading the saved value does not raise the handler while the page is being
            ' built.
            AddHandler .CheckedChanged, AddressOf chkSrvcCharge
        End With

        With chkSrvcEnabled
            .Name = "chkSrvcEnabled"
            .Text = "Srvc Charge Enable"
            .Width = left
            .Checked = WELSALIXAdmin3x.varSrvcEnabled
            .Location = New System.Drawing.Point(chkSrvcOnline.Location.X, chkSrvcOnline.Location.Y + chkSrvcOnline.Height)

            AddHandler .CheckedChanged, AddressOf chkSrvcCharge
        End With

        With lblchargetype
            .Name = "lblChargeType"
            .Text = "Charge Type"
            .Width = 100
            .Location = New System.Drawing.Point(chkSrvcEnabled.Location.X, chkSrvcEnabled.Location.Y + chkSrvcEnabled.Height)
        End With

        ' No saved value is written to this combo. It therefore opens with nothing selected, and
        ' cboChargeType_IndexChanged does not run during the build.
        With cboChargeType
            .Name = "cboChargeType"
            .Items.Add("Percentage")
            .Items.Add("Amount")
            .Location = New System.Drawing.Point(lblchargetype.Location.X + lblchargetype.Width, lblchargetype.Location.Y)

            AddHandler .SelectedIndexChanged, AddressOf cboChargeType_IndexChanged
        End With

        With lblchargeamt
            .Name = "lblChargeAmt"
            .Text = "Charge Amount"
            .Width = 100
            .Location = New System.Drawing.Point(lblchargetype.Location.X, lblchargetype.Location.Y + lblchargetype.Height)
        End With

        With txtChargeAmt
            .Name = "txtChargeAmt"
            ' Text is assigned before the TextChanged handler is attached, so filling in the saved
            ' amount does not run txtChargeAmt_TextChanged.
            .Text = WELSALIXAdmin3x.varSrvcAmount
            .Location = New System.Drawing.Point(lblchargeamt.Location.X + lblchargeamt.Width, lblchargeamt.Location.Y)
            AddHandler .TextChanged, AddressOf txtChargeAmt_TextChanged
        End With

        ' This group gets no Location, so it sits at (0, 0) in Panel2. The tax group is positioned
        ' from that point.
        With groupSrvcCharge
            .Name = "grpServiceCharge"
            .Text = "Overall service charge control"
            .Width = 250
            .Height = 150
            .Controls.Add(chkSrvcOnline)
            .Controls.Add(chkSrvcEnabled)
            .Controls.Add(lblchargetype)
            .Controls.Add(cboChargeType)
            .Controls.Add(lblchargeamt)
            .Controls.Add(txtChargeAmt)
        End With
        '----------------------------------------------------------------------------SRVC CHARGE END---------------------------------------------------

        '----------------------------------------------------------------------------TAX CHARGE---------------------------------------------------
        With chkTaxOnline
            .Name = "chkTaxOnline"
            .Text = "Tax Control Online"
            .Width = left
            .Checked = WELSALIXAdmin3x.varTaxOnline
            ' Controls inside a GroupBox are positioned relative to that group. That is why this
            ' (20, 20) is the same offset used for chkSrvcOnline in the other group.
            .Location = New Point(20, 20)

            ' Like the service charge pair, both tax checkboxes share one handler, attached after
            ' Checked is set so that loading the page does not raise it.
            AddHandler .CheckedChanged, AddressOf chkTaxCharge
        End With

        With chkTaxEnable
            .Name = "chkTaxEnable"
            .Text = "Tax Enable"
            .Width = left
            .Checked = WELSALIXAdmin3x.varTaxEnabled
            .Location = New System.Drawing.Point(chkTaxOnline.Location.X, chkTaxOnline.Location.Y + chkTaxOnline.Height)

            AddHandler .CheckedChanged, AddressOf chkTaxCharge
        End With

        With lblTaxType
            .Name = "lblTaxType"
            .Text = "Tax Type"
            .Width = 120
            .Location = New System.Drawing.Point(chkTaxEnable.Location.X, chkTaxEnable.Location.Y + chkTaxEnable.Height)
        End With

        With cboTaxType
            .Name = "cboTaxType"
            .Items.Add("Percentage")
            .Items.Add("Amount")
            .Items.Add("Inclusive Percent")
            .Items.Add("Inclusive Amount")
            .Items.Add("Per Item")
            .Location = New System.Drawing.Point(lblTaxType.Location.X + lblTaxType.Width, lblTaxType.Location.Y)
            ' If the saved tax type matches one of the five items, setting Text selects it. This
            ' happens before cboTaxType_IndexChanged is attached, so the handler does not fire on
            ' load.
            .Text = WELSALIXAdmin3x.varTaxType

            AddHandler .SelectedIndexChanged, AddressOf cboTaxType_IndexChanged
        End With

        With lblTaxAmount
            .Name = "lblTaxAmount"
            .Text = "Tax Amount"
            .Width = 120
            .Location = New System.Drawing.Point(lblTaxType.Location.X, lblTaxType.Location.Y + lblTaxType.Height)
        End With

        With txtTaxAmount
            .Name = "txtTaxAmount"
            .Text = WELSALIXAdmin3x.varTaxAmount
            .Location = New System.Drawing.Point(lblTaxAmount.Location.X + lblTaxAmount.Width, lblTaxAmount.Location.Y)
            AddHandler .TextChanged, AddressOf txtTaxAmount_TextChanged
        End With

        With lblTaxLabelShort
            .Name = "lblTaxLabelShort"
            .Text = "Tax Label eg. GST"
            .Width = 120
            .Location = New System.Drawing.Point(lblTaxAmount.Location.X, lblTaxAmount.Location.Y + lblTaxAmount.Height)
        End With

        With txtTaxLabelShort
            .Name = "txtTaxLabelShort"
            .Text = WELSALIXAdmin3x.varTaxLabel
            .Location = New System.Drawing.Point(lblTaxLabelShort.Location.X + lblTaxLabelShort.Width, lblTaxLabelShort.Location.Y)
            AddHandler .TextChanged, AddressOf txtTaxLabelShort_TextChanged
        End With

        With lblTaxLabelLong
            .Name = "lblTaxLabelLong"
            .Text = "Tax Label (Long)"
            .Width = 120
            .Location = New System.Drawing.Point(lblTaxLabelShort.Location.X, lblTaxLabelShort.Location.Y + lblTaxLabelShort.Height)
        End With

        With txtTaxLabelLong
            .Name = "txtTaxLabelLong"
            .Text = WELSALIXAdmin3x.varTaxLabelLong
            .Location = New System.Drawing.Point(lblTaxLabelLong.Location.X + lblTaxLabelLong.Width, lblTaxLabelLong.Location.Y)
            AddHandler .TextChanged, AddressOf txtTaxLabelLong_TextChanged
        End With

        With lblTaxCode
            .Name = "lblTaxCode"
            .Text = "Def Item TaxCode"
            .Width = 120
            .Location = New System.Drawing.Point(lblTaxLabelLong.Location.X, lblTaxLabelLong.Location.Y + lblTaxLabelLong.Height)
        End With

        With cboTaxCode
            .Name = "cboTaxCode"
            ' The saved code is written before populateTaxCode adds the list items.
            .Text = WELSALIXAdmin3x.varTaxCode
            .Location = New System.Drawing.Point(lblTaxCode.Location.X + lblTaxCode.Width, lblTaxCode.Location.Y)
            ' A new clsInvForm is built from sqlceloc each time the page is rebuilt, and is used
            ' only to fill the tax code list.
            invForm = New clsInvForm(sqlceloc)
            invForm.populateTaxCode(cboTaxCode)
            ' This handler is attached after both the saved text and the list have been loaded, so
            ' neither step raises cboTaxCode_TextChanged.
            AddHandler .TextChanged, AddressOf cboTaxCode_TextChanged
        End With

        With grpOverallTaxControl
            .Name = "grpOverallTaxControl"
            .Text = "Overall Tax Control"
            .Width = 300
            .Height = 200
            .Controls.Add(chkTaxOnline)
            .Controls.Add(chkTaxOnline)
            .Controls.Add(chkTaxEnable)
            .Controls.Add(lblTaxType)
            .Controls.Add(cboTaxType)
            .Controls.Add(lblTaxAmount)
            .Controls.Add(txtTaxAmount)
            .Controls.Add(lblTaxLabelShort)
            .Controls.Add(txtTaxLabelShort)
            .Controls.Add(lblTaxLabelLong)
            .Controls.Add(txtTaxLabelLong)
            .Controls.Add(lblTaxCode)
            .Controls.Add(cboTaxCode)
            ' The service group sits at (0, 0) with height 150, so the tax group starts at Y = 0 +
            ' 150 = 150.
            .Location = New System.Drawing.Point(groupSrvcCharge.Location.X, groupSrvcCharge.Location.Y + groupSrvcCharge.Height)
        End With
        '----------------------------------------------------------------------------TAX CHARGE END---------------------------------------------------

        With btnsave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40
            ' This follows the same stacking: the tax group starts at Y 150 and is 200 tall, so
            ' the button starts at Y 350.
            .Location = New System.Drawing.Point(grpOverallTaxControl.Location.X, grpOverallTaxControl.Location.Y + grpOverallTaxControl.Height)
            ' This button also has the Name "btnSave", but it uses btnSave_clicked instead of the
            ' cash drawer page's btnSave_Click. Only one of the two pages is in Panel2 at a time,
            ' because each builder clears the panel first.
            AddHandler .Click, AddressOf btnSave_clicked
        End With

        container.Panel2.Controls.Add(groupSrvcCharge)
        container.Panel2.Controls.Add(grpOverallTaxControl)
        container.Panel2.Controls.Add(btnsave)
    End Sub

    ''' <summary>
    ''' This rebuilds Panel2 as an entry area with a title and from and to dates, Add and Delete
    ''' buttons, and a grid that lists every row in fiscal_year. Unlike the other pages, these
    ''' controls go straight into Panel2 with no group box.
    ''' </summary>
    Sub fiscal_year()
        container.Panel2.Controls.Clear()
        Dim lbltitle As New Label
        Dim lblfrom As New Label
        Dim btnAdd As New Button
        Dim btnDel As New Button
        Dim lblto As New Label
        ' width is the shared width of the labels and the title text box. The date pickers use
        ' their own width of 300.
        Dim width As Integer = 100
        Dim reader As SqlDataReader
        Dim dt As DataTable
        Dim sql As String
        Dim cmd As SqlCommand

        '---------------------------------------------------- START DECLARE DATA -----
        Dim txttitle As New TextBox
        ' Neither picker is given a value, so both start at the picker's default, the current
        ' date.
        Dim dtpfrom As New DateTimePicker
        Dim dtpTo As New DateTimePicker
        Dim grd As New DataGridView
        '-----------------------------------------------------END DECLARE DATA-----

        With lbltitle
            .Name = "lblTitle"
            .Text = "Title"
            .Width = width
            .Location = New System.Drawing.Point(20, 20)
        End With

        With txttitle
            .Name = "txtTitle"
            .Width = width
            .Location = New System.Drawing.Point(lbltitle.Location.X + lbltitle.Width, lbltitle.Location.Y)
        End With

        With lblfrom
            .Name = "lblFrom"
            .Text = "From"
            .Width = width
            .Location = New System.Drawing.Point(lbltitle.Location.X, lbltitle.Location.Y + lbltitle.Height)
        End With

        With dtpfrom
            .Name = "dtpFrom"
            .Width = 300
            .Location = New System.Drawing.Point(lblfrom.Location.X + lblfrom.Width, lblfrom.Location.Y)
        End With

        With lblto
            .Name = "lblTo"
            .Text = "To"
            .Width = width
            .Location = New System.Drawing.Point(lblfrom.Location.X, lblfrom.Location.Y + lblfrom.Height)
        End With

        ' dtpto and dtpTo name the same variable, because Visual Basic identifiers are not case
        ' sensitive.
        With dtpto
            .Name = "dtpTo"
            .Width = 300
            .Location = New System.Drawing.Point(lblto.Location.X + lblto.Width, lblto.Location.Y)
        End With

        With btnadd
            .Name = "btnAdd"
            .Text = "Add"
            .Width = 80
            .Height = 40
            ' The Add button lines up under the date pickers: X = 20 + 100 = 120, just below
            ' dtpTo.
            .Location = New System.Drawing.Point(dtpto.Location.X, dtpto.Location.Y + dtpto.Height)

            AddHandler btnAdd.Click, AddressOf btnAdd_click

        End With
        With btnDel
            .Name = "btnDel"
            .Text = "Delete"
            .Width = 80
            .Height = 40
            ' Delete is placed right after Add on the same row, at X = 120 + 80 = 200.
            .Location = New System.Drawing.Point(btnAdd.Location.X + btnAdd.Width, btnAdd.Location.Y)
            AddHandler btnDel.Click, AddressOf btnDel_click
        End With

        With grd
            .Name = "grd"
            .Width = 400
            .Height = 200
            ' The grid returns to the label column at X 20 and starts 20 pixels below the bottom
            ' of the buttons.
            .Location = New System.Drawing.Point(lblto.Location.X, btnAdd.Location.Y + btnAdd.Height + 20)

            ' The query has no WHERE clause, so the grid shows every fiscal_year row.
            sql = "Select fiscal_year, fiscal_date_start, fiscal_date_end from fiscal_year"
            cmd = getCmd()
            cmd.CommandText = sql
            ' The connection is opened here and closed once the rows are loaded. It must therefore
            ' be closed when getCmd hands it over, because opening a SqlConnection that is already
            ' open throws.
            cmd.Connection.Open()
            reader = cmd.ExecuteReader()
            dt = New DataTable
            ' All rows are copied into the DataTable before the connection closes, so the grid
            ' works on this in-memory copy and not on a live reader.
            dt.Load(reader)
            cmd.Connection.Close()
            ' The grid creates its columns from the three selected fields: fiscal_year,
            ' fiscal_date_start and fiscal_date_end.
            .DataSource = dt
        End With


        ' These controls are direct children of Panel2, so a lookup by Name in Panel2.Controls
        ' finds them without searching nested groups.
        container.Panel2.Controls.Add(lbltitle)
        container.Panel2.Controls.Add(txttitle)
        container.Panel2.Controls.Add(lblfrom)
        container.Panel2.Controls.Add(dtpfrom)
        container.Panel2.Controls.Add(lblto)
        container.Panel2.Controls.Add(dtpto)
        container.Panel2.Controls.Add(btnAdd)
        container.Panel2.Controls.Add(btnDel)
        container.Panel2.Controls.Add(grd)


    End Sub
End Class
