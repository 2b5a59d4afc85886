<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewPermission3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewPermission3x))
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnExportAllPerm = New System.Windows.Forms.Button()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.gcGroupPerm = New DevExpress.XtraGrid.GridControl()
        Me.gvGroupPerm = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkOperation = New System.Windows.Forms.CheckBox()
        Me.chkPrinting = New System.Windows.Forms.CheckBox()
        Me.chkSplitPayment = New System.Windows.Forms.CheckBox()
        Me.chkAlert = New System.Windows.Forms.CheckBox()
        Me.chkAttn = New System.Windows.Forms.CheckBox()
        Me.chkLayout = New System.Windows.Forms.CheckBox()
        Me.chkAppt = New System.Windows.Forms.CheckBox()
        Me.chkCamera = New System.Windows.Forms.CheckBox()
        Me.chkContact = New System.Windows.Forms.CheckBox()
        Me.chkPTCash = New System.Windows.Forms.CheckBox()
        Me.chkISMS = New System.Windows.Forms.CheckBox()
        Me.chkOpenDrawer = New System.Windows.Forms.CheckBox()
        Me.chkStock = New System.Windows.Forms.CheckBox()
        Me.chkReceipt = New System.Windows.Forms.CheckBox()
        Me.chkSync = New System.Windows.Forms.CheckBox()
        Me.gcPerm = New DevExpress.XtraGrid.GridControl()
        Me.gvPerm = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcUserAffect = New DevExpress.XtraGrid.GridControl()
        Me.gvUserAffect = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.gcGroupPerm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvGroupPerm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gcPerm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPerm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcUserAffect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvUserAffect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnExportAllPerm
        '
        resources.ApplyResources(Me.btnExportAllPerm, "btnExportAllPerm")
        Me.btnExportAllPerm.Name = "btnExportAllPerm"
        Me.btnExportAllPerm.UseVisualStyleBackColor = True
        '
        'gcGroupPerm
        '
        resources.ApplyResources(Me.gcGroupPerm, "gcGroupPerm")
        Me.gcGroupPerm.MainView = Me.gvGroupPerm
        Me.gcGroupPerm.Name = "gcGroupPerm"
        Me.gcGroupPerm.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGroupPerm})
        '
        'gvGroupPerm
        '
        Me.gvGroupPerm.GridControl = Me.gcGroupPerm
        Me.gvGroupPerm.Name = "gvGroupPerm"
        Me.gvGroupPerm.OptionsView.ShowGroupPanel = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkOperation)
        Me.GroupBox1.Controls.Add(Me.chkPrinting)
        Me.GroupBox1.Controls.Add(Me.chkSplitPayment)
        Me.GroupBox1.Controls.Add(Me.chkAlert)
        Me.GroupBox1.Controls.Add(Me.chkAttn)
        Me.GroupBox1.Controls.Add(Me.chkLayout)
        Me.GroupBox1.Controls.Add(Me.chkAppt)
        Me.GroupBox1.Controls.Add(Me.chkCamera)
        Me.GroupBox1.Controls.Add(Me.chkContact)
        Me.GroupBox1.Controls.Add(Me.chkPTCash)
        Me.GroupBox1.Controls.Add(Me.chkISMS)
        Me.GroupBox1.Controls.Add(Me.chkOpenDrawer)
        Me.GroupBox1.Controls.Add(Me.chkStock)
        Me.GroupBox1.Controls.Add(Me.chkReceipt)
        Me.GroupBox1.Controls.Add(Me.chkSync)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkOperation
        '
        resources.ApplyResources(Me.chkOperation, "chkOperation")
        Me.chkOperation.Name = "chkOperation"
        Me.chkOperation.UseVisualStyleBackColor = True
        '
        'chkPrinting
        '
        resources.ApplyResources(Me.chkPrinting, "chkPrinting")
        Me.chkPrinting.Name = "chkPrinting"
        Me.chkPrinting.UseVisualStyleBackColor = True
        '
        'chkSplitPayment
        '
        resources.ApplyResources(Me.chkSplitPayment, "chkSplitPayment")
        Me.chkSplitPayment.Name = "chkSplitPayment"
        Me.chkSplitPayment.UseVisualStyleBackColor = True
        '
        'chkAlert
        '
        resources.ApplyResources(Me.chkAlert, "chkAlert")
        Me.chkAlert.Name = "chkAlert"
        Me.chkAlert.UseVisualStyleBackColor = True
        '
        'chkAttn
        '
        resources.ApplyResources(Me.chkAttn, "chkAttn")
        Me.chkAttn.Name = "chkAttn"
        Me.chkAttn.UseVisualStyleBackColor = True
        '
        'chkLayout
        '
        resources.ApplyResources(Me.chkLayout, "chkLayout")
        Me.chkLayout.Name = "chkLayout"
        Me.chkLayout.UseVisualStyleBackColor = True
        '
        'chkAppt
        '
        resources.ApplyResources(Me.chkAppt, "chkAppt")
        Me.chkAppt.Name = "chkAppt"
        Me.chkAppt.UseVisualStyleBackColor = True
        '
        'chkCamera
        '
        resources.ApplyResources(Me.chkCamera, "chkCamera")
        Me.chkCamera.Name = "chkCamera"
        Me.chkCamera.UseVisualStyleBackColor = True
        '
        'chkContact
        '
        resources.ApplyResources(Me.chkContact, "chkContact")
        Me.chkContact.Name = "chkContact"
        Me.chkContact.UseVisualStyleBackColor = True
        '
        'chkPTCash
        '
        resources.ApplyResources(Me.chkPTCash, "chkPTCash")
        Me.chkPTCash.Name = "chkPTCash"
        Me.chkPTCash.UseVisualStyleBackColor = True
        '
        'chkISMS
        '
        resources.ApplyResources(Me.chkISMS, "chkISMS")
        Me.chkISMS.Name = "chkISMS"
        Me.chkISMS.UseVisualStyleBackColor = True
        '
        'chkOpenDrawer
        '
        resources.ApplyResources(Me.chkOpenDrawer, "chkOpenDrawer")
        Me.chkOpenDrawer.Name = "chkOpenDrawer"
        Me.chkOpenDrawer.UseVisualStyleBackColor = True
        '
        'chkStock
        '
        resources.ApplyResources(Me.chkStock, "chkStock")
        Me.chkStock.Name = "chkStock"
        Me.chkStock.UseVisualStyleBackColor = True
        '
        'chkReceipt
        '
        resources.ApplyResources(Me.chkReceipt, "chkReceipt")
        Me.chkReceipt.Name = "chkReceipt"
        Me.chkReceipt.UseVisualStyleBackColor = True
        '
        'chkSync
        '
        resources.ApplyResources(Me.chkSync, "chkSync")
        Me.chkSync.Name = "chkSync"
        Me.chkSync.UseVisualStyleBackColor = True
        '
        'gcPerm
        '
        resources.ApplyResources(Me.gcPerm, "gcPerm")
        Me.gcPerm.MainView = Me.gvPerm
        Me.gcPerm.Name = "gcPerm"
        Me.gcPerm.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPerm})
        '
        'gvPerm
        '
        Me.gvPerm.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvPerm.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvPerm.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvPerm.GridControl = Me.gcPerm
        Me.gvPerm.IndicatorWidth = 35
        Me.gvPerm.Name = "gvPerm"
        Me.gvPerm.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPerm.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPerm.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvPerm.OptionsSelection.MultiSelect = True
        Me.gvPerm.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvPerm.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPerm.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPerm.OptionsView.EnableAppearanceEvenRow = True
        Me.gvPerm.OptionsView.ShowAutoFilterRow = True
        Me.gvPerm.OptionsView.ShowGroupPanel = False
        '
        'gcUserAffect
        '
        resources.ApplyResources(Me.gcUserAffect, "gcUserAffect")
        Me.gcUserAffect.MainView = Me.gvUserAffect
        Me.gcUserAffect.Name = "gcUserAffect"
        Me.gcUserAffect.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUserAffect})
        '
        'gvUserAffect
        '
        Me.gvUserAffect.GridControl = Me.gcUserAffect
        Me.gvUserAffect.Name = "gvUserAffect"
        Me.gvUserAffect.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcPerm)
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.gcGroupPerm)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.gcUserAffect)
        '
        'SplitContainer4
        '
        resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnExportAllPerm)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnEdit)
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'frmViewPermission3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer4)
        Me.Name = "frmViewPermission3x"
        Me.TopMost = True
        CType(Me.gcGroupPerm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvGroupPerm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.gcPerm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPerm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcUserAffect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvUserAffect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnExportAllPerm As System.Windows.Forms.Button
    Friend WithEvents folderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents gcGroupPerm As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvGroupPerm As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOperation As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrinting As System.Windows.Forms.CheckBox
    Friend WithEvents chkSplitPayment As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlert As System.Windows.Forms.CheckBox
    Friend WithEvents chkAttn As System.Windows.Forms.CheckBox
    Friend WithEvents chkLayout As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppt As System.Windows.Forms.CheckBox
    Friend WithEvents chkCamera As System.Windows.Forms.CheckBox
    Friend WithEvents chkContact As System.Windows.Forms.CheckBox
    Friend WithEvents chkPTCash As System.Windows.Forms.CheckBox
    Friend WithEvents chkISMS As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenDrawer As System.Windows.Forms.CheckBox
    Friend WithEvents chkStock As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents chkSync As System.Windows.Forms.CheckBox
    Friend WithEvents gcPerm As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPerm As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcUserAffect As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvUserAffect As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
