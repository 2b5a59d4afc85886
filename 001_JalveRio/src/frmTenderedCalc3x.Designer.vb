<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTenderedCalc3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTenderedCalc3x))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtperPax = New System.Windows.Forms.TextBox()
        Me.txtRoundUp = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblchange = New System.Windows.Forms.Label()
        Me.txtChange = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtbalance = New System.Windows.Forms.TextBox()
        Me.txtTender = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnOrder = New System.Windows.Forms.Button()
        Me.btnDisplay = New System.Windows.Forms.Button()
        Me.btnCash = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtClearTendered = New System.Windows.Forms.Button()
        Me.XwKey1 = New xwKeyBoard.xwKey()
        Me.gcPayHist = New DevExpress.XtraGrid.GridControl()
        Me.gvPayHist = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.grpPayOpt = New System.Windows.Forms.GroupBox()
        CType(Me.gcPayHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPayHist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPayOpt.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtperPax
        '
        resources.ApplyResources(Me.txtperPax, "txtperPax")
        Me.txtperPax.Name = "txtperPax"
        Me.txtperPax.ReadOnly = True
        '
        'txtRoundUp
        '
        resources.ApplyResources(Me.txtRoundUp, "txtRoundUp")
        Me.txtRoundUp.Name = "txtRoundUp"
        Me.txtRoundUp.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'lblchange
        '
        resources.ApplyResources(Me.lblchange, "lblchange")
        Me.lblchange.Name = "lblchange"
        '
        'txtChange
        '
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.Name = "txtChange"
        Me.txtChange.ReadOnly = True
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
        'txtbalance
        '
        resources.ApplyResources(Me.txtbalance, "txtbalance")
        Me.txtbalance.Name = "txtbalance"
        Me.txtbalance.ReadOnly = True
        '
        'txtTender
        '
        resources.ApplyResources(Me.txtTender, "txtTender")
        Me.txtTender.Name = "txtTender"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnOrder
        '
        Me.btnOrder.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.btnOrder, "btnOrder")
        Me.btnOrder.Name = "btnOrder"
        Me.btnOrder.UseVisualStyleBackColor = False
        '
        'btnDisplay
        '
        resources.ApplyResources(Me.btnDisplay, "btnDisplay")
        Me.btnDisplay.Name = "btnDisplay"
        Me.btnDisplay.UseVisualStyleBackColor = True
        '
        'btnCash
        '
        Me.btnCash.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.btnCash, "btnCash")
        Me.btnCash.Name = "btnCash"
        Me.btnCash.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'txtClearTendered
        '
        resources.ApplyResources(Me.txtClearTendered, "txtClearTendered")
        Me.txtClearTendered.Name = "txtClearTendered"
        Me.txtClearTendered.UseVisualStyleBackColor = True
        '
        'XwKey1
        '
        Me.XwKey1.btn_left_margin = 10
        Me.XwKey1.btn_per_row = 10
        Me.XwKey1.button_height = 40
        Me.XwKey1.button_width = 40
        Me.XwKey1.buttonFontSize = 12
        Me.XwKey1.calcBoxFontsize = 12
        Me.XwKey1.DollarSign = "$"
        resources.ApplyResources(Me.XwKey1, "XwKey1")
        Me.XwKey1.Name = "XwKey1"
        Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.numPadLeft
        Me.XwKey1.setKey = "1;2;3;4;5;6;7;8;9;0;Q;W;E;R;T;Y;U;I;O;P;A;S;D;F;G;H;J;K;L;<;Z;X;C;V;B;N;" &
    "M;.; ;>"
        Me.XwKey1.showCalcTextBox = True
        Me.XwKey1.top_margin = 50
        '
        'gcPayHist
        '
        resources.ApplyResources(Me.gcPayHist, "gcPayHist")
        Me.gcPayHist.MainView = Me.gvPayHist
        Me.gcPayHist.Name = "gcPayHist"
        Me.gcPayHist.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPayHist})
        '
        'gvPayHist
        '
        Me.gvPayHist.GridControl = Me.gcPayHist
        Me.gvPayHist.Name = "gvPayHist"
        Me.gvPayHist.OptionsBehavior.Editable = False
        Me.gvPayHist.OptionsView.ShowFooter = True
        '
        'grpPayOpt
        '
        Me.grpPayOpt.Controls.Add(Me.btnOrder)
        Me.grpPayOpt.Controls.Add(Me.Label4)
        Me.grpPayOpt.Controls.Add(Me.XwKey1)
        Me.grpPayOpt.Controls.Add(Me.txtperPax)
        Me.grpPayOpt.Controls.Add(Me.txtRoundUp)
        Me.grpPayOpt.Controls.Add(Me.Label3)
        Me.grpPayOpt.Controls.Add(Me.lblchange)
        Me.grpPayOpt.Controls.Add(Me.txtChange)
        Me.grpPayOpt.Controls.Add(Me.Label2)
        Me.grpPayOpt.Controls.Add(Me.Label1)
        Me.grpPayOpt.Controls.Add(Me.txtbalance)
        Me.grpPayOpt.Controls.Add(Me.btnDisplay)
        Me.grpPayOpt.Controls.Add(Me.btnCash)
        Me.grpPayOpt.Controls.Add(Me.btnClose)
        Me.grpPayOpt.Controls.Add(Me.txtClearTendered)
        Me.grpPayOpt.Controls.Add(Me.txtTender)
        resources.ApplyResources(Me.grpPayOpt, "grpPayOpt")
        Me.grpPayOpt.Name = "grpPayOpt"
        Me.grpPayOpt.TabStop = False
        '
        'frmTenderedCalc3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpPayOpt)
        Me.Controls.Add(Me.gcPayHist)
        Me.Controls.Add(Me.Label5)
        Me.KeyPreview = True
        Me.Name = "frmTenderedCalc3x"
        Me.TopMost = True
        CType(Me.gcPayHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPayHist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPayOpt.ResumeLayout(False)
        Me.grpPayOpt.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As Label
    Friend WithEvents txtperPax As TextBox
    Friend WithEvents txtRoundUp As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lblchange As Label
    Friend WithEvents txtChange As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtbalance As TextBox
    Friend WithEvents btnDisplay As Button
    Friend WithEvents btnCash As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents txtClearTendered As Button
    Friend WithEvents txtTender As TextBox
    Friend WithEvents Label5 As Label
    Public WithEvents btnOrder As Button
    Friend WithEvents XwKey1 As xwKeyBoard.xwKey
    Friend WithEvents gcPayHist As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPayHist As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents grpPayOpt As GroupBox
End Class
