<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmiSMSSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmiSMSSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tEmail = New System.Windows.Forms.TabPage()
        Me.lblBMOlink = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSMTPPort = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.txtEmailBcc = New System.Windows.Forms.TextBox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.txtEmailCc = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.txtEmailSendTo = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.txtSMTPPassword = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.chkSMTPSSL = New System.Windows.Forms.CheckBox()
        Me.txtSMTPUsername = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.txtSMTPHost = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.tVocoText = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtVTdest = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbVocoText = New System.Windows.Forms.LinkLabel()
        Me.txtVTCredit = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtVTpwd = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtVTun = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tReports = New System.Windows.Forms.TabPage()
        Me.chkGeneratePDFReport = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tEmail.SuspendLayout()
        Me.tVocoText.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tReports.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tEmail)
        Me.TabControl1.Controls.Add(Me.tVocoText)
        Me.TabControl1.Controls.Add(Me.tReports)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tEmail
        '
        Me.tEmail.Controls.Add(Me.lblBMOlink)
        Me.tEmail.Controls.Add(Me.Label1)
        Me.tEmail.Controls.Add(Me.Label3)
        Me.tEmail.Controls.Add(Me.txtSMTPPort)
        Me.tEmail.Controls.Add(Me.Label2)
        Me.tEmail.Controls.Add(Me.Label106)
        Me.tEmail.Controls.Add(Me.Label99)
        Me.tEmail.Controls.Add(Me.txtEmailBcc)
        Me.tEmail.Controls.Add(Me.Label98)
        Me.tEmail.Controls.Add(Me.txtEmailCc)
        Me.tEmail.Controls.Add(Me.Label89)
        Me.tEmail.Controls.Add(Me.txtEmailSendTo)
        Me.tEmail.Controls.Add(Me.Label84)
        Me.tEmail.Controls.Add(Me.txtSMTPPassword)
        Me.tEmail.Controls.Add(Me.Label81)
        Me.tEmail.Controls.Add(Me.chkSMTPSSL)
        Me.tEmail.Controls.Add(Me.txtSMTPUsername)
        Me.tEmail.Controls.Add(Me.Label82)
        Me.tEmail.Controls.Add(Me.txtSMTPHost)
        Me.tEmail.Controls.Add(Me.Label83)
        resources.ApplyResources(Me.tEmail, "tEmail")
        Me.tEmail.Name = "tEmail"
        Me.tEmail.UseVisualStyleBackColor = True
        '
        'lblBMOlink
        '
        resources.ApplyResources(Me.lblBMOlink, "lblBMOlink")
        Me.lblBMOlink.Name = "lblBMOlink"
        Me.lblBMOlink.TabStop = True
        Me.lblBMOlink.UseCompatibleTextRendering = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtSMTPPort
        '
        resources.ApplyResources(Me.txtSMTPPort, "txtSMTPPort")
        Me.txtSMTPPort.Name = "txtSMTPPort"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label106
        '
        resources.ApplyResources(Me.Label106, "Label106")
        Me.Label106.Name = "Label106"
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Name = "Label99"
        '
        'txtEmailBcc
        '
        resources.ApplyResources(Me.txtEmailBcc, "txtEmailBcc")
        Me.txtEmailBcc.Name = "txtEmailBcc"
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.Name = "Label98"
        '
        'txtEmailCc
        '
        resources.ApplyResources(Me.txtEmailCc, "txtEmailCc")
        Me.txtEmailCc.Name = "txtEmailCc"
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'txtEmailSendTo
        '
        resources.ApplyResources(Me.txtEmailSendTo, "txtEmailSendTo")
        Me.txtEmailSendTo.Name = "txtEmailSendTo"
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        '
        'txtSMTPPassword
        '
        resources.ApplyResources(Me.txtSMTPPassword, "txtSMTPPassword")
        Me.txtSMTPPassword.Name = "txtSMTPPassword"
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        '
        'chkSMTPSSL
        '
        resources.ApplyResources(Me.chkSMTPSSL, "chkSMTPSSL")
        Me.chkSMTPSSL.Name = "chkSMTPSSL"
        Me.chkSMTPSSL.UseVisualStyleBackColor = True
        '
        'txtSMTPUsername
        '
        resources.ApplyResources(Me.txtSMTPUsername, "txtSMTPUsername")
        Me.txtSMTPUsername.Name = "txtSMTPUsername"
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        '
        'txtSMTPHost
        '
        resources.ApplyResources(Me.txtSMTPHost, "txtSMTPHost")
        Me.txtSMTPHost.Name = "txtSMTPHost"
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Name = "Label83"
        '
        'tVocoText
        '
        Me.tVocoText.Controls.Add(Me.Label11)
        Me.tVocoText.Controls.Add(Me.Label10)
        Me.tVocoText.Controls.Add(Me.txtVTdest)
        Me.tVocoText.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.tVocoText, "tVocoText")
        Me.tVocoText.Name = "tVocoText"
        Me.tVocoText.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtVTdest
        '
        resources.ApplyResources(Me.txtVTdest, "txtVTdest")
        Me.txtVTdest.Name = "txtVTdest"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbVocoText)
        Me.GroupBox1.Controls.Add(Me.txtVTCredit)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtVTpwd)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtVTun)
        Me.GroupBox1.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lbVocoText
        '
        resources.ApplyResources(Me.lbVocoText, "lbVocoText")
        Me.lbVocoText.Name = "lbVocoText"
        Me.lbVocoText.TabStop = True
        '
        'txtVTCredit
        '
        resources.ApplyResources(Me.txtVTCredit, "txtVTCredit")
        Me.txtVTCredit.Name = "txtVTCredit"
        Me.txtVTCredit.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtVTpwd
        '
        resources.ApplyResources(Me.txtVTpwd, "txtVTpwd")
        Me.txtVTpwd.Name = "txtVTpwd"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtVTun
        '
        resources.ApplyResources(Me.txtVTun, "txtVTun")
        Me.txtVTun.Name = "txtVTun"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'tReports
        '
        Me.tReports.Controls.Add(Me.chkGeneratePDFReport)
        resources.ApplyResources(Me.tReports, "tReports")
        Me.tReports.Name = "tReports"
        Me.tReports.UseVisualStyleBackColor = True
        '
        'chkGeneratePDFReport
        '
        resources.ApplyResources(Me.chkGeneratePDFReport, "chkGeneratePDFReport")
        Me.chkGeneratePDFReport.Name = "chkGeneratePDFReport"
        Me.chkGeneratePDFReport.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'frmiSMSSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmiSMSSetting"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tEmail.ResumeLayout(False)
        Me.tEmail.PerformLayout()
        Me.tVocoText.ResumeLayout(False)
        Me.tVocoText.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tReports.ResumeLayout(False)
        Me.tReports.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tEmail As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents txtEmailBcc As System.Windows.Forms.TextBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents txtEmailCc As System.Windows.Forms.TextBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents txtEmailSendTo As System.Windows.Forms.TextBox
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents chkSMTPSSL As System.Windows.Forms.CheckBox
    Friend WithEvents txtSMTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPHost As System.Windows.Forms.TextBox
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents tReports As System.Windows.Forms.TabPage
    Friend WithEvents chkGeneratePDFReport As System.Windows.Forms.CheckBox
    Friend WithEvents txtSMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tVocoText As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbVocoText As System.Windows.Forms.LinkLabel
    Friend WithEvents txtVTCredit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtVTpwd As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtVTun As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtVTdest As System.Windows.Forms.TextBox
    Friend WithEvents lblBMOlink As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
