<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCTI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCTI))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tsMain = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.chkFilterRoom = New System.Windows.Forms.CheckBox()
        Me.cboDisposition = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.txtExtension = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgwCdr = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tssTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssTotalCharge = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnToday = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.tsBtnRate = New System.Windows.Forms.ToolStripButton()
        Me.tsManage = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnLogout = New System.Windows.Forms.ToolStripButton()
        Me.tsMain.ContentPanel.SuspendLayout()
        Me.tsMain.TopToolStripPanel.SuspendLayout()
        Me.tsMain.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgwCdr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        resources.ApplyResources(Me.tsMain, "tsMain")
        '
        'tsMain.BottomToolStripPanel
        '
        resources.ApplyResources(Me.tsMain.BottomToolStripPanel, "tsMain.BottomToolStripPanel")
        '
        'tsMain.ContentPanel
        '
        resources.ApplyResources(Me.tsMain.ContentPanel, "tsMain.ContentPanel")
        Me.tsMain.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.tsMain.ContentPanel.Controls.Add(Me.StatusStrip1)
        resources.ApplyResources(Me.tsMain.LeftToolStripPanel, "tsMain.LeftToolStripPanel")
        Me.tsMain.Name = "tsMain"
        resources.ApplyResources(Me.tsMain.RightToolStripPanel, "tsMain.RightToolStripPanel")
        '
        'tsMain.TopToolStripPanel
        '
        resources.ApplyResources(Me.tsMain.TopToolStripPanel, "tsMain.TopToolStripPanel")
        Me.tsMain.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkFilterRoom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnToday)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboDisposition)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnPrint)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtExtension)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgwCdr)
        '
        'chkFilterRoom
        '
        resources.ApplyResources(Me.chkFilterRoom, "chkFilterRoom")
        Me.chkFilterRoom.Name = "chkFilterRoom"
        Me.chkFilterRoom.UseVisualStyleBackColor = True
        '
        'cboDisposition
        '
        resources.ApplyResources(Me.cboDisposition, "cboDisposition")
        Me.cboDisposition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDisposition.FormattingEnabled = True
        Me.cboDisposition.Items.AddRange(New Object() {resources.GetString("cboDisposition.Items"), resources.GetString("cboDisposition.Items1"), resources.GetString("cboDisposition.Items2"), resources.GetString("cboDisposition.Items3"), resources.GetString("cboDisposition.Items4"), resources.GetString("cboDisposition.Items5")})
        Me.cboDisposition.Name = "cboDisposition"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpFrom
        '
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Name = "dtpFrom"
        '
        'dtpTo
        '
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Name = "dtpTo"
        '
        'txtExtension
        '
        resources.ApplyResources(Me.txtExtension, "txtExtension")
        Me.txtExtension.Name = "txtExtension"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dgwCdr
        '
        resources.ApplyResources(Me.dgwCdr, "dgwCdr")
        Me.dgwCdr.AllowUserToAddRows = False
        Me.dgwCdr.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwCdr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwCdr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwCdr.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgwCdr.Name = "dgwCdr"
        Me.dgwCdr.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwCdr.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgwCdr.RowHeadersVisible = False
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssTotal, Me.tssTotalCharge})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'tssTotal
        '
        resources.ApplyResources(Me.tssTotal, "tssTotal")
        Me.tssTotal.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tssTotal.Name = "tssTotal"
        '
        'tssTotalCharge
        '
        resources.ApplyResources(Me.tssTotalCharge, "tssTotalCharge")
        Me.tssTotalCharge.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tssTotalCharge.Name = "tssTotalCharge"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnRate, Me.tsManage, Me.tsBtnLogout})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'btnToday
        '
        resources.ApplyResources(Me.btnToday, "btnToday")
        Me.btnToday.Name = "btnToday"
        Me.btnToday.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Image = My.Resources.Resources.print_32x32
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'tsBtnRate
        '
        resources.ApplyResources(Me.tsBtnRate, "tsBtnRate")
        Me.tsBtnRate.Name = "tsBtnRate"
        '
        'tsManage
        '
        resources.ApplyResources(Me.tsManage, "tsManage")
        Me.tsManage.Name = "tsManage"
        '
        'tsBtnLogout
        '
        resources.ApplyResources(Me.tsBtnLogout, "tsBtnLogout")
        Me.tsBtnLogout.Name = "tsBtnLogout"
        '
        'frmCTI
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsMain)
        Me.Name = "frmCTI"
        Me.TopMost = True
        Me.tsMain.ContentPanel.ResumeLayout(False)
        Me.tsMain.ContentPanel.PerformLayout()
        Me.tsMain.TopToolStripPanel.ResumeLayout(False)
        Me.tsMain.TopToolStripPanel.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgwCdr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtExtension As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents tsMain As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnRate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnLogout As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tssTotal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dgwCdr As System.Windows.Forms.DataGridView
    Friend WithEvents tssTotalCharge As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents tsManage As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboDisposition As System.Windows.Forms.ComboBox
    Friend WithEvents btnToday As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkFilterRoom As System.Windows.Forms.CheckBox
End Class
