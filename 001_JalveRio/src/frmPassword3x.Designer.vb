<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPassword3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPassword3x))
        Me.txtPrompt = New System.Windows.Forms.TextBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.txtusername = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRFIDAuth = New System.Windows.Forms.Button()
        Me.picFP = New System.Windows.Forms.PictureBox()
        Me.XwKey1 = New xwKeyBoard.xwKey()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.TimerOff = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picFP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtPrompt
        '
        resources.ApplyResources(Me.txtPrompt, "txtPrompt")
        Me.txtPrompt.Name = "txtPrompt"
        Me.txtPrompt.ReadOnly = True
        '
        'txtStatus
        '
        resources.ApplyResources(Me.txtStatus, "txtStatus")
        Me.txtStatus.Name = "txtStatus"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Name = "Label2"
        '
        'btnSubmit
        '
        resources.ApplyResources(Me.btnSubmit, "btnSubmit")
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'txtusername
        '
        resources.ApplyResources(Me.txtusername, "txtusername")
        Me.txtusername.Name = "txtusername"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Name = "Label1"
        '
        'btnRFIDAuth
        '
        resources.ApplyResources(Me.btnRFIDAuth, "btnRFIDAuth")
        Me.btnRFIDAuth.Name = "btnRFIDAuth"
        Me.btnRFIDAuth.UseVisualStyleBackColor = True
        '
        'picFP
        '
        Me.picFP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.picFP, "picFP")
        Me.picFP.Name = "picFP"
        Me.picFP.TabStop = False
        '
        'XwKey1
        '
        Me.XwKey1.autoBtnSize = False
        Me.XwKey1.btn_left_margin = 10
        Me.XwKey1.btn_per_row = 10
        Me.XwKey1.button_height = 40
        Me.XwKey1.button_width = 40
        Me.XwKey1.buttonFontSize = 12
        Me.XwKey1.calcBoxFontsize = 12
        Me.XwKey1.DollarSign = "$"
        Me.XwKey1.focusCtrl = Nothing
        resources.ApplyResources(Me.XwKey1, "XwKey1")
        Me.XwKey1.Name = "XwKey1"
        Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.normal
        Me.XwKey1.setKey = "1;2;3;4;5;6;7;8;9;0;Q;W;E;R;T;Y;U;I;O;P;A;S;D;F;G;H;J;K;L;<;Z;X;C;V" & _
    ";B;N;M;.; ;>"
        Me.XwKey1.showCalcTextBox = False
        Me.XwKey1.top_margin = 50
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.lblRemark.ForeColor = System.Drawing.Color.Gray
        Me.lblRemark.Name = "lblRemark"
        '
        'TimerOff
        '
        Me.TimerOff.Enabled = True
        Me.TimerOff.Interval = 30000
        '
        'frmPassword3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtRemark)
        Me.Controls.Add(Me.lblRemark)
        Me.Controls.Add(Me.XwKey1)
        Me.Controls.Add(Me.btnRFIDAuth)
        Me.Controls.Add(Me.picFP)
        Me.Controls.Add(Me.txtPrompt)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.txtusername)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPassword3x"
        Me.TopMost = True
        CType(Me.picFP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picFP As System.Windows.Forms.PictureBox
    Friend WithEvents txtPrompt As System.Windows.Forms.TextBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents txtusername As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRFIDAuth As System.Windows.Forms.Button
    Friend WithEvents XwKey1 As xwKeyBoard.xwKey
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents lblRemark As System.Windows.Forms.Label
    Friend WithEvents TimerOff As System.Windows.Forms.Timer
End Class
