<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommList3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommList3x))
        Me.dgwCommList = New System.Windows.Forms.DataGridView()
        CType(Me.dgwCommList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwCommList
        '
        resources.ApplyResources(Me.dgwCommList, "dgwCommList")
        Me.dgwCommList.AllowUserToAddRows = False
        Me.dgwCommList.AllowUserToDeleteRows = False
        Me.dgwCommList.AllowUserToResizeColumns = False
        Me.dgwCommList.AllowUserToResizeRows = False
        Me.dgwCommList.BackgroundColor = System.Drawing.SystemColors.ButtonFace
        Me.dgwCommList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgwCommList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgwCommList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwCommList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwCommList.GridColor = System.Drawing.SystemColors.ButtonFace
        Me.dgwCommList.Name = "dgwCommList"
        Me.dgwCommList.ReadOnly = True
        Me.dgwCommList.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwCommList.RowHeadersVisible = False
        '
        'frmCommList3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgwCommList)
        Me.Name = "frmCommList3x"
        Me.TopMost = True
        CType(Me.dgwCommList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgwCommList As System.Windows.Forms.DataGridView
End Class
