<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPosSettingPettyCash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSettingPettyCash))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox70 = New System.Windows.Forms.GroupBox()
        Me.chkAutoEmailReportCloseShiftAttachCSV = New System.Windows.Forms.CheckBox()
        Me.chkGeneratePDFReport = New System.Windows.Forms.CheckBox()
        Me.btnClearSavePDFAt = New System.Windows.Forms.Button()
        Me.txtSavePDFAt = New System.Windows.Forms.TextBox()
        Me.btnSavePDFAt = New System.Windows.Forms.Button()
        Me.Label174 = New System.Windows.Forms.Label()
        Me.txtPettyCashInAutoValue = New System.Windows.Forms.TextBox()
        Me.chkPettyCashInAuto = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.listCategory = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nuLateCloseShiftDiffMinutes = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkOpenCashDrawerCloseShift = New System.Windows.Forms.CheckBox()
        Me.chkAutoEmailReportCloseShift = New System.Windows.Forms.CheckBox()
        Me.cboReportColumn = New System.Windows.Forms.ComboBox()
        Me.chkPettyCashLimitEnableEmail = New System.Windows.Forms.CheckBox()
        Me.chkCloseShiftPettyCashNote = New System.Windows.Forms.CheckBox()
        Me.lblSelectReport = New System.Windows.Forms.Label()
        Me.cboReportSendStat = New System.Windows.Forms.ComboBox()
        Me.dgwPrintableReports = New System.Windows.Forms.DataGridView()
        Me.chkAutoPrintReportCloseShift = New System.Windows.Forms.CheckBox()
        Me.chkLogOutAndCloseAuto = New System.Windows.Forms.CheckBox()
        Me.chkPettyCashOutAuto = New System.Windows.Forms.CheckBox()
        Me.chkEnableBtnCloseShift = New System.Windows.Forms.CheckBox()
        Me.chkPettyCashBlockLimitReach = New System.Windows.Forms.CheckBox()
        Me.txtPettyCashLimit = New System.Windows.Forms.TextBox()
        Me.Label160 = New System.Windows.Forms.Label()
        Me.chkPettyCashLimitEnable = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkCloseShiftNoUnpaid = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsGeneral.SuspendLayout()
        Me.GroupBox70.SuspendLayout()
        CType(Me.nuLateCloseShiftDiffMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwPrintableReports, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TabControl1.Controls.Add(Me.tsGeneral)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsGeneral
        '
        Me.tsGeneral.Controls.Add(Me.GroupBox70)
        resources.ApplyResources(Me.tsGeneral, "tsGeneral")
        Me.tsGeneral.Name = "tsGeneral"
        Me.tsGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox70
        '
        Me.GroupBox70.Controls.Add(Me.nuLateCloseShiftDiffMinutes)
        Me.GroupBox70.Controls.Add(Me.chkCloseShiftNoUnpaid)
        Me.GroupBox70.Controls.Add(Me.chkAutoEmailReportCloseShiftAttachCSV)
        Me.GroupBox70.Controls.Add(Me.chkGeneratePDFReport)
        Me.GroupBox70.Controls.Add(Me.btnClearSavePDFAt)
        Me.GroupBox70.Controls.Add(Me.txtSavePDFAt)
        Me.GroupBox70.Controls.Add(Me.btnSavePDFAt)
        Me.GroupBox70.Controls.Add(Me.Label174)
        Me.GroupBox70.Controls.Add(Me.txtPettyCashInAutoValue)
        Me.GroupBox70.Controls.Add(Me.chkPettyCashInAuto)
        Me.GroupBox70.Controls.Add(Me.Label3)
        Me.GroupBox70.Controls.Add(Me.listCategory)
        Me.GroupBox70.Controls.Add(Me.Label2)
        Me.GroupBox70.Controls.Add(Me.Label1)
        Me.GroupBox70.Controls.Add(Me.chkOpenCashDrawerCloseShift)
        Me.GroupBox70.Controls.Add(Me.chkAutoEmailReportCloseShift)
        Me.GroupBox70.Controls.Add(Me.cboReportColumn)
        Me.GroupBox70.Controls.Add(Me.chkPettyCashLimitEnableEmail)
        Me.GroupBox70.Controls.Add(Me.chkCloseShiftPettyCashNote)
        Me.GroupBox70.Controls.Add(Me.lblSelectReport)
        Me.GroupBox70.Controls.Add(Me.cboReportSendStat)
        Me.GroupBox70.Controls.Add(Me.dgwPrintableReports)
        Me.GroupBox70.Controls.Add(Me.chkAutoPrintReportCloseShift)
        Me.GroupBox70.Controls.Add(Me.chkLogOutAndCloseAuto)
        Me.GroupBox70.Controls.Add(Me.chkPettyCashOutAuto)
        Me.GroupBox70.Controls.Add(Me.chkEnableBtnCloseShift)
        Me.GroupBox70.Controls.Add(Me.chkPettyCashBlockLimitReach)
        Me.GroupBox70.Controls.Add(Me.txtPettyCashLimit)
        Me.GroupBox70.Controls.Add(Me.Label160)
        Me.GroupBox70.Controls.Add(Me.chkPettyCashLimitEnable)
        resources.ApplyResources(Me.GroupBox70, "GroupBox70")
        Me.GroupBox70.Name = "GroupBox70"
        Me.GroupBox70.TabStop = False
        '
        'chkAutoEmailReportCloseShiftAttachCSV
        '
        resources.ApplyResources(Me.chkAutoEmailReportCloseShiftAttachCSV, "chkAutoEmailReportCloseShiftAttachCSV")
        Me.chkAutoEmailReportCloseShiftAttachCSV.Name = "chkAutoEmailReportCloseShiftAttachCSV"
        Me.chkAutoEmailReportCloseShiftAttachCSV.UseVisualStyleBackColor = True
        '
        'chkGeneratePDFReport
        '
        resources.ApplyResources(Me.chkGeneratePDFReport, "chkGeneratePDFReport")
        Me.chkGeneratePDFReport.Name = "chkGeneratePDFReport"
        Me.chkGeneratePDFReport.UseVisualStyleBackColor = True
        '
        'btnClearSavePDFAt
        '
        resources.ApplyResources(Me.btnClearSavePDFAt, "btnClearSavePDFAt")
        Me.btnClearSavePDFAt.Name = "btnClearSavePDFAt"
        Me.btnClearSavePDFAt.UseVisualStyleBackColor = True
        '
        'txtSavePDFAt
        '
        resources.ApplyResources(Me.txtSavePDFAt, "txtSavePDFAt")
        Me.txtSavePDFAt.Name = "txtSavePDFAt"
        Me.txtSavePDFAt.ReadOnly = True
        '
        'btnSavePDFAt
        '
        resources.ApplyResources(Me.btnSavePDFAt, "btnSavePDFAt")
        Me.btnSavePDFAt.Name = "btnSavePDFAt"
        Me.btnSavePDFAt.UseVisualStyleBackColor = True
        '
        'Label174
        '
        resources.ApplyResources(Me.Label174, "Label174")
        Me.Label174.Name = "Label174"
        '
        'txtPettyCashInAutoValue
        '
        resources.ApplyResources(Me.txtPettyCashInAutoValue, "txtPettyCashInAutoValue")
        Me.txtPettyCashInAutoValue.Name = "txtPettyCashInAutoValue"
        '
        'chkPettyCashInAuto
        '
        resources.ApplyResources(Me.chkPettyCashInAuto, "chkPettyCashInAuto")
        Me.chkPettyCashInAuto.Name = "chkPettyCashInAuto"
        Me.chkPettyCashInAuto.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'listCategory
        '
        Me.listCategory.FormattingEnabled = True
        resources.ApplyResources(Me.listCategory, "listCategory")
        Me.listCategory.Name = "listCategory"
        Me.listCategory.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'nuLateCloseShiftDiffMinutes
        '
        resources.ApplyResources(Me.nuLateCloseShiftDiffMinutes, "nuLateCloseShiftDiffMinutes")
        Me.nuLateCloseShiftDiffMinutes.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.nuLateCloseShiftDiffMinutes.Name = "nuLateCloseShiftDiffMinutes"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkOpenCashDrawerCloseShift
        '
        resources.ApplyResources(Me.chkOpenCashDrawerCloseShift, "chkOpenCashDrawerCloseShift")
        Me.chkOpenCashDrawerCloseShift.Name = "chkOpenCashDrawerCloseShift"
        Me.chkOpenCashDrawerCloseShift.UseVisualStyleBackColor = True
        '
        'chkAutoEmailReportCloseShift
        '
        resources.ApplyResources(Me.chkAutoEmailReportCloseShift, "chkAutoEmailReportCloseShift")
        Me.chkAutoEmailReportCloseShift.Name = "chkAutoEmailReportCloseShift"
        Me.chkAutoEmailReportCloseShift.UseVisualStyleBackColor = True
        '
        'cboReportColumn
        '
        Me.cboReportColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportColumn, "cboReportColumn")
        Me.cboReportColumn.FormattingEnabled = True
        Me.cboReportColumn.Items.AddRange(New Object() {resources.GetString("cboReportColumn.Items"), resources.GetString("cboReportColumn.Items1"), resources.GetString("cboReportColumn.Items2")})
        Me.cboReportColumn.Name = "cboReportColumn"
        '
        'chkPettyCashLimitEnableEmail
        '
        resources.ApplyResources(Me.chkPettyCashLimitEnableEmail, "chkPettyCashLimitEnableEmail")
        Me.chkPettyCashLimitEnableEmail.Name = "chkPettyCashLimitEnableEmail"
        Me.chkPettyCashLimitEnableEmail.UseVisualStyleBackColor = True
        '
        'chkCloseShiftPettyCashNote
        '
        resources.ApplyResources(Me.chkCloseShiftPettyCashNote, "chkCloseShiftPettyCashNote")
        Me.chkCloseShiftPettyCashNote.Name = "chkCloseShiftPettyCashNote"
        Me.chkCloseShiftPettyCashNote.UseVisualStyleBackColor = True
        '
        'lblSelectReport
        '
        resources.ApplyResources(Me.lblSelectReport, "lblSelectReport")
        Me.lblSelectReport.Name = "lblSelectReport"
        '
        'cboReportSendStat
        '
        Me.cboReportSendStat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportSendStat, "cboReportSendStat")
        Me.cboReportSendStat.FormattingEnabled = True
        Me.cboReportSendStat.Items.AddRange(New Object() {resources.GetString("cboReportSendStat.Items"), resources.GetString("cboReportSendStat.Items1")})
        Me.cboReportSendStat.Name = "cboReportSendStat"
        '
        'dgwPrintableReports
        '
        Me.dgwPrintableReports.AllowUserToAddRows = False
        Me.dgwPrintableReports.AllowUserToDeleteRows = False
        Me.dgwPrintableReports.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwPrintableReports, "dgwPrintableReports")
        Me.dgwPrintableReports.Name = "dgwPrintableReports"
        Me.dgwPrintableReports.ReadOnly = True
        '
        'chkAutoPrintReportCloseShift
        '
        resources.ApplyResources(Me.chkAutoPrintReportCloseShift, "chkAutoPrintReportCloseShift")
        Me.chkAutoPrintReportCloseShift.Name = "chkAutoPrintReportCloseShift"
        Me.chkAutoPrintReportCloseShift.UseVisualStyleBackColor = True
        '
        'chkLogOutAndCloseAuto
        '
        resources.ApplyResources(Me.chkLogOutAndCloseAuto, "chkLogOutAndCloseAuto")
        Me.chkLogOutAndCloseAuto.Name = "chkLogOutAndCloseAuto"
        Me.chkLogOutAndCloseAuto.UseVisualStyleBackColor = True
        '
        'chkPettyCashOutAuto
        '
        resources.ApplyResources(Me.chkPettyCashOutAuto, "chkPettyCashOutAuto")
        Me.chkPettyCashOutAuto.Name = "chkPettyCashOutAuto"
        Me.chkPettyCashOutAuto.UseVisualStyleBackColor = True
        '
        'chkEnableBtnCloseShift
        '
        resources.ApplyResources(Me.chkEnableBtnCloseShift, "chkEnableBtnCloseShift")
        Me.chkEnableBtnCloseShift.Name = "chkEnableBtnCloseShift"
        Me.chkEnableBtnCloseShift.UseVisualStyleBackColor = True
        '
        'chkPettyCashBlockLimitReach
        '
        resources.ApplyResources(Me.chkPettyCashBlockLimitReach, "chkPettyCashBlockLimitReach")
        Me.chkPettyCashBlockLimitReach.Name = "chkPettyCashBlockLimitReach"
        Me.chkPettyCashBlockLimitReach.UseVisualStyleBackColor = True
        '
        'txtPettyCashLimit
        '
        resources.ApplyResources(Me.txtPettyCashLimit, "txtPettyCashLimit")
        Me.txtPettyCashLimit.Name = "txtPettyCashLimit"
        '
        'Label160
        '
        resources.ApplyResources(Me.Label160, "Label160")
        Me.Label160.Name = "Label160"
        '
        'chkPettyCashLimitEnable
        '
        resources.ApplyResources(Me.chkPettyCashLimitEnable, "chkPettyCashLimitEnable")
        Me.chkPettyCashLimitEnable.Name = "chkPettyCashLimitEnable"
        Me.chkPettyCashLimitEnable.UseVisualStyleBackColor = True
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
        'chkCloseShiftNoUnpaid
        '
        resources.ApplyResources(Me.chkCloseShiftNoUnpaid, "chkCloseShiftNoUnpaid")
        Me.chkCloseShiftNoUnpaid.Name = "chkCloseShiftNoUnpaid"
        Me.chkCloseShiftNoUnpaid.UseVisualStyleBackColor = True
        '
        'frmPosSettingPettyCash
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPosSettingPettyCash"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsGeneral.ResumeLayout(False)
        Me.GroupBox70.ResumeLayout(False)
        Me.GroupBox70.PerformLayout()
        CType(Me.nuLateCloseShiftDiffMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwPrintableReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsBtnSave As ToolStripButton
    Friend WithEvents tsGeneral As TabPage
    Friend WithEvents GroupBox70 As GroupBox
    Friend WithEvents chkLogOutAndCloseAuto As CheckBox
    Friend WithEvents chkPettyCashOutAuto As CheckBox
    Friend WithEvents chkEnableBtnCloseShift As CheckBox
    Friend WithEvents chkPettyCashBlockLimitReach As CheckBox
    Friend WithEvents txtPettyCashLimit As TextBox
    Friend WithEvents Label160 As Label
    Friend WithEvents chkPettyCashLimitEnable As CheckBox
    Friend WithEvents chkAutoPrintReportCloseShift As CheckBox
    Friend WithEvents dgwPrintableReports As DataGridView
    Friend WithEvents lblSelectReport As Label
    Friend WithEvents cboReportSendStat As ComboBox
    Friend WithEvents chkCloseShiftPettyCashNote As CheckBox
    Friend WithEvents chkPettyCashLimitEnableEmail As CheckBox
    Friend WithEvents cboReportColumn As ComboBox
    Friend WithEvents chkAutoEmailReportCloseShift As CheckBox
    Friend WithEvents chkOpenCashDrawerCloseShift As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents nuLateCloseShiftDiffMinutes As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents listCategory As ListBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtPettyCashInAutoValue As TextBox
    Friend WithEvents chkPettyCashInAuto As CheckBox
    Friend WithEvents txtSavePDFAt As TextBox
    Friend WithEvents btnSavePDFAt As Button
    Friend WithEvents Label174 As Label
    Friend WithEvents folderDlg As FolderBrowserDialog
    Public WithEvents btnClearSavePDFAt As Button
    Friend WithEvents chkGeneratePDFReport As CheckBox
    Friend WithEvents chkAutoEmailReportCloseShiftAttachCSV As CheckBox
    Friend WithEvents chkCloseShiftNoUnpaid As CheckBox
End Class
