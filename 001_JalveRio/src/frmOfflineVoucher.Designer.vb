<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOfflineVoucher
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOfflineVoucher))
        Me.dgwVoucher = New System.Windows.Forms.DataGridView()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.cboVoucherType = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtVoucherValue = New System.Windows.Forms.TextBox()
        Me.txtVoucherNoTo = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.btnDelVoucher = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtVoucherNoFrom = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboContacts = New System.Windows.Forms.ComboBox()
        Me.btnViewUsage = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.chkExpiryDate = New System.Windows.Forms.CheckBox()
        CType(Me.dgwVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwVoucher
        '
        Me.dgwVoucher.AllowUserToAddRows = False
        Me.dgwVoucher.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwVoucher, "dgwVoucher")
        Me.dgwVoucher.Name = "dgwVoucher"
        Me.dgwVoucher.ReadOnly = True
        Me.dgwVoucher.RowHeadersVisible = False
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'cboVoucherType
        '
        Me.cboVoucherType.FormattingEnabled = True
        Me.cboVoucherType.Items.AddRange(New Object() {resources.GetString("cboVoucherType.Items"), resources.GetString("cboVoucherType.Items1")})
        resources.ApplyResources(Me.cboVoucherType, "cboVoucherType")
        Me.cboVoucherType.Name = "cboVoucherType"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'txtVoucherValue
        '
        resources.ApplyResources(Me.txtVoucherValue, "txtVoucherValue")
        Me.txtVoucherValue.Name = "txtVoucherValue"
        '
        'txtVoucherNoTo
        '
        resources.ApplyResources(Me.txtVoucherNoTo, "txtVoucherNoTo")
        Me.txtVoucherNoTo.Name = "txtVoucherNoTo"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'btnDelVoucher
        '
        resources.ApplyResources(Me.btnDelVoucher, "btnDelVoucher")
        Me.btnDelVoucher.Name = "btnDelVoucher"
        Me.btnDelVoucher.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'txtVoucherNoFrom
        '
        resources.ApplyResources(Me.txtVoucherNoFrom, "txtVoucherNoFrom")
        Me.txtVoucherNoFrom.Name = "txtVoucherNoFrom"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboContacts
        '
        Me.cboContacts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContacts.DropDownWidth = 250
        resources.ApplyResources(Me.cboContacts, "cboContacts")
        Me.cboContacts.FormattingEnabled = True
        Me.cboContacts.Name = "cboContacts"
        '
        'btnViewUsage
        '
        resources.ApplyResources(Me.btnViewUsage, "btnViewUsage")
        Me.btnViewUsage.Name = "btnViewUsage"
        Me.btnViewUsage.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'dtpExpiryDate
        '
        resources.ApplyResources(Me.dtpExpiryDate, "dtpExpiryDate")
        Me.dtpExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpExpiryDate.Name = "dtpExpiryDate"
        '
        'chkExpiryDate
        '
        resources.ApplyResources(Me.chkExpiryDate, "chkExpiryDate")
        Me.chkExpiryDate.Checked = True
        Me.chkExpiryDate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExpiryDate.Name = "chkExpiryDate"
        Me.chkExpiryDate.UseVisualStyleBackColor = True
        '
        'frmOfflineVoucher
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkExpiryDate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.dtpExpiryDate)
        Me.Controls.Add(Me.btnViewUsage)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboContacts)
        Me.Controls.Add(Me.cboVoucherType)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.txtVoucherValue)
        Me.Controls.Add(Me.txtVoucherNoTo)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.btnDelVoucher)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.txtVoucherNoFrom)
        Me.Controls.Add(Me.dgwVoucher)
        Me.Name = "frmOfflineVoucher"
        Me.TopMost = True
        CType(Me.dgwVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwVoucher As System.Windows.Forms.DataGridView
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cboVoucherType As System.Windows.Forms.ComboBox
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents txtVoucherValue As System.Windows.Forms.TextBox
    Public WithEvents txtVoucherNoTo As System.Windows.Forms.TextBox
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents btnDelVoucher As System.Windows.Forms.Button
    Public WithEvents btnUpdate As System.Windows.Forms.Button
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents txtVoucherNoFrom As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cboContacts As System.Windows.Forms.ComboBox
    Friend WithEvents btnViewUsage As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkExpiryDate As System.Windows.Forms.CheckBox
End Class
