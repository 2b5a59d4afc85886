<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVehicleList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVehicleList))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnJS = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtMileageTo = New System.Windows.Forms.TextBox()
        Me.chkRoadTax = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.dtpReceiptto = New System.Windows.Forms.DateTimePicker()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSellingPriceTo = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSellingPriceFrom = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtBuyingPriceTo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMileageFrom = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtBuyingPriceFrom = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.gcPosList = New DevExpress.XtraGrid.GridControl()
        Me.gvPosList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcVehicleList = New DevExpress.XtraGrid.GridControl()
        Me.gvVehicleList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnEditVehicle = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNewVehicle = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnReport = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsVehicleNotServiced = New System.Windows.Forms.ToolStripMenuItem()
        Me.SingleVehicleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VehicleByModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VehicleListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.POSReportForVehicleByMakerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalesByVehicleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnJSDesign = New System.Windows.Forms.Button()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.gcPosList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPosList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcVehicleList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVehicleList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnJSDesign)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnJS)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnPrint)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label18)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label16)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtMileageTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkRoadTax)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpReceiptto)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpReceiptFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label15)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSelect)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSellingPriceTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label12)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSellingPriceFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtBuyingPriceTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtMileageFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtBuyingPriceFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        '
        'btnJS
        '
        resources.ApplyResources(Me.btnJS, "btnJS")
        Me.btnJS.Name = "btnJS"
        Me.btnJS.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Image = My.Resources.Resources.print_32x32
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtMileageTo
        '
        resources.ApplyResources(Me.txtMileageTo, "txtMileageTo")
        Me.txtMileageTo.Name = "txtMileageTo"
        '
        'chkRoadTax
        '
        resources.ApplyResources(Me.chkRoadTax, "chkRoadTax")
        Me.chkRoadTax.Name = "chkRoadTax"
        Me.chkRoadTax.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'dtpReceiptto
        '
        resources.ApplyResources(Me.dtpReceiptto, "dtpReceiptto")
        Me.dtpReceiptto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptto.Name = "dtpReceiptto"
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtSellingPriceTo
        '
        resources.ApplyResources(Me.txtSellingPriceTo, "txtSellingPriceTo")
        Me.txtSellingPriceTo.Name = "txtSellingPriceTo"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtSellingPriceFrom
        '
        resources.ApplyResources(Me.txtSellingPriceFrom, "txtSellingPriceFrom")
        Me.txtSellingPriceFrom.Name = "txtSellingPriceFrom"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtBuyingPriceTo
        '
        resources.ApplyResources(Me.txtBuyingPriceTo, "txtBuyingPriceTo")
        Me.txtBuyingPriceTo.Name = "txtBuyingPriceTo"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtMileageFrom
        '
        resources.ApplyResources(Me.txtMileageFrom, "txtMileageFrom")
        Me.txtMileageFrom.Name = "txtMileageFrom"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtBuyingPriceFrom
        '
        resources.ApplyResources(Me.txtBuyingPriceFrom, "txtBuyingPriceFrom")
        Me.txtBuyingPriceFrom.Name = "txtBuyingPriceFrom"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.gcPosList, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.gcVehicleList, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'gcPosList
        '
        resources.ApplyResources(Me.gcPosList, "gcPosList")
        Me.gcPosList.MainView = Me.gvPosList
        Me.gcPosList.Name = "gcPosList"
        Me.gcPosList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPosList})
        '
        'gvPosList
        '
        Me.gvPosList.GridControl = Me.gcPosList
        Me.gvPosList.Name = "gvPosList"
        Me.gvPosList.OptionsBehavior.Editable = False
        Me.gvPosList.OptionsView.ColumnAutoWidth = False
        '
        'gcVehicleList
        '
        resources.ApplyResources(Me.gcVehicleList, "gcVehicleList")
        Me.gcVehicleList.MainView = Me.gvVehicleList
        Me.gcVehicleList.Name = "gcVehicleList"
        Me.gcVehicleList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVehicleList})
        '
        'gvVehicleList
        '
        Me.gvVehicleList.GridControl = Me.gcVehicleList
        Me.gvVehicleList.Name = "gvVehicleList"
        Me.gvVehicleList.OptionsBehavior.Editable = False
        Me.gvVehicleList.OptionsBehavior.ReadOnly = True
        Me.gvVehicleList.OptionsPrint.PrintPreview = True
        Me.gvVehicleList.OptionsView.ShowAutoFilterRow = True
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnEditVehicle, Me.tsBtnNewVehicle, Me.tsBtnDelete, Me.tsBtnReport})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnEditVehicle
        '
        Me.tsBtnEditVehicle.Image = My.Resources.Resources.screwdriver_32
        resources.ApplyResources(Me.tsBtnEditVehicle, "tsBtnEditVehicle")
        Me.tsBtnEditVehicle.Name = "tsBtnEditVehicle"
        '
        'tsBtnNewVehicle
        '
        Me.tsBtnNewVehicle.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.tsBtnNewVehicle, "tsBtnNewVehicle")
        Me.tsBtnNewVehicle.Name = "tsBtnNewVehicle"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Image = My.Resources.Resources.page_table_close_32
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'tsBtnReport
        '
        Me.tsBtnReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsVehicleNotServiced, Me.SingleVehicleToolStripMenuItem, Me.VehicleByModelToolStripMenuItem, Me.VehicleListToolStripMenuItem, Me.POSReportForVehicleByMakerToolStripMenuItem, Me.SalesByVehicleToolStripMenuItem})
        Me.tsBtnReport.Image = My.Resources.Resources.file_32x32
        resources.ApplyResources(Me.tsBtnReport, "tsBtnReport")
        Me.tsBtnReport.Name = "tsBtnReport"
        '
        'tsVehicleNotServiced
        '
        Me.tsVehicleNotServiced.Name = "tsVehicleNotServiced"
        resources.ApplyResources(Me.tsVehicleNotServiced, "tsVehicleNotServiced")
        '
        'SingleVehicleToolStripMenuItem
        '
        Me.SingleVehicleToolStripMenuItem.Name = "SingleVehicleToolStripMenuItem"
        resources.ApplyResources(Me.SingleVehicleToolStripMenuItem, "SingleVehicleToolStripMenuItem")
        '
        'VehicleByModelToolStripMenuItem
        '
        Me.VehicleByModelToolStripMenuItem.Name = "VehicleByModelToolStripMenuItem"
        resources.ApplyResources(Me.VehicleByModelToolStripMenuItem, "VehicleByModelToolStripMenuItem")
        '
        'VehicleListToolStripMenuItem
        '
        Me.VehicleListToolStripMenuItem.Name = "VehicleListToolStripMenuItem"
        resources.ApplyResources(Me.VehicleListToolStripMenuItem, "VehicleListToolStripMenuItem")
        '
        'POSReportForVehicleByMakerToolStripMenuItem
        '
        Me.POSReportForVehicleByMakerToolStripMenuItem.Name = "POSReportForVehicleByMakerToolStripMenuItem"
        resources.ApplyResources(Me.POSReportForVehicleByMakerToolStripMenuItem, "POSReportForVehicleByMakerToolStripMenuItem")
        '
        'SalesByVehicleToolStripMenuItem
        '
        Me.SalesByVehicleToolStripMenuItem.Name = "SalesByVehicleToolStripMenuItem"
        resources.ApplyResources(Me.SalesByVehicleToolStripMenuItem, "SalesByVehicleToolStripMenuItem")
        '
        'btnJSDesign
        '
        resources.ApplyResources(Me.btnJSDesign, "btnJSDesign")
        Me.btnJSDesign.Name = "btnJSDesign"
        Me.btnJSDesign.UseVisualStyleBackColor = True
        '
        'frmVehicleList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmVehicleList"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.gcPosList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPosList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcVehicleList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVehicleList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnEditVehicle As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnNewVehicle As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtMileageFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtBuyingPriceFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtBuyingPriceTo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSellingPriceTo As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSellingPriceFrom As System.Windows.Forms.TextBox
    Friend WithEvents tsBtnReport As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SingleVehicleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VehicleByModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VehicleListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents dtpReceiptto As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkRoadTax As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtMileageTo As System.Windows.Forms.TextBox
    Friend WithEvents POSReportForVehicleByMakerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents gcVehicleList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVehicleList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcPosList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPosList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tsVehicleNotServiced As ToolStripMenuItem
    Friend WithEvents SalesByVehicleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnJS As Button
    Friend WithEvents btnJSDesign As Button
End Class
