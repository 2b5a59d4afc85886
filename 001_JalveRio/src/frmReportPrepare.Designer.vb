<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportPrepare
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportPrepare))
        Me.lblPreparingReport = New System.Windows.Forms.Label
        Me.tPreparingReport = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblPreparingReport
        '
        resources.ApplyResources(Me.lblPreparingReport, "lblPreparingReport")
        Me.lblPreparingReport.Name = "lblPreparingReport"
        '
        'tPreparingReport
        '
        Me.tPreparingReport.Interval = 500
        '
        'frmReportPrepare
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblPreparingReport)
        Me.Name = "frmReportPrepare"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPreparingReport As System.Windows.Forms.Label
    Public WithEvents tPreparingReport As System.Windows.Forms.Timer
End Class
