Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form

#Region "Load"

    Private Sub frmPOS25x_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text = "WELSALIX POS (" & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID) & ")"
        If WELSALIXAdmin3x.varTerminalName <> "" Then Text &= "(" & WELSALIXAdmin3x.varTerminalName & ")"
        Text &= setVersionName(Text)
        SuspendLayout()

        ' Zero means unset; the 60 x 80 defaults are used as on the other sales screen.
        If WELSALIXAdmin3x.varItemBtnHeight = 0 Then WELSALIXAdmin3x.varItemBtnHeight = 60
        If WELSALIXAdmin3x.varItemBtnWidth = 0 Then WELSALIXAdmin3x.varItemBtnWidth = 80
        ' A font of size zero cannot be made; the program's own default size is 10.
        If WELSALIXAdmin3x.varItemBtnFontSize = 0 Then WELSALIXAdmin3x.varItemBtnFontSize = 10
        ' Template buttons: item blue, category gray, set sky blue, type black.
        btnItemProp = New ArrayList : btnItemProp.Add(newTemplateButton(Color.FromArgb(21, 52, 80)))
        btnCatProp = New ArrayList : btnCatProp.Add(newTemplateButton(Color.Gray))
        btnSetProp = New ArrayList : btnSetProp.Add(newTemplateButton(Color.FromArgb(82, 117, 120)))
        btnTypeProp = New ArrayList : btnTypeProp.Add(newTemplateButton(Color.FromArgb(71, 66, 63)))

        genPanel = New FlowLayoutPanel
        With genPanel
            .Location = New Point(0, 0)
            .Size = splitItems.Panel2.ClientSize
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .WrapContents = True
            .AutoScroll = True
            .Name = "genPanel"
        End With
        splitItems.Panel2.Controls.Add(genPanel)

        Dim categoryclass As clsCategory = New clsCategory
        CatArr = categoryclass.populateTreeCatArr("1900-01-01 00:00:00", "1900-01-01 00:00:00")
        CatArrTreeList = categoryclass.populateTreeCat(False, CatArr)
        CatArrCrumbList = categoryclass.buildCategoryCrumb(CatArrTreeList)

        With WELSALIXInterface
            L.showDate = .L_showDate : L.receiptNo = .L_receiptNo : L.Contact = .L_Contact
            L.Contact_Search = .L_Contact_Search : L.Contact_ReadOnly = .L_Contact_ReadOnly
            L.table = .L_table : L.tableFontSize = .L_tableFontSize : L.Pax = .L_Pax
            L.OpenedBy = .L_OpenedBy : L.OpenedByFontSize = .L_OpenedByFontSize : L.Currency = .L_Currency
            L.PosStatus = .L_PosStatus : L.SplitPay = .L_SplitPay : L.AdvanceSearch = .L_AdvanceSearch
            L.searchItem = .L_searchItem : L.scanTextBox = .L_scanTextBox : L.scanTextBox2 = .L_scanTextBox2
            L.topMenu = .L_topMenu : L.topMenuStrip = .L_topMenuStrip : L.btnLocker = .L_btnLocker
            L.btnLayout = .L_btnLayout : L.btnAlert = .L_btnAlert : L.frontRoundUp = .L_frontRoundUp
            L.frontTendered = .L_frontTendered : L.frontChange = .L_frontChange : L.tabReceipt = .L_tabReceipt
            L.tabDate = .L_tabDate : L.tabOther = .L_tabOther : L.tabAttach = .L_tabAttach
            L.tabVehicle = .L_tabVehicle : L.tabPet = .L_tabPet : L.memberInfo = .L_memberInfo
            L.webcam = .L_webcam : L.frontExtraDisc = .L_frontExtraDisc : L.frontOrder = .L_frontOrder
            L.frontOther = .L_frontOther : L.frontExact = .L_frontExact : L.frontExactTxt = .L_frontExactTxt : L.frontCash = .L_frontCash
            L.chkOrder = .L_chkOrder : L.btnOrderKioskInfo = .L_btnOrderKioskInfo
            L.btnTransRemarkTop = .L_btnTransRemarkTop : L.txtTransRemarkTop = .L_txtTransRemarkTop
            L.pager = .L_pager : L.setBtn = .L_set : L.keyboard = .L_keyboard
            L.btnPriceChecker = .L_btnPriceChecker : L.btnPaymentDetail = .L_btnPaymentDetail
            L.editGrid = .L_editGrid : L.itemFontSize = .L_itemFontSize : L.template = .L_Template
            L.splitItems = .L_splitItems : L.splitPOS = .L_splitPOS : L.splitFrontButtons = .L_splitFrontButtons
        End With
        layout(L)
        layoutPOS(False)
        ResumeLayout()

        ' The rest of the start-up (contacts, employees, receipt number, cache) runs from the layout
        ' timer once the form is on screen.
        timerLayout.Interval = 100
        timerLayout.Enabled = True
    End Sub

    Private Function newTemplateButton(ByVal backColor As Color) As Button
        Dim b As New Button
        With b
            .ForeColor = Color.White
            .Height = WELSALIXAdmin3x.varItemBtnHeight
            .Width = WELSALIXAdmin3x.varItemBtnWidth
            .UseVisualStyleBackColor = False
            .FlatStyle = FlatStyle.Flat
            .BackColor = backColor
        End With
        Return b
    End Function

    ''' <summary>The start-up cache thread: fills the caches and the petty cash total.</summary>
    Private Sub ne()
        Try
            pos_cls.startUpBG()
        Catch ex As Exception
            pos_cls.bgStartUpComplete = True
        End Try
    End Sub

    ''' <summary>After the start-up load the item panel fills the item side again.</summary>
    Private Sub resize_form()
        If genPanel Is Nothing Then Exit Sub
        genPanel.Size = splitItems.Panel2.ClientSize
    End Sub

