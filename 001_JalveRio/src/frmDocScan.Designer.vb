<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocScan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocScan))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.chkSkipDuplicate = New System.Windows.Forms.CheckBox()
        Me.gcResult = New DevExpress.XtraGrid.GridControl()
        Me.gvResult = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.gcScannedFolder = New DevExpress.XtraGrid.GridControl()
        Me.gvScannedFolder = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnSelectFolder = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtScannedFolder = New System.Windows.Forms.TextBox()
        Me.btnSaveDB = New System.Windows.Forms.Button()
        Me.cboSalesPerson = New System.Windows.Forms.ComboBox()
        Me.btnDuplicate = New System.Windows.Forms.Button()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.btnCustomer = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtcustomer = New System.Windows.Forms.TextBox()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        Me.lbladmin = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtfilename = New System.Windows.Forms.TextBox()
        Me.txtExcerpt = New System.Windows.Forms.TextBox()
        Me.btnGetInfo = New System.Windows.Forms.Button()
        Me.ocr = New Winsoft.Ocr.Ocr(Me.components)
        Me.tSync = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcScannedFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvScannedFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkSkipDuplicate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcResult)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRefresh)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcScannedFolder)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSelectFolder)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtScannedFolder)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSaveDB)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboSalesPerson)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnDuplicate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnUpload)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCustomer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtcustomer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.buttonCancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.progressBar)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbladmin)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtfilename)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtExcerpt)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnGetInfo)
        Me.SplitContainer1.Size = New System.Drawing.Size(1020, 541)
        Me.SplitContainer1.SplitterDistance = 722
        Me.SplitContainer1.TabIndex = 1
        '
        'chkSkipDuplicate
        '
        Me.chkSkipDuplicate.AutoSize = True
        Me.chkSkipDuplicate.Location = New System.Drawing.Point(449, 16)
        Me.chkSkipDuplicate.Name = "chkSkipDuplicate"
        Me.chkSkipDuplicate.Size = New System.Drawing.Size(101, 17)
        Me.chkSkipDuplicate.TabIndex = 5
        Me.chkSkipDuplicate.Text = "Skip Duplicated"
        Me.chkSkipDuplicate.UseVisualStyleBackColor = True
        '
        'gcResult
        '
        Me.gcResult.Location = New System.Drawing.Point(3, 293)
        Me.gcResult.MainView = Me.gvResult
        Me.gcResult.Name = "gcResult"
        Me.gcResult.Size = New System.Drawing.Size(716, 243)
        Me.gcResult.TabIndex = 4
        Me.gcResult.UseEmbeddedNavigator = True
        Me.gcResult.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvResult})
        '
        'gvResult
        '
        Me.gvResult.GridControl = Me.gcResult
        Me.gvResult.IndicatorWidth = 30
        Me.gvResult.Name = "gvResult"
        Me.gvResult.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvResult.OptionsSelection.MultiSelect = True
        Me.gvResult.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvResult.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvResult.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvResult.OptionsSelection.ShowCheckBoxSelectorInGroupRow = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvResult.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(363, 12)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(80, 24)
        Me.btnRefresh.TabIndex = 4
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'gcScannedFolder
        '
        Me.gcScannedFolder.Location = New System.Drawing.Point(3, 44)
        Me.gcScannedFolder.MainView = Me.gvScannedFolder
        Me.gcScannedFolder.Name = "gcScannedFolder"
        Me.gcScannedFolder.Size = New System.Drawing.Size(716, 243)
        Me.gcScannedFolder.TabIndex = 3
        Me.gcScannedFolder.UseEmbeddedNavigator = True
        Me.gcScannedFolder.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvScannedFolder})
        '
        'gvScannedFolder
        '
        Me.gvScannedFolder.GridControl = Me.gcScannedFolder
        Me.gvScannedFolder.IndicatorWidth = 30
        Me.gvScannedFolder.Name = "gvScannedFolder"
        Me.gvScannedFolder.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvScannedFolder.OptionsSelection.MultiSelect = True
        Me.gvScannedFolder.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvScannedFolder.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvScannedFolder.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvScannedFolder.OptionsSelection.ShowCheckBoxSelectorInGroupRow = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvScannedFolder.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        '
        'btnSelectFolder
        '
        Me.btnSelectFolder.Location = New System.Drawing.Point(333, 12)
        Me.btnSelectFolder.Name = "btnSelectFolder"
        Me.btnSelectFolder.Size = New System.Drawing.Size(24, 24)
        Me.btnSelectFolder.TabIndex = 2
        Me.btnSelectFolder.Text = "..."
        Me.btnSelectFolder.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Scanned Folder"
        '
        'txtScannedFolder
        '
        Me.txtScannedFolder.Location = New System.Drawing.Point(112, 13)
        Me.txtScannedFolder.Name = "txtScannedFolder"
        Me.txtScannedFolder.Size = New System.Drawing.Size(215, 20)
        Me.txtScannedFolder.TabIndex = 0
        '
        'btnSaveDB
        '
        Me.btnSaveDB.Location = New System.Drawing.Point(10, 70)
        Me.btnSaveDB.Name = "btnSaveDB"
        Me.btnSaveDB.Size = New System.Drawing.Size(80, 24)
        Me.btnSaveDB.TabIndex = 78
        Me.btnSaveDB.Text = "Save"
        Me.btnSaveDB.UseVisualStyleBackColor = True
        '
        'cboSalesPerson
        '
        Me.cboSalesPerson.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalesPerson.FormattingEnabled = True
        Me.cboSalesPerson.Location = New System.Drawing.Point(69, 126)
        Me.cboSalesPerson.Name = "cboSalesPerson"
        Me.cboSalesPerson.Size = New System.Drawing.Size(182, 21)
        Me.cboSalesPerson.TabIndex = 77
        '
        'btnDuplicate
        '
        Me.btnDuplicate.Location = New System.Drawing.Point(96, 44)
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.Size = New System.Drawing.Size(119, 24)
        Me.btnDuplicate.TabIndex = 19
        Me.btnDuplicate.Text = "Check Duplicate"
        Me.btnDuplicate.UseVisualStyleBackColor = True
        '
        'btnUpload
        '
        Me.btnUpload.Location = New System.Drawing.Point(18, 432)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(80, 45)
        Me.btnUpload.TabIndex = 18
        Me.btnUpload.Text = "Upload"
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'btnCustomer
        '
        Me.btnCustomer.Location = New System.Drawing.Point(257, 149)
        Me.btnCustomer.Name = "btnCustomer"
        Me.btnCustomer.Size = New System.Drawing.Size(24, 24)
        Me.btnCustomer.TabIndex = 17
        Me.btnCustomer.Text = "..."
        Me.btnCustomer.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Customer"
        '
        'txtcustomer
        '
        Me.txtcustomer.Location = New System.Drawing.Point(69, 152)
        Me.txtcustomer.Name = "txtcustomer"
        Me.txtcustomer.Size = New System.Drawing.Size(182, 20)
        Me.txtcustomer.TabIndex = 14
        '
        'buttonCancel
        '
        Me.buttonCancel.Location = New System.Drawing.Point(10, 42)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(80, 24)
        Me.buttonCancel.TabIndex = 13
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 183)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Excerpt"
        '
        'progressBar
        '
        Me.progressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressBar.Location = New System.Drawing.Point(98, 16)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(162, 23)
        Me.progressBar.TabIndex = 11
        '
        'lbladmin
        '
        Me.lbladmin.AutoSize = True
        Me.lbladmin.Location = New System.Drawing.Point(11, 129)
        Me.lbladmin.Name = "lbladmin"
        Me.lbladmin.Size = New System.Drawing.Size(36, 13)
        Me.lbladmin.TabIndex = 10
        Me.lbladmin.Text = "Admin"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "FileName"
        '
        'txtfilename
        '
        Me.txtfilename.Location = New System.Drawing.Point(69, 100)
        Me.txtfilename.Name = "txtfilename"
        Me.txtfilename.Size = New System.Drawing.Size(182, 20)
        Me.txtfilename.TabIndex = 7
        '
        'txtExcerpt
        '
        Me.txtExcerpt.Location = New System.Drawing.Point(18, 210)
        Me.txtExcerpt.Multiline = True
        Me.txtExcerpt.Name = "txtExcerpt"
        Me.txtExcerpt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtExcerpt.Size = New System.Drawing.Size(265, 216)
        Me.txtExcerpt.TabIndex = 6
        '
        'btnGetInfo
        '
        Me.btnGetInfo.Location = New System.Drawing.Point(10, 16)
        Me.btnGetInfo.Name = "btnGetInfo"
        Me.btnGetInfo.Size = New System.Drawing.Size(80, 24)
        Me.btnGetInfo.TabIndex = 5
        Me.btnGetInfo.Text = "Start"
        Me.btnGetInfo.UseVisualStyleBackColor = True
        '
        'ocr
        '
        Me.ocr.DataPath = Nothing
        Me.ocr.Language = Winsoft.Ocr.Language.eng
        Me.ocr.LanguageCode = "eng"
        Me.ocr.PdfFileName = ""
        Me.ocr.PdfTitle = ""
        Me.ocr.PictureFileName = Nothing
        '
        'frmDocScan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 541)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDocScan"
        Me.Text = "Document Scan"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcScannedFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvScannedFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcScannedFolder As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvScannedFolder As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnSelectFolder As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtScannedFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnGetInfo As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents txtExcerpt As System.Windows.Forms.TextBox
    Friend WithEvents lbladmin As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtfilename As System.Windows.Forms.TextBox
    Private WithEvents ocr As Winsoft.Ocr.Ocr
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents progressBar As System.Windows.Forms.ProgressBar
    Private WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtcustomer As System.Windows.Forms.TextBox
    Friend WithEvents btnCustomer As System.Windows.Forms.Button
    Private WithEvents btnUpload As System.Windows.Forms.Button
    Private WithEvents btnDuplicate As System.Windows.Forms.Button
    Friend WithEvents gcResult As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvResult As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cboSalesPerson As System.Windows.Forms.ComboBox
    Private WithEvents btnSaveDB As System.Windows.Forms.Button
    Friend WithEvents chkSkipDuplicate As System.Windows.Forms.CheckBox
    Public WithEvents tSync As System.Windows.Forms.Timer
End Class
