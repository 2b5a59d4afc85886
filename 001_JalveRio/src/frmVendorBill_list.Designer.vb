<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVendorBill_list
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVendorBill_list))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.chkDueTo = New System.Windows.Forms.CheckBox()
        Me.dtpdueto = New System.Windows.Forms.DateTimePicker()
        Me.chkDueFr = New System.Windows.Forms.CheckBox()
        Me.dtpduefr = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboAged = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboPayment = New System.Windows.Forms.ComboBox()
        Me.leVendorCode = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.chkDateTo = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.chkDateFr = New System.Windows.Forms.CheckBox()
        Me.txtRefNo2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpDueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpInvDate = New System.Windows.Forms.DateTimePicker()
        Me.txtInvoiceNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOpenContact = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.gcVendorBill = New DevExpress.XtraGrid.GridControl()
        Me.gvVendorBill = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.NewVendorBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteVendorBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintInvoiceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditPrintLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNewAPInvoice = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        CType(Me.leVendorCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcVendorBill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVendorBill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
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
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcVendorBill)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnOpenContact)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnOpen)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnReset)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnSearch)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tGeneral)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.chkDueTo)
        Me.tGeneral.Controls.Add(Me.dtpdueto)
        Me.tGeneral.Controls.Add(Me.chkDueFr)
        Me.tGeneral.Controls.Add(Me.dtpduefr)
        Me.tGeneral.Controls.Add(Me.Label7)
        Me.tGeneral.Controls.Add(Me.cboAged)
        Me.tGeneral.Controls.Add(Me.Label6)
        Me.tGeneral.Controls.Add(Me.cboPayment)
        Me.tGeneral.Controls.Add(Me.leVendorCode)
        Me.tGeneral.Controls.Add(Me.chkDateTo)
        Me.tGeneral.Controls.Add(Me.DateTimePicker1)
        Me.tGeneral.Controls.Add(Me.chkDateFr)
        Me.tGeneral.Controls.Add(Me.txtRefNo2)
        Me.tGeneral.Controls.Add(Me.Label5)
        Me.tGeneral.Controls.Add(Me.dtpDueDate)
        Me.tGeneral.Controls.Add(Me.Label4)
        Me.tGeneral.Controls.Add(Me.dtpInvDate)
        Me.tGeneral.Controls.Add(Me.txtInvoiceNo)
        Me.tGeneral.Controls.Add(Me.Label3)
        Me.tGeneral.Controls.Add(Me.txtDesc)
        Me.tGeneral.Controls.Add(Me.Label2)
        Me.tGeneral.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'chkDueTo
        '
        resources.ApplyResources(Me.chkDueTo, "chkDueTo")
        Me.chkDueTo.Name = "chkDueTo"
        Me.chkDueTo.UseVisualStyleBackColor = True
        '
        'dtpdueto
        '
        Me.dtpdueto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpdueto, "dtpdueto")
        Me.dtpdueto.Name = "dtpdueto"
        '
        'chkDueFr
        '
        resources.ApplyResources(Me.chkDueFr, "chkDueFr")
        Me.chkDueFr.Name = "chkDueFr"
        Me.chkDueFr.UseVisualStyleBackColor = True
        '
        'dtpduefr
        '
        Me.dtpduefr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpduefr, "dtpduefr")
        Me.dtpduefr.Name = "dtpduefr"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboAged
        '
        Me.cboAged.FormattingEnabled = True
        Me.cboAged.Items.AddRange(New Object() {resources.GetString("cboAged.Items")})
        resources.ApplyResources(Me.cboAged, "cboAged")
        Me.cboAged.Name = "cboAged"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboPayment
        '
        Me.cboPayment.FormattingEnabled = True
        Me.cboPayment.Items.AddRange(New Object() {resources.GetString("cboPayment.Items"), resources.GetString("cboPayment.Items1"), resources.GetString("cboPayment.Items2"), resources.GetString("cboPayment.Items3")})
        resources.ApplyResources(Me.cboPayment, "cboPayment")
        Me.cboPayment.Name = "cboPayment"
        '
        'leVendorCode
        '
        resources.ApplyResources(Me.leVendorCode, "leVendorCode")
        Me.leVendorCode.Name = "leVendorCode"
        Me.leVendorCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leVendorCode.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leVendorCode.Properties.NullText = resources.GetString("leVendorCode.Properties.NullText")
        Me.leVendorCode.Properties.View = Me.GridLookUpEdit1View
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'chkDateTo
        '
        resources.ApplyResources(Me.chkDateTo, "chkDateTo")
        Me.chkDateTo.Name = "chkDateTo"
        Me.chkDateTo.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.Name = "DateTimePicker1"
        '
        'chkDateFr
        '
        resources.ApplyResources(Me.chkDateFr, "chkDateFr")
        Me.chkDateFr.Name = "chkDateFr"
        Me.chkDateFr.UseVisualStyleBackColor = True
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
        'btnOpenContact
        '
        resources.ApplyResources(Me.btnOpenContact, "btnOpenContact")
        Me.btnOpenContact.Name = "btnOpenContact"
        Me.btnOpenContact.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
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
        'gcVendorBill
        '
        resources.ApplyResources(Me.gcVendorBill, "gcVendorBill")
        Me.gcVendorBill.MainView = Me.gvVendorBill
        Me.gcVendorBill.Name = "gcVendorBill"
        Me.gcVendorBill.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVendorBill})
        '
        'gvVendorBill
        '
        Me.gvVendorBill.GridControl = Me.gcVendorBill
        Me.gvVendorBill.IndicatorWidth = 50
        Me.gvVendorBill.Name = "gvVendorBill"
        Me.gvVendorBill.OptionsView.ShowAutoFilterRow = True
        Me.gvVendorBill.OptionsView.ShowFooter = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewVendorBillToolStripMenuItem, Me.tsNewAPInvoice, Me.DeleteVendorBillToolStripMenuItem, Me.tsPrint})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'NewVendorBillToolStripMenuItem
        '
        Me.NewVendorBillToolStripMenuItem.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.NewVendorBillToolStripMenuItem, "NewVendorBillToolStripMenuItem")
        Me.NewVendorBillToolStripMenuItem.Name = "NewVendorBillToolStripMenuItem"
        '
        'DeleteVendorBillToolStripMenuItem
        '
        Me.DeleteVendorBillToolStripMenuItem.Image = My.Resources.Resources.page_table_close_32
        resources.ApplyResources(Me.DeleteVendorBillToolStripMenuItem, "DeleteVendorBillToolStripMenuItem")
        Me.DeleteVendorBillToolStripMenuItem.Name = "DeleteVendorBillToolStripMenuItem"
        '
        'tsPrint
        '
        Me.tsPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintInvoiceToolStripMenuItem1, Me.EditPrintLayoutToolStripMenuItem})
        Me.tsPrint.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.tsPrint, "tsPrint")
        Me.tsPrint.Name = "tsPrint"
        '
        'PrintInvoiceToolStripMenuItem1
        '
        Me.PrintInvoiceToolStripMenuItem1.Name = "PrintInvoiceToolStripMenuItem1"
        resources.ApplyResources(Me.PrintInvoiceToolStripMenuItem1, "PrintInvoiceToolStripMenuItem1")
        '
        'EditPrintLayoutToolStripMenuItem
        '
        Me.EditPrintLayoutToolStripMenuItem.Name = "EditPrintLayoutToolStripMenuItem"
        resources.ApplyResources(Me.EditPrintLayoutToolStripMenuItem, "EditPrintLayoutToolStripMenuItem")
        '
        'tsNewAPInvoice
        '
        Me.tsNewAPInvoice.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.tsNewAPInvoice, "tsNewAPInvoice")
        Me.tsNewAPInvoice.Name = "tsNewAPInvoice"
        '
        'frmVendorBill_list
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmVendorBill_list"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        CType(Me.leVendorCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcVendorBill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVendorBill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnOpenContact As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents NewVendorBillToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkDateTo As System.Windows.Forms.CheckBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDateFr As System.Windows.Forms.CheckBox
    Friend WithEvents txtRefNo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpDueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpInvDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtInvoiceNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DeleteVendorBillToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gcVendorBill As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVendorBill As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tsPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintInvoiceToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditPrintLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents leVendorCode As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboPayment As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboAged As System.Windows.Forms.ComboBox
    Friend WithEvents chkDueTo As System.Windows.Forms.CheckBox
    Friend WithEvents dtpdueto As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDueFr As System.Windows.Forms.CheckBox
    Friend WithEvents dtpduefr As System.Windows.Forms.DateTimePicker
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsNewAPInvoice As System.Windows.Forms.ToolStripMenuItem
End Class
