<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttendanceType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttendanceType))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAttnType = New System.Windows.Forms.TextBox()
        Me.btnUpdateAttnType = New System.Windows.Forms.Button()
        Me.btnSaveAttnType = New System.Windows.Forms.Button()
        Me.btnDeleteAttnType = New System.Windows.Forms.Button()
        Me.txtTypeGroup = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nuOrderNumber = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.chkAttnHide = New System.Windows.Forms.CheckBox()
        Me.gcAttnType = New DevExpress.XtraGrid.GridControl()
        Me.gvAttnType = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.chkDefault = New System.Windows.Forms.CheckBox()
        Me.PEOpenSettings = New DevExpress.XtraEditors.PictureEdit()
        Me.FPSettings = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SBtnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.nuAttnTypeDefaultTimer = New System.Windows.Forms.NumericUpDown()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDepartment = New System.Windows.Forms.ComboBox()
        CType(Me.nuOrderNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcAttnType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAttnType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEOpenSettings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FPSettings.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        CType(Me.nuAttnTypeDefaultTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtAttnType
        '
        resources.ApplyResources(Me.txtAttnType, "txtAttnType")
        Me.txtAttnType.Name = "txtAttnType"
        '
        'btnUpdateAttnType
        '
        resources.ApplyResources(Me.btnUpdateAttnType, "btnUpdateAttnType")
        Me.btnUpdateAttnType.Name = "btnUpdateAttnType"
        Me.btnUpdateAttnType.UseVisualStyleBackColor = True
        '
        'btnSaveAttnType
        '
        resources.ApplyResources(Me.btnSaveAttnType, "btnSaveAttnType")
        Me.btnSaveAttnType.Name = "btnSaveAttnType"
        Me.btnSaveAttnType.UseVisualStyleBackColor = True
        '
        'btnDeleteAttnType
        '
        resources.ApplyResources(Me.btnDeleteAttnType, "btnDeleteAttnType")
        Me.btnDeleteAttnType.Name = "btnDeleteAttnType"
        Me.btnDeleteAttnType.UseVisualStyleBackColor = True
        '
        'txtTypeGroup
        '
        resources.ApplyResources(Me.txtTypeGroup, "txtTypeGroup")
        Me.txtTypeGroup.Name = "txtTypeGroup"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'nuOrderNumber
        '
        resources.ApplyResources(Me.nuOrderNumber, "nuOrderNumber")
        Me.nuOrderNumber.Name = "nuOrderNumber"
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
        'cboColor
        '
        Me.cboColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColor.FormattingEnabled = True
        resources.ApplyResources(Me.cboColor, "cboColor")
        Me.cboColor.Name = "cboColor"
        '
        'chkAttnHide
        '
        resources.ApplyResources(Me.chkAttnHide, "chkAttnHide")
        Me.chkAttnHide.Name = "chkAttnHide"
        Me.chkAttnHide.UseVisualStyleBackColor = True
        '
        'gcAttnType
        '
        resources.ApplyResources(Me.gcAttnType, "gcAttnType")
        Me.gcAttnType.MainView = Me.gvAttnType
        Me.gcAttnType.Name = "gcAttnType"
        Me.gcAttnType.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAttnType})
        '
        'gvAttnType
        '
        Me.gvAttnType.Appearance.Row.Font = CType(resources.GetObject("gvAttnType.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvAttnType.Appearance.Row.Options.UseFont = True
        Me.gvAttnType.GridControl = Me.gcAttnType
        Me.gvAttnType.Name = "gvAttnType"
        Me.gvAttnType.OptionsBehavior.Editable = False
        Me.gvAttnType.OptionsPrint.PrintPreview = True
        Me.gvAttnType.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvAttnType.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvAttnType.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvAttnType.OptionsView.ColumnAutoWidth = False
        Me.gvAttnType.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'chkDefault
        '
        resources.ApplyResources(Me.chkDefault, "chkDefault")
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.UseVisualStyleBackColor = True
        '
        'PEOpenSettings
        '
        Me.PEOpenSettings.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PEOpenSettings, "PEOpenSettings")
        Me.PEOpenSettings.Name = "PEOpenSettings"
        Me.PEOpenSettings.Properties.Appearance.BackColor = CType(resources.GetObject("PEOpenSettings.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.PEOpenSettings.Properties.Appearance.Options.UseBackColor = True
        Me.PEOpenSettings.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PEOpenSettings.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PEOpenSettings.Properties.ShowMenu = False
        Me.PEOpenSettings.Properties.ZoomAccelerationFactor = 1.0R
        '
        'FPSettings
        '
        Me.FPSettings.Controls.Add(Me.FlyoutPanelControl1)
        resources.ApplyResources(Me.FPSettings, "FPSettings")
        Me.FPSettings.Name = "FPSettings"
        Me.FPSettings.Options.AnchorType = DevExpress.Utils.Win.PopupToolWindowAnchor.Top
        Me.FPSettings.Options.AnimationType = DevExpress.Utils.Win.PopupToolWindowAnimation.Slide
        Me.FPSettings.Options.CloseOnOuterClick = True
        Me.FPSettings.Options.HorzIndent = 40
        Me.FPSettings.Options.VertIndent = 12
        Me.FPSettings.OwnerControl = Me
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.Label5)
        Me.FlyoutPanelControl1.Controls.Add(Me.SBtnSave)
        Me.FlyoutPanelControl1.Controls.Add(Me.nuAttnTypeDefaultTimer)
        Me.FlyoutPanelControl1.Controls.Add(Me.Label89)
        resources.ApplyResources(Me.FlyoutPanelControl1, "FlyoutPanelControl1")
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FPSettings
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'SBtnSave
        '
        resources.ApplyResources(Me.SBtnSave, "SBtnSave")
        Me.SBtnSave.Name = "SBtnSave"
        '
        'nuAttnTypeDefaultTimer
        '
        resources.ApplyResources(Me.nuAttnTypeDefaultTimer, "nuAttnTypeDefaultTimer")
        Me.nuAttnTypeDefaultTimer.Name = "nuAttnTypeDefaultTimer"
        Me.nuAttnTypeDefaultTimer.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboDepartment
        '
        Me.cboDepartment.FormattingEnabled = True
        resources.ApplyResources(Me.cboDepartment, "cboDepartment")
        Me.cboDepartment.Name = "cboDepartment"
        '
        'frmAttendanceType
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboDepartment)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.PEOpenSettings)
        Me.Controls.Add(Me.FPSettings)
        Me.Controls.Add(Me.chkDefault)
        Me.Controls.Add(Me.gcAttnType)
        Me.Controls.Add(Me.chkAttnHide)
        Me.Controls.Add(Me.cboColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.nuOrderNumber)
        Me.Controls.Add(Me.txtTypeGroup)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnDeleteAttnType)
        Me.Controls.Add(Me.btnSaveAttnType)
        Me.Controls.Add(Me.btnUpdateAttnType)
        Me.Controls.Add(Me.txtAttnType)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmAttendanceType"
        CType(Me.nuOrderNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcAttnType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAttnType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEOpenSettings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FPSettings.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.FlyoutPanelControl1.PerformLayout()
        CType(Me.nuAttnTypeDefaultTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAttnType As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateAttnType As System.Windows.Forms.Button
    Friend WithEvents btnSaveAttnType As System.Windows.Forms.Button
    Friend WithEvents btnDeleteAttnType As System.Windows.Forms.Button
    Friend WithEvents txtTypeGroup As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nuOrderNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboColor As System.Windows.Forms.ComboBox
    Friend WithEvents chkAttnHide As System.Windows.Forms.CheckBox
    Friend WithEvents gcAttnType As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAttnType As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
    Friend WithEvents PEOpenSettings As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents FPSettings As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents SBtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents nuAttnTypeDefaultTimer As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboDepartment As System.Windows.Forms.ComboBox
End Class
