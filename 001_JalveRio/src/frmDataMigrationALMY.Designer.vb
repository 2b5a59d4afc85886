<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataMigrationALMY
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataMigrationALMY))
        Me.btnMigrate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblTimerInfo = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.txtServerPwd = New System.Windows.Forms.TextBox()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.txtServerUser = New System.Windows.Forms.TextBox()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.txtServerPort = New System.Windows.Forms.TextBox()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.txtServerAddress = New System.Windows.Forms.TextBox()
        Me.txtMigrationTarget = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseDBManagement = New System.Windows.Forms.Button()
        Me.txtDBManagement = New System.Windows.Forms.TextBox()
        Me.Label176 = New System.Windows.Forms.Label()
        Me.fileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'btnMigrate
        '
        resources.ApplyResources(Me.btnMigrate, "btnMigrate")
        Me.btnMigrate.Name = "btnMigrate"
        Me.btnMigrate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'lblTimerInfo
        '
        resources.ApplyResources(Me.lblTimerInfo, "lblTimerInfo")
        Me.lblTimerInfo.Name = "lblTimerInfo"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label125
        '
        resources.ApplyResources(Me.Label125, "Label125")
        Me.Label125.Name = "Label125"
        '
        'txtServerPwd
        '
        resources.ApplyResources(Me.txtServerPwd, "txtServerPwd")
        Me.txtServerPwd.Name = "txtServerPwd"
        '
        'Label124
        '
        resources.ApplyResources(Me.Label124, "Label124")
        Me.Label124.Name = "Label124"
        '
        'txtServerUser
        '
        resources.ApplyResources(Me.txtServerUser, "txtServerUser")
        Me.txtServerUser.Name = "txtServerUser"
        '
        'Label123
        '
        resources.ApplyResources(Me.Label123, "Label123")
        Me.Label123.Name = "Label123"
        '
        'txtServerPort
        '
        resources.ApplyResources(Me.txtServerPort, "txtServerPort")
        Me.txtServerPort.Name = "txtServerPort"
        '
        'Label118
        '
        resources.ApplyResources(Me.Label118, "Label118")
        Me.Label118.Name = "Label118"
        '
        'txtServerAddress
        '
        resources.ApplyResources(Me.txtServerAddress, "txtServerAddress")
        Me.txtServerAddress.Name = "txtServerAddress"
        '
        'txtMigrationTarget
        '
        resources.ApplyResources(Me.txtMigrationTarget, "txtMigrationTarget")
        Me.txtMigrationTarget.Name = "txtMigrationTarget"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnBrowseDBManagement
        '
        resources.ApplyResources(Me.btnBrowseDBManagement, "btnBrowseDBManagement")
        Me.btnBrowseDBManagement.Name = "btnBrowseDBManagement"
        Me.btnBrowseDBManagement.UseVisualStyleBackColor = True
        '
        'txtDBManagement
        '
        resources.ApplyResources(Me.txtDBManagement, "txtDBManagement")
        Me.txtDBManagement.Name = "txtDBManagement"
        Me.txtDBManagement.ReadOnly = True
        '
        'Label176
        '
        resources.ApplyResources(Me.Label176, "Label176")
        Me.Label176.Name = "Label176"
        '
        'fileDlg
        '
        Me.fileDlg.FileName = "fileDlg"
        '
        'frmDataMigrationALMY
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnBrowseDBManagement)
        Me.Controls.Add(Me.txtDBManagement)
        Me.Controls.Add(Me.Label176)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMigrationTarget)
        Me.Controls.Add(Me.Label125)
        Me.Controls.Add(Me.txtServerPwd)
        Me.Controls.Add(Me.Label124)
        Me.Controls.Add(Me.txtServerUser)
        Me.Controls.Add(Me.Label123)
        Me.Controls.Add(Me.txtServerPort)
        Me.Controls.Add(Me.Label118)
        Me.Controls.Add(Me.txtServerAddress)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblTimerInfo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnMigrate)
        Me.Name = "frmDataMigrationALMY"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnMigrate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblTimerInfo As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents txtServerPwd As System.Windows.Forms.TextBox
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents txtServerUser As System.Windows.Forms.TextBox
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents txtServerPort As System.Windows.Forms.TextBox
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents txtServerAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtMigrationTarget As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseDBManagement As System.Windows.Forms.Button
    Friend WithEvents txtDBManagement As System.Windows.Forms.TextBox
    Friend WithEvents Label176 As System.Windows.Forms.Label
    Friend WithEvents fileDlg As System.Windows.Forms.OpenFileDialog
End Class
