<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWeight3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWeight3x))
        Me.btnDeleteManual = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.serialWeight = New System.IO.Ports.SerialPort(Me.components)
        Me.txtManual = New System.Windows.Forms.TextBox()
        Me.btnRoundPointFive = New System.Windows.Forms.Button()
        Me.btnRoundOne = New System.Windows.Forms.Button()
        Me.txtWeight = New System.Windows.Forms.TextBox()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnDeleteManual
        '
        resources.ApplyResources(Me.btnDeleteManual, "btnDeleteManual")
        Me.btnDeleteManual.Name = "btnDeleteManual"
        Me.btnDeleteManual.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtManual
        '
        resources.ApplyResources(Me.txtManual, "txtManual")
        Me.txtManual.Name = "txtManual"
        Me.txtManual.ReadOnly = True
        '
        'btnRoundPointFive
        '
        resources.ApplyResources(Me.btnRoundPointFive, "btnRoundPointFive")
        Me.btnRoundPointFive.Name = "btnRoundPointFive"
        Me.btnRoundPointFive.UseVisualStyleBackColor = True
        '
        'btnRoundOne
        '
        resources.ApplyResources(Me.btnRoundOne, "btnRoundOne")
        Me.btnRoundOne.Name = "btnRoundOne"
        Me.btnRoundOne.UseVisualStyleBackColor = True
        '
        'txtWeight
        '
        resources.ApplyResources(Me.txtWeight, "txtWeight")
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.ReadOnly = True
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Image = My.Resources.Resources.weight
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Image = My.Resources.Resources.Stop2
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Image = My.Resources.Resources.check_4
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'frmWeight3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnDeleteManual)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtManual)
        Me.Controls.Add(Me.btnRoundPointFive)
        Me.Controls.Add(Me.btnRoundOne)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtWeight)
        Me.Name = "frmWeight3x"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnDeleteManual As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents serialWeight As System.IO.Ports.SerialPort
    Friend WithEvents txtManual As System.Windows.Forms.TextBox
    Friend WithEvents btnRoundPointFive As System.Windows.Forms.Button
    Friend WithEvents btnRoundOne As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
End Class
