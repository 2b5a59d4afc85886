<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVendorBill_new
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVendorBill_new))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lePO = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.gvPO = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnAttach = New System.Windows.Forms.Button()
        Me.lblNextPossiblePI = New System.Windows.Forms.Label()
        Me.txtVendorBillNo = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtRefNo2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpDueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpInvDate = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtInvoiceNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.leVendor = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.picVendorInvoice = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkEdit = New System.Windows.Forms.CheckBox()
        Me.btnInsertPurchase = New System.Windows.Forms.Button()
        Me.cboTaxCode = New System.Windows.Forms.ComboBox()
        Me.cboTaxValueType = New System.Windows.Forms.ComboBox()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.txtItemDtlTax = New System.Windows.Forms.TextBox()
        Me.lblTax = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.leItem = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcVendorItem = New DevExpress.XtraGrid.GridControl()
        Me.imgNav = New System.Windows.Forms.ImageList(Me.components)
        Me.gvVendorItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsttlSubTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsttlTaxed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsttlAmount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.lePO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leVendor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.picVendorInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.leItem.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcVendorItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVendorItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lePO)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnPrint)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAttach)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblNextPossiblePI)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtVendorBillNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSave)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRefNo2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpDueDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpInvDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtInvoiceNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDesc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.leVendor)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'lePO
        '
        resources.ApplyResources(Me.lePO, "lePO")
        Me.lePO.Name = "lePO"
        Me.lePO.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lePO.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lePO.Properties.NullText = resources.GetString("lePO.Properties.NullText")
        Me.lePO.Properties.View = Me.gvPO
        '
        'gvPO
        '
        Me.gvPO.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvPO.Name = "gvPO"
        Me.gvPO.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvPO.OptionsView.ShowGroupPanel = False
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Image = My.Resources.Resources.print_32x32
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnAttach
        '
        resources.ApplyResources(Me.btnAttach, "btnAttach")
        Me.btnAttach.Image = My.Resources.Resources._4993719___bulding_link
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.UseVisualStyleBackColor = True
        '
        'lblNextPossiblePI
        '
        resources.ApplyResources(Me.lblNextPossiblePI, "lblNextPossiblePI")
        Me.lblNextPossiblePI.Name = "lblNextPossiblePI"
        '
        'txtVendorBillNo
        '
        resources.ApplyResources(Me.txtVendorBillNo, "txtVendorBillNo")
        Me.txtVendorBillNo.Name = "txtVendorBillNo"
        Me.txtVendorBillNo.ReadOnly = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Image = My.Resources.Resources.undo_32x32
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Image = My.Resources.Resources.save_as
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'txtRefNo2
        '
        resources.ApplyResources(Me.txtRefNo2, "txtRefNo2")
        Me.txtRefNo2.Name = "txtRefNo2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'dtpDueDate
        '
        Me.dtpDueDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpDueDate, "dtpDueDate")
        Me.dtpDueDate.Name = "dtpDueDate"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpInvDate
        '
        Me.dtpInvDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpInvDate, "dtpInvDate")
        Me.dtpInvDate.Name = "dtpInvDate"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtInvoiceNo
        '
        resources.ApplyResources(Me.txtInvoiceNo, "txtInvoiceNo")
        Me.txtInvoiceNo.Name = "txtInvoiceNo"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'leVendor
        '
        resources.ApplyResources(Me.leVendor, "leVendor")
        Me.leVendor.Name = "leVendor"
        Me.leVendor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leVendor.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leVendor.Properties.NullText = resources.GetString("leVendor.Properties.NullText")
        Me.leVendor.Properties.View = Me.GridView1
        '
        'GridView1
        '
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.picVendorInvoice)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcVendorItem)
        Me.SplitContainer2.Panel2.Controls.Add(Me.StatusStrip1)
        '
        'picVendorInvoice
        '
        Me.picVendorInvoice.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picVendorInvoice, "picVendorInvoice")
        Me.picVendorInvoice.Name = "picVendorInvoice"
        Me.picVendorInvoice.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkEdit)
        Me.TabPage1.Controls.Add(Me.btnInsertPurchase)
        Me.TabPage1.Controls.Add(Me.cboTaxCode)
        Me.TabPage1.Controls.Add(Me.cboTaxValueType)
        Me.TabPage1.Controls.Add(Me.cboTaxType)
        Me.TabPage1.Controls.Add(Me.txtItemDtlTax)
        Me.TabPage1.Controls.Add(Me.lblTax)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.btnDelete)
        Me.TabPage1.Controls.Add(Me.btnClear)
        Me.TabPage1.Controls.Add(Me.btnInsert)
        Me.TabPage1.Controls.Add(Me.leItem)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkEdit
        '
        resources.ApplyResources(Me.chkEdit, "chkEdit")
        Me.chkEdit.Name = "chkEdit"
        Me.chkEdit.UseVisualStyleBackColor = True
        '
        'btnInsertPurchase
        '
        resources.ApplyResources(Me.btnInsertPurchase, "btnInsertPurchase")
        Me.btnInsertPurchase.Name = "btnInsertPurchase"
        Me.btnInsertPurchase.UseVisualStyleBackColor = True
        '
        'cboTaxCode
        '
        Me.cboTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxCode.FormattingEnabled = True
        Me.cboTaxCode.Items.AddRange(New Object() {resources.GetString("cboTaxCode.Items"), resources.GetString("cboTaxCode.Items1"), resources.GetString("cboTaxCode.Items2")})
        resources.ApplyResources(Me.cboTaxCode, "cboTaxCode")
        Me.cboTaxCode.Name = "cboTaxCode"
        '
        'cboTaxValueType
        '
        Me.cboTaxValueType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxValueType.FormattingEnabled = True
        Me.cboTaxValueType.Items.AddRange(New Object() {resources.GetString("cboTaxValueType.Items"), resources.GetString("cboTaxValueType.Items1"), resources.GetString("cboTaxValueType.Items2")})
        resources.ApplyResources(Me.cboTaxValueType, "cboTaxValueType")
        Me.cboTaxValueType.Name = "cboTaxValueType"
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {resources.GetString("cboTaxType.Items"), resources.GetString("cboTaxType.Items1"), resources.GetString("cboTaxType.Items2")})
        resources.ApplyResources(Me.cboTaxType, "cboTaxType")
        Me.cboTaxType.Name = "cboTaxType"
        '
        'txtItemDtlTax
        '
        resources.ApplyResources(Me.txtItemDtlTax, "txtItemDtlTax")
        Me.txtItemDtlTax.Name = "txtItemDtlTax"
        '
        'lblTax
        '
        resources.ApplyResources(Me.lblTax, "lblTax")
        Me.lblTax.Name = "lblTax"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'leItem
        '
        resources.ApplyResources(Me.leItem, "leItem")
        Me.leItem.Name = "leItem"
        Me.leItem.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leItem.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leItem.Properties.NullText = resources.GetString("leItem.Properties.NullText")
        Me.leItem.Properties.View = Me.GridLookUpEdit1View
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'gcVendorItem
        '
        resources.ApplyResources(Me.gcVendorItem, "gcVendorItem")
        '
        '
        '
        Me.gcVendorItem.EmbeddedNavigator.Buttons.Append.ImageIndex = 0
        Me.gcVendorItem.EmbeddedNavigator.Buttons.CancelEdit.ImageIndex = 1
        Me.gcVendorItem.EmbeddedNavigator.Buttons.Edit.ImageIndex = 10
        Me.gcVendorItem.EmbeddedNavigator.Buttons.EndEdit.ImageIndex = 2
        Me.gcVendorItem.EmbeddedNavigator.Buttons.First.ImageIndex = 4
        Me.gcVendorItem.EmbeddedNavigator.Buttons.ImageList = Me.imgNav
        Me.gcVendorItem.EmbeddedNavigator.Buttons.Last.ImageIndex = 5
        Me.gcVendorItem.EmbeddedNavigator.Buttons.Next.ImageIndex = 6
        Me.gcVendorItem.EmbeddedNavigator.Buttons.NextPage.ImageIndex = 7
        Me.gcVendorItem.EmbeddedNavigator.Buttons.Prev.ImageIndex = 8
        Me.gcVendorItem.EmbeddedNavigator.Buttons.PrevPage.ImageIndex = 9
        Me.gcVendorItem.EmbeddedNavigator.Buttons.Remove.ImageIndex = 11
        Me.gcVendorItem.MainView = Me.gvVendorItem
        Me.gcVendorItem.Name = "gcVendorItem"
        Me.gcVendorItem.UseEmbeddedNavigator = True
        Me.gcVendorItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVendorItem})
        '
        'imgNav
        '
        Me.imgNav.ImageStream = CType(resources.GetObject("imgNav.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgNav.TransparentColor = System.Drawing.Color.Transparent
        Me.imgNav.Images.SetKeyName(0, "Append.png")
        Me.imgNav.Images.SetKeyName(1, "CancelEdit.png")
        Me.imgNav.Images.SetKeyName(2, "Edit.png")
        Me.imgNav.Images.SetKeyName(3, "EndEdit.png")
        Me.imgNav.Images.SetKeyName(4, "First.png")
        Me.imgNav.Images.SetKeyName(5, "Last.png")
        Me.imgNav.Images.SetKeyName(6, "Next.png")
        Me.imgNav.Images.SetKeyName(7, "NextPage.png")
        Me.imgNav.Images.SetKeyName(8, "Prev.png")
        Me.imgNav.Images.SetKeyName(9, "PrevPage.png")
        Me.imgNav.Images.SetKeyName(10, "realEdit.png")
        Me.imgNav.Images.SetKeyName(11, "Remove.png")
        '
        'gvVendorItem
        '
        Me.gvVendorItem.GridControl = Me.gcVendorItem
        Me.gvVendorItem.IndicatorWidth = 50
        Me.gvVendorItem.Name = "gvVendorItem"
        Me.gvVendorItem.OptionsBehavior.Editable = False
        Me.gvVendorItem.OptionsView.ShowGroupPanel = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsttlSubTotal, Me.tsttlTaxed, Me.tsttlAmount})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'tsttlSubTotal
        '
        Me.tsttlSubTotal.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsttlSubTotal.Name = "tsttlSubTotal"
        resources.ApplyResources(Me.tsttlSubTotal, "tsttlSubTotal")
        '
        'tsttlTaxed
        '
        Me.tsttlTaxed.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsttlTaxed.Name = "tsttlTaxed"
        resources.ApplyResources(Me.tsttlTaxed, "tsttlTaxed")
        '
        'tsttlAmount
        '
        Me.tsttlAmount.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsttlAmount.Name = "tsttlAmount"
        resources.ApplyResources(Me.tsttlAmount, "tsttlAmount")
        '
        'frmVendorBill_new
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmVendorBill_new"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.lePO.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leVendor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.picVendorInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.leItem.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcVendorItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVendorItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpInvDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtRefNo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsttlAmount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents cboTaxValueType As System.Windows.Forms.ComboBox
    Friend WithEvents cboTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents txtItemDtlTax As System.Windows.Forms.TextBox
    Friend WithEvents lblTax As System.Windows.Forms.Label
    Friend WithEvents cboTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents tsttlTaxed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsttlSubTotal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblNextPossiblePI As System.Windows.Forms.Label
    Friend WithEvents txtVendorBillNo As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents gcVendorItem As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVendorItem As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnInsertPurchase As System.Windows.Forms.Button
    Friend WithEvents btnAttach As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents chkEdit As System.Windows.Forms.CheckBox
    Friend WithEvents imgNav As System.Windows.Forms.ImageList
    Friend WithEvents picVendorInvoice As System.Windows.Forms.PictureBox
    Friend WithEvents leItem As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leVendor As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label7 As Label
    Friend WithEvents lePO As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents gvPO As DevExpress.XtraGrid.Views.Grid.GridView
End Class
