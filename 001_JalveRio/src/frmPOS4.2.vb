' Runs the lifecycle of the frmPOS4 point-of-sale window and resets its receipt state. Load builds
' the title from licence checks, then sets up button templates, the category tree, layout settings
' and the default currency, and clears the receipt. Shown restores window size and splitter
' positions from the frm_setting table. Only after that does it set doneResize, which lets redraw
' rearrange panels by form width. FormClosing writes those values back to the same row. FormClosed
' blanks the pole display, closes the extra screens and receipt-status forms, records attendance
' checkout and can return to the login form.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports DevExpress.Data
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.Utils
Imports System.Threading
Imports WELSALIX_POS.clsPOS
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports JalveRio.WELSALIXLanguage
Imports JalveRio.MultiColumnComboBox
Imports xwKeyBoard.xwKey
Imports DevExpress.XtraEditors
Imports System.Linq

Partial Public Class frmPOS4
    Inherits Form

    ''' <summary>
    ''' doneResize is reset here, so redraw does nothing for resize events until the next Shown sets
    ''' it again.
    ''' </summary>
    Private Sub frmPOS4_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
        doneResize = False

        ' The display is blanked only when clearStandDisplay2 reports success. A blank string is
        ' then written twice with a 250 ms pause after each write, and the port is closed.
        If SerialPortDisplay2.IsOpen Then
            If pos_cls.clearStandDisplay2(SerialPortDisplay2) Then
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(" "))
                Threading.Thread.Sleep(250)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(" "))
                Threading.Thread.Sleep(250)
                SerialPortDisplay2.Close()
            End If
        End If

        If WELSALIXAdmin3x.varDualScreen = True Then
            ' Errors while closing the second-screen form are swallowed, so the rest of the
            ' shutdown still runs.
            Try
                frm2ndDisplay3x.Close()
            Catch ex As Exception
            End Try
        End If

        If WELSALIXAdmin3x.varDualScreenLayout = True Then
            Try
                frm2ndDisplayLayout3x.Close()
            Catch ex As Exception
            End Try
        End If

        ' Each pass looks up a form named frmReceiptStatus and closes it. There are as many passes
        ' as comma-separated entries in varKitchenQueueCategory, so "A,B,C" gives three passes.
        ' When no such form is left, the lookup yields Nothing, and the exception from calling
        ' Close on it is caught and ignored.
        Dim openForms As FormCollection = Application.OpenForms
        If openForms.OfType(Of frmReceiptStatus).Any Then

            Dim category As String() = WELSALIXAdmin3x.varKitchenQueueCategory.Split(",")
            For Each item As String In category
                Try
                    openForms("frmReceiptStatus").Close()
                Catch ex As Exception
                End Try
            Next

        End If

        If WELSALIXAdmin3x.varAttendanceCapture = True Then
            ' The checkout time uses a 24-hour sortable format, so 2:05 PM is written as 14:05:00
            ' after the date part.
            Dim my_attend_time As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
            attendance3x_cls.checkOut(WELSALIX3x.currentAdminUUID, my_attend_time, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.EndWork, 0, WELSALIXAdmin3x.varAutoCheckOutType)
        End If

        ' With logoutonClose set, the user is cleared and the login form is reset and shown. It
        ' closes straight away if autoLogoutAndClose is true. Otherwise the stored username and
        ' password are filled in when both are non-empty, and the auto-login timer starts only if
        ' varAuto_loginUse is also set.
        If logoutonClose Then
            WELSALIX3x.clearUser()
            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()
                .txtUserName.Focus()
                If pos_cls.autoLogoutAndClose Then
                    .Close()
                ElseIf WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                    If WELSALIXAdmin3x.varAuto_loginUse Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Saves window state, size and both splitter distances to the frm_setting row for frmPOS4. The
    ''' row is updated when the select finds it and inserted otherwise, and frmPOS4x_Shown reads the
    ''' same columns back on the next open.
    ''' </summary>
    Private Sub frmPOS4_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim lzcmd As SqlCommand
        lzcmd = DB.getlzcmd
        lzcmd.Connection.Open()

        Dim frm_name As String
        frm_name = "frmPOS4"

        lzcmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim lzw As SqlDataReader
        lzw = lzcmd.ExecuteReader
        If lzw.Read Then
            Dim iws As Integer
            iws = lzw.Item("windows_state")
            ' The reader has to be closed before ExecuteNonQuery runs on the same connection,
            ' because by default a connection allows only one open reader.
            lzw.Close()
            ' WindowState is concatenated as its numeric enum value, so a maximized window is
            ' stored as 2, which Shown later assigns back through an Integer.
            lzcmd.CommandText = "update frm_setting set windows_state='" & WindowState & "',spliter1='" & SplitContainerMain.SplitterDistance.ToString & "', spliter2='" & SplitContainer1.SplitterDistance.ToString & "', frm_width='" & Width & "', " &
                "frm_height ='" & Height & "' where frm_name='" & frm_name & "'"
            lzcmd.ExecuteNonQuery()
        Else
            lzw.Close()
            lzcmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & frm_name & "','" & WindowState & "','" & Width & "','" & Height &
                "','" & SplitContainerMain.SplitterDistance.ToString & "','" & SplitContainer1.SplitterDistance.ToString & "')"
            lzcmd.ExecuteNonQuery()
        End If

        lzcmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Reverse lookup in pos_cls.paymentTypes from the integer value to its name. The first entry
    ''' whose value matches is returned, and if none matches the function falls through and returns
    ''' Nothing.
    ''' </summary>
    Function paymentTypeByKey(key As Integer) As String
        For Each paymentType As KeyValuePair(Of String, Integer) In pos_cls.paymentTypes
            If paymentType.Value = key Then
                Return paymentType.Key
            End If
        Next
    End Function

    Sub triggerOtherPaymentTypeTransInfo()
        ' And binds tighter than Or here, so the test reads as (Cash with operationreturnS not
        ' "False") or (Order with operationReturnB True). For example, Order with operationReturnB
        ' True passes whatever operationreturnS holds.
        If operationType = "Cash" And operationreturnS <> "False" Or operationType = "Order" And operationReturnB = True Then
            ' operationType is cleared before the open-form check, so a repeated call does nothing
            ' even when this call exits early.
            operationType = ""
            frmTransInfo4x.dontClear = False

            For Each form As Form In Application.OpenForms
                If TypeOf form Is frmTransInfo4x Then
                    Exit Sub
                End If
            Next

            ' The current receipt is handed to the dialog before ShowDialog, which blocks until
            ' the dialog is closed.
            frmTransInfo4x.pReceipt = posReceipt
            frmTransInfo4x.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Order matters in this handler. The L fields must be filled before layout(L), the currency
    ''' must be loaded before btnCurrency is set, and clear runs last so the receipt starts empty
    ''' once all controls exist.
    ''' </summary>
    Private Sub frmPOS4x_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "WELSALIX POS 4.0 (" & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID) & ")"
        If WELSALIXAdmin3x.varTerminalName <> "" Then Text &= "(" & WELSALIXAdmin3x.varTerminalName & ")"
        ' Layout stays suspended until the end of the handler, so the many control changes below
        ' don't each trigger a relayout.
        SuspendLayout()
        ' nk runs on a new thread started here, and loading carries on without waiting for it.
        Dim tema As Thread = New Thread(AddressOf nk)
        tema.Start()

        ' Waiter server suffix: with TCP licensed and paid it reads Enabled. Unpaid with the
        ' expiry date not yet passed, it reads Under Evaluation. In every other case it reads
        ' Disabled.
        If SN3x.getTCP Then
            If Not SN3x.getPaid Then
                If SN3x.getExpiryDate >= Now Then
                    Me.Text &= " [Waiter Server Under Evaluation]"
                Else
                    Me.Text &= " [Waiter Server Disabled]"
                End If
            Else
                Me.Text &= " [Waiter Server Enabled]"
            End If
        Else
            Me.Text &= " [Waiter Server Disabled]"
        End If

        ' Same licence logic for order stations. For example, enableOrderStation = 3 on an unpaid
        ' licence before expiry appends " [3 Order Stations Under Evaluation]", and a value of 0
        ' or less always appends Disabled.
        If enableOrderStation > 0 Then
            If Not SN3x.getPaid Then
                If SN3x.getExpiryDate >= Now Then
                    Text &= " [" & enableOrderStation.ToString & " Order Stations Under Evaluation]"
                Else
                    Text &= " [Order Station Disabled]"
                End If
            Else
                Text &= " [" & enableOrderStation.ToString & " Order Stations Enabled]"
            End If
        Else
            Text &= " [Order Station Disabled]"
        End If

        Text &= setVersionName(Text)

        ' The receipt number is the prefix joined to runningReceiptNo, so prefix "R" and 105 give
        ' "R105".
        btnReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo

        ' Each list gets a single styled Button. The four buttons differ only in back colour and
        ' share the item-button height and width.
        btnItemProp = New ArrayList
        btnCatProp = New ArrayList
        btnSetProp = New ArrayList
        btnTypeProp = New ArrayList

        ' A zero setting falls back to 60 high by 80 wide, and the fallback is written back into
        ' the setting, so later readers see the same size.
        If WELSALIXAdmin3x.varItemBtnHeight = 0 Then WELSALIXAdmin3x.varItemBtnHeight = 60 'default value
        If WELSALIXAdmin3x.varItemBtnWidth = 0 Then WELSALIXAdmin3x.varItemBtnWidth = 80

        'item button prop
        Dim itemButton As Button = New Button
        With itemButton
            .ForeColor = Color.White
            .Height = WELSALIXAdmin3x.varItemBtnHeight
            .Width = WELSALIXAdmin3x.varItemBtnWidth
            .UseVisualStyleBackColor = False
            .FlatStyle = FlatStyle.Flat
            .BackColor = Color.FromArgb(21, 52, 80) 'blue
        End With
        btnItemProp.Add(itemButton)

        'category button prop
        Dim catbutton As Button = New Button
        With catbutton
            .ForeColor = Color.White
            .Height = WELSALIXAdmin3x.varItemBtnHeight
            .Width = WELSALIXAdmin3x.varItemBtnWidth
            .UseVisualStyleBackColor = False
            .FlatStyle = FlatStyle.Flat
            .BackColor = Color.Gray
        End With
        btnCatProp.Add(catbutton)

        'set button prop
        Dim setbutton As Button = New Button
        With setbutton
            .ForeColor = Color.White
            .Height = WELSALIXAdmin3x.varItemBtnHeight
            .Width = WELSALIXAdmin3x.varItemBtnWidth
            .UseVisualStyleBackColor = False
            .FlatStyle = FlatStyle.Flat
            .BackColor = Color.FromArgb(82, 117, 120) 'sky blue
        End With
        btnSetProp.Add(setbutton)

        'type button prop
        Dim typebutton As Button = New Button
        With typebutton
            .ForeColor = Color.White
            .Height = WELSALIXAdmin3x.varItemBtnHeight
            .Width = WELSALIXAdmin3x.varItemBtnWidth
            .UseVisualStyleBackColor = False
            .FlatStyle = FlatStyle.Flat
            .BackColor = Color.FromArgb(71, 66, 63) 'black
        End With
        btnTypeProp.Add(typebutton)

        genPanel = New FlowLayoutPanel
        With genPanel
            ' varThemeItemPanelBackColor is split on commas into red, green and blue parts, so
            ' "240,240,240" gives a light grey. A value with fewer than three parts throws here.
            .BackColor = Color.FromArgb(Split(WELSALIXAdmin3x.varThemeItemPanelBackColor, ",")(0), Split(WELSALIXAdmin3x.varThemeItemPanelBackColor, ",")(1), Split(WELSALIXAdmin3x.varThemeItemPanelBackColor, ",")(2))
            .Location = New Point(0, 0)
            .Dock = DockStyle.Bottom
            .WrapContents = True
            .AutoScroll = True
            .Name = "genPanel"
        End With

        Dim categoryclass As clsCategory = New clsCategory
        ' Each step consumes the previous result: the flat category array feeds the tree, and the
        ' tree feeds the crumb list.
        CatArr = categoryclass.populateTreeCatArr("1900-01-01 00:00:00", "1900-01-01 00:00:00")
        CatArrTreeList = categoryclass.populateTreeCat(False, CatArr)
        CatArrCrumbList = categoryclass.buildCategoryCrumb(CatArrTreeList)

        L.showDate = WELSALIXInterface.L_showDate
        L.receiptNo = WELSALIXInterface.L_receiptNo
        L.Contact = WELSALIXInterface.L_Contact
        L.Contact_Search = WELSALIXInterface.L_Contact_Search
        L.Contact_ReadOnly = WELSALIXInterface.L_Contact_ReadOnly
        L.table = WELSALIXInterface.L_table
        L.tableFontSize = WELSALIXInterface.L_tableFontSize
        L.Pax = WELSALIXInterface.L_Pax
        L.OpenedBy = WELSALIXInterface.L_OpenedBy
        L.OpenedByFontSize = WELSALIXInterface.L_OpenedByFontSize
        L.Currency = WELSALIXInterface.L_Currency
        L.PosStatus = WELSALIXInterface.L_PosStatus
        L.SplitPay = WELSALIXInterface.L_SplitPay
        L.AdvanceSearch = WELSALIXInterface.L_AdvanceSearch
        L.searchItem = WELSALIXInterface.L_searchItem
        L.scanTextBox = WELSALIXInterface.L_scanTextBox
        L.scanTextBox2 = WELSALIXInterface.L_scanTextBox2
        L.topMenu = WELSALIXInterface.L_topMenu
        L.topMenuStrip = WELSALIXInterface.L_topMenuStrip
        L.btnLocker = WELSALIXInterface.L_btnLocker
        L.btnLayout = WELSALIXInterface.L_btnLayout
        L.btnAlert = WELSALIXInterface.L_btnAlert
        L.frontRoundUp = WELSALIXInterface.L_frontRoundUp
        L.frontTendered = WELSALIXInterface.L_frontTendered
        L.frontChange = WELSALIXInterface.L_frontChange
        L.tabReceipt = WELSALIXInterface.L_tabReceipt
        L.tabDate = WELSALIXInterface.L_tabDate
        L.tabOther = WELSALIXInterface.L_tabOther
        L.tabAttach = WELSALIXInterface.L_tabAttach
        L.tabVehicle = WELSALIXInterface.L_tabVehicle
        L.tabPet = WELSALIXInterface.L_tabPet
        L.memberInfo = WELSALIXInterface.L_memberInfo
        L.webcam = WELSALIXInterface.L_webcam
        L.frontExtraDisc = WELSALIXInterface.L_frontExtraDisc
        L.frontOrder = WELSALIXInterface.L_frontOrder
        L.frontOther = WELSALIXInterface.L_frontOther
        L.frontExact = WELSALIXInterface.L_frontExact
        L.frontCash = WELSALIXInterface.L_frontCash
        L.chkOrder = WELSALIXInterface.L_chkOrder
        L.btnOrderKioskInfo = WELSALIXInterface.L_btnOrderKioskInfo
        L.btnTransRemarkTop = WELSALIXInterface.L_btnTransRemarkTop
        L.txtTransRemarkTop = WELSALIXInterface.L_txtTransRemarkTop
        L.pager = WELSALIXInterface.L_pager
        L.setBtn = WELSALIXInterface.L_set
        L.keyboard = WELSALIXInterface.L_keyboard
        L.btnPriceChecker = WELSALIXInterface.L_btnPriceChecker
        L.btnPaymentDetail = WELSALIXInterface.L_btnPaymentDetail
        L.editGrid = WELSALIXInterface.L_editGrid
        L.itemFontSize = WELSALIXInterface.L_itemFontSize
        L.template = WELSALIXInterface.L_Template
        L.splitItems = WELSALIXInterface.L_splitItems
        L.splitPOS = WELSALIXInterface.L_splitPOS
        L.splitFrontButtons = WELSALIXInterface.L_splitFrontButtons
        ' All L fields are copied from WELSALIXInterface before layout runs.
        layout(L)

        ' The selected grid row keeps its highlight even when the grid loses focus.
        gvPOS.OptionsSelection.EnableAppearanceHideSelection = False

        ' All currencies are loaded into sysDS, and the first row with default_currency=1 supplies
        ' uuid, rate and code. If no row is flagged, those three fields keep whatever values they
        ' already held.
        Dim genconcurrency = New genDS(DB)
        Dim sqlconcurrency As String = "Select c.code, c.currencies_uuid, c.default_currency, rate  From currencies c"
        genconcurrency.loadTableSQL(sysDS, genDS.databaseType.welsalix, sqlconcurrency, "currencies", False)
        Dim concurrencyRow() As DataRow = sysDS.Tables("currencies").Select("default_currency=1")
        If concurrencyRow.Count > 0 Then
            currencyuuid = concurrencyRow(0).Item("currencies_uuid")
            currencyRate = concurrencyRow(0).Item("rate")
            currencyCode = concurrencyRow(0).Item("code")
        End If
        btnCurrency.Text = currencyCode
        btnCurrency.Tag = currencyuuid

        btnUser.Text = WELSALIX3x.currentUsername
        btnUser.Tag = WELSALIX3x.currentAdminUUID

        layoutPOS(False)
        layoutPOS(True)

        ' Runs after layoutPOS, so the receipt tables and buttons it resets already exist.
        clear()

        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Resets the status button to "None" and empties posuuid before clearing all receipt values
    ''' through clearAllText.
    ''' </summary>
    Private Sub clear(Optional showTransform As Boolean = False)
        With btnStatus
            .Tag = "None"
            .Text = "Status"
            .Image = Nothing
        End With

        posReceipt.posuuid = ""

        clearAllText(showTransform)
    End Sub

    ''' <summary>
    ''' Empties the option, set and item tables, then resets totals, customer, pax, user, dates and
    ''' payment inputs. It always returns True.
    ''' </summary>
    Function clearAllText(Optional showTransform As Boolean = False)
        POStblOption.Rows.Clear()
        POStblSet.Rows.Clear()
        POStbl.Rows.Clear()

        ' Passing showTransform as True skips clearing and refreshing the second screen, leaving
        ' its tables as they were.
        If WELSALIXAdmin3x.varDualScreen = True And showTransform = False Then
            Try
                frm2ndDisplay3x.dtOption.Rows.Clear()
                frm2ndDisplay3x.dtSet.Rows.Clear()
                frm2ndDisplay3x.dtItem.Rows.Clear()
            Catch ex As Exception

            End Try

            frm2ndDisplay3x.refresh2nddisplay()
        End If

        'clearAllText
        posReceipt.tendered = 0
        txtDiscount.Text = ""
        posReceipt.paidHist = 0
        posReceipt.balance = 0
        posReceipt.pax_store_as_customerid = 0
        posReceipt.change = 0
        posReceipt.grandTotal = 0
        posReceipt.extraDisc = 0
        posReceipt.beforeTax = 0
        ' Unlike the totals around them, taxAmt and srvcPct are not zeroed. They are reloaded from
        ' tax_string and srvc_string, so the next receipt starts with the configured values.
        rcpPayment.taxAmt = tax_string(dic_overall_tax_enabled, dic_overall_Tax_type, WELSALIX3x.getOverallTax_txt(), WELSALIXAdmin3x.varTaxEnabled, WELSALIXAdmin3x.varTaxOnline, WELSALIXAdmin3x.varTaxAmount, WELSALIXAdmin3x.varTaxType)
        posReceipt.tax = 0
        posReceipt.srvcPct = srvc_string(dic_overall_srvc_enabled, dic_overall_srvc_txt, WELSALIXAdmin3x.varSrvcEnabled, WELSALIXAdmin3x.varSrvcOnline, WELSALIXAdmin3x.varSrvcAmount, WELSALIXAdmin3x.varSrvcType)
        posReceipt.srvcValue = 0
        posReceipt.roundUp = 0

        btnCustomer.Text = "Customer"
        btnCustomer.Tag = ""

        btnPax.Text = "Pax"
        btnPax.Tag = 0

        btnUser.Text = WELSALIX3x.currentUsername
        btnUser.Tag = WELSALIX3x.currentAdminUUID

        'clear dates
        getPOSfrm.txtPickupDate.Value = "1900-01-01 00:00:00"
        getPOSfrm.txtWarrantyDt.Value = "1900-01-01 00:00:00"
        getPOSfrm.txtServiceDt.Value = "1900-01-01 00:00:00"

        'clear payment info
        getPOSfrm.frmPaymentSelectedPaymentType = ""
        getPOSfrm.chkInstallment.Checked = False
        getPOSfrm.nuInstallRemindFre.Value = 1

        ' The voucher box is reset to the text "0" rather than left empty.
        txtVoucher.Text = "0"

        'Set Dt Disabled
        getPOSfrm.dtpNewReceiptDate.Enabled = False
        Return True
    End Function

    ''' <summary>
    ''' Fits the on-screen keyboard to panelKeyboard from its top-left corner and switches it to the
    ''' requested layout. Calling it again only refits the size and changes the layout.
    ''' </summary>
    Private Sub showOSK(t As keyBrdType)
        XwKey1.autoBtnSize = True
        XwKey1.Location = New Point(0, 0)
        XwKey1.Width = panelKeyboard.Width
        XwKey1.Height = panelKeyboard.Height
        XwKey1.Visible = True
        XwKey1.showCalcTextBox = False
        XwKey1.selectKeyboard = t
    End Sub

    ''' <summary>
    ''' Every resize goes through redraw, which does nothing until Shown has set doneResize.
    ''' </summary>
    Private Sub frmPOS4x_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        redraw()
    End Sub

    Private Sub frmPOS4x_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    ''' <summary>
    ''' Above 1024 pixels wide, secondpanel moves into ThirdSplit.Panel1 and ThirdSplit is shown. At
    ''' 1024 or less, it moves into SplitContainerMain.Panel2 and ThirdSplit is hidden. In both
    ''' cases it fills its new parent.
    ''' </summary>
    Private Sub redraw()
        ' This guard keeps redraw from running during load, before Shown has restored the saved
        ' size, and again after FormClosed resets the flag.
        If Not doneResize Then Exit Sub
        SuspendLayout()
        If Me.Width > 1024 Then
            secondpanel.Parent = ThirdSplit.Panel1
            ThirdSplit.Visible = True
            secondpanel.Dock = DockStyle.Fill
        Else
            secondpanel.Parent = SplitContainerMain.Panel2
            ThirdSplit.Visible = False
            secondpanel.Dock = DockStyle.Fill
        End If

        ThirdSplit.SplitterDistance = 435
        ' The height below FPanelOperation is split 6 to 4 between the receipt properties and the
        ' keyboard. For example, secondpanel at 600 and FPanelOperation at 100 leave 500, which
        ' gives 300 and 200.
        panelReceiptProp.Height = (secondpanel.Height - FPanelOperation.Height) / 10 * 6
        panelKeyboard.Height = (secondpanel.Height - FPanelOperation.Height) / 10 * 4

        ' selCtrl is set to txtPax just before the Select, so within redraw the txtPax branch runs
        ' and the qwerty pad is shown.
        selCtrl = frmPOS4.selCtrl_enum.txtPax

        Select Case selCtrl
            Case frmPOS4.selCtrl_enum.numTableNo
                showOSK(keyBrdType.numPad)
            Case frmPOS4.selCtrl_enum.txtPax
                showOSK(keyBrdType.qwertyPad)
            Case frmPOS4.selCtrl_enum.cboServiceBy
                showOSK(keyBrdType.numPad)
            Case frmPOS4.selCtrl_enum.txtReceiptNo
                showOSK(keyBrdType.numPad)
            Case frmPOS4.selCtrl_enum.txtMfgCode2
                showOSK(keyBrdType.numPad)
            Case frmPOS4.selCtrl_enum.cboContacts
                showOSK(keyBrdType.numPad)
            Case frmPOS4.selCtrl_enum.txtExtraDisc
                showOSK(keyBrdType.qwertyPad)
            Case frmPOS4.selCtrl_enum.txtSrvc
                showOSK(keyBrdType.numPad)
            Case frmPOS4.selCtrl_enum.txtTax
                showOSK(keyBrdType.qwertyPad)
            Case frmPOS4.selCtrl_enum.txtBalance
                showOSK(keyBrdType.numPad)
            Case frmPOS4.selCtrl_enum.txtTendered
                showOSK(keyBrdType.qwertyPad)
            Case frmPOS4.selCtrl_enum.cboItemName_suggest_devE
                showOSK(keyBrdType.numPad)
        End Select

        ResumeLayout()
    End Sub

    ''' <summary>
    ''' When the disable-new-receipt permission is set, a password dialog must authenticate first.
    ''' The receipt button is reset to prefix plus running number only if that check passes or the
    ''' permission is unset. Focus returns to txtMfgCode2 in every case.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_new_receipt) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_new_receipt
            frmPassword3x.ShowDialog()
        End If
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_new_receipt) Then
            MsgBox("You do not have permission to perform this action.")
        Else
            btnReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo
        End If
        txtMfgCode2.Focus()

    End Sub

    ''' <summary>
    ''' Restores what FormClosing saved, then sets ThirdSplit to 435, turns on doneResize and runs
    ''' redraw once. buffering and paneltemButtons are called after that.
    ''' </summary>
    Private Sub frmPOS4x_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim lzcmd As SqlCommand
        lzcmd = DB.getlzcmd
        lzcmd.Connection.Open()

        Dim frm_name As String
        frm_name = "frmPOS4"

        lzcmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        Dim lzw As SqlDataReader
        lzw = lzcmd.ExecuteReader
        If lzw.Read Then
            Dim iws As Integer
            iws = lzw.Item("windows_state")
            ' The stored number is assigned straight to WindowState, so 2 restores a maximized
            ' window.
            WindowState = iws

            Me.Width = lzw.Item("frm_width")
            Me.Height = lzw.Item("frm_height")
            ' Val turns an empty or non-numeric value into 0, so such entries are skipped. A
            ' distance the container rejects is swallowed by the empty Catch.
            If Val(lzw.Item("spliter1").ToString()) > 0 Then
                Try                 'put a number to avoid unexpected error, cause this might cause exception
                    SplitContainerMain.SplitterDistance = Val(lzw.Item("spliter1"))
                Catch ex As Exception
                End Try
            End If
            If Val(lzw.Item("spliter2").ToString()) > 0 Then
                Try                 'put a number to avoid unexpected error, cause this might cause exception
                    SplitContainer1.SplitterDistance = Val(lzw.Item("spliter2"))
                Catch ex As Exception
                End Try
            End If
        End If
        lzw.Close()
        lzcmd.Connection.Close()

        ThirdSplit.SplitterDistance = 435
        ' doneResize must be set before redraw, or the guard at the top of redraw would skip the
        ' rearrangement.
        doneResize = True
        redraw()
        buffering()
        paneltemButtons()
    End Sub

    Private Sub ThirdSplit_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles ThirdSplit.SplitterMoved
    End Sub

    ''' <summary>
    ''' Moving the main splitter changes secondpanel's height, so redraw runs again to recompute the
    ''' 6 to 4 split of panel heights.
    ''' </summary>
    Private Sub SplitContainerMain_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainerMain.SplitterMoved
        redraw()
    End Sub
End Class
