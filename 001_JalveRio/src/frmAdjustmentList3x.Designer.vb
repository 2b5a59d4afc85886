<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdjustmentList3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdjustmentList3x))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txtOnHand = New System.Windows.Forms.TextBox()
        Me.lblonhand = New System.Windows.Forms.Label()
        Me.txtTotal = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboItemName = New System.Windows.Forms.ComboBox()
        Me.txtSearchmfgcode = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpAdjto = New System.Windows.Forms.DateTimePicker()
        Me.dtpAdjFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgwItemTrans = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnPrintAdjSlip = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAdjust = New System.Windows.Forms.Button()
        Me.btnQuickReceive = New System.Windows.Forms.Button()
        Me.btnReceive = New System.Windows.Forms.Button()
        Me.cboLocation = New System.Windows.Forms.ComboBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.FPSettings = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.dtpReceiveDate = New System.Windows.Forms.DateTimePicker()
        Me.txtCost = New System.Windows.Forms.TextBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.SBtnSave = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.dgwItemTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FPSettings.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtOnHand
        '
        resources.ApplyResources(Me.txtOnHand, "txtOnHand")
        Me.txtOnHand.Name = "txtOnHand"
        Me.txtOnHand.ReadOnly = True
        '
        'lblonhand
        '
        resources.ApplyResources(Me.lblonhand, "lblonhand")
        Me.lblonhand.Name = "lblonhand"
        '
        'txtTotal
        '
        resources.ApplyResources(Me.txtTotal, "txtTotal")
        Me.txtTotal.Name = "txtTotal"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboItemName
        '
        Me.cboItemName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemName.FormattingEnabled = True
        resources.ApplyResources(Me.cboItemName, "cboItemName")
        Me.cboItemName.Name = "cboItemName"
        '
        'txtSearchmfgcode
        '
        resources.ApplyResources(Me.txtSearchmfgcode, "txtSearchmfgcode")
        Me.txtSearchmfgcode.Name = "txtSearchmfgcode"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'dtpAdjto
        '
        resources.ApplyResources(Me.dtpAdjto, "dtpAdjto")
        Me.dtpAdjto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAdjto.Name = "dtpAdjto"
        '
        'dtpAdjFrom
        '
        resources.ApplyResources(Me.dtpAdjFrom, "dtpAdjFrom")
        Me.dtpAdjFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAdjFrom.Name = "dtpAdjFrom"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dgwItemTrans
        '
        Me.dgwItemTrans.AllowUserToAddRows = False
        Me.dgwItemTrans.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwItemTrans.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwItemTrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwItemTrans.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgwItemTrans, "dgwItemTrans")
        Me.dgwItemTrans.Name = "dgwItemTrans"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwItemTrans.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgwItemTrans.RowHeadersVisible = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnReload
        '
        resources.ApplyResources(Me.btnReload, "btnReload")
        Me.btnReload.Name = "btnReload"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Image = My.Resources.Resources.save_32x32
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnPrintAdjSlip
        '
        resources.ApplyResources(Me.btnPrintAdjSlip, "btnPrintAdjSlip")
        Me.btnPrintAdjSlip.Name = "btnPrintAdjSlip"
        Me.btnPrintAdjSlip.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAdjust
        '
        resources.ApplyResources(Me.btnAdjust, "btnAdjust")
        Me.btnAdjust.Image = My.Resources.Resources.refresh
        Me.btnAdjust.Name = "btnAdjust"
        Me.btnAdjust.UseVisualStyleBackColor = True
        '
        'btnQuickReceive
        '
        resources.ApplyResources(Me.btnQuickReceive, "btnQuickReceive")
        Me.btnQuickReceive.Image = My.Resources.Resources.Add_Folder
        Me.btnQuickReceive.Name = "btnQuickReceive"
        Me.btnQuickReceive.UseVisualStyleBackColor = True
        '
        'btnReceive
        '
        resources.ApplyResources(Me.btnReceive, "btnReceive")
        Me.btnReceive.Image = My.Resources.Resources.Add_Folder
        Me.btnReceive.Name = "btnReceive"
        Me.btnReceive.UseVisualStyleBackColor = True
        '
        'cboLocation
        '
        Me.cboLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocation.FormattingEnabled = True
        resources.ApplyResources(Me.cboLocation, "cboLocation")
        Me.cboLocation.Name = "cboLocation"
        '
        'lblLocation
        '
        resources.ApplyResources(Me.lblLocation, "lblLocation")
        Me.lblLocation.Name = "lblLocation"
        '
        'FPSettings
        '
        Me.FPSettings.Controls.Add(Me.FlyoutPanelControl1)
        resources.ApplyResources(Me.FPSettings, "FPSettings")
        Me.FPSettings.Name = "FPSettings"
        Me.FPSettings.Options.AnchorType = CType(0, DevExpress.Utils.Win.PopupToolWindowAnchor)
        Me.FPSettings.Options.AnimationType = CType(0, DevExpress.Utils.Win.PopupToolWindowAnimation)
        Me.FPSettings.Options.CloseOnOuterClick = True
        Me.FPSettings.Options.HorzIndent = 40
        Me.FPSettings.Options.VertIndent = 12
        Me.FPSettings.OwnerControl = Me
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.dtpReceiveDate)
        Me.FlyoutPanelControl1.Controls.Add(Me.txtCost)
        Me.FlyoutPanelControl1.Controls.Add(Me.txtDescription)
        Me.FlyoutPanelControl1.Controls.Add(Me.SBtnSave)
        resources.ApplyResources(Me.FlyoutPanelControl1, "FlyoutPanelControl1")
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FPSettings
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        '
        'dtpReceiveDate
        '
        resources.ApplyResources(Me.dtpReceiveDate, "dtpReceiveDate")
        Me.dtpReceiveDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiveDate.Name = "dtpReceiveDate"
        '
        'txtCost
        '
        resources.ApplyResources(Me.txtCost, "txtCost")
        Me.txtCost.Name = "txtCost"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'SBtnSave
        '
        resources.ApplyResources(Me.SBtnSave, "SBtnSave")
        Me.SBtnSave.Name = "SBtnSave"
        '
        'frmAdjustmentList3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FPSettings)
        Me.Controls.Add(Me.cboLocation)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnReload)
        Me.Controls.Add(Me.txtOnHand)
        Me.Controls.Add(Me.lblonhand)
        Me.Controls.Add(Me.txtTotal)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboItemName)
        Me.Controls.Add(Me.btnPrintAdjSlip)
        Me.Controls.Add(Me.txtSearchmfgcode)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.dtpAdjto)
        Me.Controls.Add(Me.dtpAdjFrom)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgwItemTrans)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAdjust)
        Me.Controls.Add(Me.btnQuickReceive)
        Me.Controls.Add(Me.btnReceive)
        Me.Name = "frmAdjustmentList3x"
        Me.TopMost = True
        CType(Me.dgwItemTrans, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FPSettings.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.FlyoutPanelControl1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtOnHand As System.Windows.Forms.TextBox
    Friend WithEvents lblonhand As System.Windows.Forms.Label
    Friend WithEvents txtTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboItemName As System.Windows.Forms.ComboBox
    Friend WithEvents btnPrintAdjSlip As System.Windows.Forms.Button
    Friend WithEvents txtSearchmfgcode As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dtpAdjto As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpAdjFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgwItemTrans As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAdjust As System.Windows.Forms.Button
    Friend WithEvents btnQuickReceive As System.Windows.Forms.Button
    Friend WithEvents btnReceive As System.Windows.Forms.Button
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents FPSettings As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents SBtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents dtpReceiveDate As System.Windows.Forms.DateTimePicker
End Class
