<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQdisplay3x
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
        Me.lblNowServing = New System.Windows.Forms.Label()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.lblHist1 = New System.Windows.Forms.Label()
        Me.lblHist2 = New System.Windows.Forms.Label()
        Me.tmRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblNowServing
        '
        Me.lblNowServing.Location = New System.Drawing.Point(0, 0)
        Me.lblNowServing.Name = "lblNowServing"
        Me.lblNowServing.Size = New System.Drawing.Size(800, 60)
        Me.lblNowServing.Text = "Now Serving"
        Me.lblNowServing.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNowServing.ForeColor = System.Drawing.Color.White
        Me.lblNowServing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNowServing.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold)
        '
        'lblCurrent
        '
        Me.lblCurrent.Location = New System.Drawing.Point(0, 60)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(800, 300)
        Me.lblCurrent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrent.ForeColor = System.Drawing.Color.Yellow
        Me.lblCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 99.75!, System.Drawing.FontStyle.Bold)
        '
        'lblHist1
        '
        Me.lblHist1.Location = New System.Drawing.Point(0, 420)
        Me.lblHist1.Name = "lblHist1"
        Me.lblHist1.Size = New System.Drawing.Size(800, 90)
        Me.lblHist1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHist1.ForeColor = System.Drawing.Color.Silver
        Me.lblHist1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!)
        '
        'lblHist2
        '
        Me.lblHist2.Location = New System.Drawing.Point(0, 510)
        Me.lblHist2.Name = "lblHist2"
        Me.lblHist2.Size = New System.Drawing.Size(800, 90)
        Me.lblHist2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHist2.ForeColor = System.Drawing.Color.Gray
        Me.lblHist2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!)
        '
        'tmRefresh
        '
        Me.tmRefresh.Interval = 2000
        '
        'frmQdisplay3x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.lblNowServing)
        Me.Controls.Add(Me.lblHist1)
        Me.Controls.Add(Me.lblHist2)
        Me.BackColor = System.Drawing.Color.Black
        Me.KeyPreview = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Name = "frmQdisplay3x"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Queue Display"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNowServing As System.Windows.Forms.Label
    Friend WithEvents lblCurrent As System.Windows.Forms.Label
    Friend WithEvents lblHist1 As System.Windows.Forms.Label
    Friend WithEvents lblHist2 As System.Windows.Forms.Label
    Friend WithEvents tmRefresh As System.Windows.Forms.Timer
End Class
