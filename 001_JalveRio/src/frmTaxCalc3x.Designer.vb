<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTaxCalc3x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTaxCalc3x))
        Me.txtCustomDiscount = New System.Windows.Forms.TextBox()
        Me.btmDisc50p = New System.Windows.Forms.Button()
        Me.btnNoDot = New System.Windows.Forms.Button()
        Me.btmDisc25p = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnNo0 = New System.Windows.Forms.Button()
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
        Me.btnCustomDisc = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnAllClear = New System.Windows.Forms.Button()
        Me.btnBS = New System.Windows.Forms.Button()
        Me.btnLogout = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCustomDiscount
        '
        resources.ApplyResources(Me.txtCustomDiscount, "txtCustomDiscount")
        Me.txtCustomDiscount.Name = "txtCustomDiscount"
        '
        'btmDisc50p
        '
        resources.ApplyResources(Me.btmDisc50p, "btmDisc50p")
        Me.btmDisc50p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btmDisc50p.Name = "btmDisc50p"
        Me.btmDisc50p.UseVisualStyleBackColor = False
        '
        'btnNoDot
        '
        resources.ApplyResources(Me.btnNoDot, "btnNoDot")
        Me.btnNoDot.Name = "btnNoDot"
        Me.btnNoDot.UseVisualStyleBackColor = True
        '
        'btmDisc25p
        '
        resources.ApplyResources(Me.btmDisc25p, "btmDisc25p")
        Me.btmDisc25p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btmDisc25p.Name = "btmDisc25p"
        Me.btmDisc25p.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.txtCustomDiscount)
        Me.GroupBox1.Controls.Add(Me.btnCustomDisc)
        Me.GroupBox1.Controls.Add(Me.btnClear)
        Me.GroupBox1.Controls.Add(Me.btnAllClear)
        Me.GroupBox1.Controls.Add(Me.btmDisc50p)
        Me.GroupBox1.Controls.Add(Me.btnNo0)
        Me.GroupBox1.Controls.Add(Me.btnNoDot)
        Me.GroupBox1.Controls.Add(Me.btmDisc25p)
        Me.GroupBox1.Controls.Add(Me.btnNo9)
        Me.GroupBox1.Controls.Add(Me.btnNo8)
        Me.GroupBox1.Controls.Add(Me.btnNo7)
        Me.GroupBox1.Controls.Add(Me.btmDisc20p)
        Me.GroupBox1.Controls.Add(Me.btnNo6)
        Me.GroupBox1.Controls.Add(Me.btnNo5)
        Me.GroupBox1.Controls.Add(Me.btnNo4)
        Me.GroupBox1.Controls.Add(Me.btmDisc10p)
        Me.GroupBox1.Controls.Add(Me.btnNo3)
        Me.GroupBox1.Controls.Add(Me.btnNo2)
        Me.GroupBox1.Controls.Add(Me.btnNo1)
        Me.GroupBox1.Controls.Add(Me.btmDisc5p)
        Me.GroupBox1.Controls.Add(Me.btnBS)
        Me.GroupBox1.Controls.Add(Me.btnLogout)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnNo0
        '
        resources.ApplyResources(Me.btnNo0, "btnNo0")
        Me.btnNo0.Name = "btnNo0"
        Me.btnNo0.UseVisualStyleBackColor = True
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
        resources.ApplyResources(Me.btmDisc20p, "btmDisc20p")
        Me.btmDisc20p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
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
        resources.ApplyResources(Me.btmDisc10p, "btmDisc10p")
        Me.btmDisc10p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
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
        resources.ApplyResources(Me.btmDisc5p, "btmDisc5p")
        Me.btmDisc5p.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btmDisc5p.Name = "btmDisc5p"
        Me.btmDisc5p.UseVisualStyleBackColor = False
        '
        'btnCustomDisc
        '
        resources.ApplyResources(Me.btnCustomDisc, "btnCustomDisc")
        Me.btnCustomDisc.Image = My.Resources.Resources.check_4
        Me.btnCustomDisc.Name = "btnCustomDisc"
        Me.btnCustomDisc.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Image = My.Resources.Resources.empty_32
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnAllClear
        '
        resources.ApplyResources(Me.btnAllClear, "btnAllClear")
        Me.btnAllClear.Image = My.Resources.Resources.remove_event32
        Me.btnAllClear.Name = "btnAllClear"
        Me.btnAllClear.UseVisualStyleBackColor = True
        '
        'btnBS
        '
        resources.ApplyResources(Me.btnBS, "btnBS")
        Me.btnBS.Image = My.Resources.Resources.clear_321
        Me.btnBS.Name = "btnBS"
        Me.btnBS.UseVisualStyleBackColor = True
        '
        'btnLogout
        '
        resources.ApplyResources(Me.btnLogout, "btnLogout")
        Me.btnLogout.Image = My.Resources.Resources.Stop2
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.UseVisualStyleBackColor = True
        '
        'frmTaxCalc3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmTaxCalc3x"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCustomDiscount As System.Windows.Forms.TextBox
    Friend WithEvents btnCustomDisc As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnAllClear As System.Windows.Forms.Button
    Friend WithEvents btmDisc50p As System.Windows.Forms.Button
    Friend WithEvents btnNoDot As System.Windows.Forms.Button
    Friend WithEvents btmDisc25p As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnNo0 As System.Windows.Forms.Button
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
End Class
