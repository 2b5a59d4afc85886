<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegOffline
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegOffline))
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtprefix = New System.Windows.Forms.TextBox()
        Me.lblCompanyCode = New System.Windows.Forms.Label()
        Me.txtCompanyCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAdminName = New System.Windows.Forms.TextBox()
        Me.txtMobile = New System.Windows.Forms.TextBox()
        Me.lblAdminID = New System.Windows.Forms.Label()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAdminPassword = New System.Windows.Forms.TextBox()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtConfirmPassword = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblInternet = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnSysFolder = New System.Windows.Forms.Button()
        Me.txtDBLoc = New System.Windows.Forms.TextBox()
        Me.btnDBLoc = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtSysFolder = New System.Windows.Forms.TextBox()
        Me.fileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.ProgReg = New System.Windows.Forms.ProgressBar()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnSkip = New System.Windows.Forms.Button()
        Me.tSync = New System.Windows.Forms.Timer(Me.components)
        Me.grpDatabase = New System.Windows.Forms.GroupBox()
        Me.SuspendLayout()
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtprefix
        '
        resources.ApplyResources(Me.txtprefix, "txtprefix")
        Me.txtprefix.Name = "txtprefix"
        '
        'lblCompanyCode
        '
        resources.ApplyResources(Me.lblCompanyCode, "lblCompanyCode")
        Me.lblCompanyCode.Name = "lblCompanyCode"
        '
        'txtCompanyCode
        '
        resources.ApplyResources(Me.txtCompanyCode, "txtCompanyCode")
        Me.txtCompanyCode.Name = "txtCompanyCode"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtAdminName
        '
        resources.ApplyResources(Me.txtAdminName, "txtAdminName")
        Me.txtAdminName.Name = "txtAdminName"
        '
        'txtMobile
        '
        resources.ApplyResources(Me.txtMobile, "txtMobile")
        Me.txtMobile.Name = "txtMobile"
        '
        'lblAdminID
        '
        resources.ApplyResources(Me.lblAdminID, "lblAdminID")
        Me.lblAdminID.Name = "lblAdminID"
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtAdminPassword
        '
        resources.ApplyResources(Me.txtAdminPassword, "txtAdminPassword")
        Me.txtAdminPassword.Name = "txtAdminPassword"
        '
        'btnRegister
        '
        resources.ApplyResources(Me.btnRegister, "btnRegister")
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtConfirmPassword
        '
        resources.ApplyResources(Me.txtConfirmPassword, "txtConfirmPassword")
        Me.txtConfirmPassword.Name = "txtConfirmPassword"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.DarkRed
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'lblInternet
        '
        resources.ApplyResources(Me.lblInternet, "lblInternet")
        Me.lblInternet.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblInternet.Name = "lblInternet"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'btnSysFolder
        '
        resources.ApplyResources(Me.btnSysFolder, "btnSysFolder")
        Me.btnSysFolder.Name = "btnSysFolder"
        Me.btnSysFolder.UseVisualStyleBackColor = True
        '
        'txtDBLoc
        '
        resources.ApplyResources(Me.txtDBLoc, "txtDBLoc")
        Me.txtDBLoc.Name = "txtDBLoc"
        Me.txtDBLoc.ReadOnly = True
        '
        'btnDBLoc
        '
        resources.ApplyResources(Me.btnDBLoc, "btnDBLoc")
        Me.btnDBLoc.Name = "btnDBLoc"
        Me.btnDBLoc.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'txtSysFolder
        '
        resources.ApplyResources(Me.txtSysFolder, "txtSysFolder")
        Me.txtSysFolder.Name = "txtSysFolder"
        Me.txtSysFolder.ReadOnly = True
        '
        'fileDlg
        '
        Me.fileDlg.FileName = "fileDlg"
        '
        'ProgReg
        '
        resources.ApplyResources(Me.ProgReg, "ProgReg")
        Me.ProgReg.Maximum = 2000
        Me.ProgReg.Name = "ProgReg"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.DarkRed
        Me.Label8.Name = "Label8"
        '
        'btnSkip
        '
        resources.ApplyResources(Me.btnSkip, "btnSkip")
        Me.btnSkip.Name = "btnSkip"
        Me.btnSkip.UseVisualStyleBackColor = True
        '
        'tSync
        '
        '
        'grpDatabase
        '
        resources.ApplyResources(Me.grpDatabase, "grpDatabase")
        Me.grpDatabase.Name = "grpDatabase"
        Me.grpDatabase.TabStop = False
        '
        'frmRegOffline
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpDatabase)
        Me.Controls.Add(Me.btnSkip)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ProgReg)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.btnSysFolder)
        Me.Controls.Add(Me.txtDBLoc)
        Me.Controls.Add(Me.btnDBLoc)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtSysFolder)
        Me.Controls.Add(Me.lblInternet)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtConfirmPassword)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtprefix)
        Me.Controls.Add(Me.lblCompanyCode)
        Me.Controls.Add(Me.txtCompanyCode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtAdminName)
        Me.Controls.Add(Me.txtMobile)
        Me.Controls.Add(Me.lblAdminID)
        Me.Controls.Add(Me.txtReceiptNo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAdminPassword)
        Me.Name = "frmRegOffline"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtprefix As System.Windows.Forms.TextBox
    Friend WithEvents lblCompanyCode As System.Windows.Forms.Label
    Friend WithEvents txtCompanyCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAdminName As System.Windows.Forms.TextBox
    Friend WithEvents txtMobile As System.Windows.Forms.TextBox
    Friend WithEvents lblAdminID As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAdminPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblInternet As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnSysFolder As System.Windows.Forms.Button
    Friend WithEvents txtDBLoc As System.Windows.Forms.TextBox
    Friend WithEvents btnDBLoc As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtSysFolder As System.Windows.Forms.TextBox
    Friend WithEvents fileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents folderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ProgReg As System.Windows.Forms.ProgressBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnSkip As System.Windows.Forms.Button
    Friend WithEvents tSync As System.Windows.Forms.Timer
    Friend WithEvents grpDatabase As System.Windows.Forms.GroupBox
End Class
