<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommSummary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommSummary))
        Me.dgwCommSummary = New System.Windows.Forms.DataGridView()
        CType(Me.dgwCommSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwCommSummary
        '
        resources.ApplyResources(Me.dgwCommSummary, "dgwCommSummary")
        Me.dgwCommSummary.AllowUserToAddRows = False
        Me.dgwCommSummary.AllowUserToDeleteRows = False
        Me.dgwCommSummary.AllowUserToResizeColumns = False
        Me.dgwCommSummary.AllowUserToResizeRows = False
        Me.dgwCommSummary.BackgroundColor = System.Drawing.SystemColors.ButtonFace
        Me.dgwCommSummary.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgwCommSummary.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgwCommSummary.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwCommSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwCommSummary.GridColor = System.Drawing.SystemColors.ButtonFace
        Me.dgwCommSummary.Name = "dgwCommSummary"
        Me.dgwCommSummary.ReadOnly = True
        Me.dgwCommSummary.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwCommSummary.RowHeadersVisible = False
        '
        'frmCommSummary
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgwCommSummary)
        Me.Name = "frmCommSummary"
        Me.TopMost = True
        CType(Me.dgwCommSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgwCommSummary As System.Windows.Forms.DataGridView
End Class
