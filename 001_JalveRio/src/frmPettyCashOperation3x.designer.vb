<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPettyCashOperation3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPettyCashOperation3x))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.txtCashAmt = New System.Windows.Forms.TextBox
        Me.lblCashOps = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lbldescription = New System.Windows.Forms.Label
        Me.cboCash = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboPettyCash = New System.Windows.Forms.ComboBox
        Me.lblPettyCashSetting = New System.Windows.Forms.Label
        Me.cboCustomType = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkPrintPettyCash = New System.Windows.Forms.CheckBox
        Me.dgwPettyCashNotes = New System.Windows.Forms.DataGridView
        Me.lblDate = New System.Windows.Forms.Label
        Me.dtpPettyCashFrom = New System.Windows.Forms.DateTimePicker
        Me.lblWarning = New System.Windows.Forms.Label
        Me.lblCurrentPettyCash = New System.Windows.Forms.Label
        CType(Me.dgwPettyCashNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCashAmt
        '
        resources.ApplyResources(Me.txtCashAmt, "txtCashAmt")
        Me.txtCashAmt.Name = "txtCashAmt"
        '
        'lblCashOps
        '
        resources.ApplyResources(Me.lblCashOps, "lblCashOps")
        Me.lblCashOps.Name = "lblCashOps"
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'lbldescription
        '
        resources.ApplyResources(Me.lbldescription, "lbldescription")
        Me.lbldescription.Name = "lbldescription"
        '
        'cboCash
        '
        Me.cboCash.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCash, "cboCash")
        Me.cboCash.FormattingEnabled = True
        Me.cboCash.Name = "cboCash"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboPettyCash
        '
        Me.cboPettyCash.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPettyCash, "cboPettyCash")
        Me.cboPettyCash.FormattingEnabled = True
        Me.cboPettyCash.Name = "cboPettyCash"
        '
        'lblPettyCashSetting
        '
        resources.ApplyResources(Me.lblPettyCashSetting, "lblPettyCashSetting")
        Me.lblPettyCashSetting.Name = "lblPettyCashSetting"
        '
        'cboCustomType
        '
        Me.cboCustomType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCustomType, "cboCustomType")
        Me.cboCustomType.FormattingEnabled = True
        Me.cboCustomType.Name = "cboCustomType"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkPrintPettyCash
        '
        resources.ApplyResources(Me.chkPrintPettyCash, "chkPrintPettyCash")
        Me.chkPrintPettyCash.Name = "chkPrintPettyCash"
        Me.chkPrintPettyCash.UseVisualStyleBackColor = True
        '
        'dgwPettyCashNotes
        '
        Me.dgwPettyCashNotes.AllowUserToAddRows = False
        Me.dgwPettyCashNotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwPettyCashNotes, "dgwPettyCashNotes")
        Me.dgwPettyCashNotes.Name = "dgwPettyCashNotes"
        Me.dgwPettyCashNotes.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgwPettyCashNotes.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwPettyCashNotes.RowTemplate.Height = 30
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'dtpPettyCashFrom
        '
        resources.ApplyResources(Me.dtpPettyCashFrom, "dtpPettyCashFrom")
        Me.dtpPettyCashFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPettyCashFrom.Name = "dtpPettyCashFrom"
        '
        'lblWarning
        '
        resources.ApplyResources(Me.lblWarning, "lblWarning")
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Name = "lblWarning"
        '
        'lblCurrentPettyCash
        '
        resources.ApplyResources(Me.lblCurrentPettyCash, "lblCurrentPettyCash")
        Me.lblCurrentPettyCash.Name = "lblCurrentPettyCash"
        '
        'frmPettyCashOperation3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblCurrentPettyCash)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.dtpPettyCashFrom)
        Me.Controls.Add(Me.dgwPettyCashNotes)
        Me.Controls.Add(Me.chkPrintPettyCash)
        Me.Controls.Add(Me.cboCustomType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCashAmt)
        Me.Controls.Add(Me.lblCashOps)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lbldescription)
        Me.Controls.Add(Me.cboCash)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboPettyCash)
        Me.Controls.Add(Me.lblPettyCashSetting)
        Me.Name = "frmPettyCashOperation3x"
        Me.TopMost = True
        CType(Me.dgwPettyCashNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtCashAmt As System.Windows.Forms.TextBox
    Friend WithEvents lblCashOps As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lbldescription As System.Windows.Forms.Label
    Friend WithEvents cboCash As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboPettyCash As System.Windows.Forms.ComboBox
    Friend WithEvents lblPettyCashSetting As System.Windows.Forms.Label
    Friend WithEvents cboCustomType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkPrintPettyCash As System.Windows.Forms.CheckBox
    Friend WithEvents dgwPettyCashNotes As System.Windows.Forms.DataGridView
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtpPettyCashFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPettyCash As System.Windows.Forms.Label
End Class
