<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPOPStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOPStatus))
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.btnSetStatus = New System.Windows.Forms.Button()
        Me.grpRestaurantSetting = New System.Windows.Forms.GroupBox()
        Me.btnNotPaid = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.btnTakeAway = New System.Windows.Forms.Button()
        Me.btnLogout = New System.Windows.Forms.Button()
        Me.btnDineIn = New System.Windows.Forms.Button()
        Me.btnSetting = New System.Windows.Forms.Button()
        Me.btnDelivery = New System.Windows.Forms.Button()
        Me.grpRestaurantSetting.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Name = "cboStatus"
        '
        'btnSetStatus
        '
        resources.ApplyResources(Me.btnSetStatus, "btnSetStatus")
        Me.btnSetStatus.Name = "btnSetStatus"
        Me.btnSetStatus.UseVisualStyleBackColor = True
        '
        'grpRestaurantSetting
        '
        Me.grpRestaurantSetting.Controls.Add(Me.btnDelivery)
        Me.grpRestaurantSetting.Controls.Add(Me.btnNotPaid)
        Me.grpRestaurantSetting.Controls.Add(Me.btnNone)
        Me.grpRestaurantSetting.Controls.Add(Me.btnTakeAway)
        Me.grpRestaurantSetting.Controls.Add(Me.btnLogout)
        Me.grpRestaurantSetting.Controls.Add(Me.btnDineIn)
        resources.ApplyResources(Me.grpRestaurantSetting, "grpRestaurantSetting")
        Me.grpRestaurantSetting.Name = "grpRestaurantSetting"
        Me.grpRestaurantSetting.TabStop = False
        '
        'btnNotPaid
        '
        resources.ApplyResources(Me.btnNotPaid, "btnNotPaid")
        Me.btnNotPaid.Image = My.Resources.Resources.basket_32x32
        Me.btnNotPaid.Name = "btnNotPaid"
        Me.btnNotPaid.UseVisualStyleBackColor = True
        '
        'btnNone
        '
        resources.ApplyResources(Me.btnNone, "btnNone")
        Me.btnNone.Image = My.Resources.Resources.Document
        Me.btnNone.Name = "btnNone"
        Me.btnNone.UseVisualStyleBackColor = True
        '
        'btnTakeAway
        '
        resources.ApplyResources(Me.btnTakeAway, "btnTakeAway")
        Me.btnTakeAway.Name = "btnTakeAway"
        Me.btnTakeAway.UseVisualStyleBackColor = True
        '
        'btnLogout
        '
        resources.ApplyResources(Me.btnLogout, "btnLogout")
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.UseVisualStyleBackColor = True
        '
        'btnDineIn
        '
        resources.ApplyResources(Me.btnDineIn, "btnDineIn")
        Me.btnDineIn.Name = "btnDineIn"
        Me.btnDineIn.UseVisualStyleBackColor = True
        '
        'btnSetting
        '
        resources.ApplyResources(Me.btnSetting, "btnSetting")
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.UseVisualStyleBackColor = True
        '
        'btnDelivery
        '
        resources.ApplyResources(Me.btnDelivery, "btnDelivery")
        Me.btnDelivery.Image = My.Resources.Resources.delivery_400
        Me.btnDelivery.Name = "btnDelivery"
        Me.btnDelivery.UseVisualStyleBackColor = True
        '
        'frmPOPStatus
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnSetting)
        Me.Controls.Add(Me.grpRestaurantSetting)
        Me.Controls.Add(Me.btnSetStatus)
        Me.Controls.Add(Me.cboStatus)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOPStatus"
        Me.TopMost = True
        Me.grpRestaurantSetting.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnNone As Button
    Friend WithEvents btnTakeAway As Button
    Friend WithEvents btnLogout As Button
    Friend WithEvents btnDineIn As Button
    Friend WithEvents cboStatus As ComboBox
    Friend WithEvents btnSetStatus As Button
    Friend WithEvents grpRestaurantSetting As GroupBox
    Friend WithEvents btnSetting As Button
    Friend WithEvents btnNotPaid As Button
    Friend WithEvents btnDelivery As Button
End Class
