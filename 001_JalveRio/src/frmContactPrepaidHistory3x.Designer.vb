<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactPrepaidHistory3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactPrepaidHistory3x))
        Me.dgwPrepaidHistory = New System.Windows.Forms.DataGridView()
        Me.btnDeduct = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnPrintSelected = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpto = New System.Windows.Forms.DateTimePicker()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkPrepaidCreditResetAutoPrint = New System.Windows.Forms.CheckBox()
        Me.btnClearCredit = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        CType(Me.dgwPrepaidHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgwPrepaidHistory
        '
        Me.dgwPrepaidHistory.AllowUserToAddRows = False
        Me.dgwPrepaidHistory.AllowUserToDeleteRows = False
        Me.dgwPrepaidHistory.AllowUserToResizeRows = False
        Me.dgwPrepaidHistory.BackgroundColor = System.Drawing.SystemColors.ControlDark
        Me.dgwPrepaidHistory.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgwPrepaidHistory.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgwPrepaidHistory.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwPrepaidHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwPrepaidHistory.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgwPrepaidHistory.GridColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.dgwPrepaidHistory, "dgwPrepaidHistory")
        Me.dgwPrepaidHistory.Name = "dgwPrepaidHistory"
        Me.dgwPrepaidHistory.ReadOnly = True
        Me.dgwPrepaidHistory.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwPrepaidHistory.RowHeadersVisible = False
        Me.dgwPrepaidHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'btnDeduct
        '
        resources.ApplyResources(Me.btnDeduct, "btnDeduct")
        Me.btnDeduct.Name = "btnDeduct"
        Me.btnDeduct.UseVisualStyleBackColor = True
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.Name = "btnAll"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'txtAmount
        '
        resources.ApplyResources(Me.txtAmount, "txtAmount")
        Me.txtAmount.Name = "txtAmount"
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPrintSelected
        '
        resources.ApplyResources(Me.btnPrintSelected, "btnPrintSelected")
        Me.btnPrintSelected.Name = "btnPrintSelected"
        Me.btnPrintSelected.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'dtpFrom
        '
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Name = "dtpFrom"
        '
        'dtpto
        '
        resources.ApplyResources(Me.dtpto, "dtpto")
        Me.dtpto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpto.Name = "dtpto"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkPrepaidCreditResetAutoPrint)
        Me.GroupBox1.Controls.Add(Me.btnClearCredit)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkPrepaidCreditResetAutoPrint
        '
        resources.ApplyResources(Me.chkPrepaidCreditResetAutoPrint, "chkPrepaidCreditResetAutoPrint")
        Me.chkPrepaidCreditResetAutoPrint.Name = "chkPrepaidCreditResetAutoPrint"
        Me.chkPrepaidCreditResetAutoPrint.UseVisualStyleBackColor = True
        '
        'btnClearCredit
        '
        resources.ApplyResources(Me.btnClearCredit, "btnClearCredit")
        Me.btnClearCredit.Name = "btnClearCredit"
        Me.btnClearCredit.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'frmContactPrepaidHistory3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRemark)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.dtpto)
        Me.Controls.Add(Me.btnPrintSelected)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnDeduct)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.dgwPrepaidHistory)
        Me.Name = "frmContactPrepaidHistory3x"
        Me.TopMost = True
        CType(Me.dgwPrepaidHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents dgwPrepaidHistory As System.Windows.Forms.DataGridView
    Public WithEvents btnDeduct As System.Windows.Forms.Button
    Public WithEvents btnAll As System.Windows.Forms.Button
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents txtAmount As System.Windows.Forms.TextBox
    Public WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPrintSelected As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpto As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrepaidCreditResetAutoPrint As System.Windows.Forms.CheckBox
    Public WithEvents btnClearCredit As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtRemark As System.Windows.Forms.TextBox
End Class
