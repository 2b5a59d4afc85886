<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSurveillance3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSurveillance3x))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.picCam1 = New System.Windows.Forms.PictureBox()
        Me.picCam3 = New System.Windows.Forms.PictureBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.picCam2 = New System.Windows.Forms.PictureBox()
        Me.picCam4 = New System.Windows.Forms.PictureBox()
        Me.btnSysFolder = New System.Windows.Forms.Button()
        Me.txtSysFolder = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tmrClick = New System.Windows.Forms.Timer(Me.components)
        Me.sfd1 = New System.Windows.Forms.SaveFileDialog()
        Me.tmrContinuous = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.lblRecordDays = New System.Windows.Forms.Label()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnWatch = New System.Windows.Forms.Button()
        Me.lblRecorded = New System.Windows.Forms.Label()
        Me.cboRecordedVideos = New System.Windows.Forms.ComboBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.picCapture4 = New System.Windows.Forms.PictureBox()
        Me.picCapture1 = New System.Windows.Forms.PictureBox()
        Me.picCapture3 = New System.Windows.Forms.PictureBox()
        Me.picCapture2 = New System.Windows.Forms.PictureBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.picCam1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCam3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.picCam2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCam4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.picCapture4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCapture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCapture3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCapture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.picCam1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.picCam3)
        '
        'picCam1
        '
        resources.ApplyResources(Me.picCam1, "picCam1")
        Me.picCam1.Name = "picCam1"
        Me.picCam1.TabStop = False
        '
        'picCam3
        '
        resources.ApplyResources(Me.picCam3, "picCam3")
        Me.picCam3.Name = "picCam3"
        Me.picCam3.TabStop = False
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.picCam2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.picCam4)
        '
        'picCam2
        '
        resources.ApplyResources(Me.picCam2, "picCam2")
        Me.picCam2.Name = "picCam2"
        Me.picCam2.TabStop = False
        '
        'picCam4
        '
        resources.ApplyResources(Me.picCam4, "picCam4")
        Me.picCam4.Name = "picCam4"
        Me.picCam4.TabStop = False
        '
        'btnSysFolder
        '
        resources.ApplyResources(Me.btnSysFolder, "btnSysFolder")
        Me.btnSysFolder.Name = "btnSysFolder"
        Me.btnSysFolder.UseVisualStyleBackColor = True
        '
        'txtSysFolder
        '
        resources.ApplyResources(Me.txtSysFolder, "txtSysFolder")
        Me.txtSysFolder.Name = "txtSysFolder"
        Me.txtSysFolder.ReadOnly = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'tmrClick
        '
        Me.tmrClick.Interval = 10000
        '
        'tmrContinuous
        '
        Me.tmrContinuous.Interval = 1000
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSysFolder)
        Me.Panel1.Controls.Add(Me.txtSysFolder)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.lblProgress)
        Me.Panel1.Controls.Add(Me.lblRecordDays)
        Me.Panel1.Controls.Add(Me.btnReload)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Controls.Add(Me.btnWatch)
        Me.Panel1.Controls.Add(Me.lblRecorded)
        Me.Panel1.Controls.Add(Me.cboRecordedVideos)
        Me.Panel1.Controls.Add(Me.lblStatus)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.picCapture4)
        Me.Panel1.Controls.Add(Me.picCapture1)
        Me.Panel1.Controls.Add(Me.picCapture3)
        Me.Panel1.Controls.Add(Me.picCapture2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.lblProgress.Name = "lblProgress"
        '
        'lblRecordDays
        '
        resources.ApplyResources(Me.lblRecordDays, "lblRecordDays")
        Me.lblRecordDays.Name = "lblRecordDays"
        '
        'btnReload
        '
        resources.ApplyResources(Me.btnReload, "btnReload")
        Me.btnReload.Name = "btnReload"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnWatch
        '
        resources.ApplyResources(Me.btnWatch, "btnWatch")
        Me.btnWatch.Name = "btnWatch"
        Me.btnWatch.UseVisualStyleBackColor = True
        '
        'lblRecorded
        '
        resources.ApplyResources(Me.lblRecorded, "lblRecorded")
        Me.lblRecorded.Name = "lblRecorded"
        '
        'cboRecordedVideos
        '
        Me.cboRecordedVideos.FormattingEnabled = True
        resources.ApplyResources(Me.cboRecordedVideos, "cboRecordedVideos")
        Me.cboRecordedVideos.Name = "cboRecordedVideos"
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'picCapture4
        '
        resources.ApplyResources(Me.picCapture4, "picCapture4")
        Me.picCapture4.Name = "picCapture4"
        Me.picCapture4.TabStop = False
        '
        'picCapture1
        '
        resources.ApplyResources(Me.picCapture1, "picCapture1")
        Me.picCapture1.Name = "picCapture1"
        Me.picCapture1.TabStop = False
        '
        'picCapture3
        '
        resources.ApplyResources(Me.picCapture3, "picCapture3")
        Me.picCapture3.Name = "picCapture3"
        Me.picCapture3.TabStop = False
        '
        'picCapture2
        '
        resources.ApplyResources(Me.picCapture2, "picCapture2")
        Me.picCapture2.Name = "picCapture2"
        Me.picCapture2.TabStop = False
        '
        'frmSurveillance3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmSurveillance3x"
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.picCam1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCam3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.picCam2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCam4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picCapture4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCapture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCapture3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCapture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSysFolder As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents picCam1 As System.Windows.Forms.PictureBox
    Friend WithEvents picCam3 As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents picCam2 As System.Windows.Forms.PictureBox
    Friend WithEvents picCam4 As System.Windows.Forms.PictureBox
    Friend WithEvents txtSysFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tmrClick As System.Windows.Forms.Timer
    Friend WithEvents sfd1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tmrContinuous As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblRecordDays As System.Windows.Forms.Label
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnWatch As System.Windows.Forms.Button
    Friend WithEvents lblRecorded As System.Windows.Forms.Label
    Friend WithEvents cboRecordedVideos As System.Windows.Forms.ComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents picCapture4 As System.Windows.Forms.PictureBox
    Friend WithEvents picCapture1 As System.Windows.Forms.PictureBox
    Friend WithEvents picCapture3 As System.Windows.Forms.PictureBox
    Friend WithEvents picCapture2 As System.Windows.Forms.PictureBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents folderDlg As FolderBrowserDialog
End Class
