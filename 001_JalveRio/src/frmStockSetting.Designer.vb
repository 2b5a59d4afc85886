<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStockSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbSIWithoutSRN = New System.Windows.Forms.RadioButton()
        Me.rbSIWithSRN = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbSIPersonReadonly = New System.Windows.Forms.RadioButton()
        Me.rbSIPersonEditable = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbSRNPersonReadonly = New System.Windows.Forms.RadioButton()
        Me.rbSRNPersonEditable = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtStockIssueSuffix = New System.Windows.Forms.TextBox()
        Me.txtStockIssuePrefix = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtStockRequestSuffix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtStockRequestPrefix = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tPermission = New System.Windows.Forms.TabPage()
        Me.lstPermLocTo = New System.Windows.Forms.ListBox()
        Me.lstLocTo = New System.Windows.Forms.ListBox()
        Me.btnPermLocToLeft = New System.Windows.Forms.Button()
        Me.btnPermLocToRight = New System.Windows.Forms.Button()
        Me.lstPermLocFrom = New System.Windows.Forms.ListBox()
        Me.lstLocFrom = New System.Windows.Forms.ListBox()
        Me.btnPermLocFromLeft = New System.Windows.Forms.Button()
        Me.btnPermLocFromRight = New System.Windows.Forms.Button()
        Me.lblGroupPerm = New System.Windows.Forms.Label()
        Me.cboGroupPerm = New System.Windows.Forms.ComboBox()
        Me.tTerm = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtStockIssueTnC = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtStockRequestTnC = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tPermission.SuspendLayout()
        Me.tTerm.SuspendLayout()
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
        Me.TabControl1.Controls.Add(Me.tGeneral)
        Me.TabControl1.Controls.Add(Me.tPermission)
        Me.TabControl1.Controls.Add(Me.tTerm)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.GroupBox3)
        Me.tGeneral.Controls.Add(Me.GroupBox2)
        Me.tGeneral.Controls.Add(Me.GroupBox1)
        Me.tGeneral.Controls.Add(Me.Label2)
        Me.tGeneral.Controls.Add(Me.txtStockIssueSuffix)
        Me.tGeneral.Controls.Add(Me.txtStockIssuePrefix)
        Me.tGeneral.Controls.Add(Me.Label4)
        Me.tGeneral.Controls.Add(Me.txtStockRequestSuffix)
        Me.tGeneral.Controls.Add(Me.Label3)
        Me.tGeneral.Controls.Add(Me.txtStockRequestPrefix)
        Me.tGeneral.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbSIWithoutSRN)
        Me.GroupBox3.Controls.Add(Me.rbSIWithSRN)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'rbSIWithoutSRN
        '
        resources.ApplyResources(Me.rbSIWithoutSRN, "rbSIWithoutSRN")
        Me.rbSIWithoutSRN.Name = "rbSIWithoutSRN"
        Me.rbSIWithoutSRN.TabStop = True
        Me.rbSIWithoutSRN.UseVisualStyleBackColor = True
        '
        'rbSIWithSRN
        '
        resources.ApplyResources(Me.rbSIWithSRN, "rbSIWithSRN")
        Me.rbSIWithSRN.Name = "rbSIWithSRN"
        Me.rbSIWithSRN.TabStop = True
        Me.rbSIWithSRN.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbSIPersonReadonly)
        Me.GroupBox2.Controls.Add(Me.rbSIPersonEditable)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'rbSIPersonReadonly
        '
        resources.ApplyResources(Me.rbSIPersonReadonly, "rbSIPersonReadonly")
        Me.rbSIPersonReadonly.Name = "rbSIPersonReadonly"
        Me.rbSIPersonReadonly.TabStop = True
        Me.rbSIPersonReadonly.UseVisualStyleBackColor = True
        '
        'rbSIPersonEditable
        '
        resources.ApplyResources(Me.rbSIPersonEditable, "rbSIPersonEditable")
        Me.rbSIPersonEditable.Name = "rbSIPersonEditable"
        Me.rbSIPersonEditable.TabStop = True
        Me.rbSIPersonEditable.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbSRNPersonReadonly)
        Me.GroupBox1.Controls.Add(Me.rbSRNPersonEditable)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rbSRNPersonReadonly
        '
        resources.ApplyResources(Me.rbSRNPersonReadonly, "rbSRNPersonReadonly")
        Me.rbSRNPersonReadonly.Name = "rbSRNPersonReadonly"
        Me.rbSRNPersonReadonly.TabStop = True
        Me.rbSRNPersonReadonly.UseVisualStyleBackColor = True
        '
        'rbSRNPersonEditable
        '
        resources.ApplyResources(Me.rbSRNPersonEditable, "rbSRNPersonEditable")
        Me.rbSRNPersonEditable.Name = "rbSRNPersonEditable"
        Me.rbSRNPersonEditable.TabStop = True
        Me.rbSRNPersonEditable.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtStockIssueSuffix
        '
        resources.ApplyResources(Me.txtStockIssueSuffix, "txtStockIssueSuffix")
        Me.txtStockIssueSuffix.Name = "txtStockIssueSuffix"
        '
        'txtStockIssuePrefix
        '
        resources.ApplyResources(Me.txtStockIssuePrefix, "txtStockIssuePrefix")
        Me.txtStockIssuePrefix.Name = "txtStockIssuePrefix"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtStockRequestSuffix
        '
        resources.ApplyResources(Me.txtStockRequestSuffix, "txtStockRequestSuffix")
        Me.txtStockRequestSuffix.Name = "txtStockRequestSuffix"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtStockRequestPrefix
        '
        resources.ApplyResources(Me.txtStockRequestPrefix, "txtStockRequestPrefix")
        Me.txtStockRequestPrefix.Name = "txtStockRequestPrefix"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tPermission
        '
        Me.tPermission.Controls.Add(Me.Label8)
        Me.tPermission.Controls.Add(Me.Label6)
        Me.tPermission.Controls.Add(Me.lstPermLocTo)
        Me.tPermission.Controls.Add(Me.lstLocTo)
        Me.tPermission.Controls.Add(Me.btnPermLocToLeft)
        Me.tPermission.Controls.Add(Me.btnPermLocToRight)
        Me.tPermission.Controls.Add(Me.lstPermLocFrom)
        Me.tPermission.Controls.Add(Me.lstLocFrom)
        Me.tPermission.Controls.Add(Me.btnPermLocFromLeft)
        Me.tPermission.Controls.Add(Me.btnPermLocFromRight)
        Me.tPermission.Controls.Add(Me.lblGroupPerm)
        Me.tPermission.Controls.Add(Me.cboGroupPerm)
        resources.ApplyResources(Me.tPermission, "tPermission")
        Me.tPermission.Name = "tPermission"
        Me.tPermission.UseVisualStyleBackColor = True
        '
        'lstPermLocTo
        '
        Me.lstPermLocTo.FormattingEnabled = True
        resources.ApplyResources(Me.lstPermLocTo, "lstPermLocTo")
        Me.lstPermLocTo.Name = "lstPermLocTo"
        '
        'lstLocTo
        '
        Me.lstLocTo.FormattingEnabled = True
        resources.ApplyResources(Me.lstLocTo, "lstLocTo")
        Me.lstLocTo.Name = "lstLocTo"
        '
        'btnPermLocToLeft
        '
        resources.ApplyResources(Me.btnPermLocToLeft, "btnPermLocToLeft")
        Me.btnPermLocToLeft.Image = My.Resources.Resources.backward
        Me.btnPermLocToLeft.Name = "btnPermLocToLeft"
        Me.btnPermLocToLeft.UseVisualStyleBackColor = True
        '
        'btnPermLocToRight
        '
        resources.ApplyResources(Me.btnPermLocToRight, "btnPermLocToRight")
        Me.btnPermLocToRight.Image = My.Resources.Resources.forward
        Me.btnPermLocToRight.Name = "btnPermLocToRight"
        Me.btnPermLocToRight.UseVisualStyleBackColor = True
        '
        'lstPermLocFrom
        '
        Me.lstPermLocFrom.FormattingEnabled = True
        resources.ApplyResources(Me.lstPermLocFrom, "lstPermLocFrom")
        Me.lstPermLocFrom.Name = "lstPermLocFrom"
        '
        'lstLocFrom
        '
        Me.lstLocFrom.FormattingEnabled = True
        resources.ApplyResources(Me.lstLocFrom, "lstLocFrom")
        Me.lstLocFrom.Name = "lstLocFrom"
        '
        'btnPermLocFromLeft
        '
        resources.ApplyResources(Me.btnPermLocFromLeft, "btnPermLocFromLeft")
        Me.btnPermLocFromLeft.Image = My.Resources.Resources.backward
        Me.btnPermLocFromLeft.Name = "btnPermLocFromLeft"
        Me.btnPermLocFromLeft.UseVisualStyleBackColor = True
        '
        'btnPermLocFromRight
        '
        resources.ApplyResources(Me.btnPermLocFromRight, "btnPermLocFromRight")
        Me.btnPermLocFromRight.Image = My.Resources.Resources.forward
        Me.btnPermLocFromRight.Name = "btnPermLocFromRight"
        Me.btnPermLocFromRight.UseVisualStyleBackColor = True
        '
        'lblGroupPerm
        '
        resources.ApplyResources(Me.lblGroupPerm, "lblGroupPerm")
        Me.lblGroupPerm.Name = "lblGroupPerm"
        '
        'cboGroupPerm
        '
        Me.cboGroupPerm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroupPerm.DropDownWidth = 300
        resources.ApplyResources(Me.cboGroupPerm, "cboGroupPerm")
        Me.cboGroupPerm.FormattingEnabled = True
        Me.cboGroupPerm.Name = "cboGroupPerm"
        '
        'tTerm
        '
        Me.tTerm.Controls.Add(Me.Label5)
        Me.tTerm.Controls.Add(Me.txtStockIssueTnC)
        Me.tTerm.Controls.Add(Me.Label7)
        Me.tTerm.Controls.Add(Me.txtStockRequestTnC)
        resources.ApplyResources(Me.tTerm, "tTerm")
        Me.tTerm.Name = "tTerm"
        Me.tTerm.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtStockIssueTnC
        '
        resources.ApplyResources(Me.txtStockIssueTnC, "txtStockIssueTnC")
        Me.txtStockIssueTnC.Name = "txtStockIssueTnC"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtStockRequestTnC
        '
        resources.ApplyResources(Me.txtStockRequestTnC, "txtStockRequestTnC")
        Me.txtStockRequestTnC.Name = "txtStockRequestTnC"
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
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'frmStockSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmStockSetting"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tPermission.ResumeLayout(False)
        Me.tPermission.PerformLayout()
        Me.tTerm.ResumeLayout(False)
        Me.tTerm.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents txtStockRequestPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tPermission As System.Windows.Forms.TabPage
    Friend WithEvents txtStockRequestSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtStockIssueSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtStockIssuePrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblGroupPerm As System.Windows.Forms.Label
    Friend WithEvents cboGroupPerm As System.Windows.Forms.ComboBox
    Friend WithEvents btnPermLocFromRight As System.Windows.Forms.Button
    Friend WithEvents btnPermLocFromLeft As System.Windows.Forms.Button
    Friend WithEvents lstPermLocTo As System.Windows.Forms.ListBox
    Friend WithEvents lstLocTo As System.Windows.Forms.ListBox
    Friend WithEvents btnPermLocToLeft As System.Windows.Forms.Button
    Friend WithEvents btnPermLocToRight As System.Windows.Forms.Button
    Friend WithEvents lstPermLocFrom As System.Windows.Forms.ListBox
    Friend WithEvents lstLocFrom As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSIPersonReadonly As System.Windows.Forms.RadioButton
    Friend WithEvents rbSIPersonEditable As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSRNPersonReadonly As System.Windows.Forms.RadioButton
    Friend WithEvents rbSRNPersonEditable As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSIWithoutSRN As System.Windows.Forms.RadioButton
    Friend WithEvents rbSIWithSRN As System.Windows.Forms.RadioButton
    Friend WithEvents tTerm As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtStockRequestTnC As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtStockIssueTnC As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
