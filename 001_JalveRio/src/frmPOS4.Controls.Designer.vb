' The layout of frmPOS4 (its designer part was missing): every control its code names, placed plainly.
Partial Class frmPOS4
    Friend WithEvents XwKey2 As xwKeyBoard.xwKey
    Friend WithEvents XwKey3 As xwKeyBoard.xwKey

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnMenu = New Button With {.Name = "btnMenu", .Text = "Menu", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnUser = New Button With {.Name = "btnUser", .Text = "User", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnAlert = New Button With {.Name = "btnAlert", .Text = "Alert", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnCalendar = New Button With {.Name = "btnCalendar", .Text = "Calendar", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnKeyboard = New Button With {.Name = "btnKeyboard", .Text = "Keyboard", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.Button2 = New Button With {.Name = "Button2", .Text = "Close", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnReceiptNo = New Button With {.Name = "btnReceiptNo", .Text = "Receipt No", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnCustomer = New Button With {.Name = "btnCustomer", .Text = "Customer", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnTable = New Button With {.Name = "btnTable", .Text = "Table", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnStatus = New Button With {.Name = "btnStatus", .Text = "Status", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnNew = New Button With {.Name = "btnNew", .Text = "New", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnDelete = New Button With {.Name = "btnDelete", .Text = "Delete", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnWarranty = New Button With {.Name = "btnWarranty", .Text = "Warranty", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnPickup = New Button With {.Name = "btnPickup", .Text = "Pickup", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnLocker = New Button With {.Name = "btnLocker", .Text = "Locker", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnLayout = New Button With {.Name = "btnLayout", .Text = "Layout", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnAppointment = New Button With {.Name = "btnAppointment", .Text = "Appointment", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnJobSheets = New Button With {.Name = "btnJobSheets", .Text = "Job Sheets", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnVehicle = New Button With {.Name = "btnVehicle", .Text = "Vehicle", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnPets = New Button With {.Name = "btnPets", .Text = "Pets", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnAttachment = New Button With {.Name = "btnAttachment", .Text = "Attachment", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnChecker = New Button With {.Name = "btnChecker", .Text = "Checker", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnPax = New Button With {.Name = "btnPax", .Text = "Pax", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnItem = New Button With {.Name = "btnItem", .Text = "Item", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnInstallment = New Button With {.Name = "btnInstallment", .Text = "Installment", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnSplitPay = New Button With {.Name = "btnSplitPay", .Text = "Split Pay", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnCurrency = New Button With {.Name = "btnCurrency", .Text = "Currency", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnPayment = New Button With {.Name = "btnPayment", .Text = "Payment", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.btnMfgEnter2 = New Button With {.Name = "btnMfgEnter2", .Text = "Mfg Enter2", .AutoSize = True, .MinimumSize = New Size(80, 40)}
        Me.Panel1 = New Panel With {.Name = "Panel1"}
        Me.Panel2 = New Panel With {.Name = "Panel2"}
        Me.Panel3 = New Panel With {.Name = "Panel3"}
        Me.Panel4 = New Panel With {.Name = "Panel4"}
        Me.Panel7 = New Panel With {.Name = "Panel7"}
        Me.Panel8 = New Panel With {.Name = "Panel8"}
        Me.pInfo = New Panel With {.Name = "pInfo"}
        Me.pBalance = New Panel With {.Name = "pBalance"}
        Me.pRoundUp = New Panel With {.Name = "pRoundUp"}
        Me.pTourismTax = New Panel With {.Name = "pTourismTax"}
        Me.pGST = New Panel With {.Name = "pGST"}
        Me.pVoucher = New Panel With {.Name = "pVoucher"}
        Me.pCustomer = New Panel With {.Name = "pCustomer"}
        Me.pMfg = New Panel With {.Name = "pMfg"}
        Me.pItem = New Panel With {.Name = "pItem"}
        Me.secondpanel = New Panel With {.Name = "secondpanel"}
        Me.panelReceiptProp = New Panel With {.Name = "panelReceiptProp"}
        Me.panelKeyboard = New Panel With {.Name = "panelKeyboard"}
        Me.txtBalance = New TextBox With {.Name = "txtBalance", .Dock = DockStyle.Fill, .ReadOnly = True, .TextAlign = HorizontalAlignment.Right}
        Me.txtRoundUp = New TextBox With {.Name = "txtRoundUp", .Dock = DockStyle.Fill, .ReadOnly = True, .TextAlign = HorizontalAlignment.Right}
        Me.txtTourismTax = New TextBox With {.Name = "txtTourismTax", .Dock = DockStyle.Fill, .ReadOnly = True, .TextAlign = HorizontalAlignment.Right}
        Me.txtDiscount = New TextBox With {.Name = "txtDiscount", .Dock = DockStyle.Fill, .ReadOnly = True, .TextAlign = HorizontalAlignment.Right}
        Me.txtGST = New TextBox With {.Name = "txtGST", .Dock = DockStyle.Fill, .ReadOnly = True, .TextAlign = HorizontalAlignment.Right}
        Me.txtVoucher = New TextBox With {.Name = "txtVoucher", .Dock = DockStyle.Fill, .ReadOnly = True, .TextAlign = HorizontalAlignment.Right}
        Me.txtMfgCode2 = New TextBox With {.Name = "txtMfgCode2", .Dock = DockStyle.Fill, .ReadOnly = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label1 = New Label With {.Name = "Label1", .Text = "Balance", .Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Me.Label2 = New Label With {.Name = "Label2", .Text = "Round Up", .Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Me.Label5 = New Label With {.Name = "Label5", .Text = "Tourism Tax", .Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Me.Label6 = New Label With {.Name = "Label6", .Text = "Discount", .Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Me.Label7 = New Label With {.Name = "Label7", .Text = "Tax", .Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Me.Label8 = New Label With {.Name = "Label8", .Text = "Voucher", .Dock = DockStyle.Left, .Width = 100, .TextAlign = ContentAlignment.MiddleLeft}
        Me.FPanelOperation = New FlowLayoutPanel With {.Name = "FPanelOperation", .Dock = DockStyle.Top, .AutoSize = True}
        Me.SplitContainerMain = New SplitContainer With {.Name = "SplitContainerMain", .Dock = DockStyle.Fill}
        Me.SplitContainer1 = New SplitContainer With {.Name = "SplitContainer1", .Dock = DockStyle.Fill}
        Me.SplitContainer3 = New SplitContainer With {.Name = "SplitContainer3", .Dock = DockStyle.Fill}
        Me.ThirdSplit = New SplitContainer With {.Name = "ThirdSplit", .Dock = DockStyle.Fill}
        Me.SplitContainer1.Orientation = Orientation.Horizontal
        Me.dtpNewReceiptDate = New DateTimePicker With {.Name = "dtpNewReceiptDate", .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy HH:mm:ss", .Width = 170}
        Me.gcPOS = New DevExpress.XtraGrid.GridControl With {.Name = "gcPOS", .Dock = DockStyle.Fill}
        Me.gvPOS = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcPOS.MainView = Me.gvPOS
        Me.gcPOS.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPOS})
        Me.XwKey1 = New xwKeyBoard.xwKey With {.Name = "XwKey1", .Dock = DockStyle.Fill}
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.imgList = New ImageList(Me.components)
        Me.serialWeight = New System.IO.Ports.SerialPort(Me.components)
        Me.SerialPortDisplay2 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer_time = New Timer(Me.components) With {.Interval = 1000}
        Me.tmTime = New Timer(Me.components) With {.Interval = 1000}
        ' top bar: menu, user and the receipt number and date
        Me.Panel1.Dock = DockStyle.Top : Me.Panel1.Height = 44
        Me.Panel7.Dock = DockStyle.Right : Me.Panel7.Width = 300
        Me.Panel7.Controls.AddRange(New Control() {Me.dtpNewReceiptDate, Me.btnReceiptNo}) : Me.dtpNewReceiptDate.Dock = DockStyle.Bottom : Me.btnReceiptNo.Dock = DockStyle.Fill
        Me.Panel1.Controls.Add(Me.Panel7)
        Stack(Me.Panel1, DockStyle.Left, Me.Button2, Me.btnKeyboard, Me.btnCalendar, Me.btnAlert, Me.btnUser, Me.btnMenu)
        ' left: the customer bar and the sale lines above the totals and the payment buttons
        Me.pCustomer.Dock = DockStyle.Top : Me.pCustomer.Height = 40
        Stack(Me.pCustomer, DockStyle.Left, Me.btnStatus, Me.btnTable, Me.btnCustomer)
        Me.pMfg.Dock = DockStyle.Bottom : Me.pMfg.Height = 30
        Me.btnMfgEnter2.Dock = DockStyle.Right : Me.pMfg.Controls.AddRange(New Control() {Me.txtMfgCode2, Me.btnMfgEnter2})
        Me.SplitContainer1.Panel1.Controls.AddRange(New Control() {Me.gcPOS, Me.pMfg, Me.pCustomer})
        Me.pBalance.Controls.AddRange(New Control() {Me.txtBalance, Me.Label1}) : Me.pBalance.Height = 28
        Me.pRoundUp.Controls.AddRange(New Control() {Me.txtRoundUp, Me.Label2}) : Me.pRoundUp.Height = 28
        Me.pTourismTax.Controls.AddRange(New Control() {Me.txtTourismTax, Me.Label5}) : Me.pTourismTax.Height = 28
        Me.Panel4.Controls.AddRange(New Control() {Me.txtDiscount, Me.Label6}) : Me.Panel4.Height = 28
        Me.pGST.Controls.AddRange(New Control() {Me.txtGST, Me.Label7}) : Me.pGST.Height = 28
        Me.pVoucher.Controls.AddRange(New Control() {Me.txtVoucher, Me.Label8}) : Me.pVoucher.Height = 28
        Stack(Me.pInfo, DockStyle.Top, Me.pBalance, Me.pRoundUp, Me.pVoucher, Me.pGST, Me.pTourismTax, Me.Panel4)
        Me.pInfo.Dock = DockStyle.Fill
        Me.Panel8.Dock = DockStyle.Bottom : Me.Panel8.Height = 50
        Stack(Me.Panel8, DockStyle.Left, Me.btnPayment, Me.btnCurrency, Me.btnSplitPay, Me.btnInstallment)
        Me.SplitContainer1.Panel2.Controls.AddRange(New Control() {Me.pInfo, Me.Panel8})
        Me.SplitContainerMain.Panel1.Controls.Add(Me.SplitContainer1)
        ' right: the operation buttons, the receipt properties and the keyboard; the code puts the item pages beside them
        Me.FPanelOperation.Controls.AddRange(New Control() {Me.btnNew, Me.btnDelete, Me.btnItem, Me.btnPax, Me.btnWarranty, Me.btnPickup, Me.btnLocker, Me.btnLayout, Me.btnAppointment, Me.btnJobSheets, Me.btnVehicle, Me.btnPets, Me.btnAttachment, Me.btnChecker})
        Me.panelReceiptProp.Dock = DockStyle.Top : Me.panelReceiptProp.Height = 200 : Me.panelReceiptProp.AutoScroll = True
        Me.panelKeyboard.Dock = DockStyle.Fill : Me.panelKeyboard.Controls.Add(Me.XwKey1)
        Me.secondpanel.Dock = DockStyle.Fill
        Me.secondpanel.Controls.AddRange(New Control() {Me.panelKeyboard, Me.panelReceiptProp, Me.FPanelOperation})
        Me.ThirdSplit.Panel1.Controls.Add(Me.secondpanel)
        Me.pItem.Dock = DockStyle.Fill : Me.Panel2.Dock = DockStyle.Fill : Me.Panel3.Dock = DockStyle.Bottom
        Me.SplitContainer3.Panel1.Controls.Add(Me.Panel2) : Me.SplitContainer3.Panel2.Controls.Add(Me.pItem)
        Me.ThirdSplit.Panel2.Controls.AddRange(New Control() {Me.SplitContainer3, Me.Panel3})
        Me.SplitContainerMain.Panel2.Controls.Add(Me.ThirdSplit)
        Me.Controls.AddRange(New Control() {Me.SplitContainerMain, Me.Panel1})
        Me.Name = "frmPOS4"
        Me.Text = "POS"
        Me.ClientSize = New Size(1280, 800)
        Me.KeyPreview = True
    End Sub

    ''' <summary>Docks the controls one after another to the given side of the parent.</summary>
    Private Sub Stack(ByVal parent As Control, ByVal side As DockStyle, ByVal ParamArray ctls() As Control)
        For Each c As Control In ctls
            c.Dock = side
            parent.Controls.Add(c)
        Next
    End Sub
End Class
