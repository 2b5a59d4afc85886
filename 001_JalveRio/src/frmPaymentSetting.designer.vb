<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPaymentSetting
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox51 As System.Windows.Forms.GroupBox
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents dgwCCType As System.Windows.Forms.DataGridView
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents txtCreditCard As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnUpdateBank As System.Windows.Forms.Button
    Friend WithEvents txtBank As System.Windows.Forms.TextBox
    Friend WithEvents btnDeleteBank As System.Windows.Forms.Button
    Friend WithEvents btnInsertBank As System.Windows.Forms.Button
    Friend WithEvents dgwCCBank As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnUpdateRoom As System.Windows.Forms.Button
    Friend WithEvents txtRoomNo As System.Windows.Forms.TextBox
    Friend WithEvents btnDeleteRoom As System.Windows.Forms.Button
    Friend WithEvents btnInsertRoom As System.Windows.Forms.Button
    Friend WithEvents dgwRoomNo As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents nuDefaultAllowanceOCDisc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nuDefaultAllowanceEnterDisc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnUpdateMemCard As System.Windows.Forms.Button
    Friend WithEvents txtMemCard As System.Windows.Forms.TextBox
    Friend WithEvents btnDelMemCard As System.Windows.Forms.Button
    Friend WithEvents btnInsertMemCard As System.Windows.Forms.Button
    Friend WithEvents dgwMemCard As System.Windows.Forms.DataGridView
    Friend WithEvents btnPopulatePaymentTypes As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nuCCCharges As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnUpdateOtherPaymentTypes As System.Windows.Forms.Button
    Friend WithEvents txtOtherPaymentTypes As System.Windows.Forms.TextBox
    Friend WithEvents btnDeleteOtherPaymentTypes As System.Windows.Forms.Button
    Friend WithEvents btnInsertOtherPaymentTypes As System.Windows.Forms.Button
    Friend WithEvents dgwOtherPaymentTypes As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrepaidCtrlOnline As System.Windows.Forms.CheckBox
    Friend WithEvents cboDefaultPaymentType As System.Windows.Forms.ComboBox
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDefaultPaymentTypeBtn2 As System.Windows.Forms.CheckBox
    Friend WithEvents cboDefaultPaymentType2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkDefaultPaymentTypeBtn As System.Windows.Forms.CheckBox
    Friend WithEvents cboOtherPaymentTypesPettyCash As System.Windows.Forms.ComboBox
    Friend WithEvents nuCCDuplicateCopyReceipt As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtOtherPaymentTypesPercent As System.Windows.Forms.TextBox
    Friend WithEvents tabPayment As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tAlipay As System.Windows.Forms.TabPage
    Friend WithEvents txtAlipayStoreID As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtAlipayMerchantID As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtAlipayMerchantName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAlipayStoreName As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtAlipayPartnerID As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboAlipayMerchantIndustry As System.Windows.Forms.ComboBox
    Friend WithEvents lblAlipayRequestGatewayDesc As System.Windows.Forms.Label
    Friend WithEvents txtAlipayRequestGateway As System.Windows.Forms.TextBox
    Friend WithEvents lblAlipayRequestGateway As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtAlipaySubject As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtAlipayMD5PrivateKey As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboMaxPrepaidEachTransType As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents nuMaxPrepaidEachTrans As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLimitPrepaidEachTrans As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents nuMaxPrepaidEachDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLimitPrepaidEachDay As System.Windows.Forms.CheckBox
    Friend WithEvents tRFID As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSetRFIDAllowedTime As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRFIDPayKeepOpen As System.Windows.Forms.CheckBox
    Friend WithEvents dgwRFIDAllowedTimeList As System.Windows.Forms.DataGridView
    Friend WithEvents dtpTimeFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTimeTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteRFIDTime As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents nuDCCharges As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents nuMaxRedeemEachDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLimitRedeemEachDay As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtPrepaidKeypadButtons As System.Windows.Forms.TextBox
    Friend WithEvents tPrepaidRedeem As System.Windows.Forms.TabPage
    Friend WithEvents chkPrepaidAcceptButton As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrepaidAllButton As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrepaidExactButton As System.Windows.Forms.CheckBox
    Friend WithEvents nuMaxPrepaidEachMonth As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLimitPrepaidEachMonth As System.Windows.Forms.CheckBox
    Friend WithEvents tIpay88 As System.Windows.Forms.TabPage
    Friend WithEvents txtIpay88MerchantCode As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtIpay88MerchantKey As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents chkPrepaidBlockPartialPay As System.Windows.Forms.CheckBox
    Friend WithEvents btnIPAY88 As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents gcPaymentTypes As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPaymentTypes As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cboDefaultBulkPaymentType As System.Windows.Forms.ComboBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents chkAllowPrepaidCreditOnReload As CheckBox
    Friend WithEvents cboOtherPaymentTypesShortCut As ComboBox
    Friend WithEvents nuCCChargesMinPayAmount As NumericUpDown
    Friend WithEvents Label37 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents cboMaxRedeemEachTransType As ComboBox
    Friend WithEvents Label39 As Label
    Friend WithEvents nuMaxRedeemEachTrans As NumericUpDown
    Friend WithEvents chkLimitRedeemEachTrans As CheckBox
    Friend WithEvents nuRedeemMinReceiptTotalValue As NumericUpDown
    Friend WithEvents chkRedeemMinReceiptTotal As CheckBox
    Friend WithEvents nuPrepaidMinReceiptTotalValue As NumericUpDown
    Friend WithEvents chkPrepaidMinReceiptTotal As CheckBox
    Friend WithEvents chkPrepaidBlockInsertAmt As CheckBox
    Friend WithEvents cboPrepaidInsufficient As ComboBox
    Friend WithEvents chkPrepaidInsufficientEnabled As CheckBox
    Friend WithEvents gcContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContact As DevExpress.XtraGrid.Views.Grid.GridView
End Class
