<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeleteData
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
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.dgwPOS = New System.Windows.Forms.DataGridView()
        Me.lblDelData = New System.Windows.Forms.Label()
        Me.tmDel = New System.Windows.Forms.Timer(Me.components)
        Me.btnDBBackup = New System.Windows.Forms.Button()
        Me.tmCSBackupProgress = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgwPOS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDelete
        '
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(344, 61)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(264, 86)
        Me.btnDelete.TabIndex = 0
        Me.btnDelete.Text = "Confirm Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'dgwPOS
        '
        Me.dgwPOS.AllowUserToAddRows = False
        Me.dgwPOS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwPOS.Location = New System.Drawing.Point(74, 186)
        Me.dgwPOS.Name = "dgwPOS"
        Me.dgwPOS.Size = New System.Drawing.Size(534, 270)
        Me.dgwPOS.TabIndex = 1
        '
        'lblDelData
        '
        Me.lblDelData.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDelData.Location = New System.Drawing.Point(71, 19)
        Me.lblDelData.Name = "lblDelData"
        Me.lblDelData.Size = New System.Drawing.Size(537, 28)
        Me.lblDelData.TabIndex = 2
        Me.lblDelData.Text = "Label1"
        Me.lblDelData.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tmDel
        '
        Me.tmDel.Interval = 200
        '
        'btnDBBackup
        '
        Me.btnDBBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBBackup.Location = New System.Drawing.Point(74, 61)
        Me.btnDBBackup.Name = "btnDBBackup"
        Me.btnDBBackup.Size = New System.Drawing.Size(264, 86)
        Me.btnDBBackup.TabIndex = 3
        Me.btnDBBackup.Text = "Make Database Backup"
        Me.btnDBBackup.UseVisualStyleBackColor = True
        '
        'tmCSBackupProgress
        '
        Me.tmCSBackupProgress.Interval = 1000
        '
        'frmDeleteData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(718, 492)
        Me.Controls.Add(Me.btnDBBackup)
        Me.Controls.Add(Me.lblDelData)
        Me.Controls.Add(Me.dgwPOS)
        Me.Controls.Add(Me.btnDelete)
        Me.Name = "frmDeleteData"
        Me.ShowIcon = False
        Me.Text = "Delete Data"
        CType(Me.dgwPOS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents dgwPOS As System.Windows.Forms.DataGridView
    Friend WithEvents lblDelData As System.Windows.Forms.Label
    Friend WithEvents tmDel As System.Windows.Forms.Timer
    Friend WithEvents btnDBBackup As System.Windows.Forms.Button
    Friend WithEvents tmCSBackupProgress As System.Windows.Forms.Timer
End Class
