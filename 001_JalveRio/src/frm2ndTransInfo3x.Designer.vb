<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm2ndTransInfo3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm2ndTransInfo3x))
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.lblContact = New System.Windows.Forms.Label()
        Me.txtChange = New System.Windows.Forms.TextBox()
        Me.txtTendered = New System.Windows.Forms.TextBox()
        Me.txtExtraDisc = New System.Windows.Forms.TextBox()
        Me.txtRoundUp = New System.Windows.Forms.TextBox()
        Me.txtGrandTotal = New System.Windows.Forms.TextBox()
        Me.lblchange = New System.Windows.Forms.Label()
        Me.lblTendered = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblGrandTotal = New System.Windows.Forms.Label()
        Me.txtCust = New System.Windows.Forms.TextBox()
        Me.txtServBy = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtBeforeTax = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtTaxAmt = New System.Windows.Forms.TextBox()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.lblGST = New System.Windows.Forms.Label()
        Me.txtSrvcAmt = New System.Windows.Forms.TextBox()
        Me.txtSrvc = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTableName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtPax = New System.Windows.Forms.TextBox()
        Me.txtBankAmt = New System.Windows.Forms.TextBox()
        Me.txtBankValue = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.p_recpedit = New System.Windows.Forms.Panel()
        Me.lblmemberstatus = New System.Windows.Forms.Label()
        Me.timerClose = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_recpedit.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        Me.txtReceiptNo.ReadOnly = True
        '
        'lblContact
        '
        resources.ApplyResources(Me.lblContact, "lblContact")
        Me.lblContact.Name = "lblContact"
        '
        'txtChange
        '
        Me.txtChange.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.Name = "txtChange"
        Me.txtChange.ReadOnly = True
        '
        'txtTendered
        '
        Me.txtTendered.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.txtTendered, "txtTendered")
        Me.txtTendered.Name = "txtTendered"
        Me.txtTendered.ReadOnly = True
        '
        'txtExtraDisc
        '
        resources.ApplyResources(Me.txtExtraDisc, "txtExtraDisc")
        Me.txtExtraDisc.Name = "txtExtraDisc"
        Me.txtExtraDisc.ReadOnly = True
        '
        'txtRoundUp
        '
        resources.ApplyResources(Me.txtRoundUp, "txtRoundUp")
        Me.txtRoundUp.Name = "txtRoundUp"
        Me.txtRoundUp.ReadOnly = True
        '
        'txtGrandTotal
        '
        resources.ApplyResources(Me.txtGrandTotal, "txtGrandTotal")
        Me.txtGrandTotal.Name = "txtGrandTotal"
        Me.txtGrandTotal.ReadOnly = True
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
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblGrandTotal
        '
        resources.ApplyResources(Me.lblGrandTotal, "lblGrandTotal")
        Me.lblGrandTotal.Name = "lblGrandTotal"
        '
        'txtCust
        '
        resources.ApplyResources(Me.txtCust, "txtCust")
        Me.txtCust.Name = "txtCust"
        Me.txtCust.ReadOnly = True
        '
        'txtServBy
        '
        resources.ApplyResources(Me.txtServBy, "txtServBy")
        Me.txtServBy.Name = "txtServBy"
        Me.txtServBy.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Name = "Label3"
        '
        'txtBeforeTax
        '
        resources.ApplyResources(Me.txtBeforeTax, "txtBeforeTax")
        Me.txtBeforeTax.Name = "txtBeforeTax"
        Me.txtBeforeTax.ReadOnly = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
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
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtTableName
        '
        resources.ApplyResources(Me.txtTableName, "txtTableName")
        Me.txtTableName.Name = "txtTableName"
        Me.txtTableName.ReadOnly = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtPax
        '
        resources.ApplyResources(Me.txtPax, "txtPax")
        Me.txtPax.Name = "txtPax"
        Me.txtPax.ReadOnly = True
        '
        'txtBankAmt
        '
        resources.ApplyResources(Me.txtBankAmt, "txtBankAmt")
        Me.txtBankAmt.Name = "txtBankAmt"
        Me.txtBankAmt.ReadOnly = True
        '
        'txtBankValue
        '
        resources.ApplyResources(Me.txtBankValue, "txtBankValue")
        Me.txtBankValue.Name = "txtBankValue"
        Me.txtBankValue.ReadOnly = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'p_recpedit
        '
        resources.ApplyResources(Me.p_recpedit, "p_recpedit")
        Me.p_recpedit.Controls.Add(Me.lblmemberstatus)
        Me.p_recpedit.Name = "p_recpedit"
        '
        'lblmemberstatus
        '
        resources.ApplyResources(Me.lblmemberstatus, "lblmemberstatus")
        Me.lblmemberstatus.ForeColor = System.Drawing.Color.Red
        Me.lblmemberstatus.Name = "lblmemberstatus"
        '
        'timerClose
        '
        Me.timerClose.Interval = 1000
        '
        'frm2ndTransInfo3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.p_recpedit)
        Me.Controls.Add(Me.txtBankAmt)
        Me.Controls.Add(Me.txtBankValue)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtPax)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtTableName)
        Me.Controls.Add(Me.txtSrvcAmt)
        Me.Controls.Add(Me.txtSrvc)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtBeforeTax)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtTaxAmt)
        Me.Controls.Add(Me.txtTax)
        Me.Controls.Add(Me.lblGST)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtServBy)
        Me.Controls.Add(Me.txtCust)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtReceiptNo)
        Me.Controls.Add(Me.lblContact)
        Me.Controls.Add(Me.txtChange)
        Me.Controls.Add(Me.txtTendered)
        Me.Controls.Add(Me.txtExtraDisc)
        Me.Controls.Add(Me.txtRoundUp)
        Me.Controls.Add(Me.txtGrandTotal)
        Me.Controls.Add(Me.lblchange)
        Me.Controls.Add(Me.lblTendered)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblGrandTotal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm2ndTransInfo3x"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_recpedit.ResumeLayout(False)
        Me.p_recpedit.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents lblContact As System.Windows.Forms.Label
    Friend WithEvents txtChange As System.Windows.Forms.TextBox
    Friend WithEvents txtTendered As System.Windows.Forms.TextBox
    Friend WithEvents txtExtraDisc As System.Windows.Forms.TextBox
    Friend WithEvents txtRoundUp As System.Windows.Forms.TextBox
    Friend WithEvents txtGrandTotal As System.Windows.Forms.TextBox
    Friend WithEvents lblchange As System.Windows.Forms.Label
    Friend WithEvents lblTendered As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblGrandTotal As System.Windows.Forms.Label
    Friend WithEvents txtCust As System.Windows.Forms.TextBox
    Friend WithEvents txtServBy As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBeforeTax As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtTaxAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtTax As System.Windows.Forms.TextBox
    Friend WithEvents lblGST As System.Windows.Forms.Label
    Friend WithEvents txtSrvcAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtSrvc As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtTableName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPax As System.Windows.Forms.TextBox
    Friend WithEvents txtBankAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtBankValue As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents p_recpedit As System.Windows.Forms.Panel
    Public WithEvents lblmemberstatus As System.Windows.Forms.Label
    Friend WithEvents timerClose As System.Windows.Forms.Timer
End Class
