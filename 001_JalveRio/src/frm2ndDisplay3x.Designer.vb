<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm2ndDisplay3x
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm2ndDisplay3x))
        Me.ImageSlider1 = New DevExpress.XtraEditors.Controls.ImageSlider()
        Me.txtCust = New System.Windows.Forms.TextBox()
        Me.lblContact = New System.Windows.Forms.Label()
        Me.txtChange = New System.Windows.Forms.TextBox()
        Me.lblRoundUp = New System.Windows.Forms.Label()
        Me.lblReceipt = New System.Windows.Forms.Label()
        Me.txtTendered = New System.Windows.Forms.TextBox()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.lblTendered = New System.Windows.Forms.Label()
        Me.txtRoundUp = New System.Windows.Forms.TextBox()
        Me.lblchange = New System.Windows.Forms.Label()
        Me.tlpAlipay = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPaymentFullfilled = New System.Windows.Forms.Label()
        Me.pbAlipay = New System.Windows.Forms.PictureBox()
        Me.gc2ndItem = New DevExpress.XtraGrid.GridControl()
        Me.gv2ndItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.lblInternalCredit = New System.Windows.Forms.Label()
        Me.lblPrepaidCredit = New System.Windows.Forms.Label()
        Me.ImageSlider2 = New DevExpress.XtraEditors.Controls.ImageSlider()
        Me.picScfreenImg = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.lblRedeemCredit = New System.Windows.Forms.Label()
        CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpAlipay.SuspendLayout()
        CType(Me.pbAlipay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gc2ndItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv2ndItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.ImageSlider2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picScfreenImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageSlider1
        '
        Me.ImageSlider1.AllowLooping = True
        Me.ImageSlider1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ImageSlider1, "ImageSlider1")
        Me.ImageSlider1.LayoutMode = DevExpress.Utils.Drawing.ImageLayoutMode.Squeeze
        Me.ImageSlider1.Name = "ImageSlider1"
        '
        'txtCust
        '
        resources.ApplyResources(Me.txtCust, "txtCust")
        Me.txtCust.Name = "txtCust"
        Me.txtCust.ReadOnly = True
        '
        'lblContact
        '
        resources.ApplyResources(Me.lblContact, "lblContact")
        Me.lblContact.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContact.Name = "lblContact"
        '
        'txtChange
        '
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtChange.Name = "txtChange"
        Me.txtChange.ReadOnly = True
        '
        'lblRoundUp
        '
        resources.ApplyResources(Me.lblRoundUp, "lblRoundUp")
        Me.lblRoundUp.Name = "lblRoundUp"
        '
        'lblReceipt
        '
        resources.ApplyResources(Me.lblReceipt, "lblReceipt")
        Me.lblReceipt.Name = "lblReceipt"
        '
        'txtTendered
        '
        resources.ApplyResources(Me.txtTendered, "txtTendered")
        Me.txtTendered.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtTendered.Name = "txtTendered"
        Me.txtTendered.ReadOnly = True
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        Me.txtReceiptNo.ReadOnly = True
        '
        'lblTendered
        '
        resources.ApplyResources(Me.lblTendered, "lblTendered")
        Me.lblTendered.Name = "lblTendered"
        '
        'txtRoundUp
        '
        resources.ApplyResources(Me.txtRoundUp, "txtRoundUp")
        Me.txtRoundUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRoundUp.Name = "txtRoundUp"
        Me.txtRoundUp.ReadOnly = True
        '
        'lblchange
        '
        resources.ApplyResources(Me.lblchange, "lblchange")
        Me.lblchange.Name = "lblchange"
        '
        'tlpAlipay
        '
        resources.ApplyResources(Me.tlpAlipay, "tlpAlipay")
        Me.tlpAlipay.Controls.Add(Me.lblPaymentFullfilled, 0, 1)
        Me.tlpAlipay.Controls.Add(Me.pbAlipay, 0, 0)
        Me.tlpAlipay.Name = "tlpAlipay"
        '
        'lblPaymentFullfilled
        '
        resources.ApplyResources(Me.lblPaymentFullfilled, "lblPaymentFullfilled")
        Me.lblPaymentFullfilled.Name = "lblPaymentFullfilled"
        '
        'pbAlipay
        '
        Me.pbAlipay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.pbAlipay, "pbAlipay")
        Me.pbAlipay.Name = "pbAlipay"
        Me.pbAlipay.TabStop = False
        '
        'gc2ndItem
        '
        resources.ApplyResources(Me.gc2ndItem, "gc2ndItem")
        Me.gc2ndItem.MainView = Me.gv2ndItem
        Me.gc2ndItem.Name = "gc2ndItem"
        Me.gc2ndItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv2ndItem})
        '
        'gv2ndItem
        '
        Me.gv2ndItem.Appearance.Row.Font = CType(resources.GetObject("gv2ndItem.Appearance.Row.Font"), System.Drawing.Font)
        Me.gv2ndItem.Appearance.Row.Options.UseFont = True
        Me.gv2ndItem.GridControl = Me.gc2ndItem
        Me.gv2ndItem.IndicatorWidth = 40
        Me.gv2ndItem.Name = "gv2ndItem"
        Me.gv2ndItem.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ImageSlider1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.picScfreenImg)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.tlpAlipay)
        Me.SplitContainer2.Panel1.Controls.Add(Me.gc2ndItem)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblRedeemCredit)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblInternalCredit)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblPrepaidCredit)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblReceipt)
        Me.SplitContainer3.Panel1.Controls.Add(Me.txtChange)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblchange)
        Me.SplitContainer3.Panel1.Controls.Add(Me.txtCust)
        Me.SplitContainer3.Panel1.Controls.Add(Me.txtRoundUp)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblRoundUp)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblTendered)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblContact)
        Me.SplitContainer3.Panel1.Controls.Add(Me.txtReceiptNo)
        Me.SplitContainer3.Panel1.Controls.Add(Me.txtTendered)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.ImageSlider2)
        '
        'lblInternalCredit
        '
        resources.ApplyResources(Me.lblInternalCredit, "lblInternalCredit")
        Me.lblInternalCredit.Name = "lblInternalCredit"
        '
        'lblPrepaidCredit
        '
        resources.ApplyResources(Me.lblPrepaidCredit, "lblPrepaidCredit")
        Me.lblPrepaidCredit.Name = "lblPrepaidCredit"
        '
        'ImageSlider2
        '
        Me.ImageSlider2.AllowLooping = True
        Me.ImageSlider2.AutoSlide = DevExpress.XtraEditors.Controls.AutoSlide.Forward
        Me.ImageSlider2.AutoSlideInterval = 1000
        Me.ImageSlider2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ImageSlider2, "ImageSlider2")
        Me.ImageSlider2.LayoutMode = DevExpress.Utils.Drawing.ImageLayoutMode.Squeeze
        Me.ImageSlider2.Name = "ImageSlider2"
        '
        'picScfreenImg
        '
        resources.ApplyResources(Me.picScfreenImg, "picScfreenImg")
        Me.picScfreenImg.Name = "picScfreenImg"
        Me.picScfreenImg.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'Timer2
        '
        Me.Timer2.Interval = 3000
        '
        'Timer3
        '
        '
        'lblRedeemCredit
        '
        resources.ApplyResources(Me.lblRedeemCredit, "lblRedeemCredit")
        Me.lblRedeemCredit.Name = "lblRedeemCredit"
        '
        'frm2ndDisplay3x
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frm2ndDisplay3x"
        Me.TopMost = True
        CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpAlipay.ResumeLayout(False)
        CType(Me.pbAlipay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gc2ndItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv2ndItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.ImageSlider2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picScfreenImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCust As System.Windows.Forms.TextBox
    Friend WithEvents lblContact As System.Windows.Forms.Label
    Friend WithEvents txtChange As System.Windows.Forms.TextBox
    Friend WithEvents lblRoundUp As System.Windows.Forms.Label
    Friend WithEvents lblReceipt As System.Windows.Forms.Label
    Friend WithEvents txtTendered As System.Windows.Forms.TextBox
    Friend WithEvents txtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents lblTendered As System.Windows.Forms.Label
    Friend WithEvents txtRoundUp As System.Windows.Forms.TextBox
    Friend WithEvents lblchange As System.Windows.Forms.Label
    Friend WithEvents pbAlipay As System.Windows.Forms.PictureBox
    Friend WithEvents tlpAlipay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPaymentFullfilled As System.Windows.Forms.Label
    Friend WithEvents gc2ndItem As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv2ndItem As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ImageSlider1 As DevExpress.XtraEditors.Controls.ImageSlider
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents ImageSlider2 As DevExpress.XtraEditors.Controls.ImageSlider
    Friend WithEvents picScfreenImg As PictureBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Timer2 As Timer
    Friend WithEvents lblInternalCredit As Label
    Friend WithEvents lblPrepaidCredit As Label
    Friend WithEvents Timer3 As Timer
    Friend WithEvents lblRedeemCredit As Label
End Class
