<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReceiptStatusCust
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceiptStatusCust))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tsMainStatus = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.lstReceipts = New System.Windows.Forms.ListBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.dgwPosDetail = New System.Windows.Forms.DataGridView()
        Me.rtRemark = New System.Windows.Forms.RichTextBox()
        Me.dgwSerial = New System.Windows.Forms.DataGridView()
        Me.dgwOption = New System.Windows.Forms.DataGridView()
        Me.dgwServiceBy = New System.Windows.Forms.DataGridView()
        Me.lblNA = New System.Windows.Forms.Label()
        Me.lblReject = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblInProgress = New System.Windows.Forms.Label()
        Me.lblInQueue = New System.Windows.Forms.Label()
        Me.lblCompleted = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsClose = New System.Windows.Forms.ToolStripButton()
        Me.tsLblReceiptNo = New System.Windows.Forms.ToolStripLabel()
        Me.tsMainStatus.ContentPanel.SuspendLayout()
        Me.tsMainStatus.TopToolStripPanel.SuspendLayout()
        Me.tsMainStatus.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwSerial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwServiceBy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMainStatus
        '
        '
        'tsMainStatus.ContentPanel
        '
        Me.tsMainStatus.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.tsMainStatus.ContentPanel, "tsMainStatus.ContentPanel")
        resources.ApplyResources(Me.tsMainStatus, "tsMainStatus")
        Me.tsMainStatus.Name = "tsMainStatus"
        '
        'tsMainStatus.TopToolStripPanel
        '
        Me.tsMainStatus.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblNA)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblReject)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblInProgress)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblInQueue)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCompleted)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtCustomer)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lstReceipts)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtReceiptNo)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnPrev)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnNext)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        '
        'txtCustomer
        '
        resources.ApplyResources(Me.txtCustomer, "txtCustomer")
        Me.txtCustomer.Name = "txtCustomer"
        '
        'lstReceipts
        '
        resources.ApplyResources(Me.lstReceipts, "lstReceipts")
        Me.lstReceipts.FormattingEnabled = True
        Me.lstReceipts.Name = "lstReceipts"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'btnPrev
        '
        Me.btnPrev.BackColor = System.Drawing.Color.DarkBlue
        resources.ApplyResources(Me.btnPrev, "btnPrev")
        Me.btnPrev.ForeColor = System.Drawing.Color.White
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.DarkGreen
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.ForeColor = System.Drawing.Color.White
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.dgwPosDetail)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.rtRemark)
        Me.SplitContainer3.Panel2.Controls.Add(Me.dgwSerial)
        Me.SplitContainer3.Panel2.Controls.Add(Me.dgwOption)
        Me.SplitContainer3.Panel2.Controls.Add(Me.dgwServiceBy)
        '
        'dgwPosDetail
        '
        Me.dgwPosDetail.AllowUserToAddRows = False
        Me.dgwPosDetail.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwPosDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwPosDetail.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgwPosDetail, "dgwPosDetail")
        Me.dgwPosDetail.Name = "dgwPosDetail"
        Me.dgwPosDetail.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgwPosDetail.RowHeadersVisible = False
        '
        'rtRemark
        '
        resources.ApplyResources(Me.rtRemark, "rtRemark")
        Me.rtRemark.Name = "rtRemark"
        '
        'dgwSerial
        '
        Me.dgwSerial.AllowUserToAddRows = False
        Me.dgwSerial.AllowUserToDeleteRows = False
        Me.dgwSerial.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwSerial, "dgwSerial")
        Me.dgwSerial.Name = "dgwSerial"
        Me.dgwSerial.RowHeadersVisible = False
        '
        'dgwOption
        '
        Me.dgwOption.AllowUserToAddRows = False
        Me.dgwOption.AllowUserToDeleteRows = False
        Me.dgwOption.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwOption.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.dgwOption, "dgwOption")
        Me.dgwOption.Name = "dgwOption"
        Me.dgwOption.RowHeadersVisible = False
        '
        'dgwServiceBy
        '
        Me.dgwServiceBy.AllowUserToAddRows = False
        Me.dgwServiceBy.AllowUserToDeleteRows = False
        Me.dgwServiceBy.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwServiceBy, "dgwServiceBy")
        Me.dgwServiceBy.Name = "dgwServiceBy"
        Me.dgwServiceBy.RowHeadersVisible = False
        '
        'lblNA
        '
        resources.ApplyResources(Me.lblNA, "lblNA")
        Me.lblNA.Name = "lblNA"
        '
        'lblReject
        '
        resources.ApplyResources(Me.lblReject, "lblReject")
        Me.lblReject.Name = "lblReject"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblInProgress
        '
        resources.ApplyResources(Me.lblInProgress, "lblInProgress")
        Me.lblInProgress.Name = "lblInProgress"
        '
        'lblInQueue
        '
        resources.ApplyResources(Me.lblInQueue, "lblInQueue")
        Me.lblInQueue.Name = "lblInQueue"
        '
        'lblCompleted
        '
        resources.ApplyResources(Me.lblCompleted, "lblCompleted")
        Me.lblCompleted.Name = "lblCompleted"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsClose, Me.tsLblReceiptNo})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsClose
        '
        resources.ApplyResources(Me.tsClose, "tsClose")
        Me.tsClose.Name = "tsClose"
        '
        'tsLblReceiptNo
        '
        Me.tsLblReceiptNo.BackColor = System.Drawing.Color.Black
        Me.tsLblReceiptNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsLblReceiptNo, "tsLblReceiptNo")
        Me.tsLblReceiptNo.ForeColor = System.Drawing.Color.Black
        Me.tsLblReceiptNo.Name = "tsLblReceiptNo"
        '
        'frmReceiptStatusCust
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsMainStatus)
        Me.KeyPreview = True
        Me.Name = "frmReceiptStatusCust"
        Me.TopMost = True
        Me.tsMainStatus.ContentPanel.ResumeLayout(False)
        Me.tsMainStatus.TopToolStripPanel.ResumeLayout(False)
        Me.tsMainStatus.TopToolStripPanel.PerformLayout()
        Me.tsMainStatus.ResumeLayout(False)
        Me.tsMainStatus.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwSerial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwServiceBy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tsMainStatus As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents lblInQueue As System.Windows.Forms.Label
    Friend WithEvents lblCompleted As System.Windows.Forms.Label
    Friend WithEvents lblInProgress As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Public WithEvents dgwPosDetail As System.Windows.Forms.DataGridView
    Public WithEvents rtRemark As System.Windows.Forms.RichTextBox
    Public WithEvents dgwSerial As System.Windows.Forms.DataGridView
    Public WithEvents dgwOption As System.Windows.Forms.DataGridView
    Public WithEvents dgwServiceBy As System.Windows.Forms.DataGridView
    Friend WithEvents lblNA As System.Windows.Forms.Label
    Friend WithEvents lblReject As System.Windows.Forms.Label
    Friend WithEvents tsLblReceiptNo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lstReceipts As System.Windows.Forms.ListBox
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
End Class
