<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPax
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPax))
        Me.gbonumpad = New System.Windows.Forms.GroupBox()
        Me.txtPax = New System.Windows.Forms.TextBox()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.gbonumpad.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbonumpad
        '
        Me.gbonumpad.Controls.Add(Me.txtPax)
        Me.gbonumpad.Controls.Add(Me.btnDone)
        resources.ApplyResources(Me.gbonumpad, "gbonumpad")
        Me.gbonumpad.Name = "gbonumpad"
        Me.gbonumpad.TabStop = False
        '
        'txtPax
        '
        resources.ApplyResources(Me.txtPax, "txtPax")
        Me.txtPax.Name = "txtPax"
        '
        'btnDone
        '
        resources.ApplyResources(Me.btnDone, "btnDone")
        Me.btnDone.Name = "btnDone"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'frmPax
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.gbonumpad)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPax"
        Me.TopMost = True
        Me.gbonumpad.ResumeLayout(False)
        Me.gbonumpad.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbonumpad As System.Windows.Forms.GroupBox
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents txtPax As System.Windows.Forms.TextBox
End Class
