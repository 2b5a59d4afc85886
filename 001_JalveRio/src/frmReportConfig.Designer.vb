<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportConfig))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.dgwReport = New System.Windows.Forms.DataGridView()
        Me.dgwReportColumns = New System.Windows.Forms.DataGridView()
        Me.dgwSettingPreview = New System.Windows.Forms.DataGridView()
        CType(Me.dgwReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwReportColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwSettingPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'dgwReport
        '
        resources.ApplyResources(Me.dgwReport, "dgwReport")
        Me.dgwReport.AllowUserToAddRows = False
        Me.dgwReport.AllowUserToDeleteRows = False
        Me.dgwReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwReport.Name = "dgwReport"
        Me.dgwReport.ReadOnly = True
        Me.dgwReport.RowHeadersVisible = False
        '
        'dgwReportColumns
        '
        resources.ApplyResources(Me.dgwReportColumns, "dgwReportColumns")
        Me.dgwReportColumns.AllowUserToAddRows = False
        Me.dgwReportColumns.AllowUserToDeleteRows = False
        Me.dgwReportColumns.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwReportColumns.Name = "dgwReportColumns"
        Me.dgwReportColumns.RowHeadersVisible = False
        '
        'dgwSettingPreview
        '
        resources.ApplyResources(Me.dgwSettingPreview, "dgwSettingPreview")
        Me.dgwSettingPreview.AllowUserToAddRows = False
        Me.dgwSettingPreview.AllowUserToDeleteRows = False
        Me.dgwSettingPreview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwSettingPreview.Name = "dgwSettingPreview"
        Me.dgwSettingPreview.RowHeadersVisible = False
        '
        'frmReportConfig
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgwSettingPreview)
        Me.Controls.Add(Me.dgwReportColumns)
        Me.Controls.Add(Me.dgwReport)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "frmReportConfig"
        Me.TopMost = True
        CType(Me.dgwReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwReportColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwSettingPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents dgwReport As System.Windows.Forms.DataGridView
    Friend WithEvents dgwReportColumns As System.Windows.Forms.DataGridView
    Friend WithEvents dgwSettingPreview As System.Windows.Forms.DataGridView
End Class
