<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactRedeemHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactRedeemHistory))
        Me.dgwRedeemHistory = New System.Windows.Forms.DataGridView()
        Me.btnDeduct = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.btnClearCredit = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpto = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        CType(Me.dgwRedeemHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwRedeemHistory
        '
        Me.dgwRedeemHistory.AllowUserToAddRows = False
        Me.dgwRedeemHistory.AllowUserToDeleteRows = False
        Me.dgwRedeemHistory.AllowUserToResizeRows = False
        Me.dgwRedeemHistory.BackgroundColor = System.Drawing.SystemColors.ControlDark
        Me.dgwRedeemHistory.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgwRedeemHistory.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgwRedeemHistory.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwRedeemHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwRedeemHistory.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgwRedeemHistory.GridColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.dgwRedeemHistory, "dgwRedeemHistory")
        Me.dgwRedeemHistory.Name = "dgwRedeemHistory"
        Me.dgwRedeemHistory.ReadOnly = True
        Me.dgwRedeemHistory.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgwRedeemHistory.RowHeadersVisible = False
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
        'btnClearCredit
        '
        resources.ApplyResources(Me.btnClearCredit, "btnClearCredit")
        Me.btnClearCredit.Name = "btnClearCredit"
        Me.btnClearCredit.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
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
        'frmContactRedeemHistory
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRemark)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.dtpto)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnClearCredit)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnDeduct)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.dgwRedeemHistory)
        Me.Name = "frmContactRedeemHistory"
        Me.TopMost = True
        CType(Me.dgwRedeemHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwRedeemHistory As System.Windows.Forms.DataGridView
    Public WithEvents btnDeduct As System.Windows.Forms.Button
    Public WithEvents btnAll As System.Windows.Forms.Button
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents txtAmount As System.Windows.Forms.TextBox
    Public WithEvents lblInfo As System.Windows.Forms.Label
    Public WithEvents btnClearCredit As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpto As System.Windows.Forms.DateTimePicker
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtRemark As System.Windows.Forms.TextBox
End Class
