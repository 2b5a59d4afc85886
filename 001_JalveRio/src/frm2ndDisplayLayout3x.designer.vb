<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm2ndDisplayLayout3x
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
        Me.components = New System.ComponentModel.Container()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.p_floor = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnFloor = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContentPanel.SuspendLayout()
        Me.p_floor.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContentPanel
        '
        Me.ContentPanel.BackColor = System.Drawing.SystemColors.Control
        Me.ContentPanel.Controls.Add(Me.p_floor)
        Me.ContentPanel.Location = New System.Drawing.Point(0, 0)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Size = New System.Drawing.Size(1009, 626)
        Me.ContentPanel.TabIndex = 1
        '
        'p_floor
        '
        Me.p_floor.AutoScroll = True
        Me.p_floor.BackColor = System.Drawing.SystemColors.Control
        Me.p_floor.Controls.Add(Me.btnFloor)
        Me.p_floor.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.p_floor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.p_floor.Location = New System.Drawing.Point(807, 31)
        Me.p_floor.Name = "p_floor"
        Me.p_floor.Size = New System.Drawing.Size(199, 694)
        Me.p_floor.TabIndex = 120
        Me.p_floor.Visible = False
        '
        'btnFloor
        '
        Me.btnFloor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnFloor.Location = New System.Drawing.Point(3, 3)
        Me.btnFloor.Name = "btnFloor"
        Me.btnFloor.Size = New System.Drawing.Size(90, 49)
        Me.btnFloor.TabIndex = 8
        Me.btnFloor.Text = "btnFloor"
        Me.btnFloor.UseVisualStyleBackColor = True
        Me.btnFloor.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 30000
        '
        'frm2ndDisplayLayout3x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 628)
        Me.Controls.Add(Me.ContentPanel)
        Me.Name = "frm2ndDisplayLayout3x"
        Me.Text = "2nd Layout Display"
        Me.ContentPanel.ResumeLayout(False)
        Me.p_floor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents p_floor As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnFloor As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
