<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccInvoiceSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccInvoiceSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkInvReadOnly = New System.Windows.Forms.CheckBox()
        Me.rcInvFooter = New System.Windows.Forms.RichTextBox()
        Me.txtInvSuffix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtInvPrefix = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tQuotation = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkShowVehicleTab = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkShowVehicleColorCol = New System.Windows.Forms.CheckBox()
        Me.chkShowVehicleModelCol = New System.Windows.Forms.CheckBox()
        Me.chkShowVehicleRegistNoCol = New System.Windows.Forms.CheckBox()
        Me.tbInvoicePrinting = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.chkFooterPrintInvoice = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rtfInvoicePrinterFooter = New System.Windows.Forms.RichTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.nuA4LogoSize = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.nuPrinterA4RightMargin = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.nuPrinterA4LeftMargin = New System.Windows.Forms.NumericUpDown()
        Me.txtInvoiceNoLabel = New System.Windows.Forms.TextBox()
        Me.txtTitleForA4 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboInvoiceLayoutA4 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.nuTitleForA4Font = New System.Windows.Forms.NumericUpDown()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.nuItemPrinterListFontSize = New System.Windows.Forms.NumericUpDown()
        Me.chkHideSetName = New System.Windows.Forms.CheckBox()
        Me.txtItemPrinterOrderLbl = New System.Windows.Forms.TextBox()
        Me.rtfItemPrinterFooter = New System.Windows.Forms.RichTextBox()
        Me.txtItemPrinterTitle = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.nuItemPrinterFontSize = New System.Windows.Forms.NumericUpDown()
        Me.chkFooterPrintItem = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboItemPrinterLayout = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tDO = New System.Windows.Forms.TabPage()
        Me.txtDOSuffix = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtTitleForDeliveryOrder = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.nuTitleForDeliveryOrderFontSize = New System.Windows.Forms.NumericUpDown()
        Me.txtDOPrefix = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.rtbDOTnC = New System.Windows.Forms.RichTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.btnCustomLayoutInv = New System.Windows.Forms.Button()
        Me.txtCustomLayoutInv = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tbInvoicePrinting.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.nuA4LogoSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinterA4RightMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinterA4LeftMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTitleForA4Font, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.nuItemPrinterListFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemPrinterFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tDO.SuspendLayout()
        CType(Me.nuTitleForDeliveryOrderFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.tQuotation)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.tbInvoicePrinting)
        Me.TabControl1.Controls.Add(Me.tDO)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label55)
        Me.TabPage1.Controls.Add(Me.btnCustomLayoutInv)
        Me.TabPage1.Controls.Add(Me.txtCustomLayoutInv)
        Me.TabPage1.Controls.Add(Me.lblDescription)
        Me.TabPage1.Controls.Add(Me.chkInvReadOnly)
        Me.TabPage1.Controls.Add(Me.rcInvFooter)
        Me.TabPage1.Controls.Add(Me.txtInvSuffix)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtInvPrefix)
        Me.TabPage1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkInvReadOnly
        '
        resources.ApplyResources(Me.chkInvReadOnly, "chkInvReadOnly")
        Me.chkInvReadOnly.Name = "chkInvReadOnly"
        Me.chkInvReadOnly.UseVisualStyleBackColor = True
        '
        'rcInvFooter
        '
        resources.ApplyResources(Me.rcInvFooter, "rcInvFooter")
        Me.rcInvFooter.Name = "rcInvFooter"
        '
        'txtInvSuffix
        '
        resources.ApplyResources(Me.txtInvSuffix, "txtInvSuffix")
        Me.txtInvSuffix.Name = "txtInvSuffix"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtInvPrefix
        '
        resources.ApplyResources(Me.txtInvPrefix, "txtInvPrefix")
        Me.txtInvPrefix.Name = "txtInvPrefix"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tQuotation
        '
        resources.ApplyResources(Me.tQuotation, "tQuotation")
        Me.tQuotation.Name = "tQuotation"
        Me.tQuotation.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkShowVehicleTab)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkShowVehicleTab
        '
        resources.ApplyResources(Me.chkShowVehicleTab, "chkShowVehicleTab")
        Me.chkShowVehicleTab.Name = "chkShowVehicleTab"
        Me.chkShowVehicleTab.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkShowVehicleColorCol)
        Me.GroupBox1.Controls.Add(Me.chkShowVehicleModelCol)
        Me.GroupBox1.Controls.Add(Me.chkShowVehicleRegistNoCol)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkShowVehicleColorCol
        '
        resources.ApplyResources(Me.chkShowVehicleColorCol, "chkShowVehicleColorCol")
        Me.chkShowVehicleColorCol.Name = "chkShowVehicleColorCol"
        Me.chkShowVehicleColorCol.UseVisualStyleBackColor = True
        '
        'chkShowVehicleModelCol
        '
        resources.ApplyResources(Me.chkShowVehicleModelCol, "chkShowVehicleModelCol")
        Me.chkShowVehicleModelCol.Name = "chkShowVehicleModelCol"
        Me.chkShowVehicleModelCol.UseVisualStyleBackColor = True
        '
        'chkShowVehicleRegistNoCol
        '
        resources.ApplyResources(Me.chkShowVehicleRegistNoCol, "chkShowVehicleRegistNoCol")
        Me.chkShowVehicleRegistNoCol.Name = "chkShowVehicleRegistNoCol"
        Me.chkShowVehicleRegistNoCol.UseVisualStyleBackColor = True
        '
        'tbInvoicePrinting
        '
        Me.tbInvoicePrinting.Controls.Add(Me.TabControl2)
        resources.ApplyResources(Me.tbInvoicePrinting, "tbInvoicePrinting")
        Me.tbInvoicePrinting.Name = "tbInvoicePrinting"
        Me.tbInvoicePrinting.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.chkFooterPrintInvoice)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.rtfInvoicePrinterFooter)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.nuA4LogoSize)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.nuPrinterA4RightMargin)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.nuPrinterA4LeftMargin)
        Me.TabPage4.Controls.Add(Me.txtInvoiceNoLabel)
        Me.TabPage4.Controls.Add(Me.txtTitleForA4)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.cboInvoiceLayoutA4)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.Label134)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Label133)
        Me.TabPage4.Controls.Add(Me.nuTitleForA4Font)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'chkFooterPrintInvoice
        '
        resources.ApplyResources(Me.chkFooterPrintInvoice, "chkFooterPrintInvoice")
        Me.chkFooterPrintInvoice.Name = "chkFooterPrintInvoice"
        Me.chkFooterPrintInvoice.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'rtfInvoicePrinterFooter
        '
        resources.ApplyResources(Me.rtfInvoicePrinterFooter, "rtfInvoicePrinterFooter")
        Me.rtfInvoicePrinterFooter.Name = "rtfInvoicePrinterFooter"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'nuA4LogoSize
        '
        resources.ApplyResources(Me.nuA4LogoSize, "nuA4LogoSize")
        Me.nuA4LogoSize.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuA4LogoSize.Name = "nuA4LogoSize"
        Me.nuA4LogoSize.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'nuPrinterA4RightMargin
        '
        resources.ApplyResources(Me.nuPrinterA4RightMargin, "nuPrinterA4RightMargin")
        Me.nuPrinterA4RightMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinterA4RightMargin.Name = "nuPrinterA4RightMargin"
        Me.nuPrinterA4RightMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'nuPrinterA4LeftMargin
        '
        resources.ApplyResources(Me.nuPrinterA4LeftMargin, "nuPrinterA4LeftMargin")
        Me.nuPrinterA4LeftMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinterA4LeftMargin.Name = "nuPrinterA4LeftMargin"
        Me.nuPrinterA4LeftMargin.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'txtInvoiceNoLabel
        '
        resources.ApplyResources(Me.txtInvoiceNoLabel, "txtInvoiceNoLabel")
        Me.txtInvoiceNoLabel.Name = "txtInvoiceNoLabel"
        '
        'txtTitleForA4
        '
        resources.ApplyResources(Me.txtTitleForA4, "txtTitleForA4")
        Me.txtTitleForA4.Name = "txtTitleForA4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboInvoiceLayoutA4
        '
        Me.cboInvoiceLayoutA4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInvoiceLayoutA4.FormattingEnabled = True
        Me.cboInvoiceLayoutA4.Items.AddRange(New Object() {resources.GetString("cboInvoiceLayoutA4.Items"), resources.GetString("cboInvoiceLayoutA4.Items1"), resources.GetString("cboInvoiceLayoutA4.Items2"), resources.GetString("cboInvoiceLayoutA4.Items3"), resources.GetString("cboInvoiceLayoutA4.Items4"), resources.GetString("cboInvoiceLayoutA4.Items5"), resources.GetString("cboInvoiceLayoutA4.Items6"), resources.GetString("cboInvoiceLayoutA4.Items7"), resources.GetString("cboInvoiceLayoutA4.Items8")})
        resources.ApplyResources(Me.cboInvoiceLayoutA4, "cboInvoiceLayoutA4")
        Me.cboInvoiceLayoutA4.Name = "cboInvoiceLayoutA4"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label134
        '
        resources.ApplyResources(Me.Label134, "Label134")
        Me.Label134.Name = "Label134"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label133
        '
        resources.ApplyResources(Me.Label133, "Label133")
        Me.Label133.Name = "Label133"
        '
        'nuTitleForA4Font
        '
        resources.ApplyResources(Me.nuTitleForA4Font, "nuTitleForA4Font")
        Me.nuTitleForA4Font.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTitleForA4Font.Name = "nuTitleForA4Font"
        Me.nuTitleForA4Font.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label17)
        Me.TabPage5.Controls.Add(Me.nuItemPrinterListFontSize)
        Me.TabPage5.Controls.Add(Me.chkHideSetName)
        Me.TabPage5.Controls.Add(Me.txtItemPrinterOrderLbl)
        Me.TabPage5.Controls.Add(Me.rtfItemPrinterFooter)
        Me.TabPage5.Controls.Add(Me.txtItemPrinterTitle)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.nuItemPrinterFontSize)
        Me.TabPage5.Controls.Add(Me.chkFooterPrintItem)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.cboItemPrinterLayout)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'nuItemPrinterListFontSize
        '
        resources.ApplyResources(Me.nuItemPrinterListFontSize, "nuItemPrinterListFontSize")
        Me.nuItemPrinterListFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemPrinterListFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemPrinterListFontSize.Name = "nuItemPrinterListFontSize"
        Me.nuItemPrinterListFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'chkHideSetName
        '
        resources.ApplyResources(Me.chkHideSetName, "chkHideSetName")
        Me.chkHideSetName.Name = "chkHideSetName"
        Me.chkHideSetName.UseVisualStyleBackColor = True
        '
        'txtItemPrinterOrderLbl
        '
        resources.ApplyResources(Me.txtItemPrinterOrderLbl, "txtItemPrinterOrderLbl")
        Me.txtItemPrinterOrderLbl.Name = "txtItemPrinterOrderLbl"
        '
        'rtfItemPrinterFooter
        '
        resources.ApplyResources(Me.rtfItemPrinterFooter, "rtfItemPrinterFooter")
        Me.rtfItemPrinterFooter.Name = "rtfItemPrinterFooter"
        '
        'txtItemPrinterTitle
        '
        resources.ApplyResources(Me.txtItemPrinterTitle, "txtItemPrinterTitle")
        Me.txtItemPrinterTitle.Name = "txtItemPrinterTitle"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'nuItemPrinterFontSize
        '
        resources.ApplyResources(Me.nuItemPrinterFontSize, "nuItemPrinterFontSize")
        Me.nuItemPrinterFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemPrinterFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemPrinterFontSize.Name = "nuItemPrinterFontSize"
        Me.nuItemPrinterFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'chkFooterPrintItem
        '
        resources.ApplyResources(Me.chkFooterPrintItem, "chkFooterPrintItem")
        Me.chkFooterPrintItem.Name = "chkFooterPrintItem"
        Me.chkFooterPrintItem.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cboItemPrinterLayout
        '
        Me.cboItemPrinterLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemPrinterLayout.FormattingEnabled = True
        Me.cboItemPrinterLayout.Items.AddRange(New Object() {resources.GetString("cboItemPrinterLayout.Items"), resources.GetString("cboItemPrinterLayout.Items1")})
        resources.ApplyResources(Me.cboItemPrinterLayout, "cboItemPrinterLayout")
        Me.cboItemPrinterLayout.Name = "cboItemPrinterLayout"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'tDO
        '
        Me.tDO.Controls.Add(Me.txtDOSuffix)
        Me.tDO.Controls.Add(Me.Label20)
        Me.tDO.Controls.Add(Me.txtTitleForDeliveryOrder)
        Me.tDO.Controls.Add(Me.Label19)
        Me.tDO.Controls.Add(Me.Label21)
        Me.tDO.Controls.Add(Me.nuTitleForDeliveryOrderFontSize)
        Me.tDO.Controls.Add(Me.txtDOPrefix)
        Me.tDO.Controls.Add(Me.Label18)
        Me.tDO.Controls.Add(Me.rtbDOTnC)
        Me.tDO.Controls.Add(Me.Label16)
        resources.ApplyResources(Me.tDO, "tDO")
        Me.tDO.Name = "tDO"
        Me.tDO.UseVisualStyleBackColor = True
        '
        'txtDOSuffix
        '
        resources.ApplyResources(Me.txtDOSuffix, "txtDOSuffix")
        Me.txtDOSuffix.Name = "txtDOSuffix"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtTitleForDeliveryOrder
        '
        resources.ApplyResources(Me.txtTitleForDeliveryOrder, "txtTitleForDeliveryOrder")
        Me.txtTitleForDeliveryOrder.Name = "txtTitleForDeliveryOrder"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'nuTitleForDeliveryOrderFontSize
        '
        resources.ApplyResources(Me.nuTitleForDeliveryOrderFontSize, "nuTitleForDeliveryOrderFontSize")
        Me.nuTitleForDeliveryOrderFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTitleForDeliveryOrderFontSize.Name = "nuTitleForDeliveryOrderFontSize"
        Me.nuTitleForDeliveryOrderFontSize.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'txtDOPrefix
        '
        resources.ApplyResources(Me.txtDOPrefix, "txtDOPrefix")
        Me.txtDOPrefix.Name = "txtDOPrefix"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'rtbDOTnC
        '
        resources.ApplyResources(Me.rtbDOTnC, "rtbDOTnC")
        Me.rtbDOTnC.Name = "rtbDOTnC"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'btnCustomLayoutInv
        '
        resources.ApplyResources(Me.btnCustomLayoutInv, "btnCustomLayoutInv")
        Me.btnCustomLayoutInv.Name = "btnCustomLayoutInv"
        Me.btnCustomLayoutInv.UseVisualStyleBackColor = True
        '
        'txtCustomLayoutInv
        '
        resources.ApplyResources(Me.txtCustomLayoutInv, "txtCustomLayoutInv")
        Me.txtCustomLayoutInv.Name = "txtCustomLayoutInv"
        Me.txtCustomLayoutInv.ReadOnly = True
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'frmAccInvoiceSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmAccInvoiceSetting"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tbInvoicePrinting.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.nuA4LogoSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinterA4RightMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinterA4LeftMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTitleForA4Font, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.nuItemPrinterListFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemPrinterFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tDO.ResumeLayout(False)
        Me.tDO.PerformLayout()
        CType(Me.nuTitleForDeliveryOrderFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowVehicleColorCol As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowVehicleModelCol As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowVehicleRegistNoCol As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowVehicleTab As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtInvPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tQuotation As System.Windows.Forms.TabPage
    Friend WithEvents txtInvSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkInvReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents rcInvFooter As System.Windows.Forms.RichTextBox
    Friend WithEvents tbInvoicePrinting As System.Windows.Forms.TabPage
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents chkFooterPrintInvoice As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rtfInvoicePrinterFooter As System.Windows.Forms.RichTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents nuA4LogoSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents nuPrinterA4RightMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nuPrinterA4LeftMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtInvoiceNoLabel As System.Windows.Forms.TextBox
    Friend WithEvents txtTitleForA4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboInvoiceLayoutA4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents nuTitleForA4Font As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents nuItemPrinterListFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkHideSetName As System.Windows.Forms.CheckBox
    Friend WithEvents txtItemPrinterOrderLbl As System.Windows.Forms.TextBox
    Friend WithEvents rtfItemPrinterFooter As System.Windows.Forms.RichTextBox
    Friend WithEvents txtItemPrinterTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents nuItemPrinterFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkFooterPrintItem As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboItemPrinterLayout As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tDO As System.Windows.Forms.TabPage
    Friend WithEvents rtbDOTnC As System.Windows.Forms.RichTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtDOPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtTitleForDeliveryOrder As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents nuTitleForDeliveryOrderFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDOSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents btnCustomLayoutInv As System.Windows.Forms.Button
    Friend WithEvents txtCustomLayoutInv As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
End Class
