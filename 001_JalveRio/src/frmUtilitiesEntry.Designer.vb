<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUtilitiesEntry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUtilitiesEntry))
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnGetImg = New System.Windows.Forms.Button()
        Me.picItem = New System.Windows.Forms.PictureBox()
        Me.txtImgPath = New System.Windows.Forms.TextBox()
        Me.gleTaxCode = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.leacccode = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnNewAccCode = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCr = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDr = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboJournalType = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.SaveAsNewJournalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.gcUtilDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvUtilDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPaymentSlipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.splitGL = New System.Windows.Forms.SplitContainer()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtUtilDesc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.splitJERef = New System.Windows.Forms.SplitContainer()
        Me.dtpPaymentDate = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnOpenPicture = New System.Windows.Forms.Button()
        Me.btnGetCamera = New System.Windows.Forms.Button()
        Me.cboPaymentStatus = New System.Windows.Forms.ComboBox()
        Me.txtPaymentRemark = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.glePaymentAccount = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView5 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnNewType = New System.Windows.Forms.Button()
        Me.gleUtilType = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnNewVendor = New System.Windows.Forms.Button()
        Me.leUtilsVendor = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnDeleteUtil = New System.Windows.Forms.Button()
        Me.txtUtilRefNo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpUtilDate = New System.Windows.Forms.DateTimePicker()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.TabPage1.SuspendLayout()
        CType(Me.picItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gleTaxCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leacccode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        CType(Me.gcUtilDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvUtilDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.splitGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitGL.Panel1.SuspendLayout()
        Me.splitGL.Panel2.SuspendLayout()
        Me.splitGL.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.splitJERef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitJERef.Panel1.SuspendLayout()
        Me.splitJERef.Panel2.SuspendLayout()
        Me.splitJERef.SuspendLayout()
        CType(Me.glePaymentAccount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gleUtilType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leUtilsVendor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnGetImg)
        Me.TabPage1.Controls.Add(Me.picItem)
        Me.TabPage1.Controls.Add(Me.txtImgPath)
        Me.TabPage1.Controls.Add(Me.gleTaxCode)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtTax)
        Me.TabPage1.Controls.Add(Me.leacccode)
        Me.TabPage1.Controls.Add(Me.btnNewAccCode)
        Me.TabPage1.Controls.Add(Me.btnInsert)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtCr)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtDr)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtDescription)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cboJournalType)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1102, 174)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Item"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnGetImg
        '
        Me.btnGetImg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGetImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnGetImg.Image = CType(resources.GetObject("btnGetImg.Image"), System.Drawing.Image)
        Me.btnGetImg.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnGetImg.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnGetImg.Location = New System.Drawing.Point(866, 11)
        Me.btnGetImg.Name = "btnGetImg"
        Me.btnGetImg.Size = New System.Drawing.Size(62, 50)
        Me.btnGetImg.TabIndex = 310
        Me.btnGetImg.Text = "Get Img"
        Me.btnGetImg.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnGetImg.UseVisualStyleBackColor = True
        '
        'picItem
        '
        Me.picItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picItem.Location = New System.Drawing.Point(934, 6)
        Me.picItem.Name = "picItem"
        Me.picItem.Size = New System.Drawing.Size(160, 160)
        Me.picItem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picItem.TabIndex = 309
        Me.picItem.TabStop = False
        '
        'txtImgPath
        '
        Me.txtImgPath.Location = New System.Drawing.Point(455, 71)
        Me.txtImgPath.Multiline = True
        Me.txtImgPath.Name = "txtImgPath"
        Me.txtImgPath.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtImgPath.Size = New System.Drawing.Size(171, 39)
        Me.txtImgPath.TabIndex = 308
        Me.txtImgPath.Visible = False
        '
        'gleTaxCode
        '
        Me.gleTaxCode.EditValue = ""
        Me.gleTaxCode.Location = New System.Drawing.Point(701, 34)
        Me.gleTaxCode.Name = "gleTaxCode"
        Me.gleTaxCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.gleTaxCode.Properties.NullText = ""
        Me.gleTaxCode.Properties.View = Me.GridView3
        Me.gleTaxCode.Size = New System.Drawing.Size(124, 20)
        Me.gleTaxCode.TabIndex = 306
        '
        'GridView3
        '
        Me.GridView3.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView3.OptionsView.ShowAutoFilterRow = True
        Me.GridView3.OptionsView.ShowGroupPanel = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(643, 37)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 13)
        Me.Label11.TabIndex = 305
        Me.Label11.Text = "Tax Code"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(643, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 304
        Me.Label7.Text = "Tax"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTax
        '
        Me.txtTax.Location = New System.Drawing.Point(701, 6)
        Me.txtTax.Name = "txtTax"
        Me.txtTax.Size = New System.Drawing.Size(124, 20)
        Me.txtTax.TabIndex = 303
        '
        'leacccode
        '
        Me.leacccode.EditValue = ""
        Me.leacccode.Location = New System.Drawing.Point(100, 8)
        Me.leacccode.Name = "leacccode"
        Me.leacccode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leacccode.Properties.NullText = ""
        Me.leacccode.Properties.View = Me.GridLookUpEdit1View
        Me.leacccode.Size = New System.Drawing.Size(217, 20)
        Me.leacccode.TabIndex = 302
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'btnNewAccCode
        '
        Me.btnNewAccCode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNewAccCode.Location = New System.Drawing.Point(321, 6)
        Me.btnNewAccCode.Name = "btnNewAccCode"
        Me.btnNewAccCode.Size = New System.Drawing.Size(47, 25)
        Me.btnNewAccCode.TabIndex = 301
        Me.btnNewAccCode.Text = "New"
        Me.btnNewAccCode.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        Me.btnInsert.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInsert.Location = New System.Drawing.Point(701, 60)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(124, 41)
        Me.btnInsert.TabIndex = 298
        Me.btnInsert.Text = "Insert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(415, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 13)
        Me.Label6.TabIndex = 297
        Me.Label6.Text = "Credit"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Visible = False
        '
        'txtCr
        '
        Me.txtCr.Location = New System.Drawing.Point(455, 36)
        Me.txtCr.Name = "txtCr"
        Me.txtCr.Size = New System.Drawing.Size(171, 20)
        Me.txtCr.TabIndex = 296
        Me.txtCr.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(419, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 295
        Me.Label2.Text = "Debit"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDr
        '
        Me.txtDr.Location = New System.Drawing.Point(455, 8)
        Me.txtDr.Name = "txtDr"
        Me.txtDr.Size = New System.Drawing.Size(171, 20)
        Me.txtDr.TabIndex = 294
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(34, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 293
        Me.Label4.Text = "Description"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(100, 37)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(268, 60)
        Me.txtDescription.TabIndex = 292
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(26, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 287
        Me.Label3.Text = "Journal Type"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Visible = False
        '
        'cboJournalType
        '
        Me.cboJournalType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJournalType.FormattingEnabled = True
        Me.cboJournalType.Items.AddRange(New Object() {"", "SJ", "CRJ", "CDJ", "GV", "CN", "DN", "LN", "RLN", "COGS", "IM", "PJ", "GenJ", "RN", "BANK", "OPENING", "VCN", "BF", "ADJ"})
        Me.cboJournalType.Location = New System.Drawing.Point(100, 103)
        Me.cboJournalType.Name = "cboJournalType"
        Me.cboJournalType.Size = New System.Drawing.Size(171, 21)
        Me.cboJournalType.TabIndex = 286
        Me.cboJournalType.Visible = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(34, 11)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(27, 13)
        Me.Label21.TabIndex = 270
        Me.Label21.Text = "Item"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1110, 200)
        Me.TabControl1.TabIndex = 139
        '
        'SaveAsNewJournalToolStripMenuItem
        '
        Me.SaveAsNewJournalToolStripMenuItem.Name = "SaveAsNewJournalToolStripMenuItem"
        Me.SaveAsNewJournalToolStripMenuItem.Size = New System.Drawing.Size(101, 20)
        Me.SaveAsNewJournalToolStripMenuItem.Text = "Save as new Bill"
        '
        'gcUtilDtl
        '
        Me.gcUtilDtl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcUtilDtl.Location = New System.Drawing.Point(0, 0)
        Me.gcUtilDtl.MainView = Me.gvUtilDtl
        Me.gcUtilDtl.Name = "gcUtilDtl"
        Me.gcUtilDtl.Size = New System.Drawing.Size(1110, 200)
        Me.gcUtilDtl.TabIndex = 2
        Me.gcUtilDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUtilDtl})
        '
        'gvUtilDtl
        '
        Me.gvUtilDtl.GridControl = Me.gcUtilDtl
        Me.gvUtilDtl.IndicatorWidth = 30
        Me.gvUtilDtl.Name = "gvUtilDtl"
        Me.gvUtilDtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvUtilDtl.OptionsView.ShowFooter = True
        Me.gvUtilDtl.OptionsView.ShowGroupPanel = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsNewJournalToolStripMenuItem, Me.SaveToolStripMenuItem, Me.PrintPaymentSlipToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1110, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'PrintPaymentSlipToolStripMenuItem
        '
        Me.PrintPaymentSlipToolStripMenuItem.Name = "PrintPaymentSlipToolStripMenuItem"
        Me.PrintPaymentSlipToolStripMenuItem.Size = New System.Drawing.Size(116, 20)
        Me.PrintPaymentSlipToolStripMenuItem.Text = "Print Payment Slip"
        Me.PrintPaymentSlipToolStripMenuItem.Visible = False
        '
        'splitGL
        '
        Me.splitGL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitGL.IsSplitterFixed = True
        Me.splitGL.Location = New System.Drawing.Point(0, 0)
        Me.splitGL.Name = "splitGL"
        Me.splitGL.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitGL.Panel1
        '
        Me.splitGL.Panel1.Controls.Add(Me.TabControl1)
        '
        'splitGL.Panel2
        '
        Me.splitGL.Panel2.Controls.Add(Me.gcUtilDtl)
        Me.splitGL.Size = New System.Drawing.Size(1110, 404)
        Me.splitGL.SplitterDistance = 200
        Me.splitGL.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(43, 68)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 131
        Me.Label9.Text = "Date"
        '
        'txtUtilDesc
        '
        Me.txtUtilDesc.Location = New System.Drawing.Point(365, 31)
        Me.txtUtilDesc.Multiline = True
        Me.txtUtilDesc.Name = "txtUtilDesc"
        Me.txtUtilDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUtilDesc.Size = New System.Drawing.Size(252, 51)
        Me.txtUtilDesc.TabIndex = 161
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(298, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 159
        Me.Label1.Text = "Description"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.splitJERef)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1110, 526)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1110, 550)
        Me.ToolStripContainer1.TabIndex = 3
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'splitJERef
        '
        Me.splitJERef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitJERef.IsSplitterFixed = True
        Me.splitJERef.Location = New System.Drawing.Point(0, 0)
        Me.splitJERef.Name = "splitJERef"
        Me.splitJERef.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitJERef.Panel1
        '
        Me.splitJERef.Panel1.Controls.Add(Me.dtpPaymentDate)
        Me.splitJERef.Panel1.Controls.Add(Me.Label15)
        Me.splitJERef.Panel1.Controls.Add(Me.btnOpenPicture)
        Me.splitJERef.Panel1.Controls.Add(Me.btnGetCamera)
        Me.splitJERef.Panel1.Controls.Add(Me.cboPaymentStatus)
        Me.splitJERef.Panel1.Controls.Add(Me.txtPaymentRemark)
        Me.splitJERef.Panel1.Controls.Add(Me.Label14)
        Me.splitJERef.Panel1.Controls.Add(Me.glePaymentAccount)
        Me.splitJERef.Panel1.Controls.Add(Me.Label13)
        Me.splitJERef.Panel1.Controls.Add(Me.Label12)
        Me.splitJERef.Panel1.Controls.Add(Me.btnNewType)
        Me.splitJERef.Panel1.Controls.Add(Me.gleUtilType)
        Me.splitJERef.Panel1.Controls.Add(Me.btnNewVendor)
        Me.splitJERef.Panel1.Controls.Add(Me.leUtilsVendor)
        Me.splitJERef.Panel1.Controls.Add(Me.Label10)
        Me.splitJERef.Panel1.Controls.Add(Me.Label8)
        Me.splitJERef.Panel1.Controls.Add(Me.txtUtilDesc)
        Me.splitJERef.Panel1.Controls.Add(Me.Label1)
        Me.splitJERef.Panel1.Controls.Add(Me.btnReset)
        Me.splitJERef.Panel1.Controls.Add(Me.btnDeleteUtil)
        Me.splitJERef.Panel1.Controls.Add(Me.txtUtilRefNo)
        Me.splitJERef.Panel1.Controls.Add(Me.Label5)
        Me.splitJERef.Panel1.Controls.Add(Me.dtpUtilDate)
        Me.splitJERef.Panel1.Controls.Add(Me.Label9)
        '
        'splitJERef.Panel2
        '
        Me.splitJERef.Panel2.Controls.Add(Me.splitGL)
        Me.splitJERef.Size = New System.Drawing.Size(1110, 526)
        Me.splitJERef.SplitterDistance = 118
        Me.splitJERef.TabIndex = 0
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPaymentDate.Location = New System.Drawing.Point(736, 57)
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        Me.dtpPaymentDate.Size = New System.Drawing.Size(127, 20)
        Me.dtpPaymentDate.TabIndex = 316
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(636, 60)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 13)
        Me.Label15.TabIndex = 315
        Me.Label15.Text = "Payment Date"
        '
        'btnOpenPicture
        '
        Me.btnOpenPicture.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOpenPicture.Location = New System.Drawing.Point(1027, 60)
        Me.btnOpenPicture.Name = "btnOpenPicture"
        Me.btnOpenPicture.Size = New System.Drawing.Size(77, 50)
        Me.btnOpenPicture.TabIndex = 310
        Me.btnOpenPicture.Text = "Open Picture"
        Me.btnOpenPicture.UseVisualStyleBackColor = True
        '
        'btnGetCamera
        '
        Me.btnGetCamera.Location = New System.Drawing.Point(947, 62)
        Me.btnGetCamera.Name = "btnGetCamera"
        Me.btnGetCamera.Size = New System.Drawing.Size(76, 47)
        Me.btnGetCamera.TabIndex = 314
        Me.btnGetCamera.Text = "Camera"
        Me.btnGetCamera.UseVisualStyleBackColor = True
        '
        'cboPaymentStatus
        '
        Me.cboPaymentStatus.FormattingEnabled = True
        Me.cboPaymentStatus.Items.AddRange(New Object() {"Paid", "Pending", "Partial"})
        Me.cboPaymentStatus.Location = New System.Drawing.Point(736, 8)
        Me.cboPaymentStatus.Name = "cboPaymentStatus"
        Me.cboPaymentStatus.Size = New System.Drawing.Size(204, 21)
        Me.cboPaymentStatus.TabIndex = 313
        '
        'txtPaymentRemark
        '
        Me.txtPaymentRemark.Location = New System.Drawing.Point(736, 81)
        Me.txtPaymentRemark.Multiline = True
        Me.txtPaymentRemark.Name = "txtPaymentRemark"
        Me.txtPaymentRemark.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPaymentRemark.Size = New System.Drawing.Size(204, 34)
        Me.txtPaymentRemark.TabIndex = 312
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(636, 84)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 13)
        Me.Label14.TabIndex = 311
        Me.Label14.Text = "Payment Remark"
        '
        'glePaymentAccount
        '
        Me.glePaymentAccount.EditValue = ""
        Me.glePaymentAccount.Location = New System.Drawing.Point(736, 33)
        Me.glePaymentAccount.Name = "glePaymentAccount"
        Me.glePaymentAccount.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.glePaymentAccount.Properties.NullText = ""
        Me.glePaymentAccount.Properties.View = Me.GridView5
        Me.glePaymentAccount.Size = New System.Drawing.Size(204, 20)
        Me.glePaymentAccount.TabIndex = 310
        '
        'GridView5
        '
        Me.GridView5.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView5.Name = "GridView5"
        Me.GridView5.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView5.OptionsView.ShowAutoFilterRow = True
        Me.GridView5.OptionsView.ShowGroupPanel = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(636, 36)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 309
        Me.Label13.Text = "Payment Account"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(636, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(81, 13)
        Me.Label12.TabIndex = 307
        Me.Label12.Text = "Payment Status"
        '
        'btnNewType
        '
        Me.btnNewType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNewType.Location = New System.Drawing.Point(570, 4)
        Me.btnNewType.Name = "btnNewType"
        Me.btnNewType.Size = New System.Drawing.Size(47, 25)
        Me.btnNewType.TabIndex = 306
        Me.btnNewType.Text = "New"
        Me.btnNewType.UseVisualStyleBackColor = True
        '
        'gleUtilType
        '
        Me.gleUtilType.EditValue = ""
        Me.gleUtilType.Location = New System.Drawing.Point(365, 7)
        Me.gleUtilType.Name = "gleUtilType"
        Me.gleUtilType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.gleUtilType.Properties.NullText = ""
        Me.gleUtilType.Properties.View = Me.GridView2
        Me.gleUtilType.Size = New System.Drawing.Size(199, 20)
        Me.gleUtilType.TabIndex = 305
        '
        'GridView2
        '
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsView.ShowAutoFilterRow = True
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'btnNewVendor
        '
        Me.btnNewVendor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNewVendor.Location = New System.Drawing.Point(236, 8)
        Me.btnNewVendor.Name = "btnNewVendor"
        Me.btnNewVendor.Size = New System.Drawing.Size(47, 25)
        Me.btnNewVendor.TabIndex = 304
        Me.btnNewVendor.Text = "New"
        Me.btnNewVendor.UseVisualStyleBackColor = True
        '
        'leUtilsVendor
        '
        Me.leUtilsVendor.EditValue = ""
        Me.leUtilsVendor.Location = New System.Drawing.Point(80, 11)
        Me.leUtilsVendor.Name = "leUtilsVendor"
        Me.leUtilsVendor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leUtilsVendor.Properties.NullText = ""
        Me.leUtilsVendor.Properties.View = Me.GridView1
        Me.leUtilsVendor.Size = New System.Drawing.Size(150, 20)
        Me.leUtilsVendor.TabIndex = 303
        '
        'GridView1
        '
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(298, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 273
        Me.Label10.Text = "Utils Type"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(6, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 13)
        Me.Label8.TabIndex = 272
        Me.Label8.Text = "Utilities Entry"
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReset.Location = New System.Drawing.Point(947, 3)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(76, 54)
        Me.btnReset.TabIndex = 139
        Me.btnReset.Text = "Reset"
        Me.btnReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnDeleteUtil
        '
        Me.btnDeleteUtil.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDeleteUtil.Image = CType(resources.GetObject("btnDeleteUtil.Image"), System.Drawing.Image)
        Me.btnDeleteUtil.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDeleteUtil.Location = New System.Drawing.Point(1028, 3)
        Me.btnDeleteUtil.Name = "btnDeleteUtil"
        Me.btnDeleteUtil.Size = New System.Drawing.Size(76, 54)
        Me.btnDeleteUtil.TabIndex = 138
        Me.btnDeleteUtil.Text = "Delete"
        Me.btnDeleteUtil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDeleteUtil.UseVisualStyleBackColor = True
        Me.btnDeleteUtil.Visible = False
        '
        'txtUtilRefNo
        '
        Me.txtUtilRefNo.Location = New System.Drawing.Point(80, 36)
        Me.txtUtilRefNo.Name = "txtUtilRefNo"
        Me.txtUtilRefNo.Size = New System.Drawing.Size(203, 20)
        Me.txtUtilRefNo.TabIndex = 136
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(32, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 135
        Me.Label5.Text = "Ref No"
        '
        'dtpUtilDate
        '
        Me.dtpUtilDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpUtilDate.Location = New System.Drawing.Point(80, 62)
        Me.dtpUtilDate.Name = "dtpUtilDate"
        Me.dtpUtilDate.Size = New System.Drawing.Size(127, 20)
        Me.dtpUtilDate.TabIndex = 132
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "Append.png")
        Me.ImageCollection1.Images.SetKeyName(1, "CancelEdit.png")
        Me.ImageCollection1.Images.SetKeyName(2, "Edit.png")
        Me.ImageCollection1.Images.SetKeyName(3, "EndEdit.png")
        Me.ImageCollection1.Images.SetKeyName(4, "First.png")
        Me.ImageCollection1.Images.SetKeyName(5, "Last.png")
        Me.ImageCollection1.Images.SetKeyName(6, "Next.png")
        Me.ImageCollection1.Images.SetKeyName(7, "NextPage.png")
        Me.ImageCollection1.Images.SetKeyName(8, "Prev.png")
        Me.ImageCollection1.Images.SetKeyName(9, "PrevPage.png")
        Me.ImageCollection1.Images.SetKeyName(10, "Remove.png")
        '
        'frmUtilitiesEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1110, 550)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUtilitiesEntry"
        Me.Text = "Utilities Entry"
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.picItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gleTaxCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leacccode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        CType(Me.gcUtilDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvUtilDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.splitGL.Panel1.ResumeLayout(False)
        Me.splitGL.Panel2.ResumeLayout(False)
        CType(Me.splitGL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitGL.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.splitJERef.Panel1.ResumeLayout(False)
        Me.splitJERef.Panel1.PerformLayout()
        Me.splitJERef.Panel2.ResumeLayout(False)
        CType(Me.splitJERef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitJERef.ResumeLayout(False)
        CType(Me.glePaymentAccount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gleUtilType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leUtilsVendor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCr As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDr As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboJournalType As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents SaveAsNewJournalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gcUtilDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvUtilDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitGL As System.Windows.Forms.SplitContainer
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtUtilDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents splitJERef As System.Windows.Forms.SplitContainer
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnDeleteUtil As System.Windows.Forms.Button
    Friend WithEvents txtUtilRefNo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpUtilDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnNewAccCode As System.Windows.Forms.Button
    Friend WithEvents leUtilsVendor As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnNewVendor As System.Windows.Forms.Button
    Friend WithEvents btnNewType As System.Windows.Forms.Button
    Friend WithEvents gleUtilType As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTax As System.Windows.Forms.TextBox
    Friend WithEvents gleTaxCode As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView3 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PrintPaymentSlipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtPaymentRemark As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents glePaymentAccount As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView5 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboPaymentStatus As System.Windows.Forms.ComboBox
    Friend WithEvents btnGetCamera As System.Windows.Forms.Button
    Friend WithEvents btnOpenPicture As System.Windows.Forms.Button
    Friend WithEvents picItem As System.Windows.Forms.PictureBox
    Friend WithEvents txtImgPath As System.Windows.Forms.TextBox
    Friend WithEvents btnGetImg As System.Windows.Forms.Button
    Friend WithEvents leacccode As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents dtpPaymentDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