#End Region

#Region "Buttons panel"

    Public Sub pos_btnSetClick(Optional hideOther As Boolean = True)
        populateSetButton("", pos_cls.populatingSet, genPanel, btnSetProp(0))
    End Sub

    Sub populateSetButton(ByVal parentuuid As String, ByRef populatingSet As Boolean, ByRef p As FlowLayoutPanel, ByRef btnItemSet As Button)
        populatingSet = True
        p.Controls.Clear()
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "select s.itemsetuuid, s.setname, s.item_set_colour from item_set s where coalesce(s.parentuuid, '') = @parentuuid " &
                "and (s.status = 'Active' or s.status is null or s.status = '') and s.companyid = @companyid order by s.item_set_sequence;"
            cmd.Parameters.AddWithValue("@parentuuid", If(parentuuid, ""))
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim r As SqlDataReader = cmd.ExecuteReader()
            While r.Read
                Dim b As New Button
                b.BackColor = If(r("item_set_colour").ToString = "", btnItemSet.BackColor, Color.FromName(r("item_set_colour").ToString))
                b.ForeColor = InvertColor(b.BackColor)
                b.Width = btnItemSet.Width : b.Height = btnItemSet.Height : b.Margin = New Padding(1)
                b.Text = r("setname").ToString.Replace("&", "&&")
                b.Tag = r("itemsetuuid").ToString
                AddHandler b.Click, AddressOf btnSet_idx_Click
                p.Controls.Add(b)
            End While
            r.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
        populatingSet = False
    End Sub

    ''' <summary>A set with child sets opens the next level; a leaf set is added to the sale.</summary>
    Private Sub btnSet_idx_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim t As String = sender.tag
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(itemsetuuid) from item_set where parentuuid = @parentuuid;"
        cmd.Parameters.AddWithValue("@parentuuid", t)
        Dim cnt As Integer = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If cnt > 0 Then
            populateSetButton(t, pos_cls.populatingSet, genPanel, btnSetProp(0))
        Else
            addSetBySetuuid(t)
        End If
        txtMfgCode2.Focus()
    End Sub

    ''' <summary>The top categories, as the sub-category buttons of the empty parent.</summary>
    Public Sub populateCategoryButton(ByRef populatingCategory As Boolean, ByRef p As FlowLayoutPanel)
        If p Is Nothing OrElse WELSALIXAdmin3x.varHideAllCategories Then Exit Sub
        populatingCategory = True
        ' The panel is filled anew (an item saved in the item form or the item list calls this again).
        p.Controls.Clear()
        ' The enabled top-level categories of the start-up cache, as the other sales screen lists them (a top-level
        ' category's parent is NULL, which the sub-category query's parent_catuuid = '' does not find).
        Dim c As Integer = 0
        For Each row As DataRow In sysDS.Tables("dic_catuuid_btn").Rows
            If row("parent_catuuid").ToString <> "" Or Val(row("disable").ToString) = 1 Then Continue For
            Dim backColor As Color = If(row("colour").ToString = "", btnCatProp(0).BackColor, Color.FromName(row("colour").ToString))
            newSubCatButton(row("category").ToString, row("categoryuuid").ToString & "~~", c, row("categoryuuid").ToString, p, btnCatProp(0), backColor)
            c += 1
        Next
        populatingCategory = False
    End Sub

    Public Sub populateTypeBtn(ByVal categoryuuid As String, ByRef populatingType As Boolean, ByRef p_type As Panel, ByRef btnType As Button, Optional ByVal useButton As Boolean = True, Optional ByRef typecount As Integer = 0)
        If populatingType Then Exit Sub
        populatingType = True
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select i.inventory, t.typename, max(t.item_type_colour) as item_type_colour from inventoryitem i " &
            "left join itemtype t on i.inventory = t.typeuuid where i.categoryuuid = @categoryuuid and i.companyid = @companyid " &
            "and coalesce(i.inventory, '') <> '' group by i.inventory, t.typename order by t.typename;"
        cmd.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim r As SqlDataReader = cmd.ExecuteReader()
        typecount = 0
        While r.Read
            Dim b As New Button
            b.BackColor = If(r("item_type_colour").ToString = "", btnType.BackColor, Color.FromName(r("item_type_colour").ToString))
            b.ForeColor = InvertColor(b.BackColor)
            b.Width = btnType.Width : b.Height = btnType.Height : b.Margin = New Padding(1)
            b.Text = If(r("typename").ToString = "", "N/A", r("typename").ToString.Replace("&", "&&"))
            ' "categoryuuid~~typeuuid", split again by the click.
            b.Tag = categoryuuid & "~~" & r("inventory").ToString
            AddHandler b.Click, AddressOf btnType_idx_Click
            If useButton Then p_type.Controls.Add(b)
            typecount += 1
        End While
        r.Close()
        cmd.Connection.Close()
        populatingType = False
    End Sub

    Private Sub btnType_idx_Click(sender As Object, e As EventArgs)
        Dim tagArr() As String = Split(sender.tag, "~~")
        genPanel.Controls.Clear()
        buildBreadCrumb(tagArr(0))
        populateItemBtn(tagArr(0), tagArr(1), True, "", False, genPanel, populatingCategory, btnItemProp(0), True, 0)
        txtMfgCode2.Focus()
    End Sub

    Private Sub detailView_CellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs)
        ' Set lines are shown only; a click hands the keys back to the scan box.
        txtMfgCode2.Focus()
    End Sub

