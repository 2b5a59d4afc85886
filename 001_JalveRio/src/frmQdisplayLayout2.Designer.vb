<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQdisplayLayout2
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dgvCounter = New System.Windows.Forms.DataGridView()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tmRefresh = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvCounter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvCounter
        '
        Me.dgvCounter.Location = New System.Drawing.Point(0, 60)
        Me.dgvCounter.Name = "dgvCounter"
        Me.dgvCounter.Size = New System.Drawing.Size(800, 540)
        Me.dgvCounter.TabIndex = 0
        Me.dgvCounter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCounter.AllowUserToAddRows = False
        Me.dgvCounter.AllowUserToDeleteRows = False
        Me.dgvCounter.ReadOnly = True
        Me.dgvCounter.RowHeadersVisible = False
        Me.dgvCounter.ColumnHeadersVisible = False
        Me.dgvCounter.BackgroundColor = System.Drawing.Color.Black
        Me.dgvCounter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvCounter.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCounter.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(800, 60)
        Me.lblTitle.Text = "Now Serving"
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold)
        '
        'tmRefresh
        '
        Me.tmRefresh.Interval = 2000
        '
        'frmQdisplayLayout2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.dgvCounter)
        Me.Controls.Add(Me.lblTitle)
        Me.BackColor = System.Drawing.Color.Black
        Me.KeyPreview = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Name = "frmQdisplayLayout2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Queue Display"
        CType(Me.dgvCounter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvCounter As System.Windows.Forms.DataGridView
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents tmRefresh As System.Windows.Forms.Timer
End Class
