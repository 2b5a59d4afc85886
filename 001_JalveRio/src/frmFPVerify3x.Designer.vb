<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFPVerify3x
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
        Dim StatusLabel As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFPVerify3x))
        Dim PromptLabel As System.Windows.Forms.Label
        Me.StatusLine = New System.Windows.Forms.Label
        Me.StatusText = New System.Windows.Forms.TextBox
        Me.Prompt = New System.Windows.Forms.TextBox
        Me.btnOpen = New System.Windows.Forms.Button
        Me.picFP = New System.Windows.Forms.PictureBox
        StatusLabel = New System.Windows.Forms.Label
        PromptLabel = New System.Windows.Forms.Label
        CType(Me.picFP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusLabel
        '
        resources.ApplyResources(StatusLabel, "StatusLabel")
        StatusLabel.Name = "StatusLabel"
        '
        'PromptLabel
        '
        resources.ApplyResources(PromptLabel, "PromptLabel")
        PromptLabel.Name = "PromptLabel"
        '
        'StatusLine
        '
        resources.ApplyResources(Me.StatusLine, "StatusLine")
        Me.StatusLine.Name = "StatusLine"
        '
        'StatusText
        '
        resources.ApplyResources(Me.StatusText, "StatusText")
        Me.StatusText.BackColor = System.Drawing.SystemColors.Window
        Me.StatusText.Name = "StatusText"
        Me.StatusText.ReadOnly = True
        '
        'Prompt
        '
        resources.ApplyResources(Me.Prompt, "Prompt")
        Me.Prompt.Name = "Prompt"
        Me.Prompt.ReadOnly = True
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'picFP
        '
        resources.ApplyResources(Me.picFP, "picFP")
        Me.picFP.BackColor = System.Drawing.SystemColors.Window
        Me.picFP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picFP.Name = "picFP"
        Me.picFP.TabStop = False
        '
        'frmFPVerify3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.StatusLine)
        Me.Controls.Add(Me.StatusText)
        Me.Controls.Add(StatusLabel)
        Me.Controls.Add(Me.Prompt)
        Me.Controls.Add(PromptLabel)
        Me.Controls.Add(Me.picFP)
        Me.Name = "frmFPVerify3x"
        CType(Me.picFP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents StatusLine As System.Windows.Forms.Label
    Private WithEvents StatusText As System.Windows.Forms.TextBox
    Private WithEvents Prompt As System.Windows.Forms.TextBox
    Private WithEvents picFP As System.Windows.Forms.PictureBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
End Class
