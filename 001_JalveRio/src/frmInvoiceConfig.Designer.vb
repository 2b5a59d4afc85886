<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInvoiceConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInvoiceConfig))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsA4 = New System.Windows.Forms.TabPage()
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboInvoiceLayoutA4 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.nuTitleForA4Font = New System.Windows.Forms.NumericUpDown()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.cboHeaderAlign = New System.Windows.Forms.ComboBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.nuPrinter80mmLeftMargin = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.nuPrinter80mmRightMargin = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nu80mmLogoSize = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDtlItemDesc80mm = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboReceiptLayout80 = New System.Windows.Forms.ComboBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsA4.SuspendLayout()
        CType(Me.nuA4LogoSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinterA4RightMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinterA4LeftMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTitleForA4Font, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        CType(Me.nuItemPrinterListFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemPrinterFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.nuPrinter80mmLeftMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinter80mmRightMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nu80mmLogoSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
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
        Me.TabControl1.Controls.Add(Me.tsA4)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsA4
        '
        Me.tsA4.Controls.Add(Me.chkFooterPrintInvoice)
        Me.tsA4.Controls.Add(Me.Label4)
        Me.tsA4.Controls.Add(Me.rtfInvoicePrinterFooter)
        Me.tsA4.Controls.Add(Me.Label9)
        Me.tsA4.Controls.Add(Me.nuA4LogoSize)
        Me.tsA4.Controls.Add(Me.Label8)
        Me.tsA4.Controls.Add(Me.nuPrinterA4RightMargin)
        Me.tsA4.Controls.Add(Me.Label7)
        Me.tsA4.Controls.Add(Me.nuPrinterA4LeftMargin)
        Me.tsA4.Controls.Add(Me.txtInvoiceNoLabel)
        Me.tsA4.Controls.Add(Me.txtTitleForA4)
        Me.tsA4.Controls.Add(Me.Label3)
        Me.tsA4.Controls.Add(Me.cboInvoiceLayoutA4)
        Me.tsA4.Controls.Add(Me.Label2)
        Me.tsA4.Controls.Add(Me.Label134)
        Me.tsA4.Controls.Add(Me.Label1)
        Me.tsA4.Controls.Add(Me.Label133)
        Me.tsA4.Controls.Add(Me.nuTitleForA4Font)
        resources.ApplyResources(Me.tsA4, "tsA4")
        Me.tsA4.Name = "tsA4"
        Me.tsA4.UseVisualStyleBackColor = True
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
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboInvoiceLayoutA4
        '
        Me.cboInvoiceLayoutA4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInvoiceLayoutA4.FormattingEnabled = True
        Me.cboInvoiceLayoutA4.Items.AddRange(New Object() {resources.GetString("cboInvoiceLayoutA4.Items"), resources.GetString("cboInvoiceLayoutA4.Items1"), resources.GetString("cboInvoiceLayoutA4.Items2")})
        resources.ApplyResources(Me.cboInvoiceLayoutA4, "cboInvoiceLayoutA4")
        Me.cboInvoiceLayoutA4.Name = "cboInvoiceLayoutA4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label134
        '
        resources.ApplyResources(Me.Label134, "Label134")
        Me.Label134.Name = "Label134"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label133
        '
        resources.ApplyResources(Me.Label133, "Label133")
        Me.Label133.Name = "Label133"
        '
        'nuTitleForA4Font
        '
        resources.ApplyResources(Me.nuTitleForA4Font, "nuTitleForA4Font")
        Me.nuTitleForA4Font.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTitleForA4Font.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTitleForA4Font.Name = "nuTitleForA4Font"
        Me.nuTitleForA4Font.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.nuItemPrinterListFontSize)
        Me.TabPage1.Controls.Add(Me.chkHideSetName)
        Me.TabPage1.Controls.Add(Me.txtItemPrinterOrderLbl)
        Me.TabPage1.Controls.Add(Me.rtfItemPrinterFooter)
        Me.TabPage1.Controls.Add(Me.txtItemPrinterTitle)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.nuItemPrinterFontSize)
        Me.TabPage1.Controls.Add(Me.chkFooterPrintItem)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.cboItemPrinterLayout)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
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
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Image = Global.JalveRio.My.Resources.Resources.save_as
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'cboHeaderAlign
        '
        Me.cboHeaderAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboHeaderAlign, "cboHeaderAlign")
        Me.cboHeaderAlign.FormattingEnabled = True
        Me.cboHeaderAlign.Items.AddRange(New Object() {resources.GetString("cboHeaderAlign.Items"), resources.GetString("cboHeaderAlign.Items1"), resources.GetString("cboHeaderAlign.Items2")})
        Me.cboHeaderAlign.Name = "cboHeaderAlign"
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'nuPrinter80mmLeftMargin
        '
        resources.ApplyResources(Me.nuPrinter80mmLeftMargin, "nuPrinter80mmLeftMargin")
        Me.nuPrinter80mmLeftMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinter80mmLeftMargin.Name = "nuPrinter80mmLeftMargin"
        Me.nuPrinter80mmLeftMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'nuPrinter80mmRightMargin
        '
        resources.ApplyResources(Me.nuPrinter80mmRightMargin, "nuPrinter80mmRightMargin")
        Me.nuPrinter80mmRightMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinter80mmRightMargin.Name = "nuPrinter80mmRightMargin"
        Me.nuPrinter80mmRightMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'nu80mmLogoSize
        '
        resources.ApplyResources(Me.nu80mmLogoSize, "nu80mmLogoSize")
        Me.nu80mmLogoSize.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nu80mmLogoSize.Name = "nu80mmLogoSize"
        Me.nu80mmLogoSize.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AllowDrop = True
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDtlItemDesc80mm)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkDtlItemDesc80mm
        '
        resources.ApplyResources(Me.chkDtlItemDesc80mm, "chkDtlItemDesc80mm")
        Me.chkDtlItemDesc80mm.Name = "chkDtlItemDesc80mm"
        Me.chkDtlItemDesc80mm.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'cboReceiptLayout80
        '
        Me.cboReceiptLayout80.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReceiptLayout80.FormattingEnabled = True
        Me.cboReceiptLayout80.Items.AddRange(New Object() {resources.GetString("cboReceiptLayout80.Items"), resources.GetString("cboReceiptLayout80.Items1")})
        resources.ApplyResources(Me.cboReceiptLayout80, "cboReceiptLayout80")
        Me.cboReceiptLayout80.Name = "cboReceiptLayout80"
        '
        'frmInvoiceConfig
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmInvoiceConfig"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsA4.ResumeLayout(False)
        Me.tsA4.PerformLayout()
        CType(Me.nuA4LogoSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinterA4RightMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinterA4LeftMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTitleForA4Font, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.nuItemPrinterListFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemPrinterFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.nuPrinter80mmLeftMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinter80mmRightMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nu80mmLogoSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents cboReceiptLayout80 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDtlItemDesc80mm As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nu80mmLogoSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nuPrinter80mmRightMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nuPrinter80mmLeftMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents cboHeaderAlign As System.Windows.Forms.ComboBox
    Friend WithEvents tsA4 As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents nuA4LogoSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents nuPrinterA4RightMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nuPrinterA4LeftMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtInvoiceNoLabel As System.Windows.Forms.TextBox
    Friend WithEvents txtTitleForA4 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboInvoiceLayoutA4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents nuTitleForA4Font As System.Windows.Forms.NumericUpDown
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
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
    Friend WithEvents rtfInvoicePrinterFooter As System.Windows.Forms.RichTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkFooterPrintInvoice As System.Windows.Forms.CheckBox
End Class
