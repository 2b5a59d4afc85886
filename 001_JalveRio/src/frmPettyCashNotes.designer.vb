<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPettyCashNotes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPettyCashNotes))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgwPettyCashNotes = New System.Windows.Forms.DataGridView()
        Me.lblPettyCashDesc = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        CType(Me.dgwPettyCashNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwPettyCashNotes
        '
        resources.ApplyResources(Me.dgwPettyCashNotes, "dgwPettyCashNotes")
        Me.dgwPettyCashNotes.AllowUserToAddRows = False
        Me.dgwPettyCashNotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwPettyCashNotes.Name = "dgwPettyCashNotes"
        Me.dgwPettyCashNotes.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgwPettyCashNotes.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwPettyCashNotes.RowTemplate.Height = 30
        '
        'lblPettyCashDesc
        '
        resources.ApplyResources(Me.lblPettyCashDesc, "lblPettyCashDesc")
        Me.lblPettyCashDesc.Name = "lblPettyCashDesc"
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'frmPettyCashNotes
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblPettyCashDesc)
        Me.Controls.Add(Me.dgwPettyCashNotes)
        Me.Name = "frmPettyCashNotes"
        CType(Me.dgwPettyCashNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwPettyCashNotes As System.Windows.Forms.DataGridView
    Friend WithEvents lblPettyCashDesc As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
End Class
