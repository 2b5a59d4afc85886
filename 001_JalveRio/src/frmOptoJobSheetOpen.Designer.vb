<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptoJobSheetOpen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptoJobSheetOpen))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.gcJobSheets = New DevExpress.XtraGrid.GridControl()
        Me.gvJobSheets = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkDateTo = New System.Windows.Forms.CheckBox()
        Me.chkDateFrom = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtNRIC = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtContactSearch = New System.Windows.Forms.TextBox()
        Me.txtPhoneNo = New System.Windows.Forms.TextBox()
        Me.dtpFr = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.btnOpenJobSheet = New System.Windows.Forms.Button()
        Me.txtTransNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.OrderListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemOrderedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashToDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectedItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UncollectedItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnNewJS = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.gcJobSheets, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvJobSheets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.gcJobSheets, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'gcJobSheets
        '
        resources.ApplyResources(Me.gcJobSheets, "gcJobSheets")
        Me.gcJobSheets.MainView = Me.gvJobSheets
        Me.gcJobSheets.Name = "gcJobSheets"
        Me.gcJobSheets.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvJobSheets})
        '
        'gvJobSheets
        '
        Me.gvJobSheets.GridControl = Me.gcJobSheets
        Me.gvJobSheets.Name = "gvJobSheets"
        Me.gvJobSheets.OptionsBehavior.Editable = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkDateTo)
        Me.Panel1.Controls.Add(Me.chkDateFrom)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.btnReset)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.txtNRIC)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtContactSearch)
        Me.Panel1.Controls.Add(Me.txtPhoneNo)
        Me.Panel1.Controls.Add(Me.dtpFr)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.dtpTo)
        Me.Panel1.Controls.Add(Me.btnOpenJobSheet)
        Me.Panel1.Controls.Add(Me.txtTransNo)
        Me.Panel1.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'chkDateTo
        '
        resources.ApplyResources(Me.chkDateTo, "chkDateTo")
        Me.chkDateTo.Name = "chkDateTo"
        Me.chkDateTo.UseVisualStyleBackColor = True
        '
        'chkDateFrom
        '
        resources.ApplyResources(Me.chkDateFrom, "chkDateFrom")
        Me.chkDateFrom.Name = "chkDateFrom"
        Me.chkDateFrom.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtNRIC
        '
        resources.ApplyResources(Me.txtNRIC, "txtNRIC")
        Me.txtNRIC.Name = "txtNRIC"
        '
        'btnSearch
        '
        Me.btnSearch.Image = My.Resources.Resources.Preview
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtContactSearch
        '
        resources.ApplyResources(Me.txtContactSearch, "txtContactSearch")
        Me.txtContactSearch.Name = "txtContactSearch"
        '
        'txtPhoneNo
        '
        resources.ApplyResources(Me.txtPhoneNo, "txtPhoneNo")
        Me.txtPhoneNo.Name = "txtPhoneNo"
        '
        'dtpFr
        '
        resources.ApplyResources(Me.dtpFr, "dtpFr")
        Me.dtpFr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFr.Name = "dtpFr"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpTo
        '
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Name = "dtpTo"
        '
        'btnOpenJobSheet
        '
        resources.ApplyResources(Me.btnOpenJobSheet, "btnOpenJobSheet")
        Me.btnOpenJobSheet.Name = "btnOpenJobSheet"
        Me.btnOpenJobSheet.UseVisualStyleBackColor = True
        '
        'txtTransNo
        '
        resources.ApplyResources(Me.txtTransNo, "txtTransNo")
        Me.txtTransNo.Name = "txtTransNo"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.tsBtnNewJS})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrderListToolStripMenuItem, Me.ItemOrderedToolStripMenuItem, Me.CashToDateToolStripMenuItem, Me.CollectedItemsToolStripMenuItem, Me.UncollectedItemToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'OrderListToolStripMenuItem
        '
        Me.OrderListToolStripMenuItem.Name = "OrderListToolStripMenuItem"
        resources.ApplyResources(Me.OrderListToolStripMenuItem, "OrderListToolStripMenuItem")
        '
        'ItemOrderedToolStripMenuItem
        '
        Me.ItemOrderedToolStripMenuItem.Name = "ItemOrderedToolStripMenuItem"
        resources.ApplyResources(Me.ItemOrderedToolStripMenuItem, "ItemOrderedToolStripMenuItem")
        '
        'CashToDateToolStripMenuItem
        '
        Me.CashToDateToolStripMenuItem.Name = "CashToDateToolStripMenuItem"
        resources.ApplyResources(Me.CashToDateToolStripMenuItem, "CashToDateToolStripMenuItem")
        '
        'CollectedItemsToolStripMenuItem
        '
        Me.CollectedItemsToolStripMenuItem.Name = "CollectedItemsToolStripMenuItem"
        resources.ApplyResources(Me.CollectedItemsToolStripMenuItem, "CollectedItemsToolStripMenuItem")
        '
        'UncollectedItemToolStripMenuItem
        '
        Me.UncollectedItemToolStripMenuItem.Name = "UncollectedItemToolStripMenuItem"
        resources.ApplyResources(Me.UncollectedItemToolStripMenuItem, "UncollectedItemToolStripMenuItem")
        '
        'tsBtnNewJS
        '
        resources.ApplyResources(Me.tsBtnNewJS, "tsBtnNewJS")
        Me.tsBtnNewJS.Name = "tsBtnNewJS"
        '
        'frmOptoJobSheetOpen
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmOptoJobSheetOpen"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.gcJobSheets, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvJobSheets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtContactSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFr As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtTransNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnOpenJobSheet As System.Windows.Forms.Button
    Friend WithEvents txtPhoneNo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtNRIC As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents OrderListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemOrderedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CashToDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollectedItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UncollectedItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnNewJS As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkDateTo As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateFrom As System.Windows.Forms.CheckBox
    Friend WithEvents gcJobSheets As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvJobSheets As DevExpress.XtraGrid.Views.Grid.GridView
End Class
