<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVehicleNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVehicleNew))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tcVendor = New System.Windows.Forms.TabControl()
        Me.tpGeneralInfo = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.leContacts = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRegNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtChassisNo = New System.Windows.Forms.TextBox()
        Me.txtSellingPrice = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpRoadTaxExpiry = New System.Windows.Forms.DateTimePicker()
        Me.txtBuyingPrice = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtEngineNo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtVehicleVIN = New System.Windows.Forms.TextBox()
        Me.txtColor = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtMileage = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMaker = New System.Windows.Forms.TextBox()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboMaker = New System.Windows.Forms.ComboBox()
        Me.txtModel = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.cboModel = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pgcVehicleImg = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.tpServiceRecords = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.chkEditSR = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.gcVehicleServiceRecord = New DevExpress.XtraGrid.GridControl()
        Me.gvVehicleServiceRecord = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tJs = New System.Windows.Forms.TabPage()
        Me.btnViewJS = New System.Windows.Forms.Button()
        Me.gcJS = New DevExpress.XtraGrid.GridControl()
        Me.gvJS = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tsSales = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcPos = New DevExpress.XtraGrid.GridControl()
        Me.gvPos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcInv = New DevExpress.XtraGrid.GridControl()
        Me.gvInv = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUploadImg = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDownloadImg = New System.Windows.Forms.ToolStripButton()
        Me.Save = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.btnContacts = New System.Windows.Forms.Button()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout
        Me.ToolStripContainer1.SuspendLayout
        Me.tcVendor.SuspendLayout
        Me.tpGeneralInfo.SuspendLayout
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.Panel2.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        CType(Me.leContacts.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.GridLookUpEdit1View,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pgcVehicleImg,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tpServiceRecords.SuspendLayout
        CType(Me.SplitContainer3,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer3.Panel1.SuspendLayout
        Me.SplitContainer3.Panel2.SuspendLayout
        Me.SplitContainer3.SuspendLayout
        CType(Me.gcVehicleServiceRecord,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.gvVehicleServiceRecord,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tJs.SuspendLayout
        CType(Me.gcJS,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.gvJS,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tsSales.SuspendLayout
        CType(Me.SplitContainer2,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer2.Panel1.SuspendLayout
        Me.SplitContainer2.Panel2.SuspendLayout
        Me.SplitContainer2.SuspendLayout
        CType(Me.gcPos,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.gvPos,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.gcInv,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.gvInv,System.ComponentModel.ISupportInitialize).BeginInit
        Me.ToolStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.tcVendor)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'tcVendor
        '
        Me.tcVendor.Controls.Add(Me.tpGeneralInfo)
        Me.tcVendor.Controls.Add(Me.tpServiceRecords)
        Me.tcVendor.Controls.Add(Me.tJs)
        Me.tcVendor.Controls.Add(Me.tsSales)
        resources.ApplyResources(Me.tcVendor, "tcVendor")
        Me.tcVendor.Name = "tcVendor"
        Me.tcVendor.SelectedIndex = 0
        '
        'tpGeneralInfo
        '
        Me.tpGeneralInfo.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.tpGeneralInfo, "tpGeneralInfo")
        Me.tpGeneralInfo.Name = "tpGeneralInfo"
        Me.tpGeneralInfo.UseVisualStyleBackColor = true
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnContacts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.leContacts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRegNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtChassisNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSellingPrice)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label16)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpRoadTaxExpiry)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtBuyingPrice)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label15)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtEngineNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtVehicleVIN)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtColor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtMileage)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label12)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtMaker)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboColor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboMaker)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtModel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRemark)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboModel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label9)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pgcVehicleImg)
        '
        'leContacts
        '
        resources.ApplyResources(Me.leContacts, "leContacts")
        Me.leContacts.Name = "leContacts"
        Me.leContacts.Properties.Appearance.Font = CType(resources.GetObject("leContacts.Properties.Appearance.Font"),System.Drawing.Font)
        Me.leContacts.Properties.Appearance.Options.UseFont = true
        Me.leContacts.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leContacts.Properties.Buttons"),DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leContacts.Properties.NullText = resources.GetString("leContacts.Properties.NullText")
        Me.leContacts.Properties.View = Me.GridLookUpEdit1View
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = false
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = false
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtRegNo
        '
        resources.ApplyResources(Me.txtRegNo, "txtRegNo")
        Me.txtRegNo.Name = "txtRegNo"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtChassisNo
        '
        resources.ApplyResources(Me.txtChassisNo, "txtChassisNo")
        Me.txtChassisNo.Name = "txtChassisNo"
        '
        'txtSellingPrice
        '
        resources.ApplyResources(Me.txtSellingPrice, "txtSellingPrice")
        Me.txtSellingPrice.Name = "txtSellingPrice"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'dtpRoadTaxExpiry
        '
        resources.ApplyResources(Me.dtpRoadTaxExpiry, "dtpRoadTaxExpiry")
        Me.dtpRoadTaxExpiry.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpRoadTaxExpiry.Name = "dtpRoadTaxExpiry"
        '
        'txtBuyingPrice
        '
        resources.ApplyResources(Me.txtBuyingPrice, "txtBuyingPrice")
        Me.txtBuyingPrice.Name = "txtBuyingPrice"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtEngineNo
        '
        resources.ApplyResources(Me.txtEngineNo, "txtEngineNo")
        Me.txtEngineNo.Name = "txtEngineNo"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtVehicleVIN
        '
        resources.ApplyResources(Me.txtVehicleVIN, "txtVehicleVIN")
        Me.txtVehicleVIN.Name = "txtVehicleVIN"
        '
        'txtColor
        '
        resources.ApplyResources(Me.txtColor, "txtColor")
        Me.txtColor.Name = "txtColor"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'txtMileage
        '
        resources.ApplyResources(Me.txtMileage, "txtMileage")
        Me.txtMileage.Name = "txtMileage"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtMaker
        '
        resources.ApplyResources(Me.txtMaker, "txtMaker")
        Me.txtMaker.Name = "txtMaker"
        '
        'cboColor
        '
        Me.cboColor.FormattingEnabled = true
        resources.ApplyResources(Me.cboColor, "cboColor")
        Me.cboColor.Name = "cboColor"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cboMaker
        '
        Me.cboMaker.FormattingEnabled = true
        resources.ApplyResources(Me.cboMaker, "cboMaker")
        Me.cboMaker.Name = "cboMaker"
        '
        'txtModel
        '
        resources.ApplyResources(Me.txtModel, "txtModel")
        Me.txtModel.Name = "txtModel"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'cboModel
        '
        Me.cboModel.FormattingEnabled = true
        resources.ApplyResources(Me.cboModel, "cboModel")
        Me.cboModel.Name = "cboModel"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'pgcVehicleImg
        '
        resources.ApplyResources(Me.pgcVehicleImg, "pgcVehicleImg")
        Me.pgcVehicleImg.Name = "pgcVehicleImg"
        '
        'tpServiceRecords
        '
        Me.tpServiceRecords.Controls.Add(Me.SplitContainer3)
        resources.ApplyResources(Me.tpServiceRecords, "tpServiceRecords")
        Me.tpServiceRecords.Name = "tpServiceRecords"
        Me.tpServiceRecords.UseVisualStyleBackColor = true
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.chkEditSR)
        Me.SplitContainer3.Panel1.Controls.Add(Me.btnSave)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.gcVehicleServiceRecord)
        '
        'chkEditSR
        '
        resources.ApplyResources(Me.chkEditSR, "chkEditSR")
        Me.chkEditSR.Name = "chkEditSR"
        Me.chkEditSR.UseVisualStyleBackColor = true
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = true
        '
        'gcVehicleServiceRecord
        '
        resources.ApplyResources(Me.gcVehicleServiceRecord, "gcVehicleServiceRecord")
        Me.gcVehicleServiceRecord.MainView = Me.gvVehicleServiceRecord
        Me.gcVehicleServiceRecord.Name = "gcVehicleServiceRecord"
        Me.gcVehicleServiceRecord.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVehicleServiceRecord})
        '
        'gvVehicleServiceRecord
        '
        Me.gvVehicleServiceRecord.GridControl = Me.gcVehicleServiceRecord
        Me.gvVehicleServiceRecord.Name = "gvVehicleServiceRecord"
        Me.gvVehicleServiceRecord.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvVehicleServiceRecord.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvVehicleServiceRecord.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        Me.gvVehicleServiceRecord.OptionsView.RowAutoHeight = true
        Me.gvVehicleServiceRecord.OptionsView.ShowAutoFilterRow = true
        '
        'tJs
        '
        Me.tJs.Controls.Add(Me.btnViewJS)
        Me.tJs.Controls.Add(Me.gcJS)
        resources.ApplyResources(Me.tJs, "tJs")
        Me.tJs.Name = "tJs"
        Me.tJs.UseVisualStyleBackColor = true
        '
        'btnViewJS
        '
        resources.ApplyResources(Me.btnViewJS, "btnViewJS")
        Me.btnViewJS.Name = "btnViewJS"
        Me.btnViewJS.UseVisualStyleBackColor = true
        '
        'gcJS
        '
        resources.ApplyResources(Me.gcJS, "gcJS")
        Me.gcJS.MainView = Me.gvJS
        Me.gcJS.Name = "gcJS"
        Me.gcJS.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvJS})
        '
        'gvJS
        '
        Me.gvJS.GridControl = Me.gcJS
        Me.gvJS.IndicatorWidth = 50
        Me.gvJS.Name = "gvJS"
        '
        'tsSales
        '
        Me.tsSales.Controls.Add(Me.SplitContainer2)
        resources.ApplyResources(Me.tsSales, "tsSales")
        Me.tsSales.Name = "tsSales"
        Me.tsSales.UseVisualStyleBackColor = true
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcPos)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcInv)
        '
        'gcPos
        '
        resources.ApplyResources(Me.gcPos, "gcPos")
        Me.gcPos.MainView = Me.gvPos
        Me.gcPos.Name = "gcPos"
        Me.gcPos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPos})
        '
        'gvPos
        '
        Me.gvPos.GridControl = Me.gcPos
        Me.gvPos.IndicatorWidth = 50
        Me.gvPos.Name = "gvPos"
        '
        'gcInv
        '
        resources.ApplyResources(Me.gcInv, "gcInv")
        Me.gcInv.MainView = Me.gvInv
        Me.gcInv.Name = "gcInv"
        Me.gcInv.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvInv})
        '
        'gvInv
        '
        Me.gvInv.GridControl = Me.gcInv
        Me.gvInv.IndicatorWidth = 50
        Me.gvInv.Name = "gvInv"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave, Me.btnUpdate, Me.tsBtnDelete, Me.tsBtnUploadImg, Me.tsBtnDownloadImg})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'btnUpdate
        '
        Me.btnUpdate.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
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
        'Save
        '
        resources.ApplyResources(Me.Save, "Save")
        Me.Save.Name = "Save"
        Me.Save.UseVisualStyleBackColor = true
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'btnContacts
        '
        resources.ApplyResources(Me.btnContacts, "btnContacts")
        Me.btnContacts.Name = "btnContacts"
        Me.btnContacts.UseVisualStyleBackColor = true
        '
        'frmVehicleNew
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.Save)
        Me.Name = "frmVehicleNew"
        Me.TopMost = true
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(false)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(false)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout
        Me.ToolStripContainer1.ResumeLayout(false)
        Me.ToolStripContainer1.PerformLayout
        Me.tcVendor.ResumeLayout(false)
        Me.tpGeneralInfo.ResumeLayout(false)
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        Me.SplitContainer1.Panel1.PerformLayout
        Me.SplitContainer1.Panel2.ResumeLayout(false)
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer1.ResumeLayout(false)
        CType(Me.leContacts.Properties,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.GridLookUpEdit1View,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pgcVehicleImg,System.ComponentModel.ISupportInitialize).EndInit
        Me.tpServiceRecords.ResumeLayout(false)
        Me.SplitContainer3.Panel1.ResumeLayout(false)
        Me.SplitContainer3.Panel1.PerformLayout
        Me.SplitContainer3.Panel2.ResumeLayout(false)
        CType(Me.SplitContainer3,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer3.ResumeLayout(false)
        CType(Me.gcVehicleServiceRecord,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.gvVehicleServiceRecord,System.ComponentModel.ISupportInitialize).EndInit
        Me.tJs.ResumeLayout(false)
        CType(Me.gcJS,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.gvJS,System.ComponentModel.ISupportInitialize).EndInit
        Me.tsSales.ResumeLayout(false)
        Me.SplitContainer2.Panel1.ResumeLayout(false)
        Me.SplitContainer2.Panel2.ResumeLayout(false)
        CType(Me.SplitContainer2,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer2.ResumeLayout(false)
        CType(Me.gcPos,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.gvPos,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.gcInv,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.gvInv,System.ComponentModel.ISupportInitialize).EndInit
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Save As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tcVendor As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneralInfo As System.Windows.Forms.TabPage
    Friend WithEvents txtRegNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMaker As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMileage As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtColor As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBuyingPrice As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSellingPrice As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tsBtnUploadImg As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDownloadImg As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton

    Friend WithEvents cboColor As System.Windows.Forms.ComboBox
    Friend WithEvents cboMaker As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboModel As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtEngineNo As System.Windows.Forms.TextBox
    Friend WithEvents txtVehicleVIN As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents dtpRoadTaxExpiry As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtChassisNo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tpServiceRecords As System.Windows.Forms.TabPage
    Friend WithEvents gcVehicleServiceRecord As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVehicleServiceRecord As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents chkEditSR As System.Windows.Forms.CheckBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents tJs As System.Windows.Forms.TabPage
    Friend WithEvents btnViewJS As System.Windows.Forms.Button
    Friend WithEvents gcJS As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvJS As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tsSales As System.Windows.Forms.TabPage
    Friend WithEvents gcPos As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pgcVehicleImg As DevExpress.XtraVerticalGrid.PropertyGridControl
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcInv As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvInv As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents leContacts As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents btnContacts As System.Windows.Forms.Button

End Class
