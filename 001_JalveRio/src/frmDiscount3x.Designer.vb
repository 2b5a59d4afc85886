<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiscount3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiscount3x))
        Me.btnC = New System.Windows.Forms.Button()
        Me.lblMaxDiscount = New System.Windows.Forms.Label()
        Me.txtCustomDiscount = New System.Windows.Forms.TextBox()
        Me.btnCustomDisc = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnAllClear = New System.Windows.Forms.Button()
        Me.btmDisc50p = New System.Windows.Forms.Button()
        Me.btnNo0 = New System.Windows.Forms.Button()
        Me.btnNoDot = New System.Windows.Forms.Button()
        Me.btmDisc25p = New System.Windows.Forms.Button()
        Me.btnNo9 = New System.Windows.Forms.Button()
        Me.btnNo8 = New System.Windows.Forms.Button()
        Me.btnNo7 = New System.Windows.Forms.Button()
        Me.btmDisc20p = New System.Windows.Forms.Button()
        Me.btnNo6 = New System.Windows.Forms.Button()
        Me.btnNo5 = New System.Windows.Forms.Button()
        Me.btnNo4 = New System.Windows.Forms.Button()
        Me.btmDisc10p = New System.Windows.Forms.Button()
        Me.btnNo3 = New System.Windows.Forms.Button()
        Me.btnNo2 = New System.Windows.Forms.Button()
        Me.btnNo1 = New System.Windows.Forms.Button()
        Me.btmDisc5p = New System.Windows.Forms.Button()
        Me.btnBS = New System.Windows.Forms.Button()
        Me.btnLogout = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnC
        '
        resources.ApplyResources(Me.btnC, "btnC")
        Me.btnC.Name = "btnC"
        Me.btnC.UseVisualStyleBackColor = True
        '
        'lblMaxDiscount
        '
        resources.ApplyResources(Me.lblMaxDiscount, "lblMaxDiscount")
        Me.lblMaxDiscount.Name = "lblMaxDiscount"
        '
        'txtCustomDiscount
        '
        resources.ApplyResources(Me.txtCustomDiscount, "txtCustomDiscount")
        Me.txtCustomDiscount.Name = "txtCustomDiscount"
        '
        'btnCustomDisc
        '
        Me.btnCustomDisc.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnCustomDisc, "btnCustomDisc")
        Me.btnCustomDisc.Name = "btnCustomDisc"
        Me.btnCustomDisc.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Image = My.Resources.Resources.empty_32
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnAllClear
        '
        Me.btnAllClear.Image = My.Resources.Resources.remove_event32
        resources.ApplyResources(Me.btnAllClear, "btnAllClear")
        Me.btnAllClear.Name = "btnAllClear"
        Me.btnAllClear.UseVisualStyleBackColor = True
        '
        'btmDisc50p
        '
        Me.btmDisc50p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmDisc50p, "btmDisc50p")
        Me.btmDisc50p.Name = "btmDisc50p"
        Me.btmDisc50p.UseVisualStyleBackColor = False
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
        'btmDisc25p
        '
        Me.btmDisc25p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmDisc25p, "btmDisc25p")
        Me.btmDisc25p.Name = "btmDisc25p"
        Me.btmDisc25p.UseVisualStyleBackColor = False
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
        'btmDisc20p
        '
        Me.btmDisc20p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmDisc20p, "btmDisc20p")
        Me.btmDisc20p.Name = "btmDisc20p"
        Me.btmDisc20p.UseVisualStyleBackColor = False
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
        'btmDisc10p
        '
        Me.btmDisc10p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmDisc10p, "btmDisc10p")
        Me.btmDisc10p.Name = "btmDisc10p"
        Me.btmDisc10p.UseVisualStyleBackColor = False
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
        'btmDisc5p
        '
        Me.btmDisc5p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmDisc5p, "btmDisc5p")
        Me.btmDisc5p.Name = "btmDisc5p"
        Me.btmDisc5p.UseVisualStyleBackColor = False
        '
        'btnBS
        '
        Me.btnBS.Image = My.Resources.Resources.clear_321
        resources.ApplyResources(Me.btnBS, "btnBS")
        Me.btnBS.Name = "btnBS"
        Me.btnBS.UseVisualStyleBackColor = True
        '
        'btnLogout
        '
        Me.btnLogout.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnLogout, "btnLogout")
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.UseVisualStyleBackColor = True
        '
        'frmDiscount3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.btnC)
        Me.Controls.Add(Me.lblMaxDiscount)
        Me.Controls.Add(Me.txtCustomDiscount)
        Me.Controls.Add(Me.btnLogout)
        Me.Controls.Add(Me.btnCustomDisc)
        Me.Controls.Add(Me.btnBS)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btmDisc5p)
        Me.Controls.Add(Me.btnAllClear)
        Me.Controls.Add(Me.btnNo1)
        Me.Controls.Add(Me.btmDisc50p)
        Me.Controls.Add(Me.btnNo2)
        Me.Controls.Add(Me.btnNo0)
        Me.Controls.Add(Me.btnNo3)
        Me.Controls.Add(Me.btnNoDot)
        Me.Controls.Add(Me.btmDisc10p)
        Me.Controls.Add(Me.btmDisc25p)
        Me.Controls.Add(Me.btnNo4)
        Me.Controls.Add(Me.btnNo9)
        Me.Controls.Add(Me.btnNo5)
        Me.Controls.Add(Me.btnNo8)
        Me.Controls.Add(Me.btnNo6)
        Me.Controls.Add(Me.btnNo7)
        Me.Controls.Add(Me.btmDisc20p)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDiscount3x"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btmDisc50p As System.Windows.Forms.Button
    Friend WithEvents btnNo0 As System.Windows.Forms.Button
    Friend WithEvents btnNoDot As System.Windows.Forms.Button
    Friend WithEvents btmDisc25p As System.Windows.Forms.Button
    Friend WithEvents btnNo9 As System.Windows.Forms.Button
    Friend WithEvents btnNo8 As System.Windows.Forms.Button
    Friend WithEvents btnNo7 As System.Windows.Forms.Button
    Friend WithEvents btmDisc20p As System.Windows.Forms.Button
    Friend WithEvents btnNo6 As System.Windows.Forms.Button
    Friend WithEvents btnNo5 As System.Windows.Forms.Button
    Friend WithEvents btnNo4 As System.Windows.Forms.Button
    Friend WithEvents btmDisc10p As System.Windows.Forms.Button
    Friend WithEvents btnNo3 As System.Windows.Forms.Button
    Friend WithEvents btnNo2 As System.Windows.Forms.Button
    Friend WithEvents btnNo1 As System.Windows.Forms.Button
    Friend WithEvents btmDisc5p As System.Windows.Forms.Button
    Friend WithEvents btnBS As System.Windows.Forms.Button
    Friend WithEvents btnLogout As System.Windows.Forms.Button
    Friend WithEvents btnCustomDisc As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnAllClear As System.Windows.Forms.Button
    Friend WithEvents txtCustomDiscount As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxDiscount As System.Windows.Forms.Label
    Friend WithEvents btnC As System.Windows.Forms.Button
End Class
