<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCouponUsage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCouponUsage))
        Me.tcCoupons = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txtOfflineVoucherNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpOfflineTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpOfflineFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgwOfflineCoupon = New System.Windows.Forms.DataGridView()
        Me.btnOfflineSearch = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txt3PartyVoucherNo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtp3PartyTo = New System.Windows.Forms.DateTimePicker()
        Me.dtp3PartyFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btn3PartySearch = New System.Windows.Forms.Button()
        Me.dgw3PartyVoucher = New System.Windows.Forms.DataGridView()
        Me.txtOfflineVoucherNoTo = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tcCoupons.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgwOfflineCoupon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgw3PartyVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcCoupons
        '
        Me.tcCoupons.Controls.Add(Me.TabPage1)
        Me.tcCoupons.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.tcCoupons, "tcCoupons")
        Me.tcCoupons.Name = "tcCoupons"
        Me.tcCoupons.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtOfflineVoucherNoTo)
        Me.TabPage1.Controls.Add(Me.txtOfflineVoucherNo)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.dtpOfflineTo)
        Me.TabPage1.Controls.Add(Me.dtpOfflineFrom)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.dgwOfflineCoupon)
        Me.TabPage1.Controls.Add(Me.btnOfflineSearch)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtOfflineVoucherNo
        '
        resources.ApplyResources(Me.txtOfflineVoucherNo, "txtOfflineVoucherNo")
        Me.txtOfflineVoucherNo.Name = "txtOfflineVoucherNo"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dtpOfflineTo
        '
        resources.ApplyResources(Me.dtpOfflineTo, "dtpOfflineTo")
        Me.dtpOfflineTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOfflineTo.Name = "dtpOfflineTo"
        '
        'dtpOfflineFrom
        '
        resources.ApplyResources(Me.dtpOfflineFrom, "dtpOfflineFrom")
        Me.dtpOfflineFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOfflineFrom.Name = "dtpOfflineFrom"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dgwOfflineCoupon
        '
        Me.dgwOfflineCoupon.AllowUserToAddRows = False
        Me.dgwOfflineCoupon.AllowUserToDeleteRows = False
        Me.dgwOfflineCoupon.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwOfflineCoupon, "dgwOfflineCoupon")
        Me.dgwOfflineCoupon.Name = "dgwOfflineCoupon"
        Me.dgwOfflineCoupon.ReadOnly = True
        Me.dgwOfflineCoupon.RowHeadersVisible = False
        '
        'btnOfflineSearch
        '
        resources.ApplyResources(Me.btnOfflineSearch, "btnOfflineSearch")
        Me.btnOfflineSearch.Name = "btnOfflineSearch"
        Me.btnOfflineSearch.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txt3PartyVoucherNo)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.dtp3PartyTo)
        Me.TabPage2.Controls.Add(Me.dtp3PartyFrom)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.btn3PartySearch)
        Me.TabPage2.Controls.Add(Me.dgw3PartyVoucher)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'txt3PartyVoucherNo
        '
        resources.ApplyResources(Me.txt3PartyVoucherNo, "txt3PartyVoucherNo")
        Me.txt3PartyVoucherNo.Name = "txt3PartyVoucherNo"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dtp3PartyTo
        '
        resources.ApplyResources(Me.dtp3PartyTo, "dtp3PartyTo")
        Me.dtp3PartyTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtp3PartyTo.Name = "dtp3PartyTo"
        '
        'dtp3PartyFrom
        '
        resources.ApplyResources(Me.dtp3PartyFrom, "dtp3PartyFrom")
        Me.dtp3PartyFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtp3PartyFrom.Name = "dtp3PartyFrom"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'btn3PartySearch
        '
        resources.ApplyResources(Me.btn3PartySearch, "btn3PartySearch")
        Me.btn3PartySearch.Name = "btn3PartySearch"
        Me.btn3PartySearch.UseVisualStyleBackColor = True
        '
        'dgw3PartyVoucher
        '
        Me.dgw3PartyVoucher.AllowUserToAddRows = False
        Me.dgw3PartyVoucher.AllowUserToDeleteRows = False
        Me.dgw3PartyVoucher.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgw3PartyVoucher, "dgw3PartyVoucher")
        Me.dgw3PartyVoucher.Name = "dgw3PartyVoucher"
        Me.dgw3PartyVoucher.ReadOnly = True
        Me.dgw3PartyVoucher.RowHeadersVisible = False
        '
        'txtOfflineVoucherNoTo
        '
        resources.ApplyResources(Me.txtOfflineVoucherNoTo, "txtOfflineVoucherNoTo")
        Me.txtOfflineVoucherNoTo.Name = "txtOfflineVoucherNoTo"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'frmCouponUsage
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tcCoupons)
        Me.Name = "frmCouponUsage"
        Me.TopMost = True
        Me.tcCoupons.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dgwOfflineCoupon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgw3PartyVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcCoupons As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents dgwOfflineCoupon As System.Windows.Forms.DataGridView
    Friend WithEvents btnOfflineSearch As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgw3PartyVoucher As System.Windows.Forms.DataGridView
    Friend WithEvents dtpOfflineTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpOfflineFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtOfflineVoucherNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt3PartyVoucherNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtp3PartyTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp3PartyFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btn3PartySearch As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtOfflineVoucherNoTo As System.Windows.Forms.TextBox
End Class
