<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurchaseHist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurchaseHist))
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnPay = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.cboScanMethod3 = New System.Windows.Forms.ComboBox()
        Me.txtAutoSearch = New System.Windows.Forms.TextBox()
        Me.btnAutoSearch = New System.Windows.Forms.Button()
        Me.btnReselect = New System.Windows.Forms.Button()
        Me.chkUseDate = New System.Windows.Forms.CheckBox()
        Me.btnClaim = New System.Windows.Forms.Button()
        Me.gcReceipt = New DevExpress.XtraGrid.GridControl()
        Me.gvReceipt = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcReceiptDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvReceiptDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        CType(Me.gcReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnPay
        '
        resources.ApplyResources(Me.btnPay, "btnPay")
        Me.btnPay.Name = "btnPay"
        Me.btnPay.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'DateTimePicker1
        '
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Name = "DateTimePicker1"
        '
        'DateTimePicker2
        '
        resources.ApplyResources(Me.DateTimePicker2, "DateTimePicker2")
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.Name = "DateTimePicker2"
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7"), resources.GetString("cboReportDay.Items8"), resources.GetString("cboReportDay.Items9"), resources.GetString("cboReportDay.Items10"), resources.GetString("cboReportDay.Items11"), resources.GetString("cboReportDay.Items12"), resources.GetString("cboReportDay.Items13"), resources.GetString("cboReportDay.Items14"), resources.GetString("cboReportDay.Items15"), resources.GetString("cboReportDay.Items16"), resources.GetString("cboReportDay.Items17"), resources.GetString("cboReportDay.Items18"), resources.GetString("cboReportDay.Items19"), resources.GetString("cboReportDay.Items20"), resources.GetString("cboReportDay.Items21"), resources.GetString("cboReportDay.Items22"), resources.GetString("cboReportDay.Items23"), resources.GetString("cboReportDay.Items24"), resources.GetString("cboReportDay.Items25"), resources.GetString("cboReportDay.Items26"), resources.GetString("cboReportDay.Items27"), resources.GetString("cboReportDay.Items28"), resources.GetString("cboReportDay.Items29"), resources.GetString("cboReportDay.Items30"), resources.GetString("cboReportDay.Items31"), resources.GetString("cboReportDay.Items32"), resources.GetString("cboReportDay.Items33")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'cboScanMethod3
        '
        Me.cboScanMethod3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanMethod3.DropDownWidth = 250
        resources.ApplyResources(Me.cboScanMethod3, "cboScanMethod3")
        Me.cboScanMethod3.FormattingEnabled = True
        Me.cboScanMethod3.Name = "cboScanMethod3"
        '
        'txtAutoSearch
        '
        resources.ApplyResources(Me.txtAutoSearch, "txtAutoSearch")
        Me.txtAutoSearch.Name = "txtAutoSearch"
        '
        'btnAutoSearch
        '
        resources.ApplyResources(Me.btnAutoSearch, "btnAutoSearch")
        Me.btnAutoSearch.Name = "btnAutoSearch"
        Me.btnAutoSearch.UseVisualStyleBackColor = True
        '
        'btnReselect
        '
        resources.ApplyResources(Me.btnReselect, "btnReselect")
        Me.btnReselect.Name = "btnReselect"
        Me.btnReselect.UseVisualStyleBackColor = True
        '
        'chkUseDate
        '
        resources.ApplyResources(Me.chkUseDate, "chkUseDate")
        Me.chkUseDate.Name = "chkUseDate"
        Me.chkUseDate.UseVisualStyleBackColor = True
        '
        'btnClaim
        '
        resources.ApplyResources(Me.btnClaim, "btnClaim")
        Me.btnClaim.Name = "btnClaim"
        Me.btnClaim.UseVisualStyleBackColor = True
        '
        'gcReceipt
        '
        resources.ApplyResources(Me.gcReceipt, "gcReceipt")
        Me.gcReceipt.MainView = Me.gvReceipt
        Me.gcReceipt.Name = "gcReceipt"
        Me.gcReceipt.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceipt})
        '
        'gvReceipt
        '
        Me.gvReceipt.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvReceipt.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvReceipt.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReceipt.GridControl = Me.gcReceipt
        Me.gvReceipt.IndicatorWidth = 30
        Me.gvReceipt.Name = "gvReceipt"
        Me.gvReceipt.OptionsBehavior.Editable = False
        Me.gvReceipt.OptionsFind.AlwaysVisible = True
        Me.gvReceipt.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvReceipt.OptionsSelection.MultiSelect = True
        Me.gvReceipt.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvReceipt.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvReceipt.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvReceipt.OptionsView.ColumnAutoWidth = False
        Me.gvReceipt.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReceipt.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvReceipt.OptionsView.ShowFooter = True
        '
        'gcReceiptDtl
        '
        resources.ApplyResources(Me.gcReceiptDtl, "gcReceiptDtl")
        Me.gcReceiptDtl.MainView = Me.gvReceiptDtl
        Me.gcReceiptDtl.Name = "gcReceiptDtl"
        Me.gcReceiptDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceiptDtl})
        '
        'gvReceiptDtl
        '
        Me.gvReceiptDtl.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvReceiptDtl.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvReceiptDtl.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReceiptDtl.GridControl = Me.gcReceiptDtl
        Me.gvReceiptDtl.IndicatorWidth = 30
        Me.gvReceiptDtl.Name = "gvReceiptDtl"
        Me.gvReceiptDtl.OptionsBehavior.Editable = False
        Me.gvReceiptDtl.OptionsView.ColumnAutoWidth = False
        Me.gvReceiptDtl.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReceiptDtl.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboScanMethod3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnPay)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnClaim)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboReportDay)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkUseDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DateTimePicker2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReselect)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtAutoSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAutoSearch)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcReceipt)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcReceiptDtl)
        '
        'frmPurchaseHist
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmPurchaseHist"
        Me.TopMost = True
        CType(Me.gcReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSearch As Button
    Friend WithEvents btnPay As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents cboReportDay As ComboBox
    Public WithEvents cboScanMethod3 As ComboBox
    Public WithEvents txtAutoSearch As TextBox
    Public WithEvents btnAutoSearch As Button
    Public WithEvents btnReselect As Button
    Friend WithEvents chkUseDate As CheckBox
    Friend WithEvents btnClaim As Button
    Friend WithEvents gcReceipt As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReceipt As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcReceiptDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReceiptDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
End Class
