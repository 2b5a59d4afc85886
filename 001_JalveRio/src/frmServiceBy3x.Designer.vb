<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServiceBy3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServiceBy3x))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.p_admin = New System.Windows.Forms.FlowLayoutPanel()
        Me.p_recommended = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblRecommended = New System.Windows.Forms.Label()
        Me.btnSetEmpty = New System.Windows.Forms.Button()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.btnAdmin = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.dgwSelectedAgent = New System.Windows.Forms.DataGridView()
        Me.btnConfirm = New System.Windows.Forms.Button()
        Me.PEOpenSettings = New DevExpress.XtraEditors.PictureEdit()
        Me.FPSettings = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.chkServiceByRecommend = New System.Windows.Forms.CheckBox()
        Me.SBtnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.p_admin.SuspendLayout()
        Me.p_recommended.SuspendLayout()
        CType(Me.dgwSelectedAgent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEOpenSettings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FPSettings.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'p_admin
        '
        resources.ApplyResources(Me.p_admin, "p_admin")
        Me.p_admin.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.p_admin.Controls.Add(Me.p_recommended)
        Me.p_admin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.p_admin.Name = "p_admin"
        '
        'p_recommended
        '
        resources.ApplyResources(Me.p_recommended, "p_recommended")
        Me.p_recommended.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_recommended.Controls.Add(Me.lblRecommended)
        Me.p_recommended.ForeColor = System.Drawing.SystemColors.ControlText
        Me.p_recommended.Name = "p_recommended"
        '
        'lblRecommended
        '
        resources.ApplyResources(Me.lblRecommended, "lblRecommended")
        Me.lblRecommended.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblRecommended.Name = "lblRecommended"
        '
        'btnSetEmpty
        '
        resources.ApplyResources(Me.btnSetEmpty, "btnSetEmpty")
        Me.btnSetEmpty.Name = "btnSetEmpty"
        Me.btnSetEmpty.UseVisualStyleBackColor = True
        '
        'lblItem
        '
        resources.ApplyResources(Me.lblItem, "lblItem")
        Me.lblItem.Name = "lblItem"
        '
        'btnAdmin
        '
        resources.ApplyResources(Me.btnAdmin, "btnAdmin")
        Me.btnAdmin.Name = "btnAdmin"
        Me.btnAdmin.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'txtSearch
        '
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.Name = "txtSearch"
        '
        'dgwSelectedAgent
        '
        Me.dgwSelectedAgent.AllowUserToAddRows = False
        Me.dgwSelectedAgent.AllowUserToDeleteRows = False
        Me.dgwSelectedAgent.AllowUserToResizeColumns = False
        Me.dgwSelectedAgent.AllowUserToResizeRows = False
        Me.dgwSelectedAgent.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwSelectedAgent.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwSelectedAgent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwSelectedAgent.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgwSelectedAgent.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.dgwSelectedAgent, "dgwSelectedAgent")
        Me.dgwSelectedAgent.MultiSelect = False
        Me.dgwSelectedAgent.Name = "dgwSelectedAgent"
        Me.dgwSelectedAgent.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwSelectedAgent.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgwSelectedAgent.RowHeadersVisible = False
        Me.dgwSelectedAgent.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgwSelectedAgent.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgwSelectedAgent.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwSelectedAgent.RowTemplate.Height = 40
        Me.dgwSelectedAgent.RowTemplate.ReadOnly = True
        '
        'btnConfirm
        '
        resources.ApplyResources(Me.btnConfirm, "btnConfirm")
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.UseVisualStyleBackColor = True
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
        Me.FPSettings.Options.AnchorType = DevExpress.Utils.Win.PopupToolWindowAnchor.Bottom
        Me.FPSettings.Options.AnimationType = DevExpress.Utils.Win.PopupToolWindowAnimation.Slide
        Me.FPSettings.Options.CloseOnOuterClick = True
        Me.FPSettings.Options.HorzIndent = 40
        Me.FPSettings.Options.VertIndent = 12
        Me.FPSettings.OwnerControl = Me
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.chkServiceByRecommend)
        Me.FlyoutPanelControl1.Controls.Add(Me.SBtnSave)
        resources.ApplyResources(Me.FlyoutPanelControl1, "FlyoutPanelControl1")
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FPSettings
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        '
        'chkServiceByRecommend
        '
        resources.ApplyResources(Me.chkServiceByRecommend, "chkServiceByRecommend")
        Me.chkServiceByRecommend.Name = "chkServiceByRecommend"
        Me.chkServiceByRecommend.UseVisualStyleBackColor = True
        '
        'SBtnSave
        '
        resources.ApplyResources(Me.SBtnSave, "SBtnSave")
        Me.SBtnSave.Name = "SBtnSave"
        '
        'frmServiceBy3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PEOpenSettings)
        Me.Controls.Add(Me.FPSettings)
        Me.Controls.Add(Me.btnConfirm)
        Me.Controls.Add(Me.dgwSelectedAgent)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnAdmin)
        Me.Controls.Add(Me.lblItem)
        Me.Controls.Add(Me.btnSetEmpty)
        Me.Controls.Add(Me.p_admin)
        Me.KeyPreview = True
        Me.Name = "frmServiceBy3x"
        Me.TopMost = True
        Me.p_admin.ResumeLayout(False)
        Me.p_recommended.ResumeLayout(False)
        Me.p_recommended.PerformLayout()
        CType(Me.dgwSelectedAgent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEOpenSettings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FPSettings.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.FlyoutPanelControl1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents p_admin As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnSetEmpty As System.Windows.Forms.Button
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents btnAdmin As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents dgwSelectedAgent As System.Windows.Forms.DataGridView
    Friend WithEvents btnConfirm As System.Windows.Forms.Button
    Friend WithEvents p_recommended As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents lblRecommended As System.Windows.Forms.Label
    Friend WithEvents PEOpenSettings As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents FPSettings As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents SBtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkServiceByRecommend As System.Windows.Forms.CheckBox
End Class
