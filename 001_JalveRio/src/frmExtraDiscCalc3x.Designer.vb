<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtraDiscCalc3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtraDiscCalc3x))
        Me.txtGrandTotal = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtExtraDisc = New System.Windows.Forms.TextBox()
        Me.btnNo0 = New System.Windows.Forms.Button()
        Me.btnNoDot = New System.Windows.Forms.Button()
        Me.btmD50 = New System.Windows.Forms.Button()
        Me.btnNo9 = New System.Windows.Forms.Button()
        Me.btnNo8 = New System.Windows.Forms.Button()
        Me.btnNo7 = New System.Windows.Forms.Button()
        Me.btmD20 = New System.Windows.Forms.Button()
        Me.btnNo6 = New System.Windows.Forms.Button()
        Me.btnNo5 = New System.Windows.Forms.Button()
        Me.btnNo4 = New System.Windows.Forms.Button()
        Me.btmD10 = New System.Windows.Forms.Button()
        Me.btnNo3 = New System.Windows.Forms.Button()
        Me.btnNo2 = New System.Windows.Forms.Button()
        Me.btnNo1 = New System.Windows.Forms.Button()
        Me.btmD5 = New System.Windows.Forms.Button()
        Me.btmD1 = New System.Windows.Forms.Button()
        Me.txtDiscValue = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAfterDiscValue = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtExtraDiscPercent = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnClearExtraDiscPercent = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnCustomDisc = New System.Windows.Forms.Button()
        Me.btnBS = New System.Windows.Forms.Button()
        Me.btnClearExtraDisc = New System.Windows.Forms.Button()
        Me.lblMaxAllowed = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtGrandTotal
        '
        resources.ApplyResources(Me.txtGrandTotal, "txtGrandTotal")
        Me.txtGrandTotal.Name = "txtGrandTotal"
        Me.txtGrandTotal.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtExtraDisc
        '
        resources.ApplyResources(Me.txtExtraDisc, "txtExtraDisc")
        Me.txtExtraDisc.Name = "txtExtraDisc"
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
        'btmD50
        '
        Me.btmD50.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD50, "btmD50")
        Me.btmD50.Name = "btmD50"
        Me.btmD50.UseVisualStyleBackColor = False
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
        'btmD20
        '
        Me.btmD20.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD20, "btmD20")
        Me.btmD20.Name = "btmD20"
        Me.btmD20.UseVisualStyleBackColor = False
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
        'btmD10
        '
        Me.btmD10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btmD10, "btmD10")
        Me.btmD10.Name = "btmD10"
        Me.btmD10.UseVisualStyleBackColor = False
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
        'txtDiscValue
        '
        resources.ApplyResources(Me.txtDiscValue, "txtDiscValue")
        Me.txtDiscValue.Name = "txtDiscValue"
        Me.txtDiscValue.ReadOnly = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtAfterDiscValue
        '
        resources.ApplyResources(Me.txtAfterDiscValue, "txtAfterDiscValue")
        Me.txtAfterDiscValue.Name = "txtAfterDiscValue"
        Me.txtAfterDiscValue.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtExtraDiscPercent
        '
        resources.ApplyResources(Me.txtExtraDiscPercent, "txtExtraDiscPercent")
        Me.txtExtraDiscPercent.Name = "txtExtraDiscPercent"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'btnClearExtraDiscPercent
        '
        resources.ApplyResources(Me.btnClearExtraDiscPercent, "btnClearExtraDiscPercent")
        Me.btnClearExtraDiscPercent.Name = "btnClearExtraDiscPercent"
        Me.btnClearExtraDiscPercent.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnCustomDisc
        '
        Me.btnCustomDisc.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnCustomDisc, "btnCustomDisc")
        Me.btnCustomDisc.Name = "btnCustomDisc"
        Me.btnCustomDisc.UseVisualStyleBackColor = True
        '
        'btnBS
        '
        resources.ApplyResources(Me.btnBS, "btnBS")
        Me.btnBS.Name = "btnBS"
        Me.btnBS.UseVisualStyleBackColor = True
        '
        'btnClearExtraDisc
        '
        resources.ApplyResources(Me.btnClearExtraDisc, "btnClearExtraDisc")
        Me.btnClearExtraDisc.Name = "btnClearExtraDisc"
        Me.btnClearExtraDisc.UseVisualStyleBackColor = True
        '
        'lblMaxAllowed
        '
        resources.ApplyResources(Me.lblMaxAllowed, "lblMaxAllowed")
        Me.lblMaxAllowed.Name = "lblMaxAllowed"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'frmExtraDiscCalc3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblMaxAllowed)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnClearExtraDiscPercent)
        Me.Controls.Add(Me.txtExtraDiscPercent)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCustomDisc)
        Me.Controls.Add(Me.txtAfterDiscValue)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDiscValue)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBS)
        Me.Controls.Add(Me.btnNo0)
        Me.Controls.Add(Me.btnNoDot)
        Me.Controls.Add(Me.btmD50)
        Me.Controls.Add(Me.btnNo9)
        Me.Controls.Add(Me.btnNo8)
        Me.Controls.Add(Me.btnNo7)
        Me.Controls.Add(Me.btmD20)
        Me.Controls.Add(Me.btnNo6)
        Me.Controls.Add(Me.btnNo5)
        Me.Controls.Add(Me.btnNo4)
        Me.Controls.Add(Me.btmD10)
        Me.Controls.Add(Me.btnNo3)
        Me.Controls.Add(Me.btnNo2)
        Me.Controls.Add(Me.btnNo1)
        Me.Controls.Add(Me.btmD5)
        Me.Controls.Add(Me.btmD1)
        Me.Controls.Add(Me.btnClearExtraDisc)
        Me.Controls.Add(Me.txtExtraDisc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtGrandTotal)
        Me.Controls.Add(Me.Label3)
        Me.Name = "frmExtraDiscCalc3x"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtGrandTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClearExtraDisc As System.Windows.Forms.Button
    Friend WithEvents txtExtraDisc As System.Windows.Forms.TextBox
    Friend WithEvents btnBS As System.Windows.Forms.Button
    Friend WithEvents btnNo0 As System.Windows.Forms.Button
    Friend WithEvents btnNoDot As System.Windows.Forms.Button
    Friend WithEvents btmD50 As System.Windows.Forms.Button
    Friend WithEvents btnNo9 As System.Windows.Forms.Button
    Friend WithEvents btnNo8 As System.Windows.Forms.Button
    Friend WithEvents btnNo7 As System.Windows.Forms.Button
    Friend WithEvents btmD20 As System.Windows.Forms.Button
    Friend WithEvents btnNo6 As System.Windows.Forms.Button
    Friend WithEvents btnNo5 As System.Windows.Forms.Button
    Friend WithEvents btnNo4 As System.Windows.Forms.Button
    Friend WithEvents btmD10 As System.Windows.Forms.Button
    Friend WithEvents btnNo3 As System.Windows.Forms.Button
    Friend WithEvents btnNo2 As System.Windows.Forms.Button
    Friend WithEvents btnNo1 As System.Windows.Forms.Button
    Friend WithEvents btmD5 As System.Windows.Forms.Button
    Friend WithEvents btmD1 As System.Windows.Forms.Button
    Friend WithEvents txtDiscValue As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAfterDiscValue As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnCustomDisc As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtExtraDiscPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnClearExtraDiscPercent As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblMaxAllowed As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
