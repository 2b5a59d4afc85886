<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPettyCashSetting3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPettyCashSetting3x))
        Me.cboCash = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPettyCash = New System.Windows.Forms.ComboBox()
        Me.lblPettyCashSetting = New System.Windows.Forms.Label()
        Me.chkAutoOpenCashOut = New System.Windows.Forms.CheckBox()
        Me.dgwPettyCashNotes = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkForceUsePettyCashNotes = New System.Windows.Forms.CheckBox()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgwPettyCashNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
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
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'chkAutoOpenCashOut
        '
        resources.ApplyResources(Me.chkAutoOpenCashOut, "chkAutoOpenCashOut")
        Me.chkAutoOpenCashOut.Name = "chkAutoOpenCashOut"
        Me.chkAutoOpenCashOut.UseVisualStyleBackColor = True
        '
        'dgwPettyCashNotes
        '
        Me.dgwPettyCashNotes.AllowUserToAddRows = False
        Me.dgwPettyCashNotes.AllowUserToDeleteRows = False
        Me.dgwPettyCashNotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwPettyCashNotes, "dgwPettyCashNotes")
        Me.dgwPettyCashNotes.Name = "dgwPettyCashNotes"
        Me.dgwPettyCashNotes.RowHeadersVisible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnClose)
        Me.GroupBox1.Controls.Add(Me.chkForceUsePettyCashNotes)
        Me.GroupBox1.Controls.Add(Me.lblPettyCashSetting)
        Me.GroupBox1.Controls.Add(Me.cboPettyCash)
        Me.GroupBox1.Controls.Add(Me.BtnSave)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cboCash)
        Me.GroupBox1.Controls.Add(Me.chkAutoOpenCashOut)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkForceUsePettyCashNotes
        '
        resources.ApplyResources(Me.chkForceUsePettyCashNotes, "chkForceUsePettyCashNotes")
        Me.chkForceUsePettyCashNotes.Name = "chkForceUsePettyCashNotes"
        Me.chkForceUsePettyCashNotes.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.BtnSave, "BtnSave")
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.dgwPettyCashNotes)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnClose
        '
        Me.btnClose.Image = My.Resources.Resources.Stop1
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmPettyCashSetting3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmPettyCashSetting3x"
        Me.TopMost = True
        CType(Me.dgwPettyCashNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboCash As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents cboPettyCash As System.Windows.Forms.ComboBox
    Friend WithEvents lblPettyCashSetting As System.Windows.Forms.Label
    Friend WithEvents chkAutoOpenCashOut As System.Windows.Forms.CheckBox
    Friend WithEvents dgwPettyCashNotes As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkForceUsePettyCashNotes As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
