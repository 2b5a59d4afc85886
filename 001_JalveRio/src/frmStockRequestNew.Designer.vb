<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockRequestNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStockRequestNew))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.splitInvHeader = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tInvoice = New System.Windows.Forms.TabControl()
        Me.tsInvoice = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpStockRequestDate = New System.Windows.Forms.DateTimePicker()
        Me.cboFromLocation = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboToLocation = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboRequestPerson = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtStockRequestNo = New System.Windows.Forms.TextBox()
        Me.lblNextPossibleSRN = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnStockIssue = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.tcItemDetail = New System.Windows.Forms.TabControl()
        Me.tDetail = New System.Windows.Forms.TabPage()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.txtUnit = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnSearchItemCode = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.dgwStockRequestDtl = New System.Windows.Forms.DataGridView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.NewVendorBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnClose = New System.Windows.Forms.ToolStripButton()
        Me.tTerm = New System.Windows.Forms.TabPage()
        Me.txtTnC = New System.Windows.Forms.TextBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.splitInvHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitInvHeader.Panel1.SuspendLayout()
        Me.splitInvHeader.Panel2.SuspendLayout()
        Me.splitInvHeader.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tInvoice.SuspendLayout()
        Me.tsInvoice.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tcItemDetail.SuspendLayout()
        Me.tDetail.SuspendLayout()
        CType(Me.dgwStockRequestDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.tTerm.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.splitInvHeader)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        '
        'splitInvHeader
        '
        resources.ApplyResources(Me.splitInvHeader, "splitInvHeader")
        Me.splitInvHeader.Name = "splitInvHeader"
        '
        'splitInvHeader.Panel1
        '
        Me.splitInvHeader.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'splitInvHeader.Panel2
        '
        Me.splitInvHeader.Panel2.Controls.Add(Me.TableLayoutPanel2)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.tInvoice, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'tInvoice
        '
        Me.tInvoice.Controls.Add(Me.tsInvoice)
        Me.tInvoice.Controls.Add(Me.tTerm)
        resources.ApplyResources(Me.tInvoice, "tInvoice")
        Me.tInvoice.Name = "tInvoice"
        Me.tInvoice.SelectedIndex = 0
        '
        'tsInvoice
        '
        Me.tsInvoice.Controls.Add(Me.Label7)
        Me.tsInvoice.Controls.Add(Me.txtDesc)
        Me.tsInvoice.Controls.Add(Me.Label6)
        Me.tsInvoice.Controls.Add(Me.dtpStockRequestDate)
        Me.tsInvoice.Controls.Add(Me.cboFromLocation)
        Me.tsInvoice.Controls.Add(Me.Label5)
        Me.tsInvoice.Controls.Add(Me.cboToLocation)
        Me.tsInvoice.Controls.Add(Me.Label3)
        Me.tsInvoice.Controls.Add(Me.cboRequestPerson)
        Me.tsInvoice.Controls.Add(Me.Label4)
        Me.tsInvoice.Controls.Add(Me.txtStockRequestNo)
        Me.tsInvoice.Controls.Add(Me.lblNextPossibleSRN)
        Me.tsInvoice.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tsInvoice, "tsInvoice")
        Me.tsInvoice.Name = "tsInvoice"
        Me.tsInvoice.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'dtpStockRequestDate
        '
        Me.dtpStockRequestDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpStockRequestDate, "dtpStockRequestDate")
        Me.dtpStockRequestDate.Name = "dtpStockRequestDate"
        '
        'cboFromLocation
        '
        Me.cboFromLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFromLocation.FormattingEnabled = True
        Me.cboFromLocation.Items.AddRange(New Object() {resources.GetString("cboFromLocation.Items"), resources.GetString("cboFromLocation.Items1")})
        resources.ApplyResources(Me.cboFromLocation, "cboFromLocation")
        Me.cboFromLocation.Name = "cboFromLocation"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboToLocation
        '
        Me.cboToLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboToLocation.FormattingEnabled = True
        Me.cboToLocation.Items.AddRange(New Object() {resources.GetString("cboToLocation.Items"), resources.GetString("cboToLocation.Items1")})
        resources.ApplyResources(Me.cboToLocation, "cboToLocation")
        Me.cboToLocation.Name = "cboToLocation"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboRequestPerson
        '
        Me.cboRequestPerson.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRequestPerson.FormattingEnabled = True
        Me.cboRequestPerson.Items.AddRange(New Object() {resources.GetString("cboRequestPerson.Items"), resources.GetString("cboRequestPerson.Items1")})
        resources.ApplyResources(Me.cboRequestPerson, "cboRequestPerson")
        Me.cboRequestPerson.Name = "cboRequestPerson"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtStockRequestNo
        '
        resources.ApplyResources(Me.txtStockRequestNo, "txtStockRequestNo")
        Me.txtStockRequestNo.Name = "txtStockRequestNo"
        Me.txtStockRequestNo.ReadOnly = True
        '
        'lblNextPossibleSRN
        '
        resources.ApplyResources(Me.lblNextPossibleSRN, "lblNextPossibleSRN")
        Me.lblNextPossibleSRN.Name = "lblNextPossibleSRN"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnStockIssue)
        Me.Panel1.Controls.Add(Me.btnSave)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnStockIssue
        '
        resources.ApplyResources(Me.btnStockIssue, "btnStockIssue")
        Me.btnStockIssue.Name = "btnStockIssue"
        Me.btnStockIssue.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.tcItemDetail, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.dgwStockRequestDtl, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 0, 2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'tcItemDetail
        '
        Me.tcItemDetail.Controls.Add(Me.tDetail)
        resources.ApplyResources(Me.tcItemDetail, "tcItemDetail")
        Me.tcItemDetail.Name = "tcItemDetail"
        Me.tcItemDetail.SelectedIndex = 0
        '
        'tDetail
        '
        Me.tDetail.Controls.Add(Me.btnDelete)
        Me.tDetail.Controls.Add(Me.btnClear)
        Me.tDetail.Controls.Add(Me.btnInsert)
        Me.tDetail.Controls.Add(Me.Label2)
        Me.tDetail.Controls.Add(Me.txtRemark)
        Me.tDetail.Controls.Add(Me.txtUnit)
        Me.tDetail.Controls.Add(Me.Label21)
        Me.tDetail.Controls.Add(Me.txtQty)
        Me.tDetail.Controls.Add(Me.Label25)
        Me.tDetail.Controls.Add(Me.btnSearchItemCode)
        Me.tDetail.Controls.Add(Me.Label17)
        Me.tDetail.Controls.Add(Me.txtItemCode)
        resources.ApplyResources(Me.tDetail, "tDetail")
        Me.tDetail.Name = "tDetail"
        Me.tDetail.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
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
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'txtUnit
        '
        resources.ApplyResources(Me.txtUnit, "txtUnit")
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.ReadOnly = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'txtQty
        '
        resources.ApplyResources(Me.txtQty, "txtQty")
        Me.txtQty.Name = "txtQty"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'btnSearchItemCode
        '
        resources.ApplyResources(Me.btnSearchItemCode, "btnSearchItemCode")
        Me.btnSearchItemCode.Name = "btnSearchItemCode"
        Me.btnSearchItemCode.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtItemCode
        '
        resources.ApplyResources(Me.txtItemCode, "txtItemCode")
        Me.txtItemCode.Name = "txtItemCode"
        '
        'dgwStockRequestDtl
        '
        Me.dgwStockRequestDtl.AllowUserToAddRows = False
        Me.dgwStockRequestDtl.AllowUserToDeleteRows = False
        Me.dgwStockRequestDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwStockRequestDtl, "dgwStockRequestDtl")
        Me.dgwStockRequestDtl.Name = "dgwStockRequestDtl"
        Me.dgwStockRequestDtl.RowHeadersVisible = False
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnPrint, Me.NewVendorBillToolStripMenuItem, Me.tsBtnClose})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'NewVendorBillToolStripMenuItem
        '
        Me.NewVendorBillToolStripMenuItem.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.NewVendorBillToolStripMenuItem, "NewVendorBillToolStripMenuItem")
        Me.NewVendorBillToolStripMenuItem.Name = "NewVendorBillToolStripMenuItem"
        '
        'tsBtnClose
        '
        resources.ApplyResources(Me.tsBtnClose, "tsBtnClose")
        Me.tsBtnClose.Name = "tsBtnClose"
        '
        'tTerm
        '
        Me.tTerm.Controls.Add(Me.txtTnC)
        resources.ApplyResources(Me.tTerm, "tTerm")
        Me.tTerm.Name = "tTerm"
        Me.tTerm.UseVisualStyleBackColor = True
        '
        'txtTnC
        '
        resources.ApplyResources(Me.txtTnC, "txtTnC")
        Me.txtTnC.Name = "txtTnC"
        '
        'frmStockRequestNew
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmStockRequestNew"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.splitInvHeader.Panel1.ResumeLayout(False)
        Me.splitInvHeader.Panel2.ResumeLayout(False)
        CType(Me.splitInvHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitInvHeader.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tInvoice.ResumeLayout(False)
        Me.tsInvoice.ResumeLayout(False)
        Me.tsInvoice.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.tcItemDetail.ResumeLayout(False)
        Me.tDetail.ResumeLayout(False)
        Me.tDetail.PerformLayout()
        CType(Me.dgwStockRequestDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tTerm.ResumeLayout(False)
        Me.tTerm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents splitInvHeader As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tInvoice As System.Windows.Forms.TabControl
    Friend WithEvents tsInvoice As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgwStockRequestDtl As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents tcItemDetail As System.Windows.Forms.TabControl
    Friend WithEvents tDetail As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnStockIssue As System.Windows.Forms.Button
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtStockRequestNo As System.Windows.Forms.TextBox
    Friend WithEvents lblNextPossibleSRN As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboFromLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboToLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboRequestPerson As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpStockRequestDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Public WithEvents btnSearchItemCode As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents txtUnit As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents NewVendorBillToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tTerm As System.Windows.Forms.TabPage
    Friend WithEvents txtTnC As System.Windows.Forms.TextBox
End Class
