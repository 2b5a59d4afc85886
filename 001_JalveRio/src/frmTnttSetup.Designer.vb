<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTnttSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTnttSetup))
        Me.txtSenderAddress = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtAccountNo = New System.Windows.Forms.TextBox()
        Me.nuPaperHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.nuPaperWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nuMarginLeft = New System.Windows.Forms.NumericUpDown()
        Me.nuMarginTop = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.nuPaperHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPaperWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtSenderAddress
        '
        resources.ApplyResources(Me.txtSenderAddress, "txtSenderAddress")
        Me.txtSenderAddress.Name = "txtSenderAddress"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'txtAccountNo
        '
        resources.ApplyResources(Me.txtAccountNo, "txtAccountNo")
        Me.txtAccountNo.Name = "txtAccountNo"
        '
        'nuPaperHeight
        '
        resources.ApplyResources(Me.nuPaperHeight, "nuPaperHeight")
        Me.nuPaperHeight.DecimalPlaces = 1
        Me.nuPaperHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nuPaperHeight.Name = "nuPaperHeight"
        Me.nuPaperHeight.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'nuPaperWidth
        '
        resources.ApplyResources(Me.nuPaperWidth, "nuPaperWidth")
        Me.nuPaperWidth.DecimalPlaces = 1
        Me.nuPaperWidth.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nuPaperWidth.Name = "nuPaperWidth"
        Me.nuPaperWidth.Value = New Decimal(New Integer() {85, 0, 0, 65536})
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'nuMarginLeft
        '
        resources.ApplyResources(Me.nuMarginLeft, "nuMarginLeft")
        Me.nuMarginLeft.DecimalPlaces = 1
        Me.nuMarginLeft.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nuMarginLeft.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nuMarginLeft.Name = "nuMarginLeft"
        '
        'nuMarginTop
        '
        resources.ApplyResources(Me.nuMarginTop, "nuMarginTop")
        Me.nuMarginTop.DecimalPlaces = 1
        Me.nuMarginTop.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nuMarginTop.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nuMarginTop.Name = "nuMarginTop"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'frmTnttSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.nuMarginLeft)
        Me.Controls.Add(Me.nuMarginTop)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nuPaperHeight)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.nuPaperWidth)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtAccountNo)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtSenderAddress)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmTnttSetup"
        Me.TopMost = True
        CType(Me.nuPaperHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPaperWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSenderAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtAccountNo As System.Windows.Forms.TextBox
    Friend WithEvents nuPaperHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents nuPaperWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nuMarginLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuMarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
