<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLAccountingSett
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSQLAccountingSett))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.ts8050 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkSQLAccUseReceiptNo = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblSample = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSQLAccInvPrefix = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSQLAccNextInvNo = New System.Windows.Forms.TextBox()
        Me.txtSQLAccInvNoLen = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSQLAccDefaultGLCredit = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSQLAccDefaultCompany = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSQLAccDefaultGLDebit = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSQLAccPassword = New System.Windows.Forms.TextBox()
        Me.txtSQLAccUsername = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSQLAccDBName = New System.Windows.Forms.Button()
        Me.btnClearSQLAccDBPath = New System.Windows.Forms.Button()
        Me.btnSQLAccDBPath = New System.Windows.Forms.Button()
        Me.txtSQLAccDBName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSQLAccDBPath = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkSQLACCExportCat = New System.Windows.Forms.CheckBox()
        Me.btnSQLAccExportLocClear = New System.Windows.Forms.Button()
        Me.btnSQLAccExportLoc = New System.Windows.Forms.Button()
        Me.txtSQLAccExportLoc = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkSQLACCExportRecp = New System.Windows.Forms.CheckBox()
        Me.chkSQLACCExportCatItem = New System.Windows.Forms.CheckBox()
        Me.chkSQLACCExportCust = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.ts8050.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.TabControl1.Controls.Add(Me.ts8050)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'ts8050
        '
        Me.ts8050.Controls.Add(Me.GroupBox2)
        Me.ts8050.Controls.Add(Me.GroupBox1)
        Me.ts8050.Controls.Add(Me.Label8)
        Me.ts8050.Controls.Add(Me.Label9)
        Me.ts8050.Controls.Add(Me.txtSQLAccDefaultGLCredit)
        Me.ts8050.Controls.Add(Me.Label7)
        Me.ts8050.Controls.Add(Me.Label6)
        Me.ts8050.Controls.Add(Me.Label5)
        Me.ts8050.Controls.Add(Me.txtSQLAccDefaultCompany)
        Me.ts8050.Controls.Add(Me.Label4)
        Me.ts8050.Controls.Add(Me.txtSQLAccDefaultGLDebit)
        Me.ts8050.Controls.Add(Me.Label3)
        Me.ts8050.Controls.Add(Me.txtSQLAccPassword)
        Me.ts8050.Controls.Add(Me.txtSQLAccUsername)
        Me.ts8050.Controls.Add(Me.Label2)
        Me.ts8050.Controls.Add(Me.btnSQLAccDBName)
        Me.ts8050.Controls.Add(Me.btnClearSQLAccDBPath)
        Me.ts8050.Controls.Add(Me.btnSQLAccDBPath)
        Me.ts8050.Controls.Add(Me.txtSQLAccDBName)
        Me.ts8050.Controls.Add(Me.Label1)
        Me.ts8050.Controls.Add(Me.txtSQLAccDBPath)
        Me.ts8050.Controls.Add(Me.Label18)
        resources.ApplyResources(Me.ts8050, "ts8050")
        Me.ts8050.Name = "ts8050"
        Me.ts8050.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkSQLAccUseReceiptNo)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.lblSample)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtSQLAccInvPrefix)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtSQLAccNextInvNo)
        Me.GroupBox1.Controls.Add(Me.txtSQLAccInvNoLen)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkSQLAccUseReceiptNo
        '
        resources.ApplyResources(Me.chkSQLAccUseReceiptNo, "chkSQLAccUseReceiptNo")
        Me.chkSQLAccUseReceiptNo.Name = "chkSQLAccUseReceiptNo"
        Me.chkSQLAccUseReceiptNo.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'lblSample
        '
        resources.ApplyResources(Me.lblSample, "lblSample")
        Me.lblSample.Name = "lblSample"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtSQLAccInvPrefix
        '
        resources.ApplyResources(Me.txtSQLAccInvPrefix, "txtSQLAccInvPrefix")
        Me.txtSQLAccInvPrefix.Name = "txtSQLAccInvPrefix"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtSQLAccNextInvNo
        '
        resources.ApplyResources(Me.txtSQLAccNextInvNo, "txtSQLAccNextInvNo")
        Me.txtSQLAccNextInvNo.Name = "txtSQLAccNextInvNo"
        '
        'txtSQLAccInvNoLen
        '
        resources.ApplyResources(Me.txtSQLAccInvNoLen, "txtSQLAccInvNoLen")
        Me.txtSQLAccInvNoLen.Name = "txtSQLAccInvNoLen"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtSQLAccDefaultGLCredit
        '
        resources.ApplyResources(Me.txtSQLAccDefaultGLCredit, "txtSQLAccDefaultGLCredit")
        Me.txtSQLAccDefaultGLCredit.Name = "txtSQLAccDefaultGLCredit"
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
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtSQLAccDefaultCompany
        '
        resources.ApplyResources(Me.txtSQLAccDefaultCompany, "txtSQLAccDefaultCompany")
        Me.txtSQLAccDefaultCompany.Name = "txtSQLAccDefaultCompany"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtSQLAccDefaultGLDebit
        '
        resources.ApplyResources(Me.txtSQLAccDefaultGLDebit, "txtSQLAccDefaultGLDebit")
        Me.txtSQLAccDefaultGLDebit.Name = "txtSQLAccDefaultGLDebit"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtSQLAccPassword
        '
        resources.ApplyResources(Me.txtSQLAccPassword, "txtSQLAccPassword")
        Me.txtSQLAccPassword.Name = "txtSQLAccPassword"
        '
        'txtSQLAccUsername
        '
        resources.ApplyResources(Me.txtSQLAccUsername, "txtSQLAccUsername")
        Me.txtSQLAccUsername.Name = "txtSQLAccUsername"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnSQLAccDBName
        '
        resources.ApplyResources(Me.btnSQLAccDBName, "btnSQLAccDBName")
        Me.btnSQLAccDBName.Name = "btnSQLAccDBName"
        Me.btnSQLAccDBName.UseVisualStyleBackColor = True
        '
        'btnClearSQLAccDBPath
        '
        resources.ApplyResources(Me.btnClearSQLAccDBPath, "btnClearSQLAccDBPath")
        Me.btnClearSQLAccDBPath.Name = "btnClearSQLAccDBPath"
        Me.btnClearSQLAccDBPath.UseVisualStyleBackColor = True
        '
        'btnSQLAccDBPath
        '
        resources.ApplyResources(Me.btnSQLAccDBPath, "btnSQLAccDBPath")
        Me.btnSQLAccDBPath.Name = "btnSQLAccDBPath"
        Me.btnSQLAccDBPath.UseVisualStyleBackColor = True
        '
        'txtSQLAccDBName
        '
        resources.ApplyResources(Me.txtSQLAccDBName, "txtSQLAccDBName")
        Me.txtSQLAccDBName.Name = "txtSQLAccDBName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtSQLAccDBPath
        '
        resources.ApplyResources(Me.txtSQLAccDBPath, "txtSQLAccDBPath")
        Me.txtSQLAccDBPath.Name = "txtSQLAccDBPath"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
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
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.jpg"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkSQLACCExportCust)
        Me.GroupBox2.Controls.Add(Me.chkSQLACCExportCatItem)
        Me.GroupBox2.Controls.Add(Me.chkSQLACCExportRecp)
        Me.GroupBox2.Controls.Add(Me.btnSQLAccExportLocClear)
        Me.GroupBox2.Controls.Add(Me.btnSQLAccExportLoc)
        Me.GroupBox2.Controls.Add(Me.txtSQLAccExportLoc)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.chkSQLACCExportCat)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'chkSQLACCExportCat
        '
        resources.ApplyResources(Me.chkSQLACCExportCat, "chkSQLACCExportCat")
        Me.chkSQLACCExportCat.Name = "chkSQLACCExportCat"
        Me.chkSQLACCExportCat.UseVisualStyleBackColor = True
        '
        'btnSQLAccExportLocClear
        '
        resources.ApplyResources(Me.btnSQLAccExportLocClear, "btnSQLAccExportLocClear")
        Me.btnSQLAccExportLocClear.Name = "btnSQLAccExportLocClear"
        Me.btnSQLAccExportLocClear.UseVisualStyleBackColor = True
        '
        'btnSQLAccExportLoc
        '
        resources.ApplyResources(Me.btnSQLAccExportLoc, "btnSQLAccExportLoc")
        Me.btnSQLAccExportLoc.Name = "btnSQLAccExportLoc"
        Me.btnSQLAccExportLoc.UseVisualStyleBackColor = True
        '
        'txtSQLAccExportLoc
        '
        resources.ApplyResources(Me.txtSQLAccExportLoc, "txtSQLAccExportLoc")
        Me.txtSQLAccExportLoc.Name = "txtSQLAccExportLoc"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'chkSQLACCExportRecp
        '
        resources.ApplyResources(Me.chkSQLACCExportRecp, "chkSQLACCExportRecp")
        Me.chkSQLACCExportRecp.Name = "chkSQLACCExportRecp"
        Me.chkSQLACCExportRecp.UseVisualStyleBackColor = True
        '
        'chkSQLACCExportCatItem
        '
        resources.ApplyResources(Me.chkSQLACCExportCatItem, "chkSQLACCExportCatItem")
        Me.chkSQLACCExportCatItem.Name = "chkSQLACCExportCatItem"
        Me.chkSQLACCExportCatItem.UseVisualStyleBackColor = True
        '
        'chkSQLACCExportCust
        '
        resources.ApplyResources(Me.chkSQLACCExportCust, "chkSQLACCExportCust")
        Me.chkSQLACCExportCust.Name = "chkSQLACCExportCust"
        Me.chkSQLACCExportCust.UseVisualStyleBackColor = True
        '
        'frmSQLAccountingSett
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmSQLAccountingSett"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ts8050.ResumeLayout(False)
        Me.ts8050.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ts8050 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtSQLAccDBPath As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccDBName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLAccUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSQLAccDBName As System.Windows.Forms.Button
    Public WithEvents btnClearSQLAccDBPath As System.Windows.Forms.Button
    Friend WithEvents btnSQLAccDBPath As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccDefaultCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccDefaultGLDebit As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccDefaultGLCredit As System.Windows.Forms.TextBox
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccInvNoLen As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLAccNextInvNo As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccInvPrefix As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkSQLAccUseReceiptNo As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSQLACCExportCust As System.Windows.Forms.CheckBox
    Friend WithEvents chkSQLACCExportCatItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkSQLACCExportRecp As System.Windows.Forms.CheckBox
    Public WithEvents btnSQLAccExportLocClear As System.Windows.Forms.Button
    Friend WithEvents btnSQLAccExportLoc As System.Windows.Forms.Button
    Friend WithEvents txtSQLAccExportLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkSQLACCExportCat As System.Windows.Forms.CheckBox
End Class