#End Region

#Region "Weight machine and fingerprint"

    Private Sub UpdateDisplay()
        stophandler = True
        If serialWeight.IsOpen = True Then serialWeight.DiscardInBuffer()
        If WELSALIXAdmin3x.varWeightPS1X Then weightMachineWait = False
        weightMachineValue = comtext
    End Sub

    Private Sub serialWeight_DataReceived(sender As Object, e As System.IO.Ports.SerialDataReceivedEventArgs) Handles serialWeight.DataReceived
        If stophandler = True Then Exit Sub
        ' The scale sends its weight as text; units are dropped as for the PS1X reading.
        comtext = serialWeight.ReadExisting().ToLower.Replace("kg", "").Trim
        UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
        Me.Invoke(UpdateFormDelegate1)
    End Sub

    ''' <summary>The fingerprint reader stand-in hands samples without a picture.</summary>
    Protected Function ConvertSampleToBitmap(ByVal Sample As DPFP.Sample) As Bitmap
        Return Nothing
    End Function

#End Region

#Region "Menu"

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        If MessageBox.Show("Please confirm log out", "Logout", MessageBoxButtons.OKCancel) = DialogResult.OK Then
            Me.Close()
        End If
    End Sub

    Private Sub SyncToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncToolStripMenuItem.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        frmSyncHistory.ShowDialog()
    End Sub

    Private Sub btnCustomHeader_Click(sender As Object, e As EventArgs) Handles btnCustomHeader.Click
        pos_cls.pos_btnCustomHeaderClick()
    End Sub

    Private Sub btnLayout_Click(sender As Object, e As EventArgs) Handles btnLayout.Click
        frmLayout3x.selectMode = False
        frmLayout3x.Location = New Point(Me.Location.X + 50, 100)
        frmLayout3x.ShowDialog()
    End Sub

    Private Sub btnPTCash_Click(sender As Object, e As EventArgs) Handles btnPTCash.Click
        frmPettyCash3x.ShowDialog()
    End Sub

    Private Sub PettyCashOutTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PettyCashOutTypeToolStripMenuItem.Click
        frmPettyCashCustomType.ShowDialog()
    End Sub

    ''' <summary>Closes the shift when no sale since the last close is left unpaid, then shows the shift summary.</summary>
    Private Sub CloseShiftToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseShiftToolStripMenuItem.Click
        Dim unpaid As Integer = checkCloseShiftNoUnpaid(Date.MinValue, Now)
        If unpaid > 0 Then
            Dim topMsg As New frmTopMsgBox
            topMsg.showMsg(unpaid & " unpaid receipt(s) today, please settle them before closing the shift.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        alert_dll.insertAlert("", "", "", "Shift closed by " & WELSALIX3x.currentUsername, ixlavel.clsAlert3x.alertType.close_shift, WELSALIX3x.currentAdminUUID, "", 0, False)
        If WELSALIXAdmin3x.varOpenCashDrawerCloseShift Then pos_cls.pos_btnOpenDrawerClick()
        frmReportOption.loadReport(19, True, Today, Today.AddDays(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub TodaysReceiptsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TodaysReceiptsToolStripMenuItem.Click
        pos_cls.pos_btnTodayReceiptClick()
    End Sub

    Private Sub ChangeReceiptStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeReceiptStatusToolStripMenuItem.Click
        btnPosStatus.PerformClick()
    End Sub

    Private Sub EditCurrentReceiptNoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditCurrentReceiptNoToolStripMenuItem.Click
        If posReceipt.posuuid = "" Then MsgBox("Please open a receipt first.") : Exit Sub
        frmReceiptEditTransNo.posuuid = posReceipt.posuuid
        frmReceiptEditTransNo.ShowDialog()
        pos_cls.pos_btnClearClick(False, False)
    End Sub

    Private Sub CombineReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CombineReceiptToolStripMenuItem.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        frmTableOperation3x.ShowDialog()
        pos_cls.pos_btnClearClick(False, False)
    End Sub

    Private Sub btnReceiptOpt_Click(sender As Object, e As EventArgs) Handles btnReceiptOpt.Click
        frmReceiptTools.ShowDialog()
    End Sub

    Private Sub ReceiptStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReceiptStatusToolStripMenuItem.Click
        If WELSALIXAdmin3x.varKitchenQueueCategory <> "" And WELSALIXAdmin3x.varKitchenSplitEachCategory = True Then
            For Each cateID As String In WELSALIXAdmin3x.varKitchenQueueCategory.Split(","c)
                Dim frmReceipt As New frmReceiptStatus
                frmReceipt.loadedCategory = cateID
                frmReceipt.Show()
            Next
        Else
            frmReceiptStatus.Show()
        End If
    End Sub

    Private Sub ExtraPersonalInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExtraPersonalInformationToolStripMenuItem.Click
        frmdocPIM3x.ShowDialog()
    End Sub

    Private Sub ItemScannerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ItemScannerToolStripMenuItem.Click
        frmItemScanner3x.ShowDialog()
    End Sub

    Private Sub NewVehicleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVehicleToolStripMenuItem.Click
        If SN3x.checkModule("vehicle", False) = False Then Exit Sub
        frmVehicleNew.selectedVehicleuuid = ""
        frmVehicleNew.ShowDialog()
    End Sub

    Private Sub VehicleListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VehicleListToolStripMenuItem.Click
        If SN3x.checkModule("vehicle", False) = False Then Exit Sub
        frmVehicleList.ShowDialog()
    End Sub

    Private Sub OfflineVoucherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OfflineVoucherToolStripMenuItem.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        frmOfflineVoucher.ShowDialog()
    End Sub

    Private Sub btnContactDetail_Click(sender As Object, e As EventArgs) Handles btnContactDetail.Click
        btnDetail_Click(sender, e)
    End Sub

#End Region

#Region "Print current receipt"

    Private Sub Print80MmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Print80MmToolStripMenuItem.Click
        printReceipt80mm(posReceipt.posuuid, False)
    End Sub

    Private Sub PrintA4ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintA4ToolStripMenuItem.Click
        printReceiptA4(posReceipt.posuuid, False)
    End Sub

    Private Sub PrintDefaultToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDefaultToolStripMenuItem.Click
        If posReceipt.posuuid = "" Then MsgBox("Please open a receipt first.") : Exit Sub
        pos_cls.print_posuuid(posReceipt.posuuid, False, 1, False, False, "cash", False, "")
    End Sub

    Private Sub PrintItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintItemToolStripMenuItem.Click
        pos_cls.printItem(posReceipt.posuuid, txtReceiptNo)
    End Sub

    Private Sub PrintFullItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintFullItemToolStripMenuItem.Click
        ' Every item of the order, not only the recently added ones.
        Dim printRecent As Boolean = WELSALIXAdmin3x.varPrintRecent
        WELSALIXAdmin3x.varPrintRecent = False
        pos_cls.printItem(posReceipt.posuuid, txtReceiptNo)
        WELSALIXAdmin3x.varPrintRecent = printRecent
    End Sub

    Private Sub PrintByCategoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintByCategoryToolStripMenuItem.Click
        frmPrintCategory.posuuid = posReceipt.posuuid
        frmPrintCategory.ShowDialog()
    End Sub

    Private Sub PrintOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintOrderToolStripMenuItem.Click
        If posReceipt.posuuid = "" Then MsgBox("Please open a receipt first.") : Exit Sub
        Dim reportOrderSticker As New clsReportPrinter3x(WELSALIXAdmin3x.varOrderStickerPrinterSetting)
        reportOrderSticker.printOrderSticker(posReceipt.posuuid)
    End Sub

    ''' <summary>Prints the receipt in the 80 mm layout through the preview form, as the receipt list does.</summary>
    Public Shared Sub printReceipt80mm(ByVal posuuid As String, ByVal dummy As Boolean)
        If posuuid = "" Then MsgBox("Please open a receipt first.") : Exit Sub
        Dim rc As New clsReportPrinter3x.receiptContent
        rc.Logo = True : rc.Header = True : rc.TransInfo = True : rc.ItemDetails = True : rc.PaymentInfo = True : rc.Footer = True
        Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim layout As String = rp.prepareReceipt80Layout(posuuid, rc, dummy, False)
        If layout = "Custom Layout" Then
            printCustomLayout(posuuid, WELSALIXAdmin3x.varReceiptCustomLayout80, WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
            Exit Sub
        End If
        printLayout(rp, layout, WELSALIXAdmin3x.varReceiptPrinterSetting, posuuid)
    End Sub

    Public Shared Sub printReceiptA4(ByVal posuuid As String, ByVal dummy As Boolean)
        If posuuid = "" Then MsgBox("Please open a receipt first.") : Exit Sub
        Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
        Dim layout As String = rp.prepareReceiptA4layout(posuuid, dummy)
        If layout = "Custom Layout" Then
            printCustomLayout(posuuid, WELSALIXAdmin3x.varReceiptCustomLayoutA4, WELSALIXAdmin3x.varReceiptPrinterA4Setting.PrinterName)
            Exit Sub
        End If
        printLayout(rp, layout, WELSALIXAdmin3x.varReceiptPrinterA4Setting, posuuid)
    End Sub

    Private Shared Sub printCustomLayout(ByVal posuuid As String, ByVal reportFile As String, ByVal printerName As String)
        Dim rd As New clsReportDB
        Dim rpt As XtraReport = XtraReport.FromFile(reportFile, True)
        rd.setReportDataSource(rpt, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")
        Dim reportPrintTool1 As New ReportPrintTool(rpt)
        reportPrintTool1.Print(printerName)
    End Sub

    Private Shared Sub printLayout(ByVal rp As clsReportPrinter3x, ByVal layout As String, ByVal printerSetting As Printing.PrinterSettings, ByVal posuuid As String)
        rp.g_dataToPrint = layout
        frmReportPreview.printerSetting = printerSetting
        frmReportPreview.g_dataToPrint = rp.g_dataToPrint
        frmReportPreview.posuuid = posuuid
        frmReportPreview.prtPreview.Document = rp.printDoc
        rp.print_preview()
        rp.print()
        frmReportPreview.posuuid = ""
    End Sub

#End Region

#Region "Contact, table and vehicle"

    Private Sub btnContacts_Click(sender As Object, e As EventArgs) Handles btnContacts.Click
        If leContacts.EditValue <> "" Then
            frmSearchCustomer3x.customeruuid = leContacts.EditValue
            frmSearchCustomer3x.customername = leContacts.Text
        End If
        frmSearchCustomer3x.ShowDialog()
        If frmSearchCustomer3x.newClicked Then
            pos_cls.populateContacttoCbo(populatingContact, leContacts, GridLookUpEdit1View)
        End If
        leContacts.EditValue = frmSearchCustomer3x.customeruuid
    End Sub

    Private Sub leContacts_GotFocus(sender As Object, e As EventArgs) Handles leContacts.GotFocus
        selCtrl = selCtrl_enum.cboContacts
        XwKey1.focusCtrl = leContacts
    End Sub

    Private Sub leContacts_KeyDown(sender As Object, e As KeyEventArgs) Handles leContacts.KeyDown
        ' Enter on the contact goes on to the scan box; Delete clears the contact.
        If e.KeyCode = Keys.Enter Then
            txtMfgCode2.Focus()
        ElseIf e.KeyCode = Keys.Delete Then
            leContacts.EditValue = ""
        End If
    End Sub

    Private Sub btnSearchTable_Click(sender As Object, e As EventArgs) Handles btnSearchTable.Click
        pos_cls.pos_btnReceiptLayoutClick()
    End Sub

    Private Sub btnSearchVehicle_Click(sender As Object, e As EventArgs) Handles btnSearchVehicle.Click
        If SN3x.checkModule("vehicle", False) = False Then Exit Sub
        pos_cls.pos_btnSearchVehicleClick()
    End Sub

    Private Sub btnOpenVehicle_Click(sender As Object, e As EventArgs) Handles btnOpenVehicle.Click
        If SN3x.checkModule("vehicle", False) = False Then Exit Sub
        frmVehicleNew.selectedVehicleuuid = txtVehicleNo.Tag & ""
        frmVehicleNew.ShowDialog()
    End Sub

    Private Sub btnClearVehicleInfo_Click(sender As Object, e As EventArgs) Handles btnClearVehicleInfo.Click
        pos_cls.clearVehicleInfo()
    End Sub

#End Region

#Region "Item search"

    Private Sub glueItemName_suggest_GotFocus(sender As Object, e As EventArgs) Handles glueItemName_suggest.GotFocus
        selCtrl = selCtrl_enum.cboItemName_suggest_devE
        XwKey1.focusCtrl = glueItemName_suggest
    End Sub

    Private Sub glueItemName_suggest_Click(sender As Object, e As EventArgs) Handles glueItemName_suggest.Click
        selCtrl = selCtrl_enum.cboItemName_suggest_devE
        XwKey1.focusCtrl = glueItemName_suggest
        ' Keys typed on the screen keyboard start again for a new search.
        pos_cls.txt2InsPublic = ""
    End Sub

    Private Sub glueItemName_suggest_KeyUp(sender As Object, e As KeyEventArgs) Handles glueItemName_suggest.KeyUp
        If e.KeyCode = Keys.Escape Then
            glueItemName_suggest.EditValue = Nothing
            pos_cls.txt2InsPublic = ""
            txtMfgCode2.Focus()
        End If
    End Sub

#End Region

End Class
