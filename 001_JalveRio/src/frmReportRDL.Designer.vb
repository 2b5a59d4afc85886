<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportRDL
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            Viewer1 = Nothing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportRDL))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.staLbl1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Viewer1 = New ReportingCloud.Viewer.Viewer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsCboFile = New System.Windows.Forms.ToolStripComboBox()
        Me.tsbtnLoad = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnZoomIn = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEmail = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPDF = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEmailAttach = New System.Windows.Forms.ToolStripButton()
        Me.sfd = New System.Windows.Forms.SaveFileDialog()
        Me.ofd = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.tsVocoText = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.StatusStrip1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Viewer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.staLbl1})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'staLbl1
        '
        Me.staLbl1.Name = "staLbl1"
        resources.ApplyResources(Me.staLbl1, "staLbl1")
        '
        'Viewer1
        '
        Me.Viewer1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Viewer1, "Viewer1")
        Me.Viewer1.Folder = Nothing
        Me.Viewer1.HighlightAll = False
        Me.Viewer1.HighlightAllColor = System.Drawing.Color.Fuchsia
        Me.Viewer1.HighlightCaseSensitive = False
        Me.Viewer1.HighlightItemColor = System.Drawing.Color.Aqua
        Me.Viewer1.HighlightPageItem = Nothing
        Me.Viewer1.HighlightText = ""
        Me.Viewer1.Name = "Viewer1"
        Me.Viewer1.PageCurrent = 1
        Me.Viewer1.Parameters = Nothing
        Me.Viewer1.ReportName = Nothing
        Me.Viewer1.ScrollMode = ReportingCloud.Viewer.ScrollModeEnum.Continuous
        Me.Viewer1.SelectTool = False
        Me.Viewer1.ShowFindPanel = True
        Me.Viewer1.ShowParameterPanel = True
        Me.Viewer1.ShowWaitDialog = True
        Me.Viewer1.SourceFile = Nothing
        Me.Viewer1.SourceRdl = resources.GetString("Viewer1.SourceRdl")
        Me.Viewer1.UseTrueMargins = True
        Me.Viewer1.Zoom = 0.5!
        Me.Viewer1.ZoomMode = ReportingCloud.Viewer.ZoomEnum.UseZoom
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave, Me.tsBtnOpen, Me.tsCboFile, Me.tsbtnLoad, Me.tsBtnPrint, Me.tsBtnZoomOut, Me.tsBtnZoomIn, Me.tsBtnEmail, Me.tsBtnPDF, Me.tsVocoText, Me.tsBtnEmailAttach})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'tsBtnOpen
        '
        resources.ApplyResources(Me.tsBtnOpen, "tsBtnOpen")
        Me.tsBtnOpen.Name = "tsBtnOpen"
        '
        'tsCboFile
        '
        Me.tsCboFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsCboFile.DropDownWidth = 200
        resources.ApplyResources(Me.tsCboFile, "tsCboFile")
        Me.tsCboFile.Name = "tsCboFile"
        '
        'tsbtnLoad
        '
        resources.ApplyResources(Me.tsbtnLoad, "tsbtnLoad")
        Me.tsbtnLoad.Name = "tsbtnLoad"
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'tsBtnZoomOut
        '
        resources.ApplyResources(Me.tsBtnZoomOut, "tsBtnZoomOut")
        Me.tsBtnZoomOut.Name = "tsBtnZoomOut"
        '
        'tsBtnZoomIn
        '
        resources.ApplyResources(Me.tsBtnZoomIn, "tsBtnZoomIn")
        Me.tsBtnZoomIn.Name = "tsBtnZoomIn"
        '
        'tsBtnEmail
        '
        resources.ApplyResources(Me.tsBtnEmail, "tsBtnEmail")
        Me.tsBtnEmail.Name = "tsBtnEmail"
        '
        'tsBtnPDF
        '
        resources.ApplyResources(Me.tsBtnPDF, "tsBtnPDF")
        Me.tsBtnPDF.Name = "tsBtnPDF"
        '
        'tsBtnEmailAttach
        '
        resources.ApplyResources(Me.tsBtnEmailAttach, "tsBtnEmailAttach")
        Me.tsBtnEmailAttach.Name = "tsBtnEmailAttach"
        '
        'ofd
        '
        Me.ofd.FileName = "OpenFileDialog1"
        '
        'tsVocoText
        '
        resources.ApplyResources(Me.tsVocoText, "tsVocoText")
        Me.tsVocoText.Name = "tsVocoText"
        '
        'frmReportRDL
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmReportRDL"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Viewer1 As ReportingCloud.Viewer.Viewer
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCboFile As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents staLbl1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sfd As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsBtnZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tsbtnLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnEmailAttach As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsBtnEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsVocoText As System.Windows.Forms.ToolStripButton
End Class
