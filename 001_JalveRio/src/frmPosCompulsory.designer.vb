<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosCompulsory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosCompulsory))
        Me.btnDone = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkPosCompulServiceByUsingOpenedBy = New System.Windows.Forms.CheckBox()
        Me.chkPaxPopUp = New System.Windows.Forms.CheckBox()
        Me.chkPax = New System.Windows.Forms.CheckBox()
        Me.chkQtyCannotZero = New System.Windows.Forms.CheckBox()
        Me.chkVehicleRegNo = New System.Windows.Forms.CheckBox()
        Me.chkOpenedBy = New System.Windows.Forms.CheckBox()
        Me.chkPriceNotZero = New System.Windows.Forms.CheckBox()
        Me.chkAppointment = New System.Windows.Forms.CheckBox()
        Me.chkJobSheet = New System.Windows.Forms.CheckBox()
        Me.chkSelectContact = New System.Windows.Forms.CheckBox()
        Me.chkSerial = New System.Windows.Forms.CheckBox()
        Me.chkRemark = New System.Windows.Forms.CheckBox()
        Me.chkOption = New System.Windows.Forms.CheckBox()
        Me.chkServiceBy = New System.Windows.Forms.CheckBox()
        Me.chkTableNo = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gcReceiptStatus = New DevExpress.XtraGrid.GridControl()
        Me.gvReceiptStatus = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.chkCashInEveryday = New System.Windows.Forms.CheckBox()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gcReceiptStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceiptStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDone
        '
        resources.ApplyResources(Me.btnDone, "btnDone")
        Me.btnDone.Name = "btnDone"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkCashInEveryday)
        Me.GroupBox3.Controls.Add(Me.chkPosCompulServiceByUsingOpenedBy)
        Me.GroupBox3.Controls.Add(Me.chkPaxPopUp)
        Me.GroupBox3.Controls.Add(Me.chkPax)
        Me.GroupBox3.Controls.Add(Me.chkQtyCannotZero)
        Me.GroupBox3.Controls.Add(Me.chkVehicleRegNo)
        Me.GroupBox3.Controls.Add(Me.chkOpenedBy)
        Me.GroupBox3.Controls.Add(Me.chkPriceNotZero)
        Me.GroupBox3.Controls.Add(Me.chkAppointment)
        Me.GroupBox3.Controls.Add(Me.chkJobSheet)
        Me.GroupBox3.Controls.Add(Me.chkSelectContact)
        Me.GroupBox3.Controls.Add(Me.chkSerial)
        Me.GroupBox3.Controls.Add(Me.chkRemark)
        Me.GroupBox3.Controls.Add(Me.chkOption)
        Me.GroupBox3.Controls.Add(Me.chkServiceBy)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'chkPosCompulServiceByUsingOpenedBy
        '
        resources.ApplyResources(Me.chkPosCompulServiceByUsingOpenedBy, "chkPosCompulServiceByUsingOpenedBy")
        Me.chkPosCompulServiceByUsingOpenedBy.Name = "chkPosCompulServiceByUsingOpenedBy"
        Me.chkPosCompulServiceByUsingOpenedBy.UseVisualStyleBackColor = True
        '
        'chkPaxPopUp
        '
        resources.ApplyResources(Me.chkPaxPopUp, "chkPaxPopUp")
        Me.chkPaxPopUp.Name = "chkPaxPopUp"
        Me.chkPaxPopUp.UseVisualStyleBackColor = True
        '
        'chkPax
        '
        resources.ApplyResources(Me.chkPax, "chkPax")
        Me.chkPax.Name = "chkPax"
        Me.chkPax.UseVisualStyleBackColor = True
        '
        'chkQtyCannotZero
        '
        resources.ApplyResources(Me.chkQtyCannotZero, "chkQtyCannotZero")
        Me.chkQtyCannotZero.Name = "chkQtyCannotZero"
        Me.chkQtyCannotZero.UseVisualStyleBackColor = True
        '
        'chkVehicleRegNo
        '
        resources.ApplyResources(Me.chkVehicleRegNo, "chkVehicleRegNo")
        Me.chkVehicleRegNo.Name = "chkVehicleRegNo"
        Me.chkVehicleRegNo.UseVisualStyleBackColor = True
        '
        'chkOpenedBy
        '
        resources.ApplyResources(Me.chkOpenedBy, "chkOpenedBy")
        Me.chkOpenedBy.Name = "chkOpenedBy"
        Me.chkOpenedBy.UseVisualStyleBackColor = True
        '
        'chkPriceNotZero
        '
        resources.ApplyResources(Me.chkPriceNotZero, "chkPriceNotZero")
        Me.chkPriceNotZero.Name = "chkPriceNotZero"
        Me.chkPriceNotZero.UseVisualStyleBackColor = True
        '
        'chkAppointment
        '
        resources.ApplyResources(Me.chkAppointment, "chkAppointment")
        Me.chkAppointment.Name = "chkAppointment"
        Me.chkAppointment.UseVisualStyleBackColor = True
        '
        'chkJobSheet
        '
        resources.ApplyResources(Me.chkJobSheet, "chkJobSheet")
        Me.chkJobSheet.Name = "chkJobSheet"
        Me.chkJobSheet.UseVisualStyleBackColor = True
        '
        'chkSelectContact
        '
        resources.ApplyResources(Me.chkSelectContact, "chkSelectContact")
        Me.chkSelectContact.Name = "chkSelectContact"
        Me.chkSelectContact.UseVisualStyleBackColor = True
        '
        'chkSerial
        '
        resources.ApplyResources(Me.chkSerial, "chkSerial")
        Me.chkSerial.Name = "chkSerial"
        Me.chkSerial.UseVisualStyleBackColor = True
        '
        'chkRemark
        '
        resources.ApplyResources(Me.chkRemark, "chkRemark")
        Me.chkRemark.Name = "chkRemark"
        Me.chkRemark.UseVisualStyleBackColor = True
        '
        'chkOption
        '
        resources.ApplyResources(Me.chkOption, "chkOption")
        Me.chkOption.Name = "chkOption"
        Me.chkOption.UseVisualStyleBackColor = True
        '
        'chkServiceBy
        '
        resources.ApplyResources(Me.chkServiceBy, "chkServiceBy")
        Me.chkServiceBy.Name = "chkServiceBy"
        Me.chkServiceBy.UseVisualStyleBackColor = True
        '
        'chkTableNo
        '
        resources.ApplyResources(Me.chkTableNo, "chkTableNo")
        Me.chkTableNo.Name = "chkTableNo"
        Me.chkTableNo.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.gcReceiptStatus)
        Me.GroupBox1.Controls.Add(Me.chkTableNo)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'gcReceiptStatus
        '
        resources.ApplyResources(Me.gcReceiptStatus, "gcReceiptStatus")
        Me.gcReceiptStatus.MainView = Me.gvReceiptStatus
        Me.gcReceiptStatus.Name = "gcReceiptStatus"
        Me.gcReceiptStatus.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceiptStatus})
        '
        'gvReceiptStatus
        '
        Me.gvReceiptStatus.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvReceiptStatus.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvReceiptStatus.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReceiptStatus.GridControl = Me.gcReceiptStatus
        Me.gvReceiptStatus.IndicatorWidth = 35
        Me.gvReceiptStatus.Name = "gvReceiptStatus"
        Me.gvReceiptStatus.OptionsBehavior.Editable = False
        Me.gvReceiptStatus.OptionsBehavior.ReadOnly = True
        Me.gvReceiptStatus.OptionsCustomization.AllowFilter = False
        Me.gvReceiptStatus.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvReceiptStatus.OptionsFilter.AllowFilterEditor = False
        Me.gvReceiptStatus.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.gvReceiptStatus.OptionsFilter.AllowMRUFilterList = False
        Me.gvReceiptStatus.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.gvReceiptStatus.OptionsFind.AllowFindPanel = False
        Me.gvReceiptStatus.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvReceiptStatus.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvReceiptStatus.OptionsSelection.MultiSelect = True
        Me.gvReceiptStatus.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvReceiptStatus.OptionsView.ColumnAutoWidth = False
        Me.gvReceiptStatus.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReceiptStatus.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvReceiptStatus.OptionsView.ShowGroupPanel = False
        Me.gvReceiptStatus.OptionsView.ShowIndicator = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'chkCashInEveryday
        '
        resources.ApplyResources(Me.chkCashInEveryday, "chkCashInEveryday")
        Me.chkCashInEveryday.Name = "chkCashInEveryday"
        Me.chkCashInEveryday.UseVisualStyleBackColor = True
        '
        'frmPosCompulsory
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.GroupBox3)
        Me.Name = "frmPosCompulsory"
        Me.TopMost = True
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.gcReceiptStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceiptStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSelectContact As System.Windows.Forms.CheckBox
    Friend WithEvents chkSerial As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemark As System.Windows.Forms.CheckBox
    Friend WithEvents chkOption As System.Windows.Forms.CheckBox
    Friend WithEvents chkServiceBy As System.Windows.Forms.CheckBox
    Friend WithEvents chkTableNo As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppointment As System.Windows.Forms.CheckBox
    Friend WithEvents chkJobSheet As System.Windows.Forms.CheckBox
    Friend WithEvents chkPriceNotZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenedBy As System.Windows.Forms.CheckBox
    Friend WithEvents chkVehicleRegNo As System.Windows.Forms.CheckBox
    Friend WithEvents chkQtyCannotZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkPax As System.Windows.Forms.CheckBox
    Friend WithEvents chkPaxPopUp As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gcReceiptStatus As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReceiptStatus As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkPosCompulServiceByUsingOpenedBy As System.Windows.Forms.CheckBox
    Friend WithEvents chkCashInEveryday As System.Windows.Forms.CheckBox
End Class
