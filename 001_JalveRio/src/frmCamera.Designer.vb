<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCamera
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
        Me.CameraControl1 = New DevExpress.XtraEditors.Camera.CameraControl()
        Me.btnCapture = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.picItem = New System.Windows.Forms.PictureBox()
        CType(Me.picItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CameraControl1
        '
        Me.CameraControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CameraControl1.Location = New System.Drawing.Point(12, 12)
        Me.CameraControl1.Name = "CameraControl1"
        Me.CameraControl1.Size = New System.Drawing.Size(500, 500)
        Me.CameraControl1.TabIndex = 0
        Me.CameraControl1.Text = "CameraControl1"
        '
        'btnCapture
        '
        Me.btnCapture.Location = New System.Drawing.Point(533, 460)
        Me.btnCapture.Name = "btnCapture"
        Me.btnCapture.Size = New System.Drawing.Size(159, 52)
        Me.btnCapture.TabIndex = 1
        Me.btnCapture.Text = "Capture"
        Me.btnCapture.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(698, 460)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(159, 52)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'picItem
        '
        Me.picItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picItem.Location = New System.Drawing.Point(533, 12)
        Me.picItem.Name = "picItem"
        Me.picItem.Size = New System.Drawing.Size(320, 320)
        Me.picItem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picItem.TabIndex = 49
        Me.picItem.TabStop = False
        '
        'frmCamera
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 523)
        Me.Controls.Add(Me.picItem)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCapture)
        Me.Controls.Add(Me.CameraControl1)
        Me.Name = "frmCamera"
        Me.ShowIcon = False
        Me.Text = "Camera"
        CType(Me.picItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CameraControl1 As DevExpress.XtraEditors.Camera.CameraControl
    Friend WithEvents btnCapture As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents picItem As System.Windows.Forms.PictureBox
End Class
