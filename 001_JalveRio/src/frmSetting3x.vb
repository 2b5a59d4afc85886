' Declares the controls of a multi-page settings window as fields, along with a few form-level
' state flags. The pages are system, receipt, magnetic card, backup, login, reward, tax, webcam,
' CTI and prepaid. Each control is held in a Friend WithEvents field. Any code in the same
' assembly can read or set a control directly, and handlers bound with Handles clauses follow
' whichever object the field currently refers to. These declarations create nothing, so each field
' is Nothing until it is assigned. The private flags at the end start as False or Nothing and
' carry state between event handlers.
Imports Ionic.Zip
Imports Winsoft.Ocr.Update
Imports System.Data.SqlServerCe
Imports System.Configuration
Imports CommonTools

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Automatic discount rule inputs. txtAutoDiscountMin and txtAutoDiscountValue are TextBoxes,
    ''' so their contents are free text. Any numeric use must parse them and decide what an empty or
    ''' non-numeric entry means, for example treating "" or "abc" as a rejected value rather than
    ''' zero.
    ''' </summary>
    Friend WithEvents chkAutoDiscountIncludeCurrent As System.Windows.Forms.CheckBox
    Friend WithEvents cboAutoDiscountRange As System.Windows.Forms.ComboBox
    Friend WithEvents txtCompanyID As System.Windows.Forms.TextBox
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents txtAutoDiscountMin As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoDiscountNonMember As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoDiscountMember As System.Windows.Forms.CheckBox
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents cboAutoDiscountType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox42 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Windows Forms makes radio buttons mutually exclusive only among siblings with the same
    ''' parent control. The pairing of rdoOnlyOneItem with rdoAllItemsFollow depends on the GroupBox
    ''' they are placed in, not on their order here.
    ''' </summary>
    Friend WithEvents rdoOnlyOneItem As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAllItemsFollow As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox40 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAutoDiscountValue As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox34 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Point reset schedule choices. The three ComboBoxes return Nothing from SelectedItem, and -1
    ''' from SelectedIndex, until an entry is chosen. Readers must handle that before indexing or
    ''' converting.
    ''' </summary>
    Friend WithEvents cboPointResetMonth As System.Windows.Forms.ComboBox
    Friend WithEvents cboPointResetDay As System.Windows.Forms.ComboBox
    Friend WithEvents cboPointResetWeek As System.Windows.Forms.ComboBox
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents cboPointResetAge As System.Windows.Forms.ComboBox
    Friend WithEvents Label95 As System.Windows.Forms.Label
    ''' <summary>
    ''' A NumericUpDown's Value is a Decimal, not an Integer. If Minimum and Maximum are left unset,
    ''' it is limited to 0 through 100. Converting it for integer use, for example
    ''' CInt(nuPointResetFre.Value), rounds any fractional part when DecimalPlaces allows one.
    ''' </summary>
    Friend WithEvents nuPointResetFre As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' CheckBoxes are independent of one another, so any mix of these two options, including
    ''' neither, is a possible state.
    ''' </summary>
    Friend WithEvents chkSetRedeemExpiry As System.Windows.Forms.CheckBox
    Friend WithEvents chkPartialRedemption As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Editing controls for discount condition rows shown in dgwAutoDiscCond. The buy-from, buy-to
    ''' and discount fields are NumericUpDowns, so a typed value is clamped to that control's range
    ''' on validation. With a Maximum of 100, a typed 150 becomes 100.
    ''' </summary>
    Friend WithEvents btnAutoDiscCondRefresh As System.Windows.Forms.Button
    Friend WithEvents cboAutoDiscCondItemCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents btnAddAutoDiscCond As System.Windows.Forms.Button
    Friend WithEvents btnDelAutoDiscCond As System.Windows.Forms.Button
    Friend WithEvents btnUpdateAutoDiscCond As System.Windows.Forms.Button
    Friend WithEvents cboAutoDiscCondType As System.Windows.Forms.ComboBox
    Friend WithEvents nuAutoDiscCondDisc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label64 As System.Windows.Forms.Label
    ''' <summary>
    ''' The two quantity bounds are separate controls and nothing links them. A from value of 5 with
    ''' a to value of 3 is accepted by the controls themselves, so any ordering rule must be applied
    ''' where the values are read.
    ''' </summary>
    Friend WithEvents nuAutoDiscCondBuyTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents nuAutoDiscCondBuyFr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label59 As System.Windows.Forms.Label
    ''' <summary>
    ''' In this DataGridView, CurrentRow is Nothing when the grid has no rows. Code acting on the
    ''' selected condition must check that before reading cells.
    ''' </summary>
    Friend WithEvents dgwAutoDiscCond As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' The seven logout radio buttons exclude one another only if they share a parent. GroupBox3 is
    ''' the likely host, but membership is decided by placement, not by this declaration list.
    ''' </summary>
    Friend WithEvents rdologoutEveryPayment As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoLogoutTrans As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLogout5min As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLogout15min As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLogout30min As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLogout1hour As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLogoutManually As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox30 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These two CheckBoxes are independent toggles, so both, either or neither can be on.
    ''' </summary>
    Friend WithEvents chkShowTransationForm As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoPop As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox27 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The login method options are CheckBoxes, not radio buttons. Several methods can be enabled
    ''' at once, and all can be left unchecked, so code choosing a login path has to handle the case
    ''' where none is enabled.
    ''' </summary>
    Friend WithEvents chkMagnetCard4Login As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoginUserName As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoginFingerPrint As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Default location selection, with a button next to the list. cboDefLocation.SelectedValue is
    ''' Nothing while the list is empty or nothing is selected.
    ''' </summary>
    Friend WithEvents btnLoc As System.Windows.Forms.Button
    Friend WithEvents cboDefLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    ''' <summary>
    ''' rdoClockAMPM and rdoClock24hour are declared apart, but they behave as one exclusive choice
    ''' only when both sit inside gbDigitalClock or the same parent.
    ''' </summary>
    Friend WithEvents rdoClockAMPM As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox31 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Surveillance options. nuSurveillanceDays and nuCamUploadFreq follow the NumericUpDown range
    ''' and Decimal rules noted above.
    ''' </summary>
    Friend WithEvents chkStreamSurveillance As System.Windows.Forms.CheckBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents nuCamUploadFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents nuSurveillanceDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents chkOnSurveillance As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Eight camera slots, numbered 1 to 8, each a TextBox with a browse button and a clear button.
    ''' A change to one slot's behaviour usually has to be repeated for the other seven, because
    ''' each slot has its own fields and handlers.
    ''' </summary>
    Friend WithEvents btnCam8Clear As System.Windows.Forms.Button
    Friend WithEvents txtCam8 As System.Windows.Forms.TextBox
    Friend WithEvents btnCam8 As System.Windows.Forms.Button
    Friend WithEvents btnCam7Clear As System.Windows.Forms.Button
    Friend WithEvents txtCam7 As System.Windows.Forms.TextBox
    Friend WithEvents btnCam7 As System.Windows.Forms.Button
    Friend WithEvents btnCam6Clear As System.Windows.Forms.Button
    Friend WithEvents txtCam6 As System.Windows.Forms.TextBox
    Friend WithEvents btnCam6 As System.Windows.Forms.Button
    Friend WithEvents btnCam5Clear As System.Windows.Forms.Button
    Friend WithEvents txtCam5 As System.Windows.Forms.TextBox
    Friend WithEvents btnCam5 As System.Windows.Forms.Button
    Friend WithEvents btnCam4Clear As System.Windows.Forms.Button
    Friend WithEvents txtCam4 As System.Windows.Forms.TextBox
    Friend WithEvents btnCam4 As System.Windows.Forms.Button
    Friend WithEvents btnCam3Clear As System.Windows.Forms.Button
    Friend WithEvents txtCam3 As System.Windows.Forms.TextBox
    Friend WithEvents btnCam3 As System.Windows.Forms.Button
    Friend WithEvents btnCam2Clear As System.Windows.Forms.Button
    Friend WithEvents txtCam2 As System.Windows.Forms.TextBox
    Friend WithEvents btnCam2 As System.Windows.Forms.Button
    Friend WithEvents btnCam1Clear As System.Windows.Forms.Button
    Friend WithEvents txtCam1 As System.Windows.Forms.TextBox
    Friend WithEvents btnCam1 As System.Windows.Forms.Button
    ''' <summary>
    ''' A ListBox's SelectedItem is Nothing when the list is empty or nothing is selected.
    ''' </summary>
    Friend WithEvents lstDevice As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoClock24hour As System.Windows.Forms.RadioButton
    Friend WithEvents gbDigitalClock As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Settings for splitting a magnetic card string. The skip texts, the splitter text and the
    ''' numeric positions for username, password, name and member number sit alongside preview
    ''' boxes, a test string and a test button. The previews are TextBoxes written by code, not
    ''' computed by the controls.
    ''' </summary>
    Friend WithEvents txtFskipMemNo As System.Windows.Forms.TextBox
    Friend WithEvents txtHSkipMemNo As System.Windows.Forms.TextBox
    Friend WithEvents txtMemNoPreview As System.Windows.Forms.TextBox
    Friend WithEvents nuMemNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents chkMagnetCard4Mem As System.Windows.Forms.CheckBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents txtFskipName As System.Windows.Forms.TextBox
    Friend WithEvents txtFskipPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtFskipUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtHSkipName As System.Windows.Forms.TextBox
    Friend WithEvents txtHSkipPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents nuName As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtHSkipUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtNamePreview As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents txtPasswordPreview As System.Windows.Forms.TextBox
    Friend WithEvents txtUserNamePreview As System.Windows.Forms.TextBox
    Friend WithEvents txtTestString As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    ''' <summary>
    ''' The NumericUpDown positions return Decimal values, and a position of 0 is allowed unless
    ''' Minimum is raised. Code that turns a position into an array index must convert it and check
    ''' it against the number of split parts.
    ''' </summary>
    Friend WithEvents nuPassword As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuUsername As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtFootertoSkip As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtSpliter As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtHeadertoSkip As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' These ColumnHeaders belong to the lstBackup ListView. A ListView shows column headers only
    ''' when its View is Details; other views ignore them.
    ''' </summary>
    Friend WithEvents Backups As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' ProgressBar.Value throws ArgumentOutOfRangeException when set outside Minimum through
    ''' Maximum. Progress updates must stay within that range; with the defaults of 0 and 100,
    ''' setting 101 fails.
    ''' </summary>
    Friend WithEvents pbPragmaCheck As System.Windows.Forms.ProgressBar
    Friend WithEvents backupDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRestoreData As System.Windows.Forms.Button
    Friend WithEvents btnCopyData As System.Windows.Forms.Button
    Friend WithEvents chkAutoBackup As System.Windows.Forms.CheckBox
    Friend WithEvents lstBackup As System.Windows.Forms.ListView
    Friend WithEvents btnSaveAs As System.Windows.Forms.Button
    Friend WithEvents btnRestoreBackup As System.Windows.Forms.Button
    Friend WithEvents btnBackupNow As System.Windows.Forms.Button
    ''' <summary>
    ''' Receipt footer options: alignment, which receipts show the footer, and one CheckBox per
    ''' total line. The CheckBoxes are independent, so any combination of lines can be selected.
    ''' </summary>
    Friend WithEvents lblFooterAlign As System.Windows.Forms.Label
    Friend WithEvents cboFooterAlign As System.Windows.Forms.ComboBox
    Friend WithEvents chkFooterRecepit As System.Windows.Forms.CheckBox
    Friend WithEvents ckhFooterOrderReceipt As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RichTextBox exposes both Text and Rtf. Storing one and restoring through the other loses or
    ''' garbles formatting, so the same property should be used in both directions.
    ''' </summary>
    Friend WithEvents rtfFooter As System.Windows.Forms.RichTextBox
    Friend WithEvents grpReceiptFooter As System.Windows.Forms.GroupBox
    Friend WithEvents chkFooterSrvc As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterTax As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterChange As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterTendered As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterNett As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterExtraDisc As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterRoundUp As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterGrandTotal As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterTotal As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterDisc As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Service charge inputs. txtChargeAmt is free text paired with a charge type choice, so its
    ''' meaning as a percentage or an amount depends on cboChargeType at the time it is read.
    ''' </summary>
    Friend WithEvents chkSrvcEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkSrvcOnline As System.Windows.Forms.CheckBox
    Friend WithEvents txtChargeAmt As System.Windows.Forms.TextBox
    Friend WithEvents cboChargeType As System.Windows.Forms.ComboBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Tax inputs follow the same pattern. txtTaxAmount has to be parsed, and it is interpreted
    ''' through cboTaxType.
    ''' </summary>
    Friend WithEvents chkTaxEnable As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaxOnline As System.Windows.Forms.CheckBox
    Friend WithEvents txtTaxAmount As System.Windows.Forms.TextBox
    Friend WithEvents cboTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    ''' <summary>
    ''' Company, branch, admin and receipt identity fields. A TextBox shows its contents in plain
    ''' view unless PasswordChar or UseSystemPasswordChar is set on it.
    ''' </summary>
    Friend WithEvents txtCurrency As System.Windows.Forms.TextBox
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents lblCompanyCode As System.Windows.Forms.Label
    Friend WithEvents txtCompanyCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAdminID As System.Windows.Forms.TextBox
    Friend WithEvents lblAdminID As System.Windows.Forms.Label
    Friend WithEvents lblCompanyID As System.Windows.Forms.Label
    Friend WithEvents txtAdminPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchID As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAPIKey As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtprefix As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' The TabControl and its pages. tPrepaid is declared further down but is a TabPage like the
    ''' others, and the visible tab order comes from the TabPages collection, not from field order.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tSystem As System.Windows.Forms.TabPage
    Friend WithEvents tReceipt As System.Windows.Forms.TabPage
    Friend WithEvents tMagCard As System.Windows.Forms.TabPage
    Friend WithEvents tBackup As System.Windows.Forms.TabPage
    Friend WithEvents tLogin As System.Windows.Forms.TabPage
    Friend WithEvents tReward As System.Windows.Forms.TabPage
    Friend WithEvents tTax As System.Windows.Forms.TabPage
    Friend WithEvents tWebCam As System.Windows.Forms.TabPage
    Friend WithEvents tCTI As System.Windows.Forms.TabPage
    ''' <summary>
    ''' ToolStrip buttons raise Click like ordinary buttons. tsBtnGuide is declared separately,
    ''' further down.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSaveSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnHelp As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A single ToolTip component can hold text for many controls, one entry per SetToolTip call,
    ''' so this one field can serve the whole form.
    ''' </summary>
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox55 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' CTI database connection fields, all as text. txtCTIMySQLPort must be parsed into a number,
    ''' and TCP ports only run from 0 to 65535.
    ''' </summary>
    Friend WithEvents txtCTIMySQLPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents txtCTIMySQLUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label127 As System.Windows.Forms.Label
    Friend WithEvents txtCTIMySQLIP As System.Windows.Forms.TextBox
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents txtCTIMySQLPort As System.Windows.Forms.TextBox
    Friend WithEvents Label129 As System.Windows.Forms.Label
    ''' <summary>
    ''' Tax registration number and labels. chkHeaderGSTNo is a separate toggle, so the number can
    ''' be filled in while the toggle stays off.
    ''' </summary>
    Friend WithEvents txtGSTNo As System.Windows.Forms.TextBox
    Friend WithEvents Label130 As System.Windows.Forms.Label
    Friend WithEvents txtTaxLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label131 As System.Windows.Forms.Label
    Friend WithEvents chkHeaderGSTNo As System.Windows.Forms.CheckBox
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents GroupBox57 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' SSH connection fields for CTI. The port is text and needs the same parsing and range check
    ''' as the database port.
    ''' </summary>
    Friend WithEvents txtCTISSHPort As System.Windows.Forms.TextBox
    Friend WithEvents txtCTISSHIP As System.Windows.Forms.TextBox
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents txtCTISSHPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Friend WithEvents txtCTISSHUsername As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox56 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox58 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The void option for prepaid receipts has a follow-up action list.
    ''' cboActionAfterVoidPrepaidReceipt still holds a value while the CheckBox is off, so readers
    ''' should check the CheckBox first.
    ''' </summary>
    Friend WithEvents chkAllowVoidPrepaidReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents Label140 As System.Windows.Forms.Label
    Friend WithEvents cboActionAfterVoidPrepaidReceipt As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox62 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Receipt logo preview, path box and browse button, with separate toggles for using the logo
    ''' on receipts and on orders.
    ''' </summary>
    Friend WithEvents picReceiptLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnReceiptLogo As System.Windows.Forms.Button
    Friend WithEvents txtReceiptLogo As System.Windows.Forms.TextBox
    Friend WithEvents chkUseLogo As System.Windows.Forms.CheckBox
    Friend WithEvents btnCurrency As System.Windows.Forms.Button
    Friend WithEvents chkUseLogoOrder As System.Windows.Forms.CheckBox
    Friend WithEvents tsBtnGuide As System.Windows.Forms.ToolStripButton
    Friend WithEvents tPrepaid As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox64 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Four prepaid refund choices. Exclusivity again depends on their sharing one parent, likely
    ''' GroupBox64.
    ''' </summary>
    Friend WithEvents rdoRefundPrepaidCredit_NoRefund As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRefundPrepaidCredit_prompt As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRefundPrepaidCredit_allow As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRefundPrepaidCredit_NotAllow As System.Windows.Forms.RadioButton
    Friend WithEvents lblScrollWidth As System.Windows.Forms.Label
    ''' <summary>
    ''' The scroll bar width choice. The private ScrollWidth field below is a String, so any numeric
    ''' use of the width requires parsing.
    ''' </summary>
    Friend WithEvents cboScrollBarWidth As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox67 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrepaidCtrlOnline As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Category or sales discount grid, with add, update and delete buttons. rdoChooseCategory and
    ''' rdoChooseSales select the basis, and cboCategoryDiscount applies to the category choice.
    ''' </summary>
    Friend WithEvents btnDelDiscount As System.Windows.Forms.Button
    Friend WithEvents btnAddDiscount As System.Windows.Forms.Button
    Friend WithEvents dgwAutoDiscount As System.Windows.Forms.DataGridView
    Friend WithEvents btnUpdDiscount As System.Windows.Forms.Button
    Friend WithEvents chkEnableDiscount As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' nuMinQty is Decimal-valued and clamped to its range like the other NumericUpDowns.
    ''' </summary>
    Friend WithEvents nuMinQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label159 As System.Windows.Forms.Label
    Friend WithEvents cboCategoryDiscount As System.Windows.Forms.ComboBox
    Friend WithEvents rdoChooseCategory As System.Windows.Forms.RadioButton
    Friend WithEvents rdoChooseSales As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox71 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCouponAttachOnly As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Tax description footer options. A long tax label and the text shown before rounding are kept
    ''' in TextBoxes beside their toggles.
    ''' </summary>
    Friend WithEvents chkFooterTaxDesc As System.Windows.Forms.CheckBox
    Friend WithEvents txtTaxLabelLong As System.Windows.Forms.TextBox
    Friend WithEvents Label165 As System.Windows.Forms.Label
    Friend WithEvents txtTextBeforeRounding As System.Windows.Forms.TextBox
    Friend WithEvents chkFooterBeforeRounding As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Database recovery inputs: a path to the damaged file, a method choice and a start button.
    ''' cboRecoveryMethod has no selection until one is made.
    ''' </summary>
    Friend WithEvents grpDBRecTool As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseCorruptDB As System.Windows.Forms.Button
    Friend WithEvents txtCorruptDBLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label171 As System.Windows.Forms.Label
    Friend WithEvents btnBeginRecovery As System.Windows.Forms.Button
    Friend WithEvents Label172 As System.Windows.Forms.Label
    Friend WithEvents cboRecoveryMethod As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Extra backup action. chkExtraBackupImg is an independent toggle read alongside it.
    ''' </summary>
    Friend WithEvents btnExtraBackup As System.Windows.Forms.Button
    Friend WithEvents GroupBox44 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrepaidChargeTax As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The void option for redeem receipts mirrors the prepaid one: a toggle plus a follow-up
    ''' action list.
    ''' </summary>
    Friend WithEvents GroupBox45 As System.Windows.Forms.GroupBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cboActionAfterVoidRedeemReceipt As System.Windows.Forms.ComboBox
    Friend WithEvents chkAllowVoidRedeemReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents chkExtraBackupImg As System.Windows.Forms.CheckBox
    Friend WithEvents txtDiscTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents GroupBox52 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Authorization conditions for work pattern time, contact status and member status. Each is an
    ''' independent CheckBox, so several conditions can be combined or none applied.
    ''' </summary>
    Friend WithEvents chkAuthByWorkPatternTime As System.Windows.Forms.CheckBox
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    ''' <summary>
    ''' nuRFIDReadFixChars is a NumericUpDown, so its count arrives as a Decimal and must be
    ''' converted before use as a character count.
    ''' </summary>
    Friend WithEvents nuRFIDReadFixChars As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbCSBackup As System.Windows.Forms.GroupBox
    Friend WithEvents chkCSBackup As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoginAuto As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This SplitContainer field is named container. It is separate from the components field
    ''' above, which holds non-visual components.
    ''' </summary>
    Friend WithEvents container As System.Windows.Forms.SplitContainer
    Friend WithEvents chkAuthByContactStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkAuthByMemberStatus As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Database restore inputs: a path box with a browse button, a restore button, a status label
    ''' and a RichTextBox for output.
    ''' </summary>
    Friend WithEvents lblBackupFound As System.Windows.Forms.Label
    Friend WithEvents btnDBRestore As System.Windows.Forms.Button
    Friend WithEvents btnBrowseDBRestore As System.Windows.Forms.Button
    Friend WithEvents txtDBRestore As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents rtbDBRestore As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' A DevExpress TreeList with two columns. Setting and Description are column objects, not
    ''' values, so reading a node's data means passing one of these columns to the node.
    ''' </summary>
    Friend WithEvents SettingList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents Setting As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents Description As DevExpress.XtraTreeList.Columns.TreeListColumn
    ''' <summary>
    ''' From here the fields use short type names, such as CheckBox, which resolve through namespace
    ''' imports. They are the same control types as the fully qualified declarations above.
    ''' </summary>
    Friend WithEvents chkBackgroundSync As CheckBox
    Friend WithEvents Label4 As Label
    ''' <summary>
    ''' The window state choice. SelectedIndex is -1 until an entry is picked.
    ''' </summary>
    Friend WithEvents cboWindowsState As ComboBox
    Friend WithEvents chkBackgroundSyncAttn As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    ''' <summary>
    ''' Two credential pairs for the CCTV device: one for ONVIF access and one for the admin
    ''' account, plus model, address and an enable toggle.
    ''' </summary>
    Friend WithEvents txtOnvifPwd As TextBox
    Friend WithEvents txtOnvifUn As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents txtCCTVAdminPwd As TextBox
    Friend WithEvents txtCCTVAdminUn As TextBox
    Friend WithEvents cboCCTVModel As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtCCTVIP As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents chkCCTVEnable As CheckBox
    Friend WithEvents Label14 As Label
    ''' <summary>
    ''' The prepaid monthly reset day. Its default range of 0 to 100 accepts values that are not
    ''' days of a month unless Minimum and Maximum are narrowed, so day values should be checked
    ''' before use.
    ''' </summary>
    Friend WithEvents nuPrepaidResetMonthlyOn As NumericUpDown
    Friend WithEvents Label12 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label15 As Label
    ''' <summary>
    ''' nuBackgroundSyncFullChance follows the Decimal and range rules of the other NumericUpDowns.
    ''' </summary>
    Friend WithEvents nuBackgroundSyncFullChance As NumericUpDown
    Friend WithEvents Button5 As Button

    ''' <summary>
    ''' Fields declared with Dim at class level are Private to the form. These Booleans start as
    ''' False and the Strings start as Nothing until a handler sets them.
    ''' </summary>
    Dim populatingStocks As Boolean
    Dim ScrollWidth As String
    Dim savedClicked As Boolean
    Dim loading As Boolean
    Dim dbloc_btn As String
    ''' <summary>
    ''' skipAuth is the one Public field here. Any code holding the form can set it, typically
    ''' before the form is shown, and it stays False unless changed.
    ''' </summary>
    Public skipAuth As Boolean
    Dim newRowInserted As Boolean

End Class
