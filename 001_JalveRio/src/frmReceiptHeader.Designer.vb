<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReceiptHeader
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceiptHeader))
        Me.dgwReceiptHeaders = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtHeaderLine1 = New System.Windows.Forms.TextBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.txtHeaderLine5 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHeaderLine4 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHeaderLine3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHeaderLine2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnPic1 = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.txtPic1 = New System.Windows.Forms.TextBox()
        Me.btnOpenPhoto1 = New System.Windows.Forms.Button()
        Me.PB1 = New System.Windows.Forms.PictureBox()
        Me.txtPosReceiptLabel = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPosHeaderName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtHeaderLine6 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkSetDefault = New System.Windows.Forms.CheckBox()
        CType(Me.dgwReceiptHeaders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwReceiptHeaders
        '
        Me.dgwReceiptHeaders.AllowUserToAddRows = False
        Me.dgwReceiptHeaders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwReceiptHeaders, "dgwReceiptHeaders")
        Me.dgwReceiptHeaders.Name = "dgwReceiptHeaders"
        Me.dgwReceiptHeaders.ReadOnly = True
        Me.dgwReceiptHeaders.RowHeadersVisible = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtHeaderLine1
        '
        resources.ApplyResources(Me.txtHeaderLine1, "txtHeaderLine1")
        Me.txtHeaderLine1.Name = "txtHeaderLine1"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'txtHeaderLine5
        '
        resources.ApplyResources(Me.txtHeaderLine5, "txtHeaderLine5")
        Me.txtHeaderLine5.Name = "txtHeaderLine5"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtHeaderLine4
        '
        resources.ApplyResources(Me.txtHeaderLine4, "txtHeaderLine4")
        Me.txtHeaderLine4.Name = "txtHeaderLine4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtHeaderLine3
        '
        resources.ApplyResources(Me.txtHeaderLine3, "txtHeaderLine3")
        Me.txtHeaderLine3.Name = "txtHeaderLine3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtHeaderLine2
        '
        resources.ApplyResources(Me.txtHeaderLine2, "txtHeaderLine2")
        Me.txtHeaderLine2.Name = "txtHeaderLine2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnPic1
        '
        resources.ApplyResources(Me.btnPic1, "btnPic1")
        Me.btnPic1.Name = "btnPic1"
        Me.btnPic1.UseVisualStyleBackColor = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'txtPic1
        '
        resources.ApplyResources(Me.txtPic1, "txtPic1")
        Me.txtPic1.Name = "txtPic1"
        '
        'btnOpenPhoto1
        '
        resources.ApplyResources(Me.btnOpenPhoto1, "btnOpenPhoto1")
        Me.btnOpenPhoto1.Name = "btnOpenPhoto1"
        Me.btnOpenPhoto1.UseVisualStyleBackColor = True
        '
        'PB1
        '
        Me.PB1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PB1, "PB1")
        Me.PB1.Name = "PB1"
        Me.PB1.TabStop = False
        '
        'txtPosReceiptLabel
        '
        resources.ApplyResources(Me.txtPosReceiptLabel, "txtPosReceiptLabel")
        Me.txtPosReceiptLabel.Name = "txtPosReceiptLabel"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtPosHeaderName
        '
        resources.ApplyResources(Me.txtPosHeaderName, "txtPosHeaderName")
        Me.txtPosHeaderName.Name = "txtPosHeaderName"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtHeaderLine6
        '
        resources.ApplyResources(Me.txtHeaderLine6, "txtHeaderLine6")
        Me.txtHeaderLine6.Name = "txtHeaderLine6"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'chkSetDefault
        '
        resources.ApplyResources(Me.chkSetDefault, "chkSetDefault")
        Me.chkSetDefault.Name = "chkSetDefault"
        Me.chkSetDefault.UseVisualStyleBackColor = True
        '
        'frmReceiptHeader
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkSetDefault)
        Me.Controls.Add(Me.txtHeaderLine6)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtPosHeaderName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtPosReceiptLabel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtPic1)
        Me.Controls.Add(Me.btnOpenPhoto1)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.btnPic1)
        Me.Controls.Add(Me.txtHeaderLine2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtHeaderLine3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtHeaderLine4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtHeaderLine5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.txtHeaderLine1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgwReceiptHeaders)
        Me.Name = "frmReceiptHeader"
        Me.TopMost = True
        CType(Me.dgwReceiptHeaders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwReceiptHeaders As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtHeaderLine1 As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents txtHeaderLine5 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHeaderLine4 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHeaderLine3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtHeaderLine2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnOpenPhoto1 As System.Windows.Forms.Button
    Friend WithEvents PB1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPic1 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtPic1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPosReceiptLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPosHeaderName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtHeaderLine6 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkSetDefault As System.Windows.Forms.CheckBox
End Class
