Namespace My

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class JalveRio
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
            Me.lblTitle = New System.Windows.Forms.Label()
            Me.lblVersion = New System.Windows.Forms.Label()
            Me.lblLoading = New System.Windows.Forms.Label()
            Me.SuspendLayout()
            '
            'lblTitle
            '
            Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold)
            Me.lblTitle.ForeColor = System.Drawing.Color.White
            Me.lblTitle.Location = New System.Drawing.Point(12, 40)
            Me.lblTitle.Name = "lblTitle"
            Me.lblTitle.Size = New System.Drawing.Size(426, 60)
            Me.lblTitle.TabIndex = 0
            Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'lblVersion
            '
            Me.lblVersion.ForeColor = System.Drawing.Color.White
            Me.lblVersion.Location = New System.Drawing.Point(12, 110)
            Me.lblVersion.Name = "lblVersion"
            Me.lblVersion.Size = New System.Drawing.Size(426, 20)
            Me.lblVersion.TabIndex = 1
            Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'lblLoading
            '
            Me.lblLoading.ForeColor = System.Drawing.Color.White
            Me.lblLoading.Location = New System.Drawing.Point(12, 190)
            Me.lblLoading.Name = "lblLoading"
            Me.lblLoading.Size = New System.Drawing.Size(426, 20)
            Me.lblLoading.TabIndex = 2
            Me.lblLoading.Text = "Loading..."
            Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'JalveRio
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackColor = System.Drawing.Color.SteelBlue
            Me.ClientSize = New System.Drawing.Size(450, 230)
            Me.Controls.Add(Me.lblTitle)
            Me.Controls.Add(Me.lblVersion)
            Me.Controls.Add(Me.lblLoading)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.Name = "JalveRio"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents lblTitle As System.Windows.Forms.Label
        Friend WithEvents lblVersion As System.Windows.Forms.Label
        Friend WithEvents lblLoading As System.Windows.Forms.Label
    End Class

End Namespace
