<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupport))
        Me.tsSupport = New System.Windows.Forms.ToolStripContainer()
        Me.dgwSupport = New System.Windows.Forms.DataGridView()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dgwHistory = New System.Windows.Forms.DataGridView()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.lblHKey = New System.Windows.Forms.Label()
        Me.lblCompanyCode = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPhoneNo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDatabaseSize = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSoftwareVer = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRequest = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSend = New System.Windows.Forms.ToolStripButton()
        Me.tsSupport.ContentPanel.SuspendLayout()
        Me.tsSupport.TopToolStripPanel.SuspendLayout()
        Me.tsSupport.SuspendLayout()
        CType(Me.dgwSupport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsSupport
        '
        '
        'tsSupport.ContentPanel
        '
        Me.tsSupport.ContentPanel.Controls.Add(Me.dgwSupport)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label10)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label9)
        Me.tsSupport.ContentPanel.Controls.Add(Me.dgwHistory)
        Me.tsSupport.ContentPanel.Controls.Add(Me.dtpDate)
        Me.tsSupport.ContentPanel.Controls.Add(Me.lblHKey)
        Me.tsSupport.ContentPanel.Controls.Add(Me.lblCompanyCode)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label8)
        Me.tsSupport.ContentPanel.Controls.Add(Me.cboType)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label7)
        Me.tsSupport.ContentPanel.Controls.Add(Me.txtEmail)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label6)
        Me.tsSupport.ContentPanel.Controls.Add(Me.txtPhoneNo)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label5)
        Me.tsSupport.ContentPanel.Controls.Add(Me.txtDatabaseSize)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label4)
        Me.tsSupport.ContentPanel.Controls.Add(Me.txtSoftwareVer)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label3)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label2)
        Me.tsSupport.ContentPanel.Controls.Add(Me.txtName)
        Me.tsSupport.ContentPanel.Controls.Add(Me.Label1)
        Me.tsSupport.ContentPanel.Controls.Add(Me.txtRequest)
        resources.ApplyResources(Me.tsSupport.ContentPanel, "tsSupport.ContentPanel")
        resources.ApplyResources(Me.tsSupport, "tsSupport")
        Me.tsSupport.Name = "tsSupport"
        '
        'tsSupport.TopToolStripPanel
        '
        Me.tsSupport.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'dgwSupport
        '
        Me.dgwSupport.AllowUserToAddRows = False
        Me.dgwSupport.AllowUserToDeleteRows = False
        Me.dgwSupport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwSupport, "dgwSupport")
        Me.dgwSupport.Name = "dgwSupport"
        Me.dgwSupport.RowHeadersVisible = False
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'dgwHistory
        '
        Me.dgwHistory.AllowUserToAddRows = False
        Me.dgwHistory.AllowUserToDeleteRows = False
        Me.dgwHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwHistory, "dgwHistory")
        Me.dgwHistory.Name = "dgwHistory"
        Me.dgwHistory.RowHeadersVisible = False
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Name = "dtpDate"
        '
        'lblHKey
        '
        resources.ApplyResources(Me.lblHKey, "lblHKey")
        Me.lblHKey.Name = "lblHKey"
        '
        'lblCompanyCode
        '
        resources.ApplyResources(Me.lblCompanyCode, "lblCompanyCode")
        Me.lblCompanyCode.Name = "lblCompanyCode"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cboType
        '
        Me.cboType.FormattingEnabled = True
        Me.cboType.Items.AddRange(New Object() {resources.GetString("cboType.Items"), resources.GetString("cboType.Items1"), resources.GetString("cboType.Items2"), resources.GetString("cboType.Items3"), resources.GetString("cboType.Items4")})
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.Name = "cboType"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtPhoneNo
        '
        resources.ApplyResources(Me.txtPhoneNo, "txtPhoneNo")
        Me.txtPhoneNo.Name = "txtPhoneNo"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtDatabaseSize
        '
        resources.ApplyResources(Me.txtDatabaseSize, "txtDatabaseSize")
        Me.txtDatabaseSize.Name = "txtDatabaseSize"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtSoftwareVer
        '
        resources.ApplyResources(Me.txtSoftwareVer, "txtSoftwareVer")
        Me.txtSoftwareVer.Name = "txtSoftwareVer"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtRequest
        '
        resources.ApplyResources(Me.txtRequest, "txtRequest")
        Me.txtRequest.Name = "txtRequest"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSend})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSend
        '
        resources.ApplyResources(Me.tsBtnSend, "tsBtnSend")
        Me.tsBtnSend.Name = "tsBtnSend"
        '
        'frmSupport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsSupport)
        Me.Name = "frmSupport"
        Me.tsSupport.ContentPanel.ResumeLayout(False)
        Me.tsSupport.ContentPanel.PerformLayout()
        Me.tsSupport.TopToolStripPanel.ResumeLayout(False)
        Me.tsSupport.TopToolStripPanel.PerformLayout()
        Me.tsSupport.ResumeLayout(False)
        Me.tsSupport.PerformLayout()
        CType(Me.dgwSupport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tsSupport As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtRequest As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDatabaseSize As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSoftwareVer As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPhoneNo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents lblHKey As System.Windows.Forms.Label
    Friend WithEvents lblCompanyCode As System.Windows.Forms.Label
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dgwHistory As System.Windows.Forms.DataGridView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dgwSupport As System.Windows.Forms.DataGridView
End Class
