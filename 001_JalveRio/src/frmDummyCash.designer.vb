<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDummyCash
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDummyCash))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tsMain = New System.Windows.Forms.SplitContainer()
        Me.btnCopyToPOS = New System.Windows.Forms.Button()
        Me.btnPay = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lblContact = New System.Windows.Forms.Label()
        Me.dtpReceiptto = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboContacts = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboPaymentType = New System.Windows.Forms.ComboBox()
        Me.cboOpenedBy = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboPaymentType2 = New System.Windows.Forms.ComboBox()
        Me.cboSchConsign = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboServiceBy = New System.Windows.Forms.ComboBox()
        Me.txtMemNo = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtVoidTotal = New System.Windows.Forms.TextBox()
        Me.lbltotal = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.txtTotal = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.dgwPosDetail = New System.Windows.Forms.DataGridView()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.txtPaid = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.txtItemTotal = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtSrvcAmt = New System.Windows.Forms.TextBox()
        Me.txtSrvc = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtBeforeTax = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtTaxAmt = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtGrandTotal = New System.Windows.Forms.TextBox()
        Me.txtChange = New System.Windows.Forms.TextBox()
        Me.txtRoundUp = New System.Windows.Forms.TextBox()
        Me.txtTendered = New System.Windows.Forms.TextBox()
        Me.txtExtraDisc = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.txtSrvcTotal = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.txtTaxTotal = New System.Windows.Forms.TextBox()
        Me.dgwDummyPOS = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnPrint80mm = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ltsmSaleByCustomerReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByTotalSalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByCustomerNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TotalSalesAscendingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TotalSalesDescendingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllSalesByCustomerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerNameAscendingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerNameDescendingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TotalSalesAscendingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TotalSalesDescendingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.nuPay = New System.Windows.Forms.NumericUpDown()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.tsMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMain.Panel1.SuspendLayout()
        Me.tsMain.Panel2.SuspendLayout()
        Me.tsMain.SuspendLayout()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgwDummyPOS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.nuPay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.tsMain)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'tsMain
        '
        resources.ApplyResources(Me.tsMain, "tsMain")
        Me.tsMain.Name = "tsMain"
        '
        'tsMain.Panel1
        '
        Me.tsMain.Panel1.Controls.Add(Me.nuPay)
        Me.tsMain.Panel1.Controls.Add(Me.btnCopyToPOS)
        Me.tsMain.Panel1.Controls.Add(Me.btnPay)
        Me.tsMain.Panel1.Controls.Add(Me.btnReset)
        Me.tsMain.Panel1.Controls.Add(Me.btnSearch)
        Me.tsMain.Panel1.Controls.Add(Me.lblContact)
        Me.tsMain.Panel1.Controls.Add(Me.dtpReceiptto)
        Me.tsMain.Panel1.Controls.Add(Me.Label2)
        Me.tsMain.Panel1.Controls.Add(Me.dtpReceiptFrom)
        Me.tsMain.Panel1.Controls.Add(Me.txtReceiptNo)
        Me.tsMain.Panel1.Controls.Add(Me.Label5)
        Me.tsMain.Panel1.Controls.Add(Me.Label3)
        Me.tsMain.Panel1.Controls.Add(Me.Label4)
        Me.tsMain.Panel1.Controls.Add(Me.cboContacts)
        Me.tsMain.Panel1.Controls.Add(Me.Label21)
        Me.tsMain.Panel1.Controls.Add(Me.cboPaymentType)
        Me.tsMain.Panel1.Controls.Add(Me.cboOpenedBy)
        Me.tsMain.Panel1.Controls.Add(Me.Label6)
        Me.tsMain.Panel1.Controls.Add(Me.Label19)
        Me.tsMain.Panel1.Controls.Add(Me.cboPaymentType2)
        Me.tsMain.Panel1.Controls.Add(Me.cboSchConsign)
        Me.tsMain.Panel1.Controls.Add(Me.Label1)
        Me.tsMain.Panel1.Controls.Add(Me.cboServiceBy)
        Me.tsMain.Panel1.Controls.Add(Me.txtMemNo)
        Me.tsMain.Panel1.Controls.Add(Me.Label18)
        '
        'tsMain.Panel2
        '
        Me.tsMain.Panel2.Controls.Add(Me.txtVoidTotal)
        Me.tsMain.Panel2.Controls.Add(Me.lbltotal)
        Me.tsMain.Panel2.Controls.Add(Me.TextBox15)
        Me.tsMain.Panel2.Controls.Add(Me.txtTotal)
        Me.tsMain.Panel2.Controls.Add(Me.Label20)
        Me.tsMain.Panel2.Controls.Add(Me.dgwPosDetail)
        Me.tsMain.Panel2.Controls.Add(Me.TextBox14)
        Me.tsMain.Panel2.Controls.Add(Me.txtPaid)
        Me.tsMain.Panel2.Controls.Add(Me.Label30)
        Me.tsMain.Panel2.Controls.Add(Me.Label7)
        Me.tsMain.Panel2.Controls.Add(Me.Label17)
        Me.tsMain.Panel2.Controls.Add(Me.TextBox13)
        Me.tsMain.Panel2.Controls.Add(Me.txtItemTotal)
        Me.tsMain.Panel2.Controls.Add(Me.GroupBox1)
        Me.tsMain.Panel2.Controls.Add(Me.TextBox12)
        Me.tsMain.Panel2.Controls.Add(Me.txtSrvcTotal)
        Me.tsMain.Panel2.Controls.Add(Me.Label15)
        Me.tsMain.Panel2.Controls.Add(Me.Label16)
        Me.tsMain.Panel2.Controls.Add(Me.TextBox11)
        Me.tsMain.Panel2.Controls.Add(Me.txtTaxTotal)
        Me.tsMain.Panel2.Controls.Add(Me.dgwDummyPOS)
        '
        'btnCopyToPOS
        '
        resources.ApplyResources(Me.btnCopyToPOS, "btnCopyToPOS")
        Me.btnCopyToPOS.Name = "btnCopyToPOS"
        Me.btnCopyToPOS.UseVisualStyleBackColor = True
        '
        'btnPay
        '
        resources.ApplyResources(Me.btnPay, "btnPay")
        Me.btnPay.Image = My.Resources.Resources.dollar
        Me.btnPay.Name = "btnPay"
        Me.btnPay.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'lblContact
        '
        resources.ApplyResources(Me.lblContact, "lblContact")
        Me.lblContact.Name = "lblContact"
        '
        'dtpReceiptto
        '
        resources.ApplyResources(Me.dtpReceiptto, "dtpReceiptto")
        Me.dtpReceiptto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptto.Name = "dtpReceiptto"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboContacts
        '
        Me.cboContacts.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboContacts.DropDownWidth = 250
        resources.ApplyResources(Me.cboContacts, "cboContacts")
        Me.cboContacts.FormattingEnabled = True
        Me.cboContacts.Name = "cboContacts"
        Me.cboContacts.Sorted = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'cboPaymentType
        '
        Me.cboPaymentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPaymentType, "cboPaymentType")
        Me.cboPaymentType.FormattingEnabled = True
        Me.cboPaymentType.Name = "cboPaymentType"
        '
        'cboOpenedBy
        '
        Me.cboOpenedBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboOpenedBy, "cboOpenedBy")
        Me.cboOpenedBy.FormattingEnabled = True
        Me.cboOpenedBy.Name = "cboOpenedBy"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'cboPaymentType2
        '
        Me.cboPaymentType2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPaymentType2, "cboPaymentType2")
        Me.cboPaymentType2.FormattingEnabled = True
        Me.cboPaymentType2.Name = "cboPaymentType2"
        '
        'cboSchConsign
        '
        Me.cboSchConsign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboSchConsign, "cboSchConsign")
        Me.cboSchConsign.FormattingEnabled = True
        Me.cboSchConsign.Items.AddRange(New Object() {resources.GetString("cboSchConsign.Items"), resources.GetString("cboSchConsign.Items1"), resources.GetString("cboSchConsign.Items2")})
        Me.cboSchConsign.Name = "cboSchConsign"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboServiceBy
        '
        Me.cboServiceBy.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboServiceBy.DropDownWidth = 250
        resources.ApplyResources(Me.cboServiceBy, "cboServiceBy")
        Me.cboServiceBy.FormattingEnabled = True
        Me.cboServiceBy.Name = "cboServiceBy"
        Me.cboServiceBy.Sorted = True
        '
        'txtMemNo
        '
        resources.ApplyResources(Me.txtMemNo, "txtMemNo")
        Me.txtMemNo.Name = "txtMemNo"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtVoidTotal
        '
        resources.ApplyResources(Me.txtVoidTotal, "txtVoidTotal")
        Me.txtVoidTotal.Name = "txtVoidTotal"
        Me.txtVoidTotal.ReadOnly = True
        '
        'lbltotal
        '
        resources.ApplyResources(Me.lbltotal, "lbltotal")
        Me.lbltotal.Name = "lbltotal"
        '
        'TextBox15
        '
        resources.ApplyResources(Me.TextBox15, "TextBox15")
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.ReadOnly = True
        '
        'txtTotal
        '
        resources.ApplyResources(Me.txtTotal, "txtTotal")
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'dgwPosDetail
        '
        Me.dgwPosDetail.AllowUserToAddRows = False
        Me.dgwPosDetail.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwPosDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwPosDetail.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgwPosDetail, "dgwPosDetail")
        Me.dgwPosDetail.Name = "dgwPosDetail"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        '
        'TextBox14
        '
        resources.ApplyResources(Me.TextBox14, "TextBox14")
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.ReadOnly = True
        '
        'txtPaid
        '
        resources.ApplyResources(Me.txtPaid, "txtPaid")
        Me.txtPaid.Name = "txtPaid"
        Me.txtPaid.ReadOnly = True
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'TextBox13
        '
        resources.ApplyResources(Me.TextBox13, "TextBox13")
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.ReadOnly = True
        '
        'txtItemTotal
        '
        resources.ApplyResources(Me.txtItemTotal, "txtItemTotal")
        Me.txtItemTotal.Name = "txtItemTotal"
        Me.txtItemTotal.ReadOnly = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtSrvcAmt)
        Me.GroupBox1.Controls.Add(Me.txtSrvc)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtBeforeTax)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.txtTaxAmt)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txtTax)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.txtGrandTotal)
        Me.GroupBox1.Controls.Add(Me.txtChange)
        Me.GroupBox1.Controls.Add(Me.txtRoundUp)
        Me.GroupBox1.Controls.Add(Me.txtTendered)
        Me.GroupBox1.Controls.Add(Me.txtExtraDisc)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtSrvcAmt
        '
        resources.ApplyResources(Me.txtSrvcAmt, "txtSrvcAmt")
        Me.txtSrvcAmt.Name = "txtSrvcAmt"
        Me.txtSrvcAmt.ReadOnly = True
        '
        'txtSrvc
        '
        resources.ApplyResources(Me.txtSrvc, "txtSrvc")
        Me.txtSrvc.Name = "txtSrvc"
        Me.txtSrvc.ReadOnly = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtBeforeTax
        '
        resources.ApplyResources(Me.txtBeforeTax, "txtBeforeTax")
        Me.txtBeforeTax.Name = "txtBeforeTax"
        Me.txtBeforeTax.ReadOnly = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'txtTaxAmt
        '
        resources.ApplyResources(Me.txtTaxAmt, "txtTaxAmt")
        Me.txtTaxAmt.Name = "txtTaxAmt"
        Me.txtTaxAmt.ReadOnly = True
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtTax
        '
        resources.ApplyResources(Me.txtTax, "txtTax")
        Me.txtTax.Name = "txtTax"
        Me.txtTax.ReadOnly = True
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtGrandTotal
        '
        resources.ApplyResources(Me.txtGrandTotal, "txtGrandTotal")
        Me.txtGrandTotal.Name = "txtGrandTotal"
        Me.txtGrandTotal.ReadOnly = True
        '
        'txtChange
        '
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.Name = "txtChange"
        Me.txtChange.ReadOnly = True
        '
        'txtRoundUp
        '
        resources.ApplyResources(Me.txtRoundUp, "txtRoundUp")
        Me.txtRoundUp.Name = "txtRoundUp"
        Me.txtRoundUp.ReadOnly = True
        '
        'txtTendered
        '
        resources.ApplyResources(Me.txtTendered, "txtTendered")
        Me.txtTendered.Name = "txtTendered"
        Me.txtTendered.ReadOnly = True
        '
        'txtExtraDisc
        '
        resources.ApplyResources(Me.txtExtraDisc, "txtExtraDisc")
        Me.txtExtraDisc.Name = "txtExtraDisc"
        Me.txtExtraDisc.ReadOnly = True
        '
        'TextBox12
        '
        resources.ApplyResources(Me.TextBox12, "TextBox12")
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.ReadOnly = True
        '
        'txtSrvcTotal
        '
        resources.ApplyResources(Me.txtSrvcTotal, "txtSrvcTotal")
        Me.txtSrvcTotal.Name = "txtSrvcTotal"
        Me.txtSrvcTotal.ReadOnly = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'TextBox11
        '
        resources.ApplyResources(Me.TextBox11, "TextBox11")
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.ReadOnly = True
        '
        'txtTaxTotal
        '
        resources.ApplyResources(Me.txtTaxTotal, "txtTaxTotal")
        Me.txtTaxTotal.Name = "txtTaxTotal"
        Me.txtTaxTotal.ReadOnly = True
        '
        'dgwDummyPOS
        '
        Me.dgwDummyPOS.AllowUserToAddRows = False
        Me.dgwDummyPOS.AllowUserToDeleteRows = False
        Me.dgwDummyPOS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwDummyPOS, "dgwDummyPOS")
        Me.dgwDummyPOS.Name = "dgwDummyPOS"
        Me.dgwDummyPOS.ReadOnly = True
        Me.dgwDummyPOS.RowHeadersVisible = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnPrint80mm, Me.tsBtnPrint, Me.ReportsToolStripMenuItem, Me.tsBtnDelete})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnPrint80mm
        '
        resources.ApplyResources(Me.tsBtnPrint80mm, "tsBtnPrint80mm")
        Me.tsBtnPrint80mm.Name = "tsBtnPrint80mm"
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ltsmSaleByCustomerReport, Me.AllSalesByCustomerToolStripMenuItem})
        resources.ApplyResources(Me.ReportsToolStripMenuItem, "ReportsToolStripMenuItem")
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        '
        'ltsmSaleByCustomerReport
        '
        Me.ltsmSaleByCustomerReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SortByTotalSalesToolStripMenuItem, Me.SortByCustomerNameToolStripMenuItem, Me.TotalSalesAscendingToolStripMenuItem, Me.TotalSalesDescendingToolStripMenuItem})
        resources.ApplyResources(Me.ltsmSaleByCustomerReport, "ltsmSaleByCustomerReport")
        Me.ltsmSaleByCustomerReport.Name = "ltsmSaleByCustomerReport"
        '
        'SortByTotalSalesToolStripMenuItem
        '
        Me.SortByTotalSalesToolStripMenuItem.Name = "SortByTotalSalesToolStripMenuItem"
        resources.ApplyResources(Me.SortByTotalSalesToolStripMenuItem, "SortByTotalSalesToolStripMenuItem")
        '
        'SortByCustomerNameToolStripMenuItem
        '
        Me.SortByCustomerNameToolStripMenuItem.Name = "SortByCustomerNameToolStripMenuItem"
        resources.ApplyResources(Me.SortByCustomerNameToolStripMenuItem, "SortByCustomerNameToolStripMenuItem")
        '
        'TotalSalesAscendingToolStripMenuItem
        '
        Me.TotalSalesAscendingToolStripMenuItem.Name = "TotalSalesAscendingToolStripMenuItem"
        resources.ApplyResources(Me.TotalSalesAscendingToolStripMenuItem, "TotalSalesAscendingToolStripMenuItem")
        '
        'TotalSalesDescendingToolStripMenuItem
        '
        Me.TotalSalesDescendingToolStripMenuItem.Name = "TotalSalesDescendingToolStripMenuItem"
        resources.ApplyResources(Me.TotalSalesDescendingToolStripMenuItem, "TotalSalesDescendingToolStripMenuItem")
        '
        'AllSalesByCustomerToolStripMenuItem
        '
        Me.AllSalesByCustomerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomerNameAscendingToolStripMenuItem, Me.CustomerNameDescendingToolStripMenuItem, Me.TotalSalesAscendingToolStripMenuItem1, Me.TotalSalesDescendingToolStripMenuItem1})
        Me.AllSalesByCustomerToolStripMenuItem.Name = "AllSalesByCustomerToolStripMenuItem"
        resources.ApplyResources(Me.AllSalesByCustomerToolStripMenuItem, "AllSalesByCustomerToolStripMenuItem")
        '
        'CustomerNameAscendingToolStripMenuItem
        '
        Me.CustomerNameAscendingToolStripMenuItem.Name = "CustomerNameAscendingToolStripMenuItem"
        resources.ApplyResources(Me.CustomerNameAscendingToolStripMenuItem, "CustomerNameAscendingToolStripMenuItem")
        '
        'CustomerNameDescendingToolStripMenuItem
        '
        Me.CustomerNameDescendingToolStripMenuItem.Name = "CustomerNameDescendingToolStripMenuItem"
        resources.ApplyResources(Me.CustomerNameDescendingToolStripMenuItem, "CustomerNameDescendingToolStripMenuItem")
        '
        'TotalSalesAscendingToolStripMenuItem1
        '
        Me.TotalSalesAscendingToolStripMenuItem1.Name = "TotalSalesAscendingToolStripMenuItem1"
        resources.ApplyResources(Me.TotalSalesAscendingToolStripMenuItem1, "TotalSalesAscendingToolStripMenuItem1")
        '
        'TotalSalesDescendingToolStripMenuItem1
        '
        Me.TotalSalesDescendingToolStripMenuItem1.Name = "TotalSalesDescendingToolStripMenuItem1"
        resources.ApplyResources(Me.TotalSalesDescendingToolStripMenuItem1, "TotalSalesDescendingToolStripMenuItem1")
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'nuPay
        '
        Me.nuPay.DecimalPlaces = 2
        resources.ApplyResources(Me.nuPay, "nuPay")
        Me.nuPay.Name = "nuPay"
        '
        'frmDummyCash
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmDummyCash"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tsMain.Panel1.ResumeLayout(False)
        Me.tsMain.Panel1.PerformLayout()
        Me.tsMain.Panel2.ResumeLayout(False)
        Me.tsMain.Panel2.PerformLayout()
        CType(Me.tsMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMain.ResumeLayout(False)
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgwDummyPOS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.nuPay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboOpenedBy As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboSchConsign As System.Windows.Forms.ComboBox
    Friend WithEvents cboServiceBy As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtMemNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboPaymentType2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboPaymentType As System.Windows.Forms.ComboBox
    Friend WithEvents cboContacts As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblContact As System.Windows.Forms.Label
    Friend WithEvents dtpReceiptto As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMain As System.Windows.Forms.SplitContainer
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents dgwDummyPOS As System.Windows.Forms.DataGridView
    Friend WithEvents txtVoidTotal As System.Windows.Forms.TextBox
    Friend WithEvents lbltotal As System.Windows.Forms.Label
    Friend WithEvents txtTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents dgwPosDetail As System.Windows.Forms.DataGridView
    Friend WithEvents txtPaid As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtItemTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtSrvcTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtTaxTotal As System.Windows.Forms.TextBox
    Friend WithEvents tsBtnPrint80mm As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSrvcAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtSrvc As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtBeforeTax As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtTaxAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtTax As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtGrandTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtChange As System.Windows.Forms.TextBox
    Friend WithEvents txtRoundUp As System.Windows.Forms.TextBox
    Friend WithEvents txtTendered As System.Windows.Forms.TextBox
    Friend WithEvents txtExtraDisc As System.Windows.Forms.TextBox
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ltsmSaleByCustomerReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortByTotalSalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortByCustomerNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TotalSalesAscendingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TotalSalesDescendingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllSalesByCustomerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomerNameAscendingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomerNameDescendingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TotalSalesAscendingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TotalSalesDescendingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPay As System.Windows.Forms.Button
    Friend WithEvents btnCopyToPOS As System.Windows.Forms.Button
    Friend WithEvents nuPay As System.Windows.Forms.NumericUpDown
End Class
