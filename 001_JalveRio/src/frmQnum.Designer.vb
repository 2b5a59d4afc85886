<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQnum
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQnum))
        Me.flowBtns = New System.Windows.Forms.FlowLayoutPanel()
        Me.tmrCheckOnline = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblWindows = New System.Windows.Forms.Label()
        Me.lblClose = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'flowBtns
        '
        Me.flowBtns.BackColor = System.Drawing.SystemColors.ControlDark
        Me.flowBtns.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.flowBtns.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flowBtns.Location = New System.Drawing.Point(201, 19)
        Me.flowBtns.Name = "flowBtns"
        Me.flowBtns.Padding = New System.Windows.Forms.Padding(10)
        Me.flowBtns.Size = New System.Drawing.Size(600, 378)
        Me.flowBtns.TabIndex = 0
        '
        'tmrCheckOnline
        '
        Me.tmrCheckOnline.Interval = 10000
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(845, 112)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(83, 43)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lblWindows
        '
        Me.lblWindows.BackColor = System.Drawing.Color.Transparent
        Me.lblWindows.Location = New System.Drawing.Point(0, 0)
        Me.lblWindows.Name = "lblWindows"
        Me.lblWindows.Size = New System.Drawing.Size(40, 40)
        Me.lblWindows.TabIndex = 3
        '
        'lblClose
        '
        Me.lblClose.BackColor = System.Drawing.Color.Transparent
        Me.lblClose.Location = New System.Drawing.Point(0, 571)
        Me.lblClose.Name = "lblClose"
        Me.lblClose.Size = New System.Drawing.Size(40, 40)
        Me.lblClose.TabIndex = 4
        '
        'frmQnum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1008, 611)
        Me.Controls.Add(Me.lblClose)
        Me.Controls.Add(Me.lblWindows)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.flowBtns)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmQnum"
        Me.ShowIcon = False
        Me.Text = "Queue Number"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flowBtns As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tmrCheckOnline As Timer
    Friend WithEvents Button1 As Button
    Friend WithEvents lblWindows As Label
    Friend WithEvents lblClose As Label
End Class
