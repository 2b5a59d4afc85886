<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNumPad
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNumPad))
        Me.gbonumpad = New System.Windows.Forms.GroupBox()
        Me.btmD50 = New System.Windows.Forms.Button()
        Me.btmD20 = New System.Windows.Forms.Button()
        Me.btmD10 = New System.Windows.Forms.Button()
        Me.btmD5 = New System.Windows.Forms.Button()
        Me.btmD1 = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnNo0 = New System.Windows.Forms.Button()
        Me.btnNoDot = New System.Windows.Forms.Button()
        Me.btnNo9 = New System.Windows.Forms.Button()
        Me.btnNo8 = New System.Windows.Forms.Button()
        Me.btnNo7 = New System.Windows.Forms.Button()
        Me.btnNo6 = New System.Windows.Forms.Button()
        Me.btnNo5 = New System.Windows.Forms.Button()
        Me.btnNo4 = New System.Windows.Forms.Button()
        Me.btnNo3 = New System.Windows.Forms.Button()
        Me.btnNo2 = New System.Windows.Forms.Button()
        Me.btnNo1 = New System.Windows.Forms.Button()
        Me.btnBS = New System.Windows.Forms.Button()
        Me.gbonumpad.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbonumpad
        '
        Me.gbonumpad.Controls.Add(Me.btmD50)
        Me.gbonumpad.Controls.Add(Me.btmD20)
        Me.gbonumpad.Controls.Add(Me.btmD10)
        Me.gbonumpad.Controls.Add(Me.btmD5)
        Me.gbonumpad.Controls.Add(Me.btmD1)
        Me.gbonumpad.Controls.Add(Me.btnClear)
        Me.gbonumpad.Controls.Add(Me.btnOK)
        Me.gbonumpad.Controls.Add(Me.btnNo0)
        Me.gbonumpad.Controls.Add(Me.btnNoDot)
        Me.gbonumpad.Controls.Add(Me.btnNo9)
        Me.gbonumpad.Controls.Add(Me.btnNo8)
        Me.gbonumpad.Controls.Add(Me.btnNo7)
        Me.gbonumpad.Controls.Add(Me.btnNo6)
        Me.gbonumpad.Controls.Add(Me.btnNo5)
        Me.gbonumpad.Controls.Add(Me.btnNo4)
        Me.gbonumpad.Controls.Add(Me.btnNo3)
        Me.gbonumpad.Controls.Add(Me.btnNo2)
        Me.gbonumpad.Controls.Add(Me.btnNo1)
        Me.gbonumpad.Controls.Add(Me.btnBS)
        resources.ApplyResources(Me.gbonumpad, "gbonumpad")
        Me.gbonumpad.Name = "gbonumpad"
        Me.gbonumpad.TabStop = False
        '
        'btmD50
        '
        Me.btmD50.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD50, "btmD50")
        Me.btmD50.Name = "btmD50"
        Me.btmD50.UseVisualStyleBackColor = False
        '
        'btmD20
        '
        Me.btmD20.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD20, "btmD20")
        Me.btmD20.Name = "btmD20"
        Me.btmD20.UseVisualStyleBackColor = False
        '
        'btmD10
        '
        Me.btmD10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD10, "btmD10")
        Me.btmD10.Name = "btmD10"
        Me.btmD10.UseVisualStyleBackColor = False
        '
        'btmD5
        '
        Me.btmD5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD5, "btmD5")
        Me.btmD5.Name = "btmD5"
        Me.btmD5.UseVisualStyleBackColor = False
        '
        'btmD1
        '
        Me.btmD1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD1, "btmD1")
        Me.btmD1.Name = "btmD1"
        Me.btmD1.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnNo0
        '
        resources.ApplyResources(Me.btnNo0, "btnNo0")
        Me.btnNo0.Name = "btnNo0"
        Me.btnNo0.UseVisualStyleBackColor = True
        '
        'btnNoDot
        '
        resources.ApplyResources(Me.btnNoDot, "btnNoDot")
        Me.btnNoDot.Name = "btnNoDot"
        Me.btnNoDot.UseVisualStyleBackColor = True
        '
        'btnNo9
        '
        resources.ApplyResources(Me.btnNo9, "btnNo9")
        Me.btnNo9.Name = "btnNo9"
        Me.btnNo9.UseVisualStyleBackColor = True
        '
        'btnNo8
        '
        resources.ApplyResources(Me.btnNo8, "btnNo8")
        Me.btnNo8.Name = "btnNo8"
        Me.btnNo8.UseVisualStyleBackColor = True
        '
        'btnNo7
        '
        resources.ApplyResources(Me.btnNo7, "btnNo7")
        Me.btnNo7.Name = "btnNo7"
        Me.btnNo7.UseVisualStyleBackColor = True
        '
        'btnNo6
        '
        resources.ApplyResources(Me.btnNo6, "btnNo6")
        Me.btnNo6.Name = "btnNo6"
        Me.btnNo6.UseVisualStyleBackColor = True
        '
        'btnNo5
        '
        resources.ApplyResources(Me.btnNo5, "btnNo5")
        Me.btnNo5.Name = "btnNo5"
        Me.btnNo5.UseVisualStyleBackColor = True
        '
        'btnNo4
        '
        resources.ApplyResources(Me.btnNo4, "btnNo4")
        Me.btnNo4.Name = "btnNo4"
        Me.btnNo4.UseVisualStyleBackColor = True
        '
        'btnNo3
        '
        resources.ApplyResources(Me.btnNo3, "btnNo3")
        Me.btnNo3.Name = "btnNo3"
        Me.btnNo3.UseVisualStyleBackColor = True
        '
        'btnNo2
        '
        resources.ApplyResources(Me.btnNo2, "btnNo2")
        Me.btnNo2.Name = "btnNo2"
        Me.btnNo2.UseVisualStyleBackColor = True
        '
        'btnNo1
        '
        resources.ApplyResources(Me.btnNo1, "btnNo1")
        Me.btnNo1.Name = "btnNo1"
        Me.btnNo1.UseVisualStyleBackColor = True
        '
        'btnBS
        '
        Me.btnBS.Image = My.Resources.Resources.clear_321
        resources.ApplyResources(Me.btnBS, "btnBS")
        Me.btnBS.Name = "btnBS"
        Me.btnBS.UseVisualStyleBackColor = True
        '
        'frmNumPad
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbonumpad)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNumPad"
        Me.TopMost = True
        Me.gbonumpad.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbonumpad As System.Windows.Forms.GroupBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnNo0 As System.Windows.Forms.Button
    Friend WithEvents btnNoDot As System.Windows.Forms.Button
    Friend WithEvents btnNo9 As System.Windows.Forms.Button
    Friend WithEvents btnNo8 As System.Windows.Forms.Button
    Friend WithEvents btnNo7 As System.Windows.Forms.Button
    Friend WithEvents btnNo6 As System.Windows.Forms.Button
    Friend WithEvents btnNo5 As System.Windows.Forms.Button
    Friend WithEvents btnNo4 As System.Windows.Forms.Button
    Friend WithEvents btnNo3 As System.Windows.Forms.Button
    Friend WithEvents btnNo2 As System.Windows.Forms.Button
    Friend WithEvents btnNo1 As System.Windows.Forms.Button
    Friend WithEvents btnBS As System.Windows.Forms.Button
    Public WithEvents btmD50 As System.Windows.Forms.Button
    Public WithEvents btmD20 As System.Windows.Forms.Button
    Public WithEvents btmD10 As System.Windows.Forms.Button
    Public WithEvents btmD5 As System.Windows.Forms.Button
    Public WithEvents btmD1 As System.Windows.Forms.Button
End Class
