<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportContact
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportContact))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtSysFolder = New System.Windows.Forms.TextBox()
        Me.btnSelectFile = New System.Windows.Forms.Button()
        Me.btnDownloadCSV = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtOtherDeliminator = New System.Windows.Forms.TextBox()
        Me.rdoOther = New System.Windows.Forms.RadioButton()
        Me.rdoPaip = New System.Windows.Forms.RadioButton()
        Me.rdoSemiColon = New System.Windows.Forms.RadioButton()
        Me.rdoComma = New System.Windows.Forms.RadioButton()
        Me.dgwImportContact = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.chkOverwriteifExists = New System.Windows.Forms.CheckBox()
        Me.chkUpdateFieldsOnly = New System.Windows.Forms.CheckBox()
        Me.chkAddifNotExists = New System.Windows.Forms.CheckBox()
        Me.chkSkipifExists = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkUpdateMemExpDate = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboUnique = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgwImportContact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.csv"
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
        'btnDownloadCSV
        '
        resources.ApplyResources(Me.btnDownloadCSV, "btnDownloadCSV")
        Me.btnDownloadCSV.Name = "btnDownloadCSV"
        Me.btnDownloadCSV.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtOtherDeliminator)
        Me.GroupBox1.Controls.Add(Me.rdoOther)
        Me.GroupBox1.Controls.Add(Me.rdoPaip)
        Me.GroupBox1.Controls.Add(Me.rdoSemiColon)
        Me.GroupBox1.Controls.Add(Me.rdoComma)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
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
        'dgwImportContact
        '
        Me.dgwImportContact.AllowUserToAddRows = False
        Me.dgwImportContact.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwImportContact.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwImportContact.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwImportContact.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgwImportContact, "dgwImportContact")
        Me.dgwImportContact.Name = "dgwImportContact"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwImportContact.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgwImportContact.RowHeadersVisible = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'chkOverwriteifExists
        '
        resources.ApplyResources(Me.chkOverwriteifExists, "chkOverwriteifExists")
        Me.chkOverwriteifExists.Name = "chkOverwriteifExists"
        Me.chkOverwriteifExists.UseVisualStyleBackColor = True
        '
        'chkUpdateFieldsOnly
        '
        resources.ApplyResources(Me.chkUpdateFieldsOnly, "chkUpdateFieldsOnly")
        Me.chkUpdateFieldsOnly.Name = "chkUpdateFieldsOnly"
        Me.chkUpdateFieldsOnly.UseVisualStyleBackColor = True
        '
        'chkAddifNotExists
        '
        resources.ApplyResources(Me.chkAddifNotExists, "chkAddifNotExists")
        Me.chkAddifNotExists.Name = "chkAddifNotExists"
        Me.chkAddifNotExists.UseVisualStyleBackColor = True
        '
        'chkSkipifExists
        '
        resources.ApplyResources(Me.chkSkipifExists, "chkSkipifExists")
        Me.chkSkipifExists.Name = "chkSkipifExists"
        Me.chkSkipifExists.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkUpdateMemExpDate)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cboUnique)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'chkUpdateMemExpDate
        '
        resources.ApplyResources(Me.chkUpdateMemExpDate, "chkUpdateMemExpDate")
        Me.chkUpdateMemExpDate.Name = "chkUpdateMemExpDate"
        Me.chkUpdateMemExpDate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboUnique
        '
        Me.cboUnique.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnique.FormattingEnabled = True
        resources.ApplyResources(Me.cboUnique, "cboUnique")
        Me.cboUnique.Name = "cboUnique"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'frmImportContact
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.chkSkipifExists)
        Me.Controls.Add(Me.chkAddifNotExists)
        Me.Controls.Add(Me.chkUpdateFieldsOnly)
        Me.Controls.Add(Me.chkOverwriteifExists)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgwImportContact)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnDownloadCSV)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtSysFolder)
        Me.Controls.Add(Me.btnSelectFile)
        Me.Name = "frmImportContact"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgwImportContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtSysFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents btnDownloadCSV As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoOther As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPaip As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSemiColon As System.Windows.Forms.RadioButton
    Friend WithEvents rdoComma As System.Windows.Forms.RadioButton
    Friend WithEvents txtOtherDeliminator As System.Windows.Forms.TextBox
    Friend WithEvents dgwImportContact As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents chkOverwriteifExists As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpdateFieldsOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddifNotExists As System.Windows.Forms.CheckBox
    Friend WithEvents chkSkipifExists As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboUnique As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkUpdateMemExpDate As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
