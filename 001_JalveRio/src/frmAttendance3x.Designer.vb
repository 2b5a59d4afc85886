<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttendance3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttendance3x))
        Me.btnCheckIn = New System.Windows.Forms.Button()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.txtPrompt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.gbUsername = New System.Windows.Forms.GroupBox()
        Me.lblLoginType = New System.Windows.Forms.Label()
        Me.cboCheckStatus = New System.Windows.Forms.ComboBox()
        Me.dgwShowRecent = New System.Windows.Forms.DataGridView()
        Me.lbltime = New System.Windows.Forms.Label()
        Me.gbFingerPrint = New System.Windows.Forms.GroupBox()
        Me.picFP = New System.Windows.Forms.PictureBox()
        Me.gbFP2 = New System.Windows.Forms.GroupBox()
        Me.XwKey1 = New xwKeyBoard.xwKey()
        Me.btnRFIDLogin = New System.Windows.Forms.Button()
        Me.gbUsername.SuspendLayout()
        CType(Me.dgwShowRecent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFingerPrint.SuspendLayout()
        CType(Me.picFP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCheckIn
        '
        resources.ApplyResources(Me.btnCheckIn, "btnCheckIn")
        Me.btnCheckIn.Name = "btnCheckIn"
        Me.btnCheckIn.UseVisualStyleBackColor = True
        '
        'txtStatus
        '
        resources.ApplyResources(Me.txtStatus, "txtStatus")
        Me.txtStatus.Name = "txtStatus"
        '
        'txtPrompt
        '
        resources.ApplyResources(Me.txtPrompt, "txtPrompt")
        Me.txtPrompt.Name = "txtPrompt"
        Me.txtPrompt.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'gbUsername
        '
        Me.gbUsername.Controls.Add(Me.btnRFIDLogin)
        Me.gbUsername.Controls.Add(Me.lblLoginType)
        Me.gbUsername.Controls.Add(Me.cboCheckStatus)
        Me.gbUsername.Controls.Add(Me.txtUserName)
        Me.gbUsername.Controls.Add(Me.txtPassword)
        Me.gbUsername.Controls.Add(Me.lblUserName)
        Me.gbUsername.Controls.Add(Me.lblPassword)
        Me.gbUsername.Controls.Add(Me.btnCheckIn)
        resources.ApplyResources(Me.gbUsername, "gbUsername")
        Me.gbUsername.Name = "gbUsername"
        Me.gbUsername.TabStop = False
        '
        'lblLoginType
        '
        resources.ApplyResources(Me.lblLoginType, "lblLoginType")
        Me.lblLoginType.Name = "lblLoginType"
        '
        'cboCheckStatus
        '
        Me.cboCheckStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCheckStatus, "cboCheckStatus")
        Me.cboCheckStatus.FormattingEnabled = True
        Me.cboCheckStatus.Items.AddRange(New Object() {resources.GetString("cboCheckStatus.Items"), resources.GetString("cboCheckStatus.Items1"), resources.GetString("cboCheckStatus.Items2")})
        Me.cboCheckStatus.Name = "cboCheckStatus"
        '
        'dgwShowRecent
        '
        Me.dgwShowRecent.AllowUserToAddRows = False
        Me.dgwShowRecent.AllowUserToDeleteRows = False
        Me.dgwShowRecent.AllowUserToResizeColumns = False
        Me.dgwShowRecent.AllowUserToResizeRows = False
        Me.dgwShowRecent.BackgroundColor = System.Drawing.SystemColors.ButtonFace
        Me.dgwShowRecent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgwShowRecent.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgwShowRecent.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwShowRecent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwShowRecent.GridColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.dgwShowRecent, "dgwShowRecent")
        Me.dgwShowRecent.Name = "dgwShowRecent"
        Me.dgwShowRecent.ReadOnly = True
        Me.dgwShowRecent.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwShowRecent.RowHeadersVisible = False
        '
        'lbltime
        '
        resources.ApplyResources(Me.lbltime, "lbltime")
        Me.lbltime.Name = "lbltime"
        '
        'gbFingerPrint
        '
        Me.gbFingerPrint.Controls.Add(Me.picFP)
        Me.gbFingerPrint.Controls.Add(Me.txtPrompt)
        Me.gbFingerPrint.Controls.Add(Me.txtStatus)
        Me.gbFingerPrint.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.gbFingerPrint, "gbFingerPrint")
        Me.gbFingerPrint.Name = "gbFingerPrint"
        Me.gbFingerPrint.TabStop = False
        '
        'picFP
        '
        Me.picFP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.picFP, "picFP")
        Me.picFP.Name = "picFP"
        Me.picFP.TabStop = False
        '
        'gbFP2
        '
        resources.ApplyResources(Me.gbFP2, "gbFP2")
        Me.gbFP2.Name = "gbFP2"
        Me.gbFP2.TabStop = False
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
        Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.basic
        Me.XwKey1.setKey = "1;2;3;4;5;6;7;8;9;0;Q;W;E;R;T;Y;U;I;O;P;A;S;D;F;G;H;J;K;L;<;Z;X;C;V;B;N;" & _
            "M;.; ;clear"
        Me.XwKey1.showCalcTextBox = False
        Me.XwKey1.top_margin = 50
        '
        'btnRFIDLogin
        '
        Me.btnRFIDLogin.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.btnRFIDLogin, "btnRFIDLogin")
        Me.btnRFIDLogin.Image = My.Resources.Resources.unlock_32x32
        Me.btnRFIDLogin.Name = "btnRFIDLogin"
        Me.btnRFIDLogin.UseVisualStyleBackColor = True
        '
        'frmAttendance3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.XwKey1)
        Me.Controls.Add(Me.gbFP2)
        Me.Controls.Add(Me.gbFingerPrint)
        Me.Controls.Add(Me.dgwShowRecent)
        Me.Controls.Add(Me.lbltime)
        Me.Controls.Add(Me.gbUsername)
        Me.KeyPreview = True
        Me.Name = "frmAttendance3x"
        Me.TopMost = True
        Me.gbUsername.ResumeLayout(False)
        Me.gbUsername.PerformLayout()
        CType(Me.dgwShowRecent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFingerPrint.ResumeLayout(False)
        Me.gbFingerPrint.PerformLayout()
        CType(Me.picFP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCheckIn As System.Windows.Forms.Button
    Friend WithEvents picFP As System.Windows.Forms.PictureBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtPrompt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents gbUsername As System.Windows.Forms.GroupBox
    Friend WithEvents dgwShowRecent As System.Windows.Forms.DataGridView
    Friend WithEvents lbltime As System.Windows.Forms.Label
    Friend WithEvents cboCheckStatus As System.Windows.Forms.ComboBox
    Friend WithEvents gbFingerPrint As System.Windows.Forms.GroupBox
    Friend WithEvents gbFP2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLoginType As System.Windows.Forms.Label
    Friend WithEvents XwKey1 As xwKeyBoard.xwKey
    Friend WithEvents btnRFIDLogin As System.Windows.Forms.Button
End Class
