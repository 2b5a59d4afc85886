<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemPay3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemPay3x))
        Me.txtItemTotal = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtChange = New System.Windows.Forms.TextBox()
        Me.txtTendered = New System.Windows.Forms.TextBox()
        Me.lblchange = New System.Windows.Forms.Label()
        Me.lblTendered = New System.Windows.Forms.Label()
        Me.txttotal = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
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
        Me.txtTaxAmt = New System.Windows.Forms.TextBox()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.lblGST = New System.Windows.Forms.Label()
        Me.txtAfterTax = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSrvcAmt = New System.Windows.Forms.TextBox()
        Me.txtSrvc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSrvcNew = New System.Windows.Forms.TextBox()
        Me.btnBS = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnCash = New System.Windows.Forms.Button()
        Me.txtClearTendered = New System.Windows.Forms.Button()
        Me.rdoRemaining = New System.Windows.Forms.RadioButton()
        Me.rdoHalfPayment = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'txtItemTotal
        '
        resources.ApplyResources(Me.txtItemTotal, "txtItemTotal")
        Me.txtItemTotal.Name = "txtItemTotal"
        Me.txtItemTotal.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtChange
        '
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.Name = "txtChange"
        Me.txtChange.ReadOnly = True
        '
        'txtTendered
        '
        resources.ApplyResources(Me.txtTendered, "txtTendered")
        Me.txtTendered.Name = "txtTendered"
        '
        'lblchange
        '
        resources.ApplyResources(Me.lblchange, "lblchange")
        Me.lblchange.Name = "lblchange"
        '
        'lblTendered
        '
        resources.ApplyResources(Me.lblTendered, "lblTendered")
        Me.lblTendered.Name = "lblTendered"
        '
        'txttotal
        '
        resources.ApplyResources(Me.txttotal, "txttotal")
        Me.txttotal.Name = "txttotal"
        Me.txttotal.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'txtTaxAmt
        '
        resources.ApplyResources(Me.txtTaxAmt, "txtTaxAmt")
        Me.txtTaxAmt.Name = "txtTaxAmt"
        Me.txtTaxAmt.ReadOnly = True
        '
        'txtTax
        '
        resources.ApplyResources(Me.txtTax, "txtTax")
        Me.txtTax.Name = "txtTax"
        Me.txtTax.ReadOnly = True
        '
        'lblGST
        '
        resources.ApplyResources(Me.lblGST, "lblGST")
        Me.lblGST.Name = "lblGST"
        '
        'txtAfterTax
        '
        resources.ApplyResources(Me.txtAfterTax, "txtAfterTax")
        Me.txtAfterTax.Name = "txtAfterTax"
        Me.txtAfterTax.ReadOnly = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtSrvcAmt
        '
        resources.ApplyResources(Me.txtSrvcAmt, "txtSrvcAmt")
        Me.txtSrvcAmt.Name = "txtSrvcAmt"
        Me.txtSrvcAmt.ReadOnly = True
        '
        'txtSrvc
        '
        resources.ApplyResources(Me.txtSrvc, "txtSrvc")
        Me.txtSrvc.Name = "txtSrvc"
        Me.txtSrvc.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtSrvcNew
        '
        resources.ApplyResources(Me.txtSrvcNew, "txtSrvcNew")
        Me.txtSrvcNew.Name = "txtSrvcNew"
        Me.txtSrvcNew.ReadOnly = True
        '
        'btnBS
        '
        resources.ApplyResources(Me.btnBS, "btnBS")
        Me.btnBS.Name = "btnBS"
        Me.btnBS.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnCash
        '
        Me.btnCash.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.btnCash, "btnCash")
        Me.btnCash.Name = "btnCash"
        Me.btnCash.UseVisualStyleBackColor = False
        '
        'txtClearTendered
        '
        resources.ApplyResources(Me.txtClearTendered, "txtClearTendered")
        Me.txtClearTendered.Name = "txtClearTendered"
        Me.txtClearTendered.UseVisualStyleBackColor = True
        '
        'rdoRemaining
        '
        resources.ApplyResources(Me.rdoRemaining, "rdoRemaining")
        Me.rdoRemaining.Checked = True
        Me.rdoRemaining.Name = "rdoRemaining"
        Me.rdoRemaining.TabStop = True
        Me.rdoRemaining.UseVisualStyleBackColor = True
        '
        'rdoHalfPayment
        '
        resources.ApplyResources(Me.rdoHalfPayment, "rdoHalfPayment")
        Me.rdoHalfPayment.Name = "rdoHalfPayment"
        Me.rdoHalfPayment.TabStop = True
        Me.rdoHalfPayment.UseVisualStyleBackColor = True
        '
        'frmItemPay3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rdoHalfPayment)
        Me.Controls.Add(Me.rdoRemaining)
        Me.Controls.Add(Me.txtSrvcNew)
        Me.Controls.Add(Me.txtSrvcAmt)
        Me.Controls.Add(Me.txtSrvc)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAfterTax)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTaxAmt)
        Me.Controls.Add(Me.txtTax)
        Me.Controls.Add(Me.lblGST)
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
        Me.Controls.Add(Me.txttotal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCash)
        Me.Controls.Add(Me.txtChange)
        Me.Controls.Add(Me.txtClearTendered)
        Me.Controls.Add(Me.txtTendered)
        Me.Controls.Add(Me.lblchange)
        Me.Controls.Add(Me.lblTendered)
        Me.Controls.Add(Me.txtItemTotal)
        Me.Controls.Add(Me.Label4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmItemPay3x"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtItemTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtChange As System.Windows.Forms.TextBox
    Friend WithEvents txtClearTendered As System.Windows.Forms.Button
    Friend WithEvents txtTendered As System.Windows.Forms.TextBox
    Friend WithEvents lblchange As System.Windows.Forms.Label
    Friend WithEvents lblTendered As System.Windows.Forms.Label
    Friend WithEvents btnCash As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txttotal As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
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
    Friend WithEvents btnBS As System.Windows.Forms.Button
    Friend WithEvents txtTaxAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtTax As System.Windows.Forms.TextBox
    Friend WithEvents lblGST As System.Windows.Forms.Label
    Friend WithEvents txtAfterTax As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSrvcAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtSrvc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSrvcNew As System.Windows.Forms.TextBox
    Friend WithEvents rdoRemaining As System.Windows.Forms.RadioButton
    Friend WithEvents rdoHalfPayment As System.Windows.Forms.RadioButton

End Class
