<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCashBook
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCashBook))
        Me.Label21 = New System.Windows.Forms.Label()
        Me.gcRVDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvRVDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.txtVoucherNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtChequeNo = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtBankCharge = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtInvoiceNettLocal = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtInvoiceNett = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txttotal = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblNextNo = New System.Windows.Forms.Label()
        Me.txtAttn = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lookupItem = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leReceiveFrom = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leReceiveInto = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.gcRVDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvRVDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.lookupItem.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leReceiveFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leReceiveInto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(107, 126)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(27, 13)
        Me.Label21.TabIndex = 272
        Me.Label21.Text = "Item"
        '
        'gcRVDtl
        '
        Me.gcRVDtl.Location = New System.Drawing.Point(12, 179)
        Me.gcRVDtl.MainView = Me.gvRVDtl
        Me.gcRVDtl.Name = "gcRVDtl"
        Me.gcRVDtl.Size = New System.Drawing.Size(1020, 353)
        Me.gcRVDtl.TabIndex = 273
        Me.gcRVDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvRVDtl})
        '
        'gvRVDtl
        '
        Me.gvRVDtl.GridControl = Me.gcRVDtl
        Me.gvRVDtl.IndicatorWidth = 30
        Me.gvRVDtl.Name = "gvRVDtl"
        Me.gvRVDtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvRVDtl.OptionsView.ShowFooter = True
        Me.gvRVDtl.OptionsView.ShowGroupPanel = False
        '
        'btnInsert
        '
        Me.btnInsert.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInsert.Location = New System.Drawing.Point(376, 117)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(60, 30)
        Me.btnInsert.TabIndex = 299
        Me.btnInsert.Text = "Insert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'txtVoucherNo
        '
        Me.txtVoucherNo.Location = New System.Drawing.Point(140, 31)
        Me.txtVoucherNo.Name = "txtVoucherNo"
        Me.txtVoucherNo.Size = New System.Drawing.Size(230, 20)
        Me.txtVoucherNo.TabIndex = 301
        Me.txtVoucherNo.Text = "<<New>>"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(43, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 300
        Me.Label2.Text = "Cash Voucher No"
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(140, 70)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(127, 20)
        Me.dtpDate.TabIndex = 305
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(104, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 304
        Me.Label9.Text = "Date"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(684, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 307
        Me.Label5.Text = "Receive From"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(661, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 309
        Me.Label6.Text = "Receive Into Bank"
        '
        'txtChequeNo
        '
        Me.txtChequeNo.Location = New System.Drawing.Point(763, 113)
        Me.txtChequeNo.Name = "txtChequeNo"
        Me.txtChequeNo.Size = New System.Drawing.Size(269, 20)
        Me.txtChequeNo.TabIndex = 311
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(698, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 13)
        Me.Label7.TabIndex = 310
        Me.Label7.Text = "Cheque no"
        '
        'txtBankCharge
        '
        Me.txtBankCharge.Location = New System.Drawing.Point(763, 139)
        Me.txtBankCharge.Name = "txtBankCharge"
        Me.txtBankCharge.Size = New System.Drawing.Size(269, 20)
        Me.txtBankCharge.TabIndex = 313
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(688, 142)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 13)
        Me.Label8.TabIndex = 312
        Me.Label8.Text = "Bank Charge"
        '
        'txtInvoiceNettLocal
        '
        Me.txtInvoiceNettLocal.Location = New System.Drawing.Point(932, 571)
        Me.txtInvoiceNettLocal.Name = "txtInvoiceNettLocal"
        Me.txtInvoiceNettLocal.Size = New System.Drawing.Size(100, 20)
        Me.txtInvoiceNettLocal.TabIndex = 321
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label35.Location = New System.Drawing.Point(870, 574)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(56, 13)
        Me.Label35.TabIndex = 320
        Me.Label35.Text = "Local Nett"
        '
        'txtInvoiceNett
        '
        Me.txtInvoiceNett.Location = New System.Drawing.Point(932, 545)
        Me.txtInvoiceNett.Name = "txtInvoiceNett"
        Me.txtInvoiceNett.Size = New System.Drawing.Size(100, 20)
        Me.txtInvoiceNett.TabIndex = 319
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label34.Location = New System.Drawing.Point(899, 548)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(27, 13)
        Me.Label34.TabIndex = 318
        Me.Label34.Text = "Nett"
        '
        'txttotal
        '
        Me.txttotal.Location = New System.Drawing.Point(778, 545)
        Me.txttotal.Name = "txttotal"
        Me.txttotal.Size = New System.Drawing.Size(100, 20)
        Me.txttotal.TabIndex = 317
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label29.Location = New System.Drawing.Point(737, 548)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(31, 13)
        Me.Label29.TabIndex = 316
        Me.Label29.Text = "Total"
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.FormattingEnabled = True
        Me.cboCurrency.Location = New System.Drawing.Point(140, 96)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(127, 21)
        Me.cboCurrency.TabIndex = 323
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(85, 99)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 13)
        Me.Label14.TabIndex = 322
        Me.Label14.Text = "Currency"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNextNo
        '
        Me.lblNextNo.AutoSize = True
        Me.lblNextNo.Location = New System.Drawing.Point(137, 54)
        Me.lblNextNo.Name = "lblNextNo"
        Me.lblNextNo.Size = New System.Drawing.Size(64, 13)
        Me.lblNextNo.TabIndex = 324
        Me.lblNextNo.Text = "Voucher No"
        '
        'txtAttn
        '
        Me.txtAttn.Location = New System.Drawing.Point(763, 59)
        Me.txtAttn.Name = "txtAttn"
        Me.txtAttn.Size = New System.Drawing.Size(269, 20)
        Me.txtAttn.TabIndex = 326
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(708, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 325
        Me.Label1.Text = "Attention"
        '
        'btnDelete
        '
        Me.btnDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDelete.Location = New System.Drawing.Point(442, 117)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(60, 30)
        Me.btnDelete.TabIndex = 327
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.PrintToolStripMenuItem, Me.SaveAsNewToolStripMenuItem, Me.SaveToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1044, 24)
        Me.MenuStrip1.TabIndex = 330
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        Me.SettingToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.SettingToolStripMenuItem.Text = "Setting"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'SaveAsNewToolStripMenuItem
        '
        Me.SaveAsNewToolStripMenuItem.Name = "SaveAsNewToolStripMenuItem"
        Me.SaveAsNewToolStripMenuItem.Size = New System.Drawing.Size(84, 20)
        Me.SaveAsNewToolStripMenuItem.Text = "Save as New"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'lookupItem
        '
        Me.lookupItem.Location = New System.Drawing.Point(137, 123)
        Me.lookupItem.Name = "lookupItem"
        Me.lookupItem.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lookupItem.Properties.NullText = ""
        Me.lookupItem.Properties.View = Me.GridLookUpEdit1View
        Me.lookupItem.Size = New System.Drawing.Size(233, 20)
        Me.lookupItem.TabIndex = 315
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'leReceiveFrom
        '
        Me.leReceiveFrom.EditValue = ""
        Me.leReceiveFrom.Location = New System.Drawing.Point(763, 31)
        Me.leReceiveFrom.Name = "leReceiveFrom"
        Me.leReceiveFrom.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.leReceiveFrom.Properties.Appearance.Options.UseFont = True
        Me.leReceiveFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leReceiveFrom.Properties.NullText = ""
        Me.leReceiveFrom.Properties.View = Me.GridView1
        Me.leReceiveFrom.Size = New System.Drawing.Size(269, 22)
        Me.leReceiveFrom.TabIndex = 306
        '
        'GridView1
        '
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'leReceiveInto
        '
        Me.leReceiveInto.EditValue = ""
        Me.leReceiveInto.Location = New System.Drawing.Point(763, 85)
        Me.leReceiveInto.Name = "leReceiveInto"
        Me.leReceiveInto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.leReceiveInto.Properties.Appearance.Options.UseFont = True
        Me.leReceiveInto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leReceiveInto.Properties.NullText = ""
        Me.leReceiveInto.Properties.View = Me.GridView2
        Me.leReceiveInto.Size = New System.Drawing.Size(269, 22)
        Me.leReceiveInto.TabIndex = 308
        '
        'GridView2
        '
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'frmCashBook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1044, 609)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.txtAttn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblNextNo)
        Me.Controls.Add(Me.cboCurrency)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtInvoiceNettLocal)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.txtInvoiceNett)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.txttotal)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.txtBankCharge)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtChequeNo)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtVoucherNo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.gcRVDtl)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.lookupItem)
        Me.Controls.Add(Me.leReceiveFrom)
        Me.Controls.Add(Me.leReceiveInto)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmCashBook"
        Me.Text = "Cash Book"
        CType(Me.gcRVDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvRVDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.lookupItem.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leReceiveFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leReceiveInto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents gcRVDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvRVDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents txtVoucherNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtChequeNo As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtBankCharge As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNettLocal As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNett As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txttotal As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblNextNo As System.Windows.Forms.Label
    Friend WithEvents txtAttn As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lookupItem As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leReceiveFrom As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leReceiveInto As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
End Class
