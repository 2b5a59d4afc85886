<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompanySelect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompanySelect))
        Me.cboDir = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnNewCompany = New System.Windows.Forms.Button()
        Me.btnRemoveCompany = New System.Windows.Forms.Button()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cboDir
        '
        resources.ApplyResources(Me.cboDir, "cboDir")
        Me.cboDir.FormattingEnabled = True
        Me.cboDir.Name = "cboDir"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnNewCompany
        '
        resources.ApplyResources(Me.btnNewCompany, "btnNewCompany")
        Me.btnNewCompany.Name = "btnNewCompany"
        Me.btnNewCompany.UseVisualStyleBackColor = True
        '
        'btnRemoveCompany
        '
        resources.ApplyResources(Me.btnRemoveCompany, "btnRemoveCompany")
        Me.btnRemoveCompany.Name = "btnRemoveCompany"
        Me.btnRemoveCompany.UseVisualStyleBackColor = True
        '
        'btnLoad
        '
        resources.ApplyResources(Me.btnLoad, "btnLoad")
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'frmCompanySelect
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.btnRemoveCompany)
        Me.Controls.Add(Me.btnNewCompany)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboDir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmCompanySelect"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboDir As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnNewCompany As System.Windows.Forms.Button
    Friend WithEvents btnRemoveCompany As System.Windows.Forms.Button
    Friend WithEvents btnLoad As System.Windows.Forms.Button

End Class
