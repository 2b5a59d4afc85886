<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmiSMS3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmiSMS3x))
        Me.tsSMS = New System.Windows.Forms.ToolStripContainer
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lblExpiry = New System.Windows.Forms.Label
        Me.btnRegEvent = New System.Windows.Forms.Button
        Me.btnSIMcard = New System.Windows.Forms.Button
        Me.btnSMSMerge = New System.Windows.Forms.Button
        Me.btnVoucher = New System.Windows.Forms.Button
        Me.txtSMSType = New System.Windows.Forms.TextBox
        Me.btnQRCode = New System.Windows.Forms.Button
        Me.btnSurveyLink = New System.Windows.Forms.Button
        Me.btnReplyLink = New System.Windows.Forms.Button
        Me.lblSMSSent = New System.Windows.Forms.Label
        Me.btnClearMsg = New System.Windows.Forms.Button
        Me.txtCampaign = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnReturn = New System.Windows.Forms.Button
        Me.lblPhoneNoCount = New System.Windows.Forms.Label
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnInsert = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoUnicode = New System.Windows.Forms.RadioButton
        Me.RdoAscii = New System.Windows.Forms.RadioButton
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.chkLongMsg = New System.Windows.Forms.CheckBox
        Me.txtiSMSCredit = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.characterleft = New System.Windows.Forms.TextBox
        Me.txtMsg = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSend = New System.Windows.Forms.Button
        Me.txtPhoneNo = New System.Windows.Forms.TextBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.btnScheduleSMS = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.nuSMSBreak_seconds = New System.Windows.Forms.NumericUpDown
        Me.chkScheduleSMS = New System.Windows.Forms.CheckBox
        Me.dtpScheduleSMS = New System.Windows.Forms.DateTimePicker
        Me.gcContact = New DevExpress.XtraGrid.GridControl
        Me.gvContact = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.tsSMSMain = New System.Windows.Forms.ToolStrip
        Me.btnSetting = New System.Windows.Forms.ToolStripButton
        Me.tsbtnISMSrate = New System.Windows.Forms.ToolStripButton
        Me.tsBtnSendHistory = New System.Windows.Forms.ToolStripButton
        Me.tsBtnReload = New System.Windows.Forms.ToolStripButton
        Me.tsBtnRegister = New System.Windows.Forms.ToolStripButton
        Me.tsBtnAboutIsms = New System.Windows.Forms.ToolStripButton
        Me.tmSent = New System.Windows.Forms.Timer(Me.components)
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet
        Me.contactBindS = New System.Windows.Forms.BindingSource(Me.components)
        Me.tsSMS.ContentPanel.SuspendLayout()
        Me.tsSMS.TopToolStripPanel.SuspendLayout()
        Me.tsSMS.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.nuSMSBreak_seconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsSMSMain.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.contactBindS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsSMS.ContentPanel
        '
        Me.tsSMS.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.tsSMS.ContentPanel, "tsSMS.ContentPanel")
        resources.ApplyResources(Me.tsSMS, "tsSMS")
        Me.tsSMS.Name = "tsSMS"
        '
        'tsSMS.TopToolStripPanel
        '
        Me.tsSMS.TopToolStripPanel.Controls.Add(Me.tsSMSMain)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblExpiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRegEvent)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSIMcard)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSMSMerge)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnVoucher)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSMSType)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnQRCode)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSurveyLink)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReplyLink)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSMSSent)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnClearMsg)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCampaign)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReturn)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblPhoneNoCount)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnClear)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnInsert)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRefresh)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkLongMsg)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtiSMSCredit)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.characterleft)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtMsg)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSend)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtPhoneNo)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'lblExpiry
        '
        resources.ApplyResources(Me.lblExpiry, "lblExpiry")
        Me.lblExpiry.ForeColor = System.Drawing.Color.Red
        Me.lblExpiry.Name = "lblExpiry"
        '
        'btnRegEvent
        '
        resources.ApplyResources(Me.btnRegEvent, "btnRegEvent")
        Me.btnRegEvent.Name = "btnRegEvent"
        Me.btnRegEvent.UseVisualStyleBackColor = True
        '
        'btnSIMcard
        '
        resources.ApplyResources(Me.btnSIMcard, "btnSIMcard")
        Me.btnSIMcard.Name = "btnSIMcard"
        Me.btnSIMcard.UseVisualStyleBackColor = True
        '
        'btnSMSMerge
        '
        resources.ApplyResources(Me.btnSMSMerge, "btnSMSMerge")
        Me.btnSMSMerge.Name = "btnSMSMerge"
        Me.btnSMSMerge.UseVisualStyleBackColor = True
        '
        'btnVoucher
        '
        resources.ApplyResources(Me.btnVoucher, "btnVoucher")
        Me.btnVoucher.Name = "btnVoucher"
        Me.btnVoucher.UseVisualStyleBackColor = True
        '
        'txtSMSType
        '
        resources.ApplyResources(Me.txtSMSType, "txtSMSType")
        Me.txtSMSType.Name = "txtSMSType"
        Me.txtSMSType.ReadOnly = True
        '
        'btnQRCode
        '
        resources.ApplyResources(Me.btnQRCode, "btnQRCode")
        Me.btnQRCode.Name = "btnQRCode"
        Me.btnQRCode.UseVisualStyleBackColor = True
        '
        'btnSurveyLink
        '
        resources.ApplyResources(Me.btnSurveyLink, "btnSurveyLink")
        Me.btnSurveyLink.Name = "btnSurveyLink"
        Me.btnSurveyLink.UseVisualStyleBackColor = True
        '
        'btnReplyLink
        '
        resources.ApplyResources(Me.btnReplyLink, "btnReplyLink")
        Me.btnReplyLink.Name = "btnReplyLink"
        Me.btnReplyLink.UseVisualStyleBackColor = True
        '
        'lblSMSSent
        '
        Me.lblSMSSent.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.lblSMSSent, "lblSMSSent")
        Me.lblSMSSent.Name = "lblSMSSent"
        '
        'btnClearMsg
        '
        resources.ApplyResources(Me.btnClearMsg, "btnClearMsg")
        Me.btnClearMsg.Name = "btnClearMsg"
        Me.btnClearMsg.UseVisualStyleBackColor = True
        '
        'txtCampaign
        '
        resources.ApplyResources(Me.txtCampaign, "txtCampaign")
        Me.txtCampaign.Name = "txtCampaign"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnReturn
        '
        resources.ApplyResources(Me.btnReturn, "btnReturn")
        Me.btnReturn.Name = "btnReturn"
        Me.btnReturn.UseVisualStyleBackColor = True
        '
        'lblPhoneNoCount
        '
        Me.lblPhoneNoCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblPhoneNoCount, "lblPhoneNoCount")
        Me.lblPhoneNoCount.Name = "lblPhoneNoCount"
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoUnicode)
        Me.GroupBox1.Controls.Add(Me.RdoAscii)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rdoUnicode
        '
        resources.ApplyResources(Me.rdoUnicode, "rdoUnicode")
        Me.rdoUnicode.Name = "rdoUnicode"
        Me.rdoUnicode.UseVisualStyleBackColor = True
        '
        'RdoAscii
        '
        resources.ApplyResources(Me.RdoAscii, "RdoAscii")
        Me.RdoAscii.Checked = True
        Me.RdoAscii.Name = "RdoAscii"
        Me.RdoAscii.TabStop = True
        Me.RdoAscii.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'chkLongMsg
        '
        resources.ApplyResources(Me.chkLongMsg, "chkLongMsg")
        Me.chkLongMsg.Name = "chkLongMsg"
        Me.chkLongMsg.UseVisualStyleBackColor = True
        '
        'txtiSMSCredit
        '
        resources.ApplyResources(Me.txtiSMSCredit, "txtiSMSCredit")
        Me.txtiSMSCredit.Name = "txtiSMSCredit"
        Me.txtiSMSCredit.ReadOnly = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'characterleft
        '
        resources.ApplyResources(Me.characterleft, "characterleft")
        Me.characterleft.Name = "characterleft"
        Me.characterleft.ReadOnly = True
        '
        'txtMsg
        '
        resources.ApplyResources(Me.txtMsg, "txtMsg")
        Me.txtMsg.Name = "txtMsg"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtSend
        '
        resources.ApplyResources(Me.txtSend, "txtSend")
        Me.txtSend.Name = "txtSend"
        Me.txtSend.UseVisualStyleBackColor = True
        '
        'txtPhoneNo
        '
        resources.ApplyResources(Me.txtPhoneNo, "txtPhoneNo")
        Me.txtPhoneNo.Name = "txtPhoneNo"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnScheduleSMS)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer2.Panel1.Controls.Add(Me.nuSMSBreak_seconds)
        Me.SplitContainer2.Panel1.Controls.Add(Me.chkScheduleSMS)
        Me.SplitContainer2.Panel1.Controls.Add(Me.dtpScheduleSMS)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcContact)
        '
        'btnScheduleSMS
        '
        resources.ApplyResources(Me.btnScheduleSMS, "btnScheduleSMS")
        Me.btnScheduleSMS.Name = "btnScheduleSMS"
        Me.btnScheduleSMS.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'nuSMSBreak_seconds
        '
        resources.ApplyResources(Me.nuSMSBreak_seconds, "nuSMSBreak_seconds")
        Me.nuSMSBreak_seconds.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nuSMSBreak_seconds.Name = "nuSMSBreak_seconds"
        '
        'chkScheduleSMS
        '
        resources.ApplyResources(Me.chkScheduleSMS, "chkScheduleSMS")
        Me.chkScheduleSMS.Name = "chkScheduleSMS"
        Me.chkScheduleSMS.UseVisualStyleBackColor = True
        '
        'dtpScheduleSMS
        '
        resources.ApplyResources(Me.dtpScheduleSMS, "dtpScheduleSMS")
        Me.dtpScheduleSMS.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpScheduleSMS.Name = "dtpScheduleSMS"
        '
        'gcContact
        '
        resources.ApplyResources(Me.gcContact, "gcContact")
        Me.gcContact.MainView = Me.gvContact
        Me.gcContact.Name = "gcContact"
        Me.gcContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContact})
        '
        'gvContact
        '
        Me.gvContact.GridControl = Me.gcContact
        Me.gvContact.IndicatorWidth = 50
        Me.gvContact.Name = "gvContact"
        Me.gvContact.OptionsBehavior.Editable = False
        Me.gvContact.OptionsPrint.PrintPreview = True
        Me.gvContact.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvContact.OptionsSelection.MultiSelect = True
        Me.gvContact.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContact.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvContact.OptionsView.ShowAutoFilterRow = True
        '
        'tsSMSMain
        '
        resources.ApplyResources(Me.tsSMSMain, "tsSMSMain")
        Me.tsSMSMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSMSMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSetting, Me.tsbtnISMSrate, Me.tsBtnSendHistory, Me.tsBtnReload, Me.tsBtnRegister, Me.tsBtnAboutIsms})
        Me.tsSMSMain.Name = "tsSMSMain"
        '
        'btnSetting
        '
        resources.ApplyResources(Me.btnSetting, "btnSetting")
        Me.btnSetting.Name = "btnSetting"
        '
        'tsbtnISMSrate
        '
        resources.ApplyResources(Me.tsbtnISMSrate, "tsbtnISMSrate")
        Me.tsbtnISMSrate.Name = "tsbtnISMSrate"
        '
        'tsBtnSendHistory
        '
        resources.ApplyResources(Me.tsBtnSendHistory, "tsBtnSendHistory")
        Me.tsBtnSendHistory.Name = "tsBtnSendHistory"
        '
        'tsBtnReload
        '
        resources.ApplyResources(Me.tsBtnReload, "tsBtnReload")
        Me.tsBtnReload.Name = "tsBtnReload"
        '
        'tsBtnRegister
        '
        resources.ApplyResources(Me.tsBtnRegister, "tsBtnRegister")
        Me.tsBtnRegister.Name = "tsBtnRegister"
        '
        'tsBtnAboutIsms
        '
        resources.ApplyResources(Me.tsBtnAboutIsms, "tsBtnAboutIsms")
        Me.tsBtnAboutIsms.Name = "tsBtnAboutIsms"
        '
        'tmSent
        '
        Me.tmSent.Interval = 400
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'contactBindS
        '
        Me.contactBindS.DataSource = Me.Welsalix3xDataSet
        Me.contactBindS.Position = 0
        '
        'frmiSMS3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsSMS)
        Me.Name = "frmiSMS3x"
        Me.TopMost = True
        Me.tsSMS.ContentPanel.ResumeLayout(False)
        Me.tsSMS.TopToolStripPanel.ResumeLayout(False)
        Me.tsSMS.TopToolStripPanel.PerformLayout()
        Me.tsSMS.ResumeLayout(False)
        Me.tsSMS.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.nuSMSBreak_seconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsSMSMain.ResumeLayout(False)
        Me.tsSMSMain.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.contactBindS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPhoneNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoUnicode As System.Windows.Forms.RadioButton
    Friend WithEvents RdoAscii As System.Windows.Forms.RadioButton
    Friend WithEvents chkLongMsg As System.Windows.Forms.CheckBox
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSend As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtiSMSCredit As System.Windows.Forms.TextBox
    Friend WithEvents characterleft As System.Windows.Forms.TextBox
    Friend WithEvents tsSMS As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsSMSMain As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnISMSrate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSendHistory As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnRegister As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnReload As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsBtnAboutIsms As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblPhoneNoCount As System.Windows.Forms.Label
    Friend WithEvents btnReturn As System.Windows.Forms.Button
    Friend WithEvents txtCampaign As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnClearMsg As System.Windows.Forms.Button
    Friend WithEvents lblSMSSent As System.Windows.Forms.Label
    Friend WithEvents tmSent As System.Windows.Forms.Timer
    Friend WithEvents gcContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents contactBindS As System.Windows.Forms.BindingSource
    Friend WithEvents btnSurveyLink As System.Windows.Forms.Button
    Friend WithEvents btnReplyLink As System.Windows.Forms.Button
    Friend WithEvents btnQRCode As System.Windows.Forms.Button
    Friend WithEvents dtpScheduleSMS As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtSMSType As System.Windows.Forms.TextBox
    Friend WithEvents btnVoucher As System.Windows.Forms.Button
    Friend WithEvents btnSMSMerge As System.Windows.Forms.Button
    Friend WithEvents chkScheduleSMS As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nuSMSBreak_seconds As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnScheduleSMS As System.Windows.Forms.Button
    Friend WithEvents btnSIMcard As System.Windows.Forms.Button
    Friend WithEvents btnRegEvent As System.Windows.Forms.Button
    Friend WithEvents lblExpiry As System.Windows.Forms.Label
End Class
