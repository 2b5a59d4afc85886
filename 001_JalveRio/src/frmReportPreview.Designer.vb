<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportPreview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportPreview))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.btnEmailAttach = New System.Windows.Forms.Button()
        Me.btnPDF = New System.Windows.Forms.Button()
        Me.frmBtnEmail = New System.Windows.Forms.Button()
        Me.btnPrevPage = New System.Windows.Forms.Button()
        Me.btnNextPage = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnZoomOut = New System.Windows.Forms.Button()
        Me.btnZoomIn = New System.Windows.Forms.Button()
        Me.btnZoomAuto = New System.Windows.Forms.Button()
        Me.prtPreview = New System.Windows.Forms.PrintPreviewControl()
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.tCheckPDF = New System.Windows.Forms.Timer(Me.components)
        Me.btnVocoText = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnVocoText)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnEmail)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnEmailAttach)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnPDF)
        Me.SplitContainer1.Panel1.Controls.Add(Me.frmBtnEmail)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnPrevPage)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnNextPage)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnExport)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnCancel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnPrint)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnZoomOut)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnZoomIn)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnZoomAuto)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.prtPreview)
        '
        'btnEmail
        '
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'btnEmailAttach
        '
        resources.ApplyResources(Me.btnEmailAttach, "btnEmailAttach")
        Me.btnEmailAttach.Name = "btnEmailAttach"
        Me.btnEmailAttach.UseVisualStyleBackColor = True
        '
        'btnPDF
        '
        resources.ApplyResources(Me.btnPDF, "btnPDF")
        Me.btnPDF.Name = "btnPDF"
        Me.btnPDF.UseVisualStyleBackColor = True
        '
        'frmBtnEmail
        '
        resources.ApplyResources(Me.frmBtnEmail, "frmBtnEmail")
        Me.frmBtnEmail.Name = "frmBtnEmail"
        Me.frmBtnEmail.UseVisualStyleBackColor = True
        '
        'btnPrevPage
        '
        Me.btnPrevPage.Image = My.Resources.Resources.arrow_left
        resources.ApplyResources(Me.btnPrevPage, "btnPrevPage")
        Me.btnPrevPage.Name = "btnPrevPage"
        Me.btnPrevPage.UseVisualStyleBackColor = True
        '
        'btnNextPage
        '
        Me.btnNextPage.Image = My.Resources.Resources.arrow_right
        resources.ApplyResources(Me.btnNextPage, "btnNextPage")
        Me.btnNextPage.Name = "btnNextPage"
        Me.btnNextPage.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Image = My.Resources.Resources.save_as
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnZoomOut
        '
        Me.btnZoomOut.Image = My.Resources.Resources.Zoom_out
        resources.ApplyResources(Me.btnZoomOut, "btnZoomOut")
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.UseVisualStyleBackColor = True
        '
        'btnZoomIn
        '
        Me.btnZoomIn.Image = My.Resources.Resources.Zoom_in
        resources.ApplyResources(Me.btnZoomIn, "btnZoomIn")
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.UseVisualStyleBackColor = True
        '
        'btnZoomAuto
        '
        Me.btnZoomAuto.Image = My.Resources.Resources.Document
        resources.ApplyResources(Me.btnZoomAuto, "btnZoomAuto")
        Me.btnZoomAuto.Name = "btnZoomAuto"
        Me.btnZoomAuto.UseVisualStyleBackColor = True
        '
        'prtPreview
        '
        Me.prtPreview.AutoZoom = False
        resources.ApplyResources(Me.prtPreview, "prtPreview")
        Me.prtPreview.Name = "prtPreview"
        Me.prtPreview.Zoom = 0.3840889649272883R
        '
        'tCheckPDF
        '
        '
        'btnVocoText
        '
        resources.ApplyResources(Me.btnVocoText, "btnVocoText")
        Me.btnVocoText.Name = "btnVocoText"
        Me.btnVocoText.UseVisualStyleBackColor = True
        '
        'frmReportPreview
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmReportPreview"
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnZoomOut As System.Windows.Forms.Button
    Friend WithEvents btnZoomIn As System.Windows.Forms.Button
    Friend WithEvents btnZoomAuto As System.Windows.Forms.Button
    Friend WithEvents prtPreview As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents SaveFileDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnPrevPage As System.Windows.Forms.Button
    Friend WithEvents btnNextPage As System.Windows.Forms.Button
    Friend WithEvents frmBtnEmail As System.Windows.Forms.Button
    Friend WithEvents btnPDF As System.Windows.Forms.Button
    Friend WithEvents btnEmailAttach As System.Windows.Forms.Button
    Friend WithEvents btnEmail As System.Windows.Forms.Button
    Public WithEvents tCheckPDF As System.Windows.Forms.Timer
    Friend WithEvents btnVocoText As System.Windows.Forms.Button
End Class
