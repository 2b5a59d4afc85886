<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderStationDevices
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrderStationDevices))
        Me.dgwDevices = New System.Windows.Forms.DataGridView()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        CType(Me.dgwDevices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwDevices
        '
        Me.dgwDevices.AllowUserToAddRows = False
        Me.dgwDevices.AllowUserToDeleteRows = False
        Me.dgwDevices.AllowUserToResizeRows = False
        Me.dgwDevices.BackgroundColor = System.Drawing.SystemColors.ControlDark
        Me.dgwDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgwDevices.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgwDevices.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwDevices.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwDevices.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgwDevices.GridColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.dgwDevices, "dgwDevices")
        Me.dgwDevices.Name = "dgwDevices"
        Me.dgwDevices.ReadOnly = True
        Me.dgwDevices.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwDevices.RowHeadersVisible = False
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'frmOrderStationDevices
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.dgwDevices)
        Me.Name = "frmOrderStationDevices"
        Me.TopMost = True
        CType(Me.dgwDevices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgwDevices As System.Windows.Forms.DataGridView
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents btnRefresh As System.Windows.Forms.Button
End Class
