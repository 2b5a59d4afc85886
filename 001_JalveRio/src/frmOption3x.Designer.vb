<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOption3x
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOption3x))
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgwOptions = New System.Windows.Forms.DataGridView()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.dgwSelectedOptions = New System.Windows.Forms.DataGridView()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnDelRow = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.p_category = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnAdmin = New System.Windows.Forms.Button()
        Me.nuSplitOptionList = New System.Windows.Forms.NumericUpDown()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.FPSettings = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.SBtnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PEOpenSettings = New DevExpress.XtraEditors.PictureEdit()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.chkOptionMaximize = New System.Windows.Forms.CheckBox()
        CType(Me.dgwOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwSelectedOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_category.SuspendLayout()
        CType(Me.nuSplitOptionList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FPSettings.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        CType(Me.PEOpenSettings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.SuspendLayout()
        '
        'dgwOptions
        '
        Me.dgwOptions.AllowUserToAddRows = False
        Me.dgwOptions.AllowUserToDeleteRows = False
        Me.dgwOptions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwOptions.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.dgwOptions, "dgwOptions")
        Me.dgwOptions.Name = "dgwOptions"
        Me.dgwOptions.RowTemplate.Height = 50
        '
        'lblItemName
        '
        resources.ApplyResources(Me.lblItemName, "lblItemName")
        Me.lblItemName.Name = "lblItemName"
        '
        'dgwSelectedOptions
        '
        Me.dgwSelectedOptions.AllowUserToAddRows = False
        Me.dgwSelectedOptions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwSelectedOptions.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.dgwSelectedOptions, "dgwSelectedOptions")
        Me.dgwSelectedOptions.Name = "dgwSelectedOptions"
        Me.dgwSelectedOptions.RowTemplate.Height = 50
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Image = My.Resources.Resources.plus_2
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnDelRow
        '
        resources.ApplyResources(Me.btnDelRow, "btnDelRow")
        Me.btnDelRow.Image = My.Resources.Resources.page_table_close_32
        Me.btnDelRow.Name = "btnDelRow"
        Me.btnDelRow.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Image = My.Resources.Resources.remove_event32
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'p_category
        '
        resources.ApplyResources(Me.p_category, "p_category")
        Me.p_category.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.p_category.Controls.Add(Me.btnAdmin)
        Me.p_category.ForeColor = System.Drawing.SystemColors.ControlText
        Me.p_category.Name = "p_category"
        '
        'btnAdmin
        '
        resources.ApplyResources(Me.btnAdmin, "btnAdmin")
        Me.btnAdmin.Name = "btnAdmin"
        Me.btnAdmin.UseVisualStyleBackColor = True
        '
        'nuSplitOptionList
        '
        resources.ApplyResources(Me.nuSplitOptionList, "nuSplitOptionList")
        Me.nuSplitOptionList.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuSplitOptionList.Name = "nuSplitOptionList"
        Me.nuSplitOptionList.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'FPSettings
        '
        Me.FPSettings.Controls.Add(Me.FlyoutPanelControl1)
        resources.ApplyResources(Me.FPSettings, "FPSettings")
        Me.FPSettings.Name = "FPSettings"
        Me.FPSettings.Options.AnchorType = CType(0, DevExpress.Utils.Win.PopupToolWindowAnchor)
        Me.FPSettings.Options.AnimationType = DevExpress.Utils.Win.PopupToolWindowAnimation.Slide
        Me.FPSettings.Options.CloseOnOuterClick = True
        Me.FPSettings.Options.HorzIndent = 40
        Me.FPSettings.Options.VertIndent = 12
        Me.FPSettings.OwnerControl = Me
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.chkOptionMaximize)
        Me.FlyoutPanelControl1.Controls.Add(Me.SBtnSave)
        Me.FlyoutPanelControl1.Controls.Add(Me.nuSplitOptionList)
        Me.FlyoutPanelControl1.Controls.Add(Me.Label89)
        resources.ApplyResources(Me.FlyoutPanelControl1, "FlyoutPanelControl1")
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FPSettings
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        '
        'SBtnSave
        '
        resources.ApplyResources(Me.SBtnSave, "SBtnSave")
        Me.SBtnSave.Name = "SBtnSave"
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
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgwSelectedOptions)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgwOptions)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.p_category)
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainer4
        '
        resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnUpdate)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnDelRow)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblItemName)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnCancel)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.PEOpenSettings)
        Me.SplitContainer4.Panel2.Controls.Add(Me.FPSettings)
        '
        'chkOptionMaximize
        '
        resources.ApplyResources(Me.chkOptionMaximize, "chkOptionMaximize")
        Me.chkOptionMaximize.Name = "chkOptionMaximize"
        Me.chkOptionMaximize.UseVisualStyleBackColor = True
        '
        'frmOption3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption3x"
        Me.TopMost = True
        CType(Me.dgwOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwSelectedOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_category.ResumeLayout(False)
        CType(Me.nuSplitOptionList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FPSettings.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.FlyoutPanelControl1.PerformLayout()
        CType(Me.PEOpenSettings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgwOptions As System.Windows.Forms.DataGridView
    Friend WithEvents lblItemName As System.Windows.Forms.Label
    Friend WithEvents dgwSelectedOptions As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnDelRow As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents p_category As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnAdmin As System.Windows.Forms.Button
    Friend WithEvents nuSplitOptionList As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents FPSettings As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents PEOpenSettings As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents SBtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents chkOptionMaximize As System.Windows.Forms.CheckBox
End Class
