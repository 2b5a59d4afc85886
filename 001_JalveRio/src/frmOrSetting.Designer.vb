<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmORsetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmORsetting))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tOR = New System.Windows.Forms.TabPage()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.btnCustomLayout = New System.Windows.Forms.Button()
        Me.txtCustomLayout = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.cboORLayoutA4 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkORAllowOverPayment = New System.Windows.Forms.CheckBox()
        Me.chkORReadOnly = New System.Windows.Forms.CheckBox()
        Me.txtORSuffix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtORPrefix = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.tARReturn = New System.Windows.Forms.TabPage()
        Me.txtARReturnSuffix = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtARReturnPrefix = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tOR.SuspendLayout()
        Me.tARReturn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(577, 50)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.TabStop = True
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(70, 47)
        Me.ToolStripButton1.Text = "Save"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(577, 341)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 50)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(577, 366)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tOR)
        Me.TabControl1.Controls.Add(Me.tARReturn)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 50)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(577, 366)
        Me.TabControl1.TabIndex = 0
        '
        'tOR
        '
        Me.tOR.Controls.Add(Me.Label55)
        Me.tOR.Controls.Add(Me.btnCustomLayout)
        Me.tOR.Controls.Add(Me.txtCustomLayout)
        Me.tOR.Controls.Add(Me.lblDescription)
        Me.tOR.Controls.Add(Me.cboORLayoutA4)
        Me.tOR.Controls.Add(Me.Label2)
        Me.tOR.Controls.Add(Me.chkORAllowOverPayment)
        Me.tOR.Controls.Add(Me.chkORReadOnly)
        Me.tOR.Controls.Add(Me.txtORSuffix)
        Me.tOR.Controls.Add(Me.Label3)
        Me.tOR.Controls.Add(Me.txtORPrefix)
        Me.tOR.Controls.Add(Me.Label1)
        Me.tOR.Location = New System.Drawing.Point(4, 22)
        Me.tOR.Name = "tOR"
        Me.tOR.Padding = New System.Windows.Forms.Padding(3)
        Me.tOR.Size = New System.Drawing.Size(569, 340)
        Me.tOR.TabIndex = 1
        Me.tOR.Text = "OR Template"
        Me.tOR.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label55.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label55.Location = New System.Drawing.Point(14, 166)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(96, 16)
        Me.Label55.TabIndex = 149
        Me.Label55.Text = "Custom Layout"
        '
        'btnCustomLayout
        '
        Me.btnCustomLayout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnCustomLayout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCustomLayout.Location = New System.Drawing.Point(249, 162)
        Me.btnCustomLayout.Name = "btnCustomLayout"
        Me.btnCustomLayout.Size = New System.Drawing.Size(36, 24)
        Me.btnCustomLayout.TabIndex = 148
        Me.btnCustomLayout.Text = "..."
        Me.btnCustomLayout.UseVisualStyleBackColor = True
        '
        'txtCustomLayout
        '
        Me.txtCustomLayout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCustomLayout.Location = New System.Drawing.Point(116, 163)
        Me.txtCustomLayout.Name = "txtCustomLayout"
        Me.txtCustomLayout.ReadOnly = True
        Me.txtCustomLayout.Size = New System.Drawing.Size(127, 22)
        Me.txtCustomLayout.TabIndex = 147
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblDescription.Location = New System.Drawing.Point(253, 166)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(0, 16)
        Me.lblDescription.TabIndex = 77
        Me.lblDescription.Visible = False
        '
        'cboORLayoutA4
        '
        Me.cboORLayoutA4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboORLayoutA4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboORLayoutA4.FormattingEnabled = True
        Me.cboORLayoutA4.Items.AddRange(New Object() {"Layout 1", "Layout 2", "Layout 3", "Layout 4"})
        Me.cboORLayoutA4.Location = New System.Drawing.Point(120, 237)
        Me.cboORLayoutA4.Name = "cboORLayoutA4"
        Me.cboORLayoutA4.Size = New System.Drawing.Size(127, 28)
        Me.cboORLayoutA4.TabIndex = 76
        Me.cboORLayoutA4.TabStop = False
        Me.cboORLayoutA4.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(14, 243)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "O.R Layout"
        Me.Label2.Visible = False
        '
        'chkORAllowOverPayment
        '
        Me.chkORAllowOverPayment.AutoSize = True
        Me.chkORAllowOverPayment.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkORAllowOverPayment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.chkORAllowOverPayment.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkORAllowOverPayment.Location = New System.Drawing.Point(12, 125)
        Me.chkORAllowOverPayment.Name = "chkORAllowOverPayment"
        Me.chkORAllowOverPayment.Size = New System.Drawing.Size(146, 20)
        Me.chkORAllowOverPayment.TabIndex = 11
        Me.chkORAllowOverPayment.Text = "Allow Over payment"
        Me.chkORAllowOverPayment.UseVisualStyleBackColor = True
        '
        'chkORReadOnly
        '
        Me.chkORReadOnly.AutoSize = True
        Me.chkORReadOnly.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkORReadOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.chkORReadOnly.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkORReadOnly.Location = New System.Drawing.Point(12, 93)
        Me.chkORReadOnly.Name = "chkORReadOnly"
        Me.chkORReadOnly.Size = New System.Drawing.Size(117, 20)
        Me.chkORReadOnly.TabIndex = 10
        Me.chkORReadOnly.Text = "O.R Read Only"
        Me.chkORReadOnly.UseVisualStyleBackColor = True
        '
        'txtORSuffix
        '
        Me.txtORSuffix.Location = New System.Drawing.Point(120, 58)
        Me.txtORSuffix.Name = "txtORSuffix"
        Me.txtORSuffix.Size = New System.Drawing.Size(127, 20)
        Me.txtORSuffix.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(14, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "O.R Suffix"
        '
        'txtORPrefix
        '
        Me.txtORPrefix.Location = New System.Drawing.Point(120, 17)
        Me.txtORPrefix.Name = "txtORPrefix"
        Me.txtORPrefix.Size = New System.Drawing.Size(127, 20)
        Me.txtORPrefix.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(14, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "O.R Prefix"
        '
        'tARReturn
        '
        Me.tARReturn.Controls.Add(Me.txtARReturnSuffix)
        Me.tARReturn.Controls.Add(Me.Label4)
        Me.tARReturn.Controls.Add(Me.txtARReturnPrefix)
        Me.tARReturn.Controls.Add(Me.Label5)
        Me.tARReturn.Location = New System.Drawing.Point(4, 22)
        Me.tARReturn.Name = "tARReturn"
        Me.tARReturn.Padding = New System.Windows.Forms.Padding(3)
        Me.tARReturn.Size = New System.Drawing.Size(569, 340)
        Me.tARReturn.TabIndex = 2
        Me.tARReturn.Text = "A/R Return"
        Me.tARReturn.UseVisualStyleBackColor = True
        '
        'txtARReturnSuffix
        '
        Me.txtARReturnSuffix.Location = New System.Drawing.Point(134, 56)
        Me.txtARReturnSuffix.Name = "txtARReturnSuffix"
        Me.txtARReturnSuffix.Size = New System.Drawing.Size(127, 20)
        Me.txtARReturnSuffix.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(19, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 16)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "A/R Return Suffix"
        '
        'txtARReturnPrefix
        '
        Me.txtARReturnPrefix.Location = New System.Drawing.Point(134, 15)
        Me.txtARReturnPrefix.Name = "txtARReturnPrefix"
        Me.txtARReturnPrefix.Size = New System.Drawing.Size(127, 20)
        Me.txtARReturnPrefix.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(19, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "A/R Return Prefix"
        '
        'frmORsetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(577, 416)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmORsetting"
        Me.Text = "Official Receipt Setting"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tOR.ResumeLayout(False)
        Me.tOR.PerformLayout()
        Me.tARReturn.ResumeLayout(False)
        Me.tARReturn.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tOR As System.Windows.Forms.TabPage
    Friend WithEvents txtORSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtORPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkORReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkORAllowOverPayment As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboORLayoutA4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents btnCustomLayout As System.Windows.Forms.Button
    Friend WithEvents txtCustomLayout As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tARReturn As System.Windows.Forms.TabPage
    Friend WithEvents txtARReturnSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtARReturnPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
