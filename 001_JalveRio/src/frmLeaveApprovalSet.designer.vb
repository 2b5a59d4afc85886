<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeaveApprovalSet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLeaveApprovalSet))
        Me.dgwApprovalType = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtApprovalType = New System.Windows.Forms.TextBox()
        Me.btnUpdateApprovalType = New System.Windows.Forms.Button()
        Me.btnSaveApprovalType = New System.Windows.Forms.Button()
        Me.btnDeleteApprovalType = New System.Windows.Forms.Button()
        Me.dgwApprovalSet = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboAdmin = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboApplyForStaff = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnDeleteApprovelSet = New System.Windows.Forms.Button()
        Me.btnSaveApprovalSet = New System.Windows.Forms.Button()
        Me.btnUpdateApprovalSet = New System.Windows.Forms.Button()
        Me.dgwOverview = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboGroup = New System.Windows.Forms.ComboBox()
        Me.cboLevel = New System.Windows.Forms.ComboBox()
        CType(Me.dgwApprovalType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwApprovalSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwOverview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwApprovalType
        '
        Me.dgwApprovalType.AllowUserToAddRows = False
        Me.dgwApprovalType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwApprovalType, "dgwApprovalType")
        Me.dgwApprovalType.Name = "dgwApprovalType"
        Me.dgwApprovalType.ReadOnly = True
        Me.dgwApprovalType.RowHeadersVisible = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtApprovalType
        '
        resources.ApplyResources(Me.txtApprovalType, "txtApprovalType")
        Me.txtApprovalType.Name = "txtApprovalType"
        '
        'btnUpdateApprovalType
        '
        resources.ApplyResources(Me.btnUpdateApprovalType, "btnUpdateApprovalType")
        Me.btnUpdateApprovalType.Name = "btnUpdateApprovalType"
        Me.btnUpdateApprovalType.UseVisualStyleBackColor = True
        '
        'btnSaveApprovalType
        '
        resources.ApplyResources(Me.btnSaveApprovalType, "btnSaveApprovalType")
        Me.btnSaveApprovalType.Name = "btnSaveApprovalType"
        Me.btnSaveApprovalType.UseVisualStyleBackColor = True
        '
        'btnDeleteApprovalType
        '
        resources.ApplyResources(Me.btnDeleteApprovalType, "btnDeleteApprovalType")
        Me.btnDeleteApprovalType.Name = "btnDeleteApprovalType"
        Me.btnDeleteApprovalType.UseVisualStyleBackColor = True
        '
        'dgwApprovalSet
        '
        Me.dgwApprovalSet.AllowUserToAddRows = False
        Me.dgwApprovalSet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwApprovalSet, "dgwApprovalSet")
        Me.dgwApprovalSet.Name = "dgwApprovalSet"
        Me.dgwApprovalSet.ReadOnly = True
        Me.dgwApprovalSet.RowHeadersVisible = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboAdmin
        '
        Me.cboAdmin.FormattingEnabled = True
        resources.ApplyResources(Me.cboAdmin, "cboAdmin")
        Me.cboAdmin.Name = "cboAdmin"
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
        'cboApplyForStaff
        '
        Me.cboApplyForStaff.FormattingEnabled = True
        Me.cboApplyForStaff.Items.AddRange(New Object() {resources.GetString("cboApplyForStaff.Items"), resources.GetString("cboApplyForStaff.Items1")})
        resources.ApplyResources(Me.cboApplyForStaff, "cboApplyForStaff")
        Me.cboApplyForStaff.Name = "cboApplyForStaff"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnDeleteApprovelSet
        '
        resources.ApplyResources(Me.btnDeleteApprovelSet, "btnDeleteApprovelSet")
        Me.btnDeleteApprovelSet.Name = "btnDeleteApprovelSet"
        Me.btnDeleteApprovelSet.UseVisualStyleBackColor = True
        '
        'btnSaveApprovalSet
        '
        resources.ApplyResources(Me.btnSaveApprovalSet, "btnSaveApprovalSet")
        Me.btnSaveApprovalSet.Name = "btnSaveApprovalSet"
        Me.btnSaveApprovalSet.UseVisualStyleBackColor = True
        '
        'btnUpdateApprovalSet
        '
        resources.ApplyResources(Me.btnUpdateApprovalSet, "btnUpdateApprovalSet")
        Me.btnUpdateApprovalSet.Name = "btnUpdateApprovalSet"
        Me.btnUpdateApprovalSet.UseVisualStyleBackColor = True
        '
        'dgwOverview
        '
        Me.dgwOverview.AllowUserToAddRows = False
        Me.dgwOverview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwOverview, "dgwOverview")
        Me.dgwOverview.Name = "dgwOverview"
        Me.dgwOverview.ReadOnly = True
        Me.dgwOverview.RowHeadersVisible = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboGroup
        '
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.FormattingEnabled = True
        Me.cboGroup.Items.AddRange(New Object() {resources.GetString("cboGroup.Items"), resources.GetString("cboGroup.Items1"), resources.GetString("cboGroup.Items2"), resources.GetString("cboGroup.Items3"), resources.GetString("cboGroup.Items4"), resources.GetString("cboGroup.Items5"), resources.GetString("cboGroup.Items6"), resources.GetString("cboGroup.Items7"), resources.GetString("cboGroup.Items8"), resources.GetString("cboGroup.Items9"), resources.GetString("cboGroup.Items10"), resources.GetString("cboGroup.Items11"), resources.GetString("cboGroup.Items12"), resources.GetString("cboGroup.Items13"), resources.GetString("cboGroup.Items14")})
        resources.ApplyResources(Me.cboGroup, "cboGroup")
        Me.cboGroup.Name = "cboGroup"
        '
        'cboLevel
        '
        Me.cboLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLevel.FormattingEnabled = True
        Me.cboLevel.Items.AddRange(New Object() {resources.GetString("cboLevel.Items"), resources.GetString("cboLevel.Items1"), resources.GetString("cboLevel.Items2"), resources.GetString("cboLevel.Items3"), resources.GetString("cboLevel.Items4"), resources.GetString("cboLevel.Items5"), resources.GetString("cboLevel.Items6"), resources.GetString("cboLevel.Items7"), resources.GetString("cboLevel.Items8"), resources.GetString("cboLevel.Items9"), resources.GetString("cboLevel.Items10"), resources.GetString("cboLevel.Items11"), resources.GetString("cboLevel.Items12"), resources.GetString("cboLevel.Items13"), resources.GetString("cboLevel.Items14")})
        resources.ApplyResources(Me.cboLevel, "cboLevel")
        Me.cboLevel.Name = "cboLevel"
        '
        'frmLeaveApprovalSet
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboLevel)
        Me.Controls.Add(Me.cboGroup)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.dgwOverview)
        Me.Controls.Add(Me.btnDeleteApprovelSet)
        Me.Controls.Add(Me.btnSaveApprovalSet)
        Me.Controls.Add(Me.btnUpdateApprovalSet)
        Me.Controls.Add(Me.cboApplyForStaff)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboAdmin)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dgwApprovalSet)
        Me.Controls.Add(Me.btnDeleteApprovalType)
        Me.Controls.Add(Me.btnSaveApprovalType)
        Me.Controls.Add(Me.btnUpdateApprovalType)
        Me.Controls.Add(Me.txtApprovalType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgwApprovalType)
        Me.Name = "frmLeaveApprovalSet"
        CType(Me.dgwApprovalType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwApprovalSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwOverview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwApprovalType As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtApprovalType As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateApprovalType As System.Windows.Forms.Button
    Friend WithEvents btnSaveApprovalType As System.Windows.Forms.Button
    Friend WithEvents btnDeleteApprovalType As System.Windows.Forms.Button
    Friend WithEvents dgwApprovalSet As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboAdmin As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboApplyForStaff As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteApprovelSet As System.Windows.Forms.Button
    Friend WithEvents btnSaveApprovalSet As System.Windows.Forms.Button
    Friend WithEvents btnUpdateApprovalSet As System.Windows.Forms.Button
    Friend WithEvents dgwOverview As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents cboLevel As System.Windows.Forms.ComboBox
End Class
