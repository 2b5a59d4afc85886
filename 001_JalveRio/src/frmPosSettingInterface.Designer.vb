<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosSettingInterface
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSettingInterface))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tReceiptInfo = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboCustomValueRange2 = New System.Windows.Forms.ComboBox()
        Me.cboCustomValueRange3 = New System.Windows.Forms.ComboBox()
        Me.cboCustomValueRange4 = New System.Windows.Forms.ComboBox()
        Me.cboCustomValueRange1 = New System.Windows.Forms.ComboBox()
        Me.nuCustomValue3 = New System.Windows.Forms.NumericUpDown()
        Me.nuCustomValue4 = New System.Windows.Forms.NumericUpDown()
        Me.nuCustomValue2 = New System.Windows.Forms.NumericUpDown()
        Me.nuCustomValue1 = New System.Windows.Forms.NumericUpDown()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.tTransInfo = New System.Windows.Forms.TabPage()
        Me.chkShowEmailSMS = New System.Windows.Forms.CheckBox()
        Me.txtEmailKey = New System.Windows.Forms.TextBox()
        Me.txtContinueKey = New System.Windows.Forms.TextBox()
        Me.txtDrawerKey = New System.Windows.Forms.TextBox()
        Me.txtSplitPayKey = New System.Windows.Forms.TextBox()
        Me.txtCategoryKey = New System.Windows.Forms.TextBox()
        Me.txtItemStickerKey = New System.Windows.Forms.TextBox()
        Me.txt80mmKey = New System.Windows.Forms.TextBox()
        Me.txtPrintA4Key = New System.Windows.Forms.TextBox()
        Me.txtDefaultKey = New System.Windows.Forms.TextBox()
        Me.txtFullItemKey = New System.Windows.Forms.TextBox()
        Me.txtPrintItemKey = New System.Windows.Forms.TextBox()
        Me.chkTransInfoEmail = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoContinue = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoDrawer = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoSplitPay = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoCategory = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoItemSticker = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoPrintA4 = New System.Windows.Forms.CheckBox()
        Me.chkTransInfo80mm = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoDefault = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoFullItem = New System.Windows.Forms.CheckBox()
        Me.chkTransInfoPrintItem = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tReceiptInfo.SuspendLayout()
        CType(Me.nuCustomValue3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCustomValue4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCustomValue2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCustomValue1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tTransInfo.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tReceiptInfo)
        Me.TabControl1.Controls.Add(Me.tTransInfo)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tReceiptInfo
        '
        Me.tReceiptInfo.Controls.Add(Me.Label1)
        Me.tReceiptInfo.Controls.Add(Me.cboCustomValueRange2)
        Me.tReceiptInfo.Controls.Add(Me.cboCustomValueRange3)
        Me.tReceiptInfo.Controls.Add(Me.cboCustomValueRange4)
        Me.tReceiptInfo.Controls.Add(Me.cboCustomValueRange1)
        Me.tReceiptInfo.Controls.Add(Me.nuCustomValue3)
        Me.tReceiptInfo.Controls.Add(Me.nuCustomValue4)
        Me.tReceiptInfo.Controls.Add(Me.nuCustomValue2)
        Me.tReceiptInfo.Controls.Add(Me.nuCustomValue1)
        Me.tReceiptInfo.Controls.Add(Me.PictureBox3)
        resources.ApplyResources(Me.tReceiptInfo, "tReceiptInfo")
        Me.tReceiptInfo.Name = "tReceiptInfo"
        Me.tReceiptInfo.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboCustomValueRange2
        '
        Me.cboCustomValueRange2.FormattingEnabled = True
        Me.cboCustomValueRange2.Items.AddRange(New Object() {resources.GetString("cboCustomValueRange2.Items"), resources.GetString("cboCustomValueRange2.Items1")})
        resources.ApplyResources(Me.cboCustomValueRange2, "cboCustomValueRange2")
        Me.cboCustomValueRange2.Name = "cboCustomValueRange2"
        '
        'cboCustomValueRange3
        '
        Me.cboCustomValueRange3.FormattingEnabled = True
        Me.cboCustomValueRange3.Items.AddRange(New Object() {resources.GetString("cboCustomValueRange3.Items"), resources.GetString("cboCustomValueRange3.Items1")})
        resources.ApplyResources(Me.cboCustomValueRange3, "cboCustomValueRange3")
        Me.cboCustomValueRange3.Name = "cboCustomValueRange3"
        '
        'cboCustomValueRange4
        '
        Me.cboCustomValueRange4.FormattingEnabled = True
        Me.cboCustomValueRange4.Items.AddRange(New Object() {resources.GetString("cboCustomValueRange4.Items"), resources.GetString("cboCustomValueRange4.Items1")})
        resources.ApplyResources(Me.cboCustomValueRange4, "cboCustomValueRange4")
        Me.cboCustomValueRange4.Name = "cboCustomValueRange4"
        '
        'cboCustomValueRange1
        '
        Me.cboCustomValueRange1.FormattingEnabled = True
        Me.cboCustomValueRange1.Items.AddRange(New Object() {resources.GetString("cboCustomValueRange1.Items"), resources.GetString("cboCustomValueRange1.Items1")})
        resources.ApplyResources(Me.cboCustomValueRange1, "cboCustomValueRange1")
        Me.cboCustomValueRange1.Name = "cboCustomValueRange1"
        '
        'nuCustomValue3
        '
        resources.ApplyResources(Me.nuCustomValue3, "nuCustomValue3")
        Me.nuCustomValue3.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuCustomValue3.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nuCustomValue3.Name = "nuCustomValue3"
        Me.nuCustomValue3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nuCustomValue4
        '
        resources.ApplyResources(Me.nuCustomValue4, "nuCustomValue4")
        Me.nuCustomValue4.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuCustomValue4.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nuCustomValue4.Name = "nuCustomValue4"
        Me.nuCustomValue4.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'nuCustomValue2
        '
        resources.ApplyResources(Me.nuCustomValue2, "nuCustomValue2")
        Me.nuCustomValue2.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuCustomValue2.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nuCustomValue2.Name = "nuCustomValue2"
        Me.nuCustomValue2.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'nuCustomValue1
        '
        resources.ApplyResources(Me.nuCustomValue1, "nuCustomValue1")
        Me.nuCustomValue1.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuCustomValue1.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nuCustomValue1.Name = "nuCustomValue1"
        Me.nuCustomValue1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.receipt_info
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'tTransInfo
        '
        Me.tTransInfo.Controls.Add(Me.chkShowEmailSMS)
        Me.tTransInfo.Controls.Add(Me.txtEmailKey)
        Me.tTransInfo.Controls.Add(Me.txtContinueKey)
        Me.tTransInfo.Controls.Add(Me.txtDrawerKey)
        Me.tTransInfo.Controls.Add(Me.txtSplitPayKey)
        Me.tTransInfo.Controls.Add(Me.txtCategoryKey)
        Me.tTransInfo.Controls.Add(Me.txtItemStickerKey)
        Me.tTransInfo.Controls.Add(Me.txt80mmKey)
        Me.tTransInfo.Controls.Add(Me.txtPrintA4Key)
        Me.tTransInfo.Controls.Add(Me.txtDefaultKey)
        Me.tTransInfo.Controls.Add(Me.txtFullItemKey)
        Me.tTransInfo.Controls.Add(Me.txtPrintItemKey)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoEmail)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoContinue)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoDrawer)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoSplitPay)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoCategory)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoItemSticker)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoPrintA4)
        Me.tTransInfo.Controls.Add(Me.chkTransInfo80mm)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoDefault)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoFullItem)
        Me.tTransInfo.Controls.Add(Me.chkTransInfoPrintItem)
        Me.tTransInfo.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.tTransInfo, "tTransInfo")
        Me.tTransInfo.Name = "tTransInfo"
        Me.tTransInfo.UseVisualStyleBackColor = True
        '
        'chkShowEmailSMS
        '
        resources.ApplyResources(Me.chkShowEmailSMS, "chkShowEmailSMS")
        Me.chkShowEmailSMS.Name = "chkShowEmailSMS"
        Me.chkShowEmailSMS.UseVisualStyleBackColor = True
        '
        'txtEmailKey
        '
        resources.ApplyResources(Me.txtEmailKey, "txtEmailKey")
        Me.txtEmailKey.Name = "txtEmailKey"
        '
        'txtContinueKey
        '
        resources.ApplyResources(Me.txtContinueKey, "txtContinueKey")
        Me.txtContinueKey.Name = "txtContinueKey"
        '
        'txtDrawerKey
        '
        resources.ApplyResources(Me.txtDrawerKey, "txtDrawerKey")
        Me.txtDrawerKey.Name = "txtDrawerKey"
        '
        'txtSplitPayKey
        '
        resources.ApplyResources(Me.txtSplitPayKey, "txtSplitPayKey")
        Me.txtSplitPayKey.Name = "txtSplitPayKey"
        '
        'txtCategoryKey
        '
        resources.ApplyResources(Me.txtCategoryKey, "txtCategoryKey")
        Me.txtCategoryKey.Name = "txtCategoryKey"
        '
        'txtItemStickerKey
        '
        resources.ApplyResources(Me.txtItemStickerKey, "txtItemStickerKey")
        Me.txtItemStickerKey.Name = "txtItemStickerKey"
        '
        'txt80mmKey
        '
        resources.ApplyResources(Me.txt80mmKey, "txt80mmKey")
        Me.txt80mmKey.Name = "txt80mmKey"
        '
        'txtPrintA4Key
        '
        resources.ApplyResources(Me.txtPrintA4Key, "txtPrintA4Key")
        Me.txtPrintA4Key.Name = "txtPrintA4Key"
        '
        'txtDefaultKey
        '
        resources.ApplyResources(Me.txtDefaultKey, "txtDefaultKey")
        Me.txtDefaultKey.Name = "txtDefaultKey"
        '
        'txtFullItemKey
        '
        resources.ApplyResources(Me.txtFullItemKey, "txtFullItemKey")
        Me.txtFullItemKey.Name = "txtFullItemKey"
        '
        'txtPrintItemKey
        '
        resources.ApplyResources(Me.txtPrintItemKey, "txtPrintItemKey")
        Me.txtPrintItemKey.Name = "txtPrintItemKey"
        '
        'chkTransInfoEmail
        '
        resources.ApplyResources(Me.chkTransInfoEmail, "chkTransInfoEmail")
        Me.chkTransInfoEmail.Name = "chkTransInfoEmail"
        Me.chkTransInfoEmail.UseVisualStyleBackColor = True
        '
        'chkTransInfoContinue
        '
        resources.ApplyResources(Me.chkTransInfoContinue, "chkTransInfoContinue")
        Me.chkTransInfoContinue.Name = "chkTransInfoContinue"
        Me.chkTransInfoContinue.UseVisualStyleBackColor = True
        '
        'chkTransInfoDrawer
        '
        resources.ApplyResources(Me.chkTransInfoDrawer, "chkTransInfoDrawer")
        Me.chkTransInfoDrawer.Name = "chkTransInfoDrawer"
        Me.chkTransInfoDrawer.UseVisualStyleBackColor = True
        '
        'chkTransInfoSplitPay
        '
        resources.ApplyResources(Me.chkTransInfoSplitPay, "chkTransInfoSplitPay")
        Me.chkTransInfoSplitPay.Name = "chkTransInfoSplitPay"
        Me.chkTransInfoSplitPay.UseVisualStyleBackColor = True
        '
        'chkTransInfoCategory
        '
        resources.ApplyResources(Me.chkTransInfoCategory, "chkTransInfoCategory")
        Me.chkTransInfoCategory.Name = "chkTransInfoCategory"
        Me.chkTransInfoCategory.UseVisualStyleBackColor = True
        '
        'chkTransInfoItemSticker
        '
        resources.ApplyResources(Me.chkTransInfoItemSticker, "chkTransInfoItemSticker")
        Me.chkTransInfoItemSticker.Name = "chkTransInfoItemSticker"
        Me.chkTransInfoItemSticker.UseVisualStyleBackColor = True
        '
        'chkTransInfoPrintA4
        '
        resources.ApplyResources(Me.chkTransInfoPrintA4, "chkTransInfoPrintA4")
        Me.chkTransInfoPrintA4.Name = "chkTransInfoPrintA4"
        Me.chkTransInfoPrintA4.UseVisualStyleBackColor = True
        '
        'chkTransInfo80mm
        '
        resources.ApplyResources(Me.chkTransInfo80mm, "chkTransInfo80mm")
        Me.chkTransInfo80mm.Name = "chkTransInfo80mm"
        Me.chkTransInfo80mm.UseVisualStyleBackColor = True
        '
        'chkTransInfoDefault
        '
        resources.ApplyResources(Me.chkTransInfoDefault, "chkTransInfoDefault")
        Me.chkTransInfoDefault.Name = "chkTransInfoDefault"
        Me.chkTransInfoDefault.UseVisualStyleBackColor = True
        '
        'chkTransInfoFullItem
        '
        resources.ApplyResources(Me.chkTransInfoFullItem, "chkTransInfoFullItem")
        Me.chkTransInfoFullItem.Name = "chkTransInfoFullItem"
        Me.chkTransInfoFullItem.UseVisualStyleBackColor = True
        '
        'chkTransInfoPrintItem
        '
        resources.ApplyResources(Me.chkTransInfoPrintItem, "chkTransInfoPrintItem")
        Me.chkTransInfoPrintItem.Name = "chkTransInfoPrintItem"
        Me.chkTransInfoPrintItem.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.frmTransInfo
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.jpg"
        '
        'PrinterDlg
        '
        Me.PrinterDlg.UseEXDialog = True
        '
        'frmPosSettingInterface
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPosSettingInterface"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tReceiptInfo.ResumeLayout(False)
        Me.tReceiptInfo.PerformLayout()
        CType(Me.nuCustomValue3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCustomValue4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCustomValue2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCustomValue1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tTransInfo.ResumeLayout(False)
        Me.tTransInfo.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrinterDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents tTransInfo As System.Windows.Forms.TabPage
    Friend WithEvents chkTransInfoEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoContinue As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoDrawer As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoSplitPay As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoCategory As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoItemSticker As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoPrintA4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfo80mm As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoDefault As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoFullItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransInfoPrintItem As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tReceiptInfo As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCustomValueRange2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomValueRange3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomValueRange4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomValueRange1 As System.Windows.Forms.ComboBox
    Friend WithEvents nuCustomValue3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuCustomValue4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuCustomValue2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuCustomValue1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtEmailKey As System.Windows.Forms.TextBox
    Friend WithEvents txtContinueKey As System.Windows.Forms.TextBox
    Friend WithEvents txtDrawerKey As System.Windows.Forms.TextBox
    Friend WithEvents txtSplitPayKey As System.Windows.Forms.TextBox
    Friend WithEvents txtCategoryKey As System.Windows.Forms.TextBox
    Friend WithEvents txtItemStickerKey As System.Windows.Forms.TextBox
    Friend WithEvents txt80mmKey As System.Windows.Forms.TextBox
    Friend WithEvents txtPrintA4Key As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultKey As System.Windows.Forms.TextBox
    Friend WithEvents txtFullItemKey As System.Windows.Forms.TextBox
    Friend WithEvents txtPrintItemKey As System.Windows.Forms.TextBox
    Friend WithEvents chkShowEmailSMS As System.Windows.Forms.CheckBox
End Class
