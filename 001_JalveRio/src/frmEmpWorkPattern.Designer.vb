<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmpWorkPattern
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmpWorkPattern))
        Me.dgwWorkPattern = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtWorkPattern = New System.Windows.Forms.TextBox()
        Me.btnUpdateWorkPattern = New System.Windows.Forms.Button()
        Me.btnSaveWorkPattern = New System.Windows.Forms.Button()
        Me.btnDeleteWorkPattern = New System.Windows.Forms.Button()
        Me.btnDeleteTime = New System.Windows.Forms.Button()
        Me.btnSaveTime = New System.Windows.Forms.Button()
        Me.btnUpdateTime = New System.Windows.Forms.Button()
        Me.dgwWorkPatternTime = New System.Windows.Forms.DataGridView()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDay = New System.Windows.Forms.ComboBox()
        Me.dtpTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkLogin = New System.Windows.Forms.CheckBox()
        Me.nuDuration = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboAttnGroup = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        CType(Me.dgwWorkPattern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwWorkPatternTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwWorkPattern
        '
        Me.dgwWorkPattern.AllowUserToAddRows = False
        Me.dgwWorkPattern.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwWorkPattern, "dgwWorkPattern")
        Me.dgwWorkPattern.Name = "dgwWorkPattern"
        Me.dgwWorkPattern.ReadOnly = True
        Me.dgwWorkPattern.RowHeadersVisible = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtWorkPattern
        '
        resources.ApplyResources(Me.txtWorkPattern, "txtWorkPattern")
        Me.txtWorkPattern.Name = "txtWorkPattern"
        '
        'btnUpdateWorkPattern
        '
        resources.ApplyResources(Me.btnUpdateWorkPattern, "btnUpdateWorkPattern")
        Me.btnUpdateWorkPattern.Name = "btnUpdateWorkPattern"
        Me.btnUpdateWorkPattern.UseVisualStyleBackColor = True
        '
        'btnSaveWorkPattern
        '
        resources.ApplyResources(Me.btnSaveWorkPattern, "btnSaveWorkPattern")
        Me.btnSaveWorkPattern.Name = "btnSaveWorkPattern"
        Me.btnSaveWorkPattern.UseVisualStyleBackColor = True
        '
        'btnDeleteWorkPattern
        '
        resources.ApplyResources(Me.btnDeleteWorkPattern, "btnDeleteWorkPattern")
        Me.btnDeleteWorkPattern.Name = "btnDeleteWorkPattern"
        Me.btnDeleteWorkPattern.UseVisualStyleBackColor = True
        '
        'btnDeleteTime
        '
        resources.ApplyResources(Me.btnDeleteTime, "btnDeleteTime")
        Me.btnDeleteTime.Name = "btnDeleteTime"
        Me.btnDeleteTime.UseVisualStyleBackColor = True
        '
        'btnSaveTime
        '
        resources.ApplyResources(Me.btnSaveTime, "btnSaveTime")
        Me.btnSaveTime.Name = "btnSaveTime"
        Me.btnSaveTime.UseVisualStyleBackColor = True
        '
        'btnUpdateTime
        '
        resources.ApplyResources(Me.btnUpdateTime, "btnUpdateTime")
        Me.btnUpdateTime.Name = "btnUpdateTime"
        Me.btnUpdateTime.UseVisualStyleBackColor = True
        '
        'dgwWorkPatternTime
        '
        Me.dgwWorkPatternTime.AllowUserToAddRows = False
        Me.dgwWorkPatternTime.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwWorkPatternTime, "dgwWorkPatternTime")
        Me.dgwWorkPatternTime.Name = "dgwWorkPatternTime"
        Me.dgwWorkPatternTime.ReadOnly = True
        Me.dgwWorkPatternTime.RowHeadersVisible = False
        '
        'cboType
        '
        Me.cboType.FormattingEnabled = True
        Me.cboType.Items.AddRange(New Object() {resources.GetString("cboType.Items"), resources.GetString("cboType.Items1"), resources.GetString("cboType.Items2"), resources.GetString("cboType.Items3"), resources.GetString("cboType.Items4"), resources.GetString("cboType.Items5"), resources.GetString("cboType.Items6")})
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.Name = "cboType"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboDay
        '
        Me.cboDay.FormattingEnabled = True
        Me.cboDay.Items.AddRange(New Object() {resources.GetString("cboDay.Items"), resources.GetString("cboDay.Items1"), resources.GetString("cboDay.Items2"), resources.GetString("cboDay.Items3"), resources.GetString("cboDay.Items4"), resources.GetString("cboDay.Items5"), resources.GetString("cboDay.Items6")})
        resources.ApplyResources(Me.cboDay, "cboDay")
        Me.cboDay.Name = "cboDay"
        '
        'dtpTimeFrom
        '
        resources.ApplyResources(Me.dtpTimeFrom, "dtpTimeFrom")
        Me.dtpTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimeFrom.Name = "dtpTimeFrom"
        Me.dtpTimeFrom.ShowUpDown = True
        Me.dtpTimeFrom.Value = New Date(2014, 5, 20, 0, 0, 0, 0)
        '
        'dtpTimeTo
        '
        resources.ApplyResources(Me.dtpTimeTo, "dtpTimeTo")
        Me.dtpTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimeTo.Name = "dtpTimeTo"
        Me.dtpTimeTo.ShowUpDown = True
        Me.dtpTimeTo.Value = New Date(2014, 5, 20, 0, 0, 0, 0)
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
        'chkLogin
        '
        resources.ApplyResources(Me.chkLogin, "chkLogin")
        Me.chkLogin.Name = "chkLogin"
        Me.chkLogin.UseVisualStyleBackColor = True
        '
        'nuDuration
        '
        Me.nuDuration.DecimalPlaces = 2
        resources.ApplyResources(Me.nuDuration, "nuDuration")
        Me.nuDuration.Name = "nuDuration"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboAttnGroup
        '
        Me.cboAttnGroup.FormattingEnabled = True
        resources.ApplyResources(Me.cboAttnGroup, "cboAttnGroup")
        Me.cboAttnGroup.Name = "cboAttnGroup"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'frmEmpWorkPattern
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboAttnGroup)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.nuDuration)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dtpTimeFrom)
        Me.Controls.Add(Me.dtpTimeTo)
        Me.Controls.Add(Me.btnDeleteTime)
        Me.Controls.Add(Me.btnSaveTime)
        Me.Controls.Add(Me.btnUpdateTime)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboDay)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dgwWorkPatternTime)
        Me.Controls.Add(Me.btnDeleteWorkPattern)
        Me.Controls.Add(Me.btnSaveWorkPattern)
        Me.Controls.Add(Me.btnUpdateWorkPattern)
        Me.Controls.Add(Me.txtWorkPattern)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgwWorkPattern)
        Me.Controls.Add(Me.chkLogin)
        Me.Name = "frmEmpWorkPattern"
        CType(Me.dgwWorkPattern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwWorkPatternTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwWorkPattern As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtWorkPattern As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateWorkPattern As System.Windows.Forms.Button
    Friend WithEvents btnSaveWorkPattern As System.Windows.Forms.Button
    Friend WithEvents btnDeleteWorkPattern As System.Windows.Forms.Button
    Friend WithEvents btnDeleteTime As System.Windows.Forms.Button
    Friend WithEvents btnSaveTime As System.Windows.Forms.Button
    Friend WithEvents btnUpdateTime As System.Windows.Forms.Button
    Friend WithEvents dgwWorkPatternTime As System.Windows.Forms.DataGridView
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboDay As System.Windows.Forms.ComboBox
    Friend WithEvents dtpTimeFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTimeTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkLogin As System.Windows.Forms.CheckBox
    Friend WithEvents nuDuration As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboAttnGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
