<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTnttConsignment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTnttConsignment))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOrigin = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWeight = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDestCode = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSenderAddress = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtReceiverAddress = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSenderName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSenderDept = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSenderTelNo = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtPostCode = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtAttn = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtTelNo = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtShipmentInsurance = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtOtherService = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.nuPaperHeight = New System.Windows.Forms.NumericUpDown()
        Me.nuPaperWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnSaveNew = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.nuConfigCopy = New System.Windows.Forms.NumericUpDown()
        Me.btnSelConsignPrinter = New System.Windows.Forms.Button()
        Me.txtConsignPrinter = New System.Windows.Forms.TextBox()
        Me.btnSetup = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.txtConsignNo = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboReceiver = New System.Windows.Forms.ComboBox()
        Me.txtAccountNo = New System.Windows.Forms.TextBox()
        Me.dgConsigmentNote = New System.Windows.Forms.DataGridView()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.txtnopcs = New System.Windows.Forms.TextBox()
        Me.txtcm1 = New System.Windows.Forms.TextBox()
        Me.txtcm2 = New System.Windows.Forms.TextBox()
        Me.txtcm3 = New System.Windows.Forms.TextBox()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtsenderDate = New System.Windows.Forms.TextBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nuPaperHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPaperWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuConfigCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgConsigmentNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtOrigin
        '
        resources.ApplyResources(Me.txtOrigin, "txtOrigin")
        Me.txtOrigin.Name = "txtOrigin"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtWeight
        '
        resources.ApplyResources(Me.txtWeight, "txtWeight")
        Me.txtWeight.Name = "txtWeight"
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
        'txtDestCode
        '
        resources.ApplyResources(Me.txtDestCode, "txtDestCode")
        Me.txtDestCode.Name = "txtDestCode"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtSenderAddress
        '
        resources.ApplyResources(Me.txtSenderAddress, "txtSenderAddress")
        Me.txtSenderAddress.Name = "txtSenderAddress"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtReceiverAddress
        '
        resources.ApplyResources(Me.txtReceiverAddress, "txtReceiverAddress")
        Me.txtReceiverAddress.Name = "txtReceiverAddress"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtSenderName
        '
        resources.ApplyResources(Me.txtSenderName, "txtSenderName")
        Me.txtSenderName.Name = "txtSenderName"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtSenderDept
        '
        resources.ApplyResources(Me.txtSenderDept, "txtSenderDept")
        Me.txtSenderDept.Name = "txtSenderDept"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtSenderTelNo
        '
        resources.ApplyResources(Me.txtSenderTelNo, "txtSenderTelNo")
        Me.txtSenderTelNo.Name = "txtSenderTelNo"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtPostCode
        '
        resources.ApplyResources(Me.txtPostCode, "txtPostCode")
        Me.txtPostCode.Name = "txtPostCode"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'txtAttn
        '
        resources.ApplyResources(Me.txtAttn, "txtAttn")
        Me.txtAttn.Name = "txtAttn"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'txtTelNo
        '
        resources.ApplyResources(Me.txtTelNo, "txtTelNo")
        Me.txtTelNo.Name = "txtTelNo"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtShipmentInsurance
        '
        resources.ApplyResources(Me.txtShipmentInsurance, "txtShipmentInsurance")
        Me.txtShipmentInsurance.Name = "txtShipmentInsurance"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtOtherService
        '
        resources.ApplyResources(Me.txtOtherService, "txtOtherService")
        Me.txtOtherService.Name = "txtOtherService"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnClear)
        Me.GroupBox1.Controls.Add(Me.nuPaperHeight)
        Me.GroupBox1.Controls.Add(Me.nuPaperWidth)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.btnPrint)
        Me.GroupBox1.Controls.Add(Me.btnSaveNew)
        Me.GroupBox1.Controls.Add(Me.btnSave)
        Me.GroupBox1.Controls.Add(Me.nuConfigCopy)
        Me.GroupBox1.Controls.Add(Me.btnSelConsignPrinter)
        Me.GroupBox1.Controls.Add(Me.txtConsignPrinter)
        Me.GroupBox1.Controls.Add(Me.btnSetup)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.btnPreview)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'nuPaperHeight
        '
        Me.nuPaperHeight.DecimalPlaces = 1
        Me.nuPaperHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.nuPaperHeight, "nuPaperHeight")
        Me.nuPaperHeight.Name = "nuPaperHeight"
        Me.nuPaperHeight.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'nuPaperWidth
        '
        Me.nuPaperWidth.DecimalPlaces = 1
        Me.nuPaperWidth.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.nuPaperWidth, "nuPaperWidth")
        Me.nuPaperWidth.Name = "nuPaperWidth"
        Me.nuPaperWidth.Value = New Decimal(New Integer() {85, 0, 0, 65536})
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnSaveNew
        '
        resources.ApplyResources(Me.btnSaveNew, "btnSaveNew")
        Me.btnSaveNew.Name = "btnSaveNew"
        Me.btnSaveNew.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'nuConfigCopy
        '
        resources.ApplyResources(Me.nuConfigCopy, "nuConfigCopy")
        Me.nuConfigCopy.Name = "nuConfigCopy"
        Me.nuConfigCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnSelConsignPrinter
        '
        resources.ApplyResources(Me.btnSelConsignPrinter, "btnSelConsignPrinter")
        Me.btnSelConsignPrinter.Name = "btnSelConsignPrinter"
        Me.btnSelConsignPrinter.UseVisualStyleBackColor = True
        '
        'txtConsignPrinter
        '
        resources.ApplyResources(Me.txtConsignPrinter, "txtConsignPrinter")
        Me.txtConsignPrinter.Name = "txtConsignPrinter"
        Me.txtConsignPrinter.ReadOnly = True
        '
        'btnSetup
        '
        resources.ApplyResources(Me.btnSetup, "btnSetup")
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.UseVisualStyleBackColor = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'txtConsignNo
        '
        resources.ApplyResources(Me.txtConsignNo, "txtConsignNo")
        Me.txtConsignNo.Name = "txtConsignNo"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'cboReceiver
        '
        Me.cboReceiver.FormattingEnabled = True
        resources.ApplyResources(Me.cboReceiver, "cboReceiver")
        Me.cboReceiver.Name = "cboReceiver"
        '
        'txtAccountNo
        '
        resources.ApplyResources(Me.txtAccountNo, "txtAccountNo")
        Me.txtAccountNo.Name = "txtAccountNo"
        '
        'dgConsigmentNote
        '
        Me.dgConsigmentNote.AllowUserToAddRows = False
        Me.dgConsigmentNote.AllowUserToDeleteRows = False
        Me.dgConsigmentNote.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgConsigmentNote, "dgConsigmentNote")
        Me.dgConsigmentNote.Name = "dgConsigmentNote"
        Me.dgConsigmentNote.RowHeadersVisible = False
        '
        'PrinterDlg
        '
        Me.PrinterDlg.UseEXDialog = True
        '
        'txtnopcs
        '
        resources.ApplyResources(Me.txtnopcs, "txtnopcs")
        Me.txtnopcs.Name = "txtnopcs"
        '
        'txtcm1
        '
        resources.ApplyResources(Me.txtcm1, "txtcm1")
        Me.txtcm1.Name = "txtcm1"
        '
        'txtcm2
        '
        resources.ApplyResources(Me.txtcm2, "txtcm2")
        Me.txtcm2.Name = "txtcm2"
        '
        'txtcm3
        '
        resources.ApplyResources(Me.txtcm3, "txtcm3")
        Me.txtcm3.Name = "txtcm3"
        '
        'txtSearch
        '
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.Name = "txtSearch"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'txtsenderDate
        '
        resources.ApplyResources(Me.txtsenderDate, "txtsenderDate")
        Me.txtsenderDate.Name = "txtsenderDate"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'frmTnttConsignment
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.txtsenderDate)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.txtcm3)
        Me.Controls.Add(Me.txtcm2)
        Me.Controls.Add(Me.txtcm1)
        Me.Controls.Add(Me.txtnopcs)
        Me.Controls.Add(Me.dgConsigmentNote)
        Me.Controls.Add(Me.txtAccountNo)
        Me.Controls.Add(Me.cboReceiver)
        Me.Controls.Add(Me.txtConsignNo)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtOtherService)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtShipmentInsurance)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtPostCode)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtAttn)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtTelNo)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtSenderTelNo)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtSenderDept)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtSenderName)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtReceiverAddress)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSenderAddress)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDestCode)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtWeight)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtOrigin)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmTnttConsignment"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nuPaperHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPaperWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuConfigCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgConsigmentNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOrigin As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDestCode As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSenderAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtReceiverAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSenderName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSenderDept As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSenderTelNo As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPostCode As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtAttn As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtTelNo As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtShipmentInsurance As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtOtherService As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents nuConfigCopy As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSelConsignPrinter As System.Windows.Forms.Button
    Friend WithEvents txtConsignPrinter As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtConsignNo As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboReceiver As System.Windows.Forms.ComboBox
    Friend WithEvents btnSetup As System.Windows.Forms.Button
    Friend WithEvents txtAccountNo As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents dgConsigmentNote As System.Windows.Forms.DataGridView
    Friend WithEvents btnSaveNew As System.Windows.Forms.Button
    Friend WithEvents PrinterDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents nuPaperHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuPaperWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtnopcs As System.Windows.Forms.TextBox
    Friend WithEvents txtcm1 As System.Windows.Forms.TextBox
    Friend WithEvents txtcm2 As System.Windows.Forms.TextBox
    Friend WithEvents txtcm3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtsenderDate As System.Windows.Forms.TextBox
    Friend WithEvents btnReset As Button
    Friend WithEvents btnClear As Button
End Class
