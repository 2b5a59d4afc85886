<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportVendor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportVendor))
        Me.chkSkipifExists = New System.Windows.Forms.CheckBox()
        Me.chkAddifNotExists = New System.Windows.Forms.CheckBox()
        Me.chkUpdateFieldsOnly = New System.Windows.Forms.CheckBox()
        Me.chkOverwriteifExists = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgwImportVendor = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtOtherDeliminator = New System.Windows.Forms.TextBox()
        Me.rdoOther = New System.Windows.Forms.RadioButton()
        Me.rdoPaip = New System.Windows.Forms.RadioButton()
        Me.rdoSemiColon = New System.Windows.Forms.RadioButton()
        Me.rdoComma = New System.Windows.Forms.RadioButton()
        Me.btnDownloadCSV = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtSysFolder = New System.Windows.Forms.TextBox()
        Me.btnSelectFile = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgwImportVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSkipifExists
        '
        resources.ApplyResources(Me.chkSkipifExists, "chkSkipifExists")
        Me.chkSkipifExists.Name = "chkSkipifExists"
        Me.chkSkipifExists.UseVisualStyleBackColor = True
        '
        'chkAddifNotExists
        '
        resources.ApplyResources(Me.chkAddifNotExists, "chkAddifNotExists")
        Me.chkAddifNotExists.Name = "chkAddifNotExists"
        Me.chkAddifNotExists.UseVisualStyleBackColor = True
        '
        'chkUpdateFieldsOnly
        '
        resources.ApplyResources(Me.chkUpdateFieldsOnly, "chkUpdateFieldsOnly")
        Me.chkUpdateFieldsOnly.Name = "chkUpdateFieldsOnly"
        Me.chkUpdateFieldsOnly.UseVisualStyleBackColor = True
        '
        'chkOverwriteifExists
        '
        resources.ApplyResources(Me.chkOverwriteifExists, "chkOverwriteifExists")
        Me.chkOverwriteifExists.Name = "chkOverwriteifExists"
        Me.chkOverwriteifExists.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dgwImportVendor
        '
        resources.ApplyResources(Me.dgwImportVendor, "dgwImportVendor")
        Me.dgwImportVendor.AllowUserToAddRows = False
        Me.dgwImportVendor.AllowUserToDeleteRows = False
        Me.dgwImportVendor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwImportVendor.Name = "dgwImportVendor"
        Me.dgwImportVendor.RowHeadersVisible = False
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.txtOtherDeliminator)
        Me.GroupBox1.Controls.Add(Me.rdoOther)
        Me.GroupBox1.Controls.Add(Me.rdoPaip)
        Me.GroupBox1.Controls.Add(Me.rdoSemiColon)
        Me.GroupBox1.Controls.Add(Me.rdoComma)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtOtherDeliminator
        '
        resources.ApplyResources(Me.txtOtherDeliminator, "txtOtherDeliminator")
        Me.txtOtherDeliminator.Name = "txtOtherDeliminator"
        Me.txtOtherDeliminator.ReadOnly = True
        '
        'rdoOther
        '
        resources.ApplyResources(Me.rdoOther, "rdoOther")
        Me.rdoOther.Name = "rdoOther"
        Me.rdoOther.UseVisualStyleBackColor = True
        '
        'rdoPaip
        '
        resources.ApplyResources(Me.rdoPaip, "rdoPaip")
        Me.rdoPaip.Name = "rdoPaip"
        Me.rdoPaip.UseVisualStyleBackColor = True
        '
        'rdoSemiColon
        '
        resources.ApplyResources(Me.rdoSemiColon, "rdoSemiColon")
        Me.rdoSemiColon.Name = "rdoSemiColon"
        Me.rdoSemiColon.UseVisualStyleBackColor = True
        '
        'rdoComma
        '
        resources.ApplyResources(Me.rdoComma, "rdoComma")
        Me.rdoComma.Checked = True
        Me.rdoComma.Name = "rdoComma"
        Me.rdoComma.TabStop = True
        Me.rdoComma.UseVisualStyleBackColor = True
        '
        'btnDownloadCSV
        '
        resources.ApplyResources(Me.btnDownloadCSV, "btnDownloadCSV")
        Me.btnDownloadCSV.Name = "btnDownloadCSV"
        Me.btnDownloadCSV.UseVisualStyleBackColor = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtSysFolder
        '
        resources.ApplyResources(Me.txtSysFolder, "txtSysFolder")
        Me.txtSysFolder.Name = "txtSysFolder"
        Me.txtSysFolder.ReadOnly = True
        '
        'btnSelectFile
        '
        resources.ApplyResources(Me.btnSelectFile, "btnSelectFile")
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.UseVisualStyleBackColor = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.csv"
        resources.ApplyResources(Me.OpenFileDlg, "OpenFileDlg")
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'frmImportVendor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkSkipifExists)
        Me.Controls.Add(Me.chkAddifNotExists)
        Me.Controls.Add(Me.chkUpdateFieldsOnly)
        Me.Controls.Add(Me.chkOverwriteifExists)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgwImportVendor)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnDownloadCSV)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtSysFolder)
        Me.Controls.Add(Me.btnSelectFile)
        Me.Name = "frmImportVendor"
        Me.TopMost = True
        CType(Me.dgwImportVendor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkSkipifExists As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddifNotExists As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpdateFieldsOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverwriteifExists As System.Windows.Forms.CheckBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgwImportVendor As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtOtherDeliminator As System.Windows.Forms.TextBox
    Friend WithEvents rdoOther As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPaip As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSemiColon As System.Windows.Forms.RadioButton
    Friend WithEvents rdoComma As System.Windows.Forms.RadioButton
    Friend WithEvents btnDownloadCSV As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtSysFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
