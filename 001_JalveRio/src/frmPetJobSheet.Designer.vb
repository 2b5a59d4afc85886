Partial Class frmPetJobSheet
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPetJobSheet))
        Me.tscJob = New System.Windows.Forms.ToolStripContainer()
        Me.FPSettings = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.txtPetJobSheetPrefix = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SBtnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkOverallVomit = New System.Windows.Forms.CheckBox()
        Me.chkOverallNormal = New System.Windows.Forms.CheckBox()
        Me.chkOverallSarcoma = New System.Windows.Forms.CheckBox()
        Me.chkOverallJointProblem = New System.Windows.Forms.CheckBox()
        Me.chkOverallDiarrhea = New System.Windows.Forms.CheckBox()
        Me.chkOverallAbnormalStool = New System.Windows.Forms.CheckBox()
        Me.chkOverallWound = New System.Windows.Forms.CheckBox()
        Me.chkOverallFleaTick = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkOralBadBreath = New System.Windows.Forms.CheckBox()
        Me.chkOralTarTar = New System.Windows.Forms.CheckBox()
        Me.chkOralNormal = New System.Windows.Forms.CheckBox()
        Me.chkOralYelloish = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkPawAllergy = New System.Windows.Forms.CheckBox()
        Me.chkPawNormal = New System.Windows.Forms.CheckBox()
        Me.chkPawPawLickingChewing = New System.Windows.Forms.CheckBox()
        Me.chkPawPawPadRedness = New System.Windows.Forms.CheckBox()
        Me.chkPawSwollenPaw = New System.Windows.Forms.CheckBox()
        Me.chkPawDandruffFlaking = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkEarDandruffFlaking = New System.Windows.Forms.CheckBox()
        Me.chkEarNormal = New System.Windows.Forms.CheckBox()
        Me.chkEarSkinRedness = New System.Windows.Forms.CheckBox()
        Me.chkEarWrinkleSkin = New System.Windows.Forms.CheckBox()
        Me.chkEarDirty = New System.Windows.Forms.CheckBox()
        Me.chkEarEarMite = New System.Windows.Forms.CheckBox()
        Me.chkEarSmelly = New System.Windows.Forms.CheckBox()
        Me.chkEarInfectInflammation = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.chkEyeRedness = New System.Windows.Forms.CheckBox()
        Me.chkEyeNormal = New System.Windows.Forms.CheckBox()
        Me.chkEyeTearStain = New System.Windows.Forms.CheckBox()
        Me.chkEyeGum = New System.Windows.Forms.CheckBox()
        Me.chkEyeInflammation = New System.Windows.Forms.CheckBox()
        Me.chkEyeEyeSkinRedness = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkSkinCoatDryCoat = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatDandruffFlaking = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatHotSpot = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatRedSpot = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatScalesCrusts = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatItching = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatTangle = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatYellowSkin = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatNormal = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatShedding = New System.Windows.Forms.CheckBox()
        Me.chkSkinCoatSmellySkin = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkBodyOverWeight = New System.Windows.Forms.CheckBox()
        Me.chkBodyUnderWeight = New System.Windows.Forms.CheckBox()
        Me.chkBodyNormal = New System.Windows.Forms.CheckBox()
        Me.chkBodyBiteButtLeg = New System.Windows.Forms.CheckBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txtFrontView = New System.Windows.Forms.TextBox()
        Me.txtBottomView = New System.Windows.Forms.TextBox()
        Me.txtBackView = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.btnNewFront = New System.Windows.Forms.Button()
        Me.btnRevertL = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnModifyL = New System.Windows.Forms.Button()
        Me.btnRevertFront = New System.Windows.Forms.Button()
        Me.txtRSideView = New System.Windows.Forms.TextBox()
        Me.btnModifyFront = New System.Windows.Forms.Button()
        Me.btnNewL = New System.Windows.Forms.Button()
        Me.pbFrontView = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnNewBack = New System.Windows.Forms.Button()
        Me.txtLSideView = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnRevertR = New System.Windows.Forms.Button()
        Me.btnRevertBack = New System.Windows.Forms.Button()
        Me.btnModifyBack = New System.Windows.Forms.Button()
        Me.btnModifyR = New System.Windows.Forms.Button()
        Me.pbBackView = New System.Windows.Forms.PictureBox()
        Me.btnNewBottom = New System.Windows.Forms.Button()
        Me.btnNewR = New System.Windows.Forms.Button()
        Me.btnModifyBottom = New System.Windows.Forms.Button()
        Me.pbRSideView = New System.Windows.Forms.PictureBox()
        Me.btnRevertBottom = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pbLSideView = New System.Windows.Forms.PictureBox()
        Me.pbBottomView = New System.Windows.Forms.PictureBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPetName = New System.Windows.Forms.TextBox()
        Me.btnLoadPet = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpJobDate = New System.Windows.Forms.DateTimePicker()
        Me.btnLoadReceipt = New System.Windows.Forms.Button()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtJobNo = New System.Windows.Forms.TextBox()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUploadImg = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDownloadImg = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.pgcPetJobSheetImg = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.tscJob.ContentPanel.SuspendLayout()
        Me.tscJob.TopToolStripPanel.SuspendLayout()
        Me.tscJob.SuspendLayout()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FPSettings.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.pbFrontView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbBackView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbRSideView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLSideView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbBottomView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.pgcPetJobSheetImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tscJob
        '
        '
        'tscJob.ContentPanel
        '
        Me.tscJob.ContentPanel.Controls.Add(Me.FPSettings)
        Me.tscJob.ContentPanel.Controls.Add(Me.txtCustomer)
        Me.tscJob.ContentPanel.Controls.Add(Me.GroupBox3)
        Me.tscJob.ContentPanel.Controls.Add(Me.GroupBox4)
        Me.tscJob.ContentPanel.Controls.Add(Me.GroupBox5)
        Me.tscJob.ContentPanel.Controls.Add(Me.GroupBox6)
        Me.tscJob.ContentPanel.Controls.Add(Me.GroupBox7)
        Me.tscJob.ContentPanel.Controls.Add(Me.GroupBox2)
        Me.tscJob.ContentPanel.Controls.Add(Me.GroupBox1)
        Me.tscJob.ContentPanel.Controls.Add(Me.txtPrefix)
        Me.tscJob.ContentPanel.Controls.Add(Me.TabControl2)
        Me.tscJob.ContentPanel.Controls.Add(Me.Label1)
        Me.tscJob.ContentPanel.Controls.Add(Me.txtPetName)
        Me.tscJob.ContentPanel.Controls.Add(Me.btnLoadPet)
        Me.tscJob.ContentPanel.Controls.Add(Me.Label4)
        Me.tscJob.ContentPanel.Controls.Add(Me.dtpJobDate)
        Me.tscJob.ContentPanel.Controls.Add(Me.btnLoadReceipt)
        Me.tscJob.ContentPanel.Controls.Add(Me.txtReceiptNo)
        Me.tscJob.ContentPanel.Controls.Add(Me.Label10)
        Me.tscJob.ContentPanel.Controls.Add(Me.Label17)
        Me.tscJob.ContentPanel.Controls.Add(Me.txtJobNo)
        Me.tscJob.ContentPanel.Controls.Add(Me.txtRemark)
        Me.tscJob.ContentPanel.Controls.Add(Me.Label15)
        resources.ApplyResources(Me.tscJob.ContentPanel, "tscJob.ContentPanel")
        resources.ApplyResources(Me.tscJob, "tscJob")
        Me.tscJob.Name = "tscJob"
        '
        'tscJob.TopToolStripPanel
        '
        Me.tscJob.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'FPSettings
        '
        Me.FPSettings.Controls.Add(Me.FlyoutPanelControl1)
        resources.ApplyResources(Me.FPSettings, "FPSettings")
        Me.FPSettings.Name = "FPSettings"
        Me.FPSettings.Options.AnchorType = CType(7, DevExpress.Utils.Win.PopupToolWindowAnchor)
        Me.FPSettings.Options.AnimationType = CType(0, DevExpress.Utils.Win.PopupToolWindowAnimation)
        Me.FPSettings.Options.CloseOnOuterClick = True
        Me.FPSettings.Options.HorzIndent = 40
        Me.FPSettings.Options.VertIndent = 12
        Me.FPSettings.OwnerControl = Me
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.txtPetJobSheetPrefix)
        Me.FlyoutPanelControl1.Controls.Add(Me.Label6)
        Me.FlyoutPanelControl1.Controls.Add(Me.SBtnSave)
        resources.ApplyResources(Me.FlyoutPanelControl1, "FlyoutPanelControl1")
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FPSettings
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        '
        'txtPetJobSheetPrefix
        '
        resources.ApplyResources(Me.txtPetJobSheetPrefix, "txtPetJobSheetPrefix")
        Me.txtPetJobSheetPrefix.Name = "txtPetJobSheetPrefix"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'SBtnSave
        '
        resources.ApplyResources(Me.SBtnSave, "SBtnSave")
        Me.SBtnSave.Name = "SBtnSave"
        '
        'txtCustomer
        '
        resources.ApplyResources(Me.txtCustomer, "txtCustomer")
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.ReadOnly = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkOverallVomit)
        Me.GroupBox3.Controls.Add(Me.chkOverallNormal)
        Me.GroupBox3.Controls.Add(Me.chkOverallSarcoma)
        Me.GroupBox3.Controls.Add(Me.chkOverallJointProblem)
        Me.GroupBox3.Controls.Add(Me.chkOverallDiarrhea)
        Me.GroupBox3.Controls.Add(Me.chkOverallAbnormalStool)
        Me.GroupBox3.Controls.Add(Me.chkOverallWound)
        Me.GroupBox3.Controls.Add(Me.chkOverallFleaTick)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'chkOverallVomit
        '
        resources.ApplyResources(Me.chkOverallVomit, "chkOverallVomit")
        Me.chkOverallVomit.Name = "chkOverallVomit"
        Me.chkOverallVomit.UseVisualStyleBackColor = True
        '
        'chkOverallNormal
        '
        resources.ApplyResources(Me.chkOverallNormal, "chkOverallNormal")
        Me.chkOverallNormal.Name = "chkOverallNormal"
        Me.chkOverallNormal.UseVisualStyleBackColor = True
        '
        'chkOverallSarcoma
        '
        resources.ApplyResources(Me.chkOverallSarcoma, "chkOverallSarcoma")
        Me.chkOverallSarcoma.Name = "chkOverallSarcoma"
        Me.chkOverallSarcoma.UseVisualStyleBackColor = True
        '
        'chkOverallJointProblem
        '
        resources.ApplyResources(Me.chkOverallJointProblem, "chkOverallJointProblem")
        Me.chkOverallJointProblem.Name = "chkOverallJointProblem"
        Me.chkOverallJointProblem.UseVisualStyleBackColor = True
        '
        'chkOverallDiarrhea
        '
        resources.ApplyResources(Me.chkOverallDiarrhea, "chkOverallDiarrhea")
        Me.chkOverallDiarrhea.Name = "chkOverallDiarrhea"
        Me.chkOverallDiarrhea.UseVisualStyleBackColor = True
        '
        'chkOverallAbnormalStool
        '
        resources.ApplyResources(Me.chkOverallAbnormalStool, "chkOverallAbnormalStool")
        Me.chkOverallAbnormalStool.Name = "chkOverallAbnormalStool"
        Me.chkOverallAbnormalStool.UseVisualStyleBackColor = True
        '
        'chkOverallWound
        '
        resources.ApplyResources(Me.chkOverallWound, "chkOverallWound")
        Me.chkOverallWound.Name = "chkOverallWound"
        Me.chkOverallWound.UseVisualStyleBackColor = True
        '
        'chkOverallFleaTick
        '
        resources.ApplyResources(Me.chkOverallFleaTick, "chkOverallFleaTick")
        Me.chkOverallFleaTick.Name = "chkOverallFleaTick"
        Me.chkOverallFleaTick.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkOralBadBreath)
        Me.GroupBox4.Controls.Add(Me.chkOralTarTar)
        Me.GroupBox4.Controls.Add(Me.chkOralNormal)
        Me.GroupBox4.Controls.Add(Me.chkOralYelloish)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'chkOralBadBreath
        '
        resources.ApplyResources(Me.chkOralBadBreath, "chkOralBadBreath")
        Me.chkOralBadBreath.Name = "chkOralBadBreath"
        Me.chkOralBadBreath.UseVisualStyleBackColor = True
        '
        'chkOralTarTar
        '
        resources.ApplyResources(Me.chkOralTarTar, "chkOralTarTar")
        Me.chkOralTarTar.Name = "chkOralTarTar"
        Me.chkOralTarTar.UseVisualStyleBackColor = True
        '
        'chkOralNormal
        '
        resources.ApplyResources(Me.chkOralNormal, "chkOralNormal")
        Me.chkOralNormal.Name = "chkOralNormal"
        Me.chkOralNormal.UseVisualStyleBackColor = True
        '
        'chkOralYelloish
        '
        resources.ApplyResources(Me.chkOralYelloish, "chkOralYelloish")
        Me.chkOralYelloish.Name = "chkOralYelloish"
        Me.chkOralYelloish.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkPawAllergy)
        Me.GroupBox5.Controls.Add(Me.chkPawNormal)
        Me.GroupBox5.Controls.Add(Me.chkPawPawLickingChewing)
        Me.GroupBox5.Controls.Add(Me.chkPawPawPadRedness)
        Me.GroupBox5.Controls.Add(Me.chkPawSwollenPaw)
        Me.GroupBox5.Controls.Add(Me.chkPawDandruffFlaking)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'chkPawAllergy
        '
        resources.ApplyResources(Me.chkPawAllergy, "chkPawAllergy")
        Me.chkPawAllergy.Name = "chkPawAllergy"
        Me.chkPawAllergy.UseVisualStyleBackColor = True
        '
        'chkPawNormal
        '
        resources.ApplyResources(Me.chkPawNormal, "chkPawNormal")
        Me.chkPawNormal.Name = "chkPawNormal"
        Me.chkPawNormal.UseVisualStyleBackColor = True
        '
        'chkPawPawLickingChewing
        '
        resources.ApplyResources(Me.chkPawPawLickingChewing, "chkPawPawLickingChewing")
        Me.chkPawPawLickingChewing.Name = "chkPawPawLickingChewing"
        Me.chkPawPawLickingChewing.UseVisualStyleBackColor = True
        '
        'chkPawPawPadRedness
        '
        resources.ApplyResources(Me.chkPawPawPadRedness, "chkPawPawPadRedness")
        Me.chkPawPawPadRedness.Name = "chkPawPawPadRedness"
        Me.chkPawPawPadRedness.UseVisualStyleBackColor = True
        '
        'chkPawSwollenPaw
        '
        resources.ApplyResources(Me.chkPawSwollenPaw, "chkPawSwollenPaw")
        Me.chkPawSwollenPaw.Name = "chkPawSwollenPaw"
        Me.chkPawSwollenPaw.UseVisualStyleBackColor = True
        '
        'chkPawDandruffFlaking
        '
        resources.ApplyResources(Me.chkPawDandruffFlaking, "chkPawDandruffFlaking")
        Me.chkPawDandruffFlaking.Name = "chkPawDandruffFlaking"
        Me.chkPawDandruffFlaking.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkEarDandruffFlaking)
        Me.GroupBox6.Controls.Add(Me.chkEarNormal)
        Me.GroupBox6.Controls.Add(Me.chkEarSkinRedness)
        Me.GroupBox6.Controls.Add(Me.chkEarWrinkleSkin)
        Me.GroupBox6.Controls.Add(Me.chkEarDirty)
        Me.GroupBox6.Controls.Add(Me.chkEarEarMite)
        Me.GroupBox6.Controls.Add(Me.chkEarSmelly)
        Me.GroupBox6.Controls.Add(Me.chkEarInfectInflammation)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'chkEarDandruffFlaking
        '
        resources.ApplyResources(Me.chkEarDandruffFlaking, "chkEarDandruffFlaking")
        Me.chkEarDandruffFlaking.Name = "chkEarDandruffFlaking"
        Me.chkEarDandruffFlaking.UseVisualStyleBackColor = True
        '
        'chkEarNormal
        '
        resources.ApplyResources(Me.chkEarNormal, "chkEarNormal")
        Me.chkEarNormal.Name = "chkEarNormal"
        Me.chkEarNormal.UseVisualStyleBackColor = True
        '
        'chkEarSkinRedness
        '
        resources.ApplyResources(Me.chkEarSkinRedness, "chkEarSkinRedness")
        Me.chkEarSkinRedness.Name = "chkEarSkinRedness"
        Me.chkEarSkinRedness.UseVisualStyleBackColor = True
        '
        'chkEarWrinkleSkin
        '
        resources.ApplyResources(Me.chkEarWrinkleSkin, "chkEarWrinkleSkin")
        Me.chkEarWrinkleSkin.Name = "chkEarWrinkleSkin"
        Me.chkEarWrinkleSkin.UseVisualStyleBackColor = True
        '
        'chkEarDirty
        '
        resources.ApplyResources(Me.chkEarDirty, "chkEarDirty")
        Me.chkEarDirty.Name = "chkEarDirty"
        Me.chkEarDirty.UseVisualStyleBackColor = True
        '
        'chkEarEarMite
        '
        resources.ApplyResources(Me.chkEarEarMite, "chkEarEarMite")
        Me.chkEarEarMite.Name = "chkEarEarMite"
        Me.chkEarEarMite.UseVisualStyleBackColor = True
        '
        'chkEarSmelly
        '
        resources.ApplyResources(Me.chkEarSmelly, "chkEarSmelly")
        Me.chkEarSmelly.Name = "chkEarSmelly"
        Me.chkEarSmelly.UseVisualStyleBackColor = True
        '
        'chkEarInfectInflammation
        '
        resources.ApplyResources(Me.chkEarInfectInflammation, "chkEarInfectInflammation")
        Me.chkEarInfectInflammation.Name = "chkEarInfectInflammation"
        Me.chkEarInfectInflammation.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.chkEyeRedness)
        Me.GroupBox7.Controls.Add(Me.chkEyeNormal)
        Me.GroupBox7.Controls.Add(Me.chkEyeTearStain)
        Me.GroupBox7.Controls.Add(Me.chkEyeGum)
        Me.GroupBox7.Controls.Add(Me.chkEyeInflammation)
        Me.GroupBox7.Controls.Add(Me.chkEyeEyeSkinRedness)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'chkEyeRedness
        '
        resources.ApplyResources(Me.chkEyeRedness, "chkEyeRedness")
        Me.chkEyeRedness.Name = "chkEyeRedness"
        Me.chkEyeRedness.UseVisualStyleBackColor = True
        '
        'chkEyeNormal
        '
        resources.ApplyResources(Me.chkEyeNormal, "chkEyeNormal")
        Me.chkEyeNormal.Name = "chkEyeNormal"
        Me.chkEyeNormal.UseVisualStyleBackColor = True
        '
        'chkEyeTearStain
        '
        resources.ApplyResources(Me.chkEyeTearStain, "chkEyeTearStain")
        Me.chkEyeTearStain.Name = "chkEyeTearStain"
        Me.chkEyeTearStain.UseVisualStyleBackColor = True
        '
        'chkEyeGum
        '
        resources.ApplyResources(Me.chkEyeGum, "chkEyeGum")
        Me.chkEyeGum.Name = "chkEyeGum"
        Me.chkEyeGum.UseVisualStyleBackColor = True
        '
        'chkEyeInflammation
        '
        resources.ApplyResources(Me.chkEyeInflammation, "chkEyeInflammation")
        Me.chkEyeInflammation.Name = "chkEyeInflammation"
        Me.chkEyeInflammation.UseVisualStyleBackColor = True
        '
        'chkEyeEyeSkinRedness
        '
        resources.ApplyResources(Me.chkEyeEyeSkinRedness, "chkEyeEyeSkinRedness")
        Me.chkEyeEyeSkinRedness.Name = "chkEyeEyeSkinRedness"
        Me.chkEyeEyeSkinRedness.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatDryCoat)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatDandruffFlaking)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatHotSpot)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatRedSpot)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatScalesCrusts)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatItching)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatTangle)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatYellowSkin)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatNormal)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatShedding)
        Me.GroupBox2.Controls.Add(Me.chkSkinCoatSmellySkin)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'chkSkinCoatDryCoat
        '
        resources.ApplyResources(Me.chkSkinCoatDryCoat, "chkSkinCoatDryCoat")
        Me.chkSkinCoatDryCoat.Name = "chkSkinCoatDryCoat"
        Me.chkSkinCoatDryCoat.UseVisualStyleBackColor = True
        '
        'chkSkinCoatDandruffFlaking
        '
        resources.ApplyResources(Me.chkSkinCoatDandruffFlaking, "chkSkinCoatDandruffFlaking")
        Me.chkSkinCoatDandruffFlaking.Name = "chkSkinCoatDandruffFlaking"
        Me.chkSkinCoatDandruffFlaking.UseVisualStyleBackColor = True
        '
        'chkSkinCoatHotSpot
        '
        resources.ApplyResources(Me.chkSkinCoatHotSpot, "chkSkinCoatHotSpot")
        Me.chkSkinCoatHotSpot.Name = "chkSkinCoatHotSpot"
        Me.chkSkinCoatHotSpot.UseVisualStyleBackColor = True
        '
        'chkSkinCoatRedSpot
        '
        resources.ApplyResources(Me.chkSkinCoatRedSpot, "chkSkinCoatRedSpot")
        Me.chkSkinCoatRedSpot.Name = "chkSkinCoatRedSpot"
        Me.chkSkinCoatRedSpot.UseVisualStyleBackColor = True
        '
        'chkSkinCoatScalesCrusts
        '
        resources.ApplyResources(Me.chkSkinCoatScalesCrusts, "chkSkinCoatScalesCrusts")
        Me.chkSkinCoatScalesCrusts.Name = "chkSkinCoatScalesCrusts"
        Me.chkSkinCoatScalesCrusts.UseVisualStyleBackColor = True
        '
        'chkSkinCoatItching
        '
        resources.ApplyResources(Me.chkSkinCoatItching, "chkSkinCoatItching")
        Me.chkSkinCoatItching.Name = "chkSkinCoatItching"
        Me.chkSkinCoatItching.UseVisualStyleBackColor = True
        '
        'chkSkinCoatTangle
        '
        resources.ApplyResources(Me.chkSkinCoatTangle, "chkSkinCoatTangle")
        Me.chkSkinCoatTangle.Name = "chkSkinCoatTangle"
        Me.chkSkinCoatTangle.UseVisualStyleBackColor = True
        '
        'chkSkinCoatYellowSkin
        '
        resources.ApplyResources(Me.chkSkinCoatYellowSkin, "chkSkinCoatYellowSkin")
        Me.chkSkinCoatYellowSkin.Name = "chkSkinCoatYellowSkin"
        Me.chkSkinCoatYellowSkin.UseVisualStyleBackColor = True
        '
        'chkSkinCoatNormal
        '
        resources.ApplyResources(Me.chkSkinCoatNormal, "chkSkinCoatNormal")
        Me.chkSkinCoatNormal.Name = "chkSkinCoatNormal"
        Me.chkSkinCoatNormal.UseVisualStyleBackColor = True
        '
        'chkSkinCoatShedding
        '
        resources.ApplyResources(Me.chkSkinCoatShedding, "chkSkinCoatShedding")
        Me.chkSkinCoatShedding.Name = "chkSkinCoatShedding"
        Me.chkSkinCoatShedding.UseVisualStyleBackColor = True
        '
        'chkSkinCoatSmellySkin
        '
        resources.ApplyResources(Me.chkSkinCoatSmellySkin, "chkSkinCoatSmellySkin")
        Me.chkSkinCoatSmellySkin.Name = "chkSkinCoatSmellySkin"
        Me.chkSkinCoatSmellySkin.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkBodyOverWeight)
        Me.GroupBox1.Controls.Add(Me.chkBodyUnderWeight)
        Me.GroupBox1.Controls.Add(Me.chkBodyNormal)
        Me.GroupBox1.Controls.Add(Me.chkBodyBiteButtLeg)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkBodyOverWeight
        '
        resources.ApplyResources(Me.chkBodyOverWeight, "chkBodyOverWeight")
        Me.chkBodyOverWeight.Name = "chkBodyOverWeight"
        Me.chkBodyOverWeight.UseVisualStyleBackColor = True
        '
        'chkBodyUnderWeight
        '
        resources.ApplyResources(Me.chkBodyUnderWeight, "chkBodyUnderWeight")
        Me.chkBodyUnderWeight.Name = "chkBodyUnderWeight"
        Me.chkBodyUnderWeight.UseVisualStyleBackColor = True
        '
        'chkBodyNormal
        '
        resources.ApplyResources(Me.chkBodyNormal, "chkBodyNormal")
        Me.chkBodyNormal.Name = "chkBodyNormal"
        Me.chkBodyNormal.UseVisualStyleBackColor = True
        '
        'chkBodyBiteButtLeg
        '
        resources.ApplyResources(Me.chkBodyBiteButtLeg, "chkBodyBiteButtLeg")
        Me.chkBodyBiteButtLeg.Name = "chkBodyBiteButtLeg"
        Me.chkBodyBiteButtLeg.UseVisualStyleBackColor = True
        '
        'txtPrefix
        '
        resources.ApplyResources(Me.txtPrefix, "txtPrefix")
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.ReadOnly = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtFrontView)
        Me.TabPage1.Controls.Add(Me.txtBottomView)
        Me.TabPage1.Controls.Add(Me.txtBackView)
        Me.TabPage1.Controls.Add(Me.Label41)
        Me.TabPage1.Controls.Add(Me.btnNewFront)
        Me.TabPage1.Controls.Add(Me.btnRevertL)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.btnModifyL)
        Me.TabPage1.Controls.Add(Me.btnRevertFront)
        Me.TabPage1.Controls.Add(Me.txtRSideView)
        Me.TabPage1.Controls.Add(Me.btnModifyFront)
        Me.TabPage1.Controls.Add(Me.btnNewL)
        Me.TabPage1.Controls.Add(Me.pbFrontView)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.btnNewBack)
        Me.TabPage1.Controls.Add(Me.txtLSideView)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.btnRevertR)
        Me.TabPage1.Controls.Add(Me.btnRevertBack)
        Me.TabPage1.Controls.Add(Me.btnModifyBack)
        Me.TabPage1.Controls.Add(Me.btnModifyR)
        Me.TabPage1.Controls.Add(Me.pbBackView)
        Me.TabPage1.Controls.Add(Me.btnNewBottom)
        Me.TabPage1.Controls.Add(Me.btnNewR)
        Me.TabPage1.Controls.Add(Me.btnModifyBottom)
        Me.TabPage1.Controls.Add(Me.pbRSideView)
        Me.TabPage1.Controls.Add(Me.btnRevertBottom)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.pbLSideView)
        Me.TabPage1.Controls.Add(Me.pbBottomView)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtFrontView
        '
        resources.ApplyResources(Me.txtFrontView, "txtFrontView")
        Me.txtFrontView.Name = "txtFrontView"
        '
        'txtBottomView
        '
        resources.ApplyResources(Me.txtBottomView, "txtBottomView")
        Me.txtBottomView.Name = "txtBottomView"
        '
        'txtBackView
        '
        resources.ApplyResources(Me.txtBackView, "txtBackView")
        Me.txtBackView.Name = "txtBackView"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'btnNewFront
        '
        resources.ApplyResources(Me.btnNewFront, "btnNewFront")
        Me.btnNewFront.Name = "btnNewFront"
        Me.btnNewFront.UseVisualStyleBackColor = True
        '
        'btnRevertL
        '
        resources.ApplyResources(Me.btnRevertL, "btnRevertL")
        Me.btnRevertL.Name = "btnRevertL"
        Me.btnRevertL.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnModifyL
        '
        resources.ApplyResources(Me.btnModifyL, "btnModifyL")
        Me.btnModifyL.Name = "btnModifyL"
        Me.btnModifyL.UseVisualStyleBackColor = True
        '
        'btnRevertFront
        '
        resources.ApplyResources(Me.btnRevertFront, "btnRevertFront")
        Me.btnRevertFront.Name = "btnRevertFront"
        Me.btnRevertFront.UseVisualStyleBackColor = True
        '
        'txtRSideView
        '
        resources.ApplyResources(Me.txtRSideView, "txtRSideView")
        Me.txtRSideView.Name = "txtRSideView"
        '
        'btnModifyFront
        '
        resources.ApplyResources(Me.btnModifyFront, "btnModifyFront")
        Me.btnModifyFront.Name = "btnModifyFront"
        Me.btnModifyFront.UseVisualStyleBackColor = True
        '
        'btnNewL
        '
        resources.ApplyResources(Me.btnNewL, "btnNewL")
        Me.btnNewL.Name = "btnNewL"
        Me.btnNewL.UseVisualStyleBackColor = True
        '
        'pbFrontView
        '
        resources.ApplyResources(Me.pbFrontView, "pbFrontView")
        Me.pbFrontView.Name = "pbFrontView"
        Me.pbFrontView.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnNewBack
        '
        resources.ApplyResources(Me.btnNewBack, "btnNewBack")
        Me.btnNewBack.Name = "btnNewBack"
        Me.btnNewBack.UseVisualStyleBackColor = True
        '
        'txtLSideView
        '
        resources.ApplyResources(Me.txtLSideView, "txtLSideView")
        Me.txtLSideView.Name = "txtLSideView"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'btnRevertR
        '
        resources.ApplyResources(Me.btnRevertR, "btnRevertR")
        Me.btnRevertR.Name = "btnRevertR"
        Me.btnRevertR.UseVisualStyleBackColor = True
        '
        'btnRevertBack
        '
        resources.ApplyResources(Me.btnRevertBack, "btnRevertBack")
        Me.btnRevertBack.Name = "btnRevertBack"
        Me.btnRevertBack.UseVisualStyleBackColor = True
        '
        'btnModifyBack
        '
        resources.ApplyResources(Me.btnModifyBack, "btnModifyBack")
        Me.btnModifyBack.Name = "btnModifyBack"
        Me.btnModifyBack.UseVisualStyleBackColor = True
        '
        'btnModifyR
        '
        resources.ApplyResources(Me.btnModifyR, "btnModifyR")
        Me.btnModifyR.Name = "btnModifyR"
        Me.btnModifyR.UseVisualStyleBackColor = True
        '
        'pbBackView
        '
        resources.ApplyResources(Me.pbBackView, "pbBackView")
        Me.pbBackView.Name = "pbBackView"
        Me.pbBackView.TabStop = False
        '
        'btnNewBottom
        '
        resources.ApplyResources(Me.btnNewBottom, "btnNewBottom")
        Me.btnNewBottom.Name = "btnNewBottom"
        Me.btnNewBottom.UseVisualStyleBackColor = True
        '
        'btnNewR
        '
        resources.ApplyResources(Me.btnNewR, "btnNewR")
        Me.btnNewR.Name = "btnNewR"
        Me.btnNewR.UseVisualStyleBackColor = True
        '
        'btnModifyBottom
        '
        resources.ApplyResources(Me.btnModifyBottom, "btnModifyBottom")
        Me.btnModifyBottom.Name = "btnModifyBottom"
        Me.btnModifyBottom.UseVisualStyleBackColor = True
        '
        'pbRSideView
        '
        resources.ApplyResources(Me.pbRSideView, "pbRSideView")
        Me.pbRSideView.Name = "pbRSideView"
        Me.pbRSideView.TabStop = False
        '
        'btnRevertBottom
        '
        resources.ApplyResources(Me.btnRevertBottom, "btnRevertBottom")
        Me.btnRevertBottom.Name = "btnRevertBottom"
        Me.btnRevertBottom.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'pbLSideView
        '
        resources.ApplyResources(Me.pbLSideView, "pbLSideView")
        Me.pbLSideView.Name = "pbLSideView"
        Me.pbLSideView.TabStop = False
        '
        'pbBottomView
        '
        resources.ApplyResources(Me.pbBottomView, "pbBottomView")
        Me.pbBottomView.Name = "pbBottomView"
        Me.pbBottomView.TabStop = False
        '
        'TabPage4
        '
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Controls.Add(Me.pgcPetJobSheetImg)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtPetName
        '
        resources.ApplyResources(Me.txtPetName, "txtPetName")
        Me.txtPetName.Name = "txtPetName"
        '
        'btnLoadPet
        '
        resources.ApplyResources(Me.btnLoadPet, "btnLoadPet")
        Me.btnLoadPet.Name = "btnLoadPet"
        Me.btnLoadPet.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpJobDate
        '
        resources.ApplyResources(Me.dtpJobDate, "dtpJobDate")
        Me.dtpJobDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpJobDate.Name = "dtpJobDate"
        '
        'btnLoadReceipt
        '
        resources.ApplyResources(Me.btnLoadReceipt, "btnLoadReceipt")
        Me.btnLoadReceipt.Name = "btnLoadReceipt"
        Me.btnLoadReceipt.UseVisualStyleBackColor = True
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtJobNo
        '
        resources.ApplyResources(Me.txtJobNo, "txtJobNo")
        Me.txtJobNo.Name = "txtJobNo"
        Me.txtJobNo.ReadOnly = True
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSetting, Me.tsBtnSaveAs, Me.tsBtnUpdate, Me.tsBtnDelete, Me.tsBtnPrint, Me.tsBtnUploadImg, Me.tsBtnDownloadImg})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSetting
        '
        resources.ApplyResources(Me.tsBtnSetting, "tsBtnSetting")
        Me.tsBtnSetting.Name = "tsBtnSetting"
        '
        'tsBtnSaveAs
        '
        resources.ApplyResources(Me.tsBtnSaveAs, "tsBtnSaveAs")
        Me.tsBtnSaveAs.Name = "tsBtnSaveAs"
        '
        'tsBtnUpdate
        '
        resources.ApplyResources(Me.tsBtnUpdate, "tsBtnUpdate")
        Me.tsBtnUpdate.Name = "tsBtnUpdate"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'tsBtnUploadImg
        '
        resources.ApplyResources(Me.tsBtnUploadImg, "tsBtnUploadImg")
        Me.tsBtnUploadImg.Name = "tsBtnUploadImg"
        '
        'tsBtnDownloadImg
        '
        resources.ApplyResources(Me.tsBtnDownloadImg, "tsBtnDownloadImg")
        Me.tsBtnDownloadImg.Name = "tsBtnDownloadImg"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'pgcPetJobSheetImg
        '
        resources.ApplyResources(Me.pgcPetJobSheetImg, "pgcPetJobSheetImg")
        Me.pgcPetJobSheetImg.Name = "pgcPetJobSheetImg"
        '
        'frmPetJobSheet
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tscJob)
        Me.Name = "frmPetJobSheet"
        Me.TopMost = True
        Me.tscJob.ContentPanel.ResumeLayout(False)
        Me.tscJob.ContentPanel.PerformLayout()
        Me.tscJob.TopToolStripPanel.ResumeLayout(False)
        Me.tscJob.TopToolStripPanel.PerformLayout()
        Me.tscJob.ResumeLayout(False)
        Me.tscJob.PerformLayout()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FPSettings.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.FlyoutPanelControl1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.pbFrontView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbBackView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbRSideView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLSideView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbBottomView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.pgcPetJobSheetImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
