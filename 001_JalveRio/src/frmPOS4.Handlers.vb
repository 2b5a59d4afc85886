' Handlers of the receipt number and customer dialogs and the item grids that frmPOS4 builds in code.
Partial Public Class frmPOS4

    ' The customer chosen in the customer dialog (contactsSearch reads both after it closes).
    Private selected_customer_uuid As String = ""
    Private selected_customer_name As String = ""

    ' The on-screen keyboards type into the box that has the focus.
    Private Sub txtSearchNo_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey2.focusCtrl = sender
    End Sub

    Private Sub txtCustomNo_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey2.focusCtrl = sender
    End Sub

    Private Sub leContacts_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey3.focusCtrl = sender
    End Sub

    Private Sub txtSearchContact_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey3.focusCtrl = sender
    End Sub

    Private Sub receiptForm_Shown(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, Form).Controls("txtSearchNo").Focus()
    End Sub

    Private Sub customerForm_Shown(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, Form).Controls("txtSearchContact").Focus()
    End Sub

    ' The number searched for becomes the receipt number; btnReceiptNo_Click opens that receipt
    ' once the dialog is closed.
    Private Sub btnSearchNo_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Form = CType(sender, Control).FindForm
        getPOSfrm.txtReceiptNo.Text = frm.Controls("txtSearchNo").Text
        frm.Close()
    End Sub

    ' The item window's grid numbers and expands its lines as the sale grid does.
    Private Sub gvItem_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs)
        gvPOS_CustomDrawRowIndicator(sender, e)
    End Sub

    Private Sub gvItem_MasterRowExpanded(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventArgs)
        gvPOS_MasterRowExpanded(sender, e)
    End Sub

    ' A click on a set line's option opens its options, as on the option grid.
    Private Sub MasterRowExpanded_cell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs)
        Dim h As New cq With {.gvOption = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView), .posForm = Me}
        h.gvPOSOption_RowCellClick(sender, e)
    End Sub

    ' The receipt property panels (appointment, job sheet, pet, attachment) open what their boxes
    ' hold, as on the other sales screen.
    Private Function receiptProp(ByVal name As String) As Control
        Return panelReceiptProp.Controls.Find(name, True)(0)
    End Function

    Private Sub btnOpenAppointment_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not SN3x.checkModule("appointment", False) Then Exit Sub
        Dim txtAppt As Control = receiptProp("txtAppt")
        If txtAppt.Tag <> "" Then
            Dim calev As clsEvent3x.calendarEvent = event_dll.getEv(txtAppt.Tag)
            frmEvent.populateEventCattoCbo()
            frmEvent.populateTxtViaEv(calev)
            frmEvent.eventuuid = txtAppt.Tag
            frmEvent.BtnSave.Text = "Update"
            frmEvent.ShowDialog()
        End If
    End Sub

    Private Sub btnOpenJobSheet_Click(ByVal sender As Object, ByVal e As EventArgs)
        If receiptProp("txtJobSheet").Tag <> "" Then
            frmOptoJobSheet.selectedjobuuid = receiptProp("txtJobSheet").Tag
            frmOptoJobSheet.ShowDialog()
        End If
    End Sub

    Private Sub btnOpenPetJobSheet_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not SN3x.checkModule("pet", False) Then Exit Sub
        frmPetJobSheetOpen.ShowDialog()
        receiptProp("txtPet").Text = frmPetJobSheetOpen.petName
        receiptProp("txtPet").Tag = frmPetJobSheetOpen.petuuid
        receiptProp("txtPetJobSheet").Text = frmPetJobSheetOpen.jobno
        receiptProp("txtPetJobSheet").Tag = frmPetJobSheetOpen.pet_jobsheetuuid
        ' The job sheet's customer becomes the sale's customer.
        If frmPetJobSheetOpen.customeruuid <> "" Then contactInfo(frmPetJobSheetOpen.customeruuid)
        frmPetJobSheetOpen.petName = ""
        frmPetJobSheetOpen.petuuid = ""
        frmPetJobSheetOpen.customeruuid = ""
        frmPetJobSheetOpen.jobno = ""
        frmPetJobSheetOpen.pet_jobsheetuuid = ""
    End Sub

    Private Sub btnAttach_Click(ByVal sender As Object, ByVal e As EventArgs)
        pos_cls.pos_btnAttachClick(CType(receiptProp("dgwAttach"), DataGridView))
    End Sub

    ' Home shows the top categories again.
    Private Sub btnHome_Click(ByVal sender As Object, ByVal e As EventArgs)
        If WELSALIXAdmin3x.varHideAllCategories Then Exit Sub
        genPanel.Controls.Clear()
        populateCategoryButton(populatingCategory, genPanel)
        txtMfgCode2.Focus()
    End Sub

    Private Sub btnsearchVehicle_click(ByVal sender As Object, ByVal e As EventArgs)
        If SN3x.checkModule("vehicle", False) = False Then Exit Sub
        pos_cls.pos_btnSearchVehicleClick()
    End Sub

    Private Sub btnOpenVehicle_click(ByVal sender As Object, ByVal e As EventArgs)
        If SN3x.checkModule("vehicle", False) = False Then Exit Sub
        frmVehicleNew.selectedVehicleuuid = receiptProp("txtVehicleNo").Tag & ""
        frmVehicleNew.ShowDialog()
    End Sub

    Private Sub btnClearVehicle_Click(ByVal sender As Object, ByVal e As EventArgs)
        pos_cls.clearVehicleInfo()
    End Sub

    Private Sub set_Click(ByVal sender As Object, ByVal e As EventArgs)
        pos_btnSetClick()
    End Sub

    Private Sub gLueItem_focus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey1.focusCtrl = sender
    End Sub

    ' The item window: its keyboard (named XwKey1 in its panel) types into the item search, the
    ' keyboard button shows or hides it, the window opens full screen and keeps its item buttons
    ' sized to it.
    Private Function itemKeyboard() As xwKeyBoard.xwKey
        Return CType(itemSpliter1.Panel1.Controls.Find("XwKey1", True)(0), xwKeyBoard.xwKey)
    End Function

    Private Sub glueLoadKeyboard(ByVal sender As Object, ByVal e As EventArgs)
        itemKeyboard().focusCtrl = sender
    End Sub

    Private Sub btnKeyboard_item_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim keyboardpanel_item As Control = itemKeyboard().Parent
        keyboardpanel_item.Height = If(keyboardpanel_item.Height = 0, 200, 0)
    End Sub

    Private Sub fullscreen_item(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, Form).WindowState = FormWindowState.Maximized
    End Sub

    Private Sub itemNewFormResize(ByVal sender As Object, ByVal e As EventArgs)
        genPanel.Height = itemSpliter1.Panel2.Height - 32
    End Sub

    Private Sub item_closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        txtMfgCode2.Focus()
    End Sub

    ' "Edit" on a category or item button's menu edits that button's category or item (the menu
    ' was shown on the button, its source control).
    Private Function menuButton(ByVal sender As Object) As Control
        Return CType(CType(sender, ToolStripItem).Owner, ContextMenuStrip).SourceControl
    End Function

    Private Sub liEditCat_click(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As New co With {.sender = menuButton(sender)}
        h.categoryButton_edit_click(sender, e)
    End Sub

    Private Sub EditItemPOS_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As New cp With {.sender = menuButton(sender), .posForm = Me}
        h.itemButton_edit_click(sender, e)
    End Sub

    ' Set and Clear serve two places each, told apart by the button's name: the customer dialog's
    ' Ok takes the customer chosen in its lookup and closes it, its Clear empties the search; the
    ' item window's Set is the set button; the attachment panel's Clear empties its search box.
    Private Sub btnSet_Click(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, Control).Name = "btnContactSet" Then
            Dim frm As Form = CType(sender, Control).FindForm
            Dim le As DevExpress.XtraEditors.GridLookUpEdit = frm.Controls("leContacts")
            selected_customer_uuid = le.EditValue & ""
            selected_customer_name = le.Text
            frm.Close()
        Else
            pos_btnSetClick()
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, Control).Name = "btnContactClear" Then
            Dim frm As Form = CType(sender, Control).FindForm
            frm.Controls("txtSearchContact").Text = ""
            CType(frm.Controls("leContacts"), DevExpress.XtraEditors.GridLookUpEdit).EditValue = Nothing
        Else
            receiptProp("txt_searchAttachment").Text = ""
        End If
    End Sub

    ' The sale core's members that this form and the option, payment and item forms call on it:
    ' the sale core (pos_cls) does the work.
    Public Function calcAll()
        Return pos_cls.calcAll()
    End Function

    Public Sub addOptionPrice_tbl(Optional ByVal rowHandle As Integer = -1)
        pos_cls.addOptionPrice_tbl(rowHandle)
    End Sub

    Public Sub subtractOptionPrice_tbl()
        pos_cls.subtractOptionPrice_tbl()
    End Sub

    Public Function pos_btnCashClick(ByRef POSds As DataSet, Optional ByVal dummy As Boolean = False, Optional ByVal disableAllPrintJob As Boolean = False, Optional ByVal suppressMsgBox As Boolean = False, Optional ByVal splitPay As Boolean = False, Optional ByVal alipayposuuid As String = "") As String
        Return pos_cls.pos_btnCashClick(POSds, dummy, disableAllPrintJob, suppressMsgBox, splitPay, alipayposuuid)
    End Function

    Public Function physicalcheckstock(ByVal itemuuid As String, ByVal physicalcheck As Integer, ByVal itemArr() As String, ByVal tempitemArr() As String, ByVal k As Integer, ByVal qty As Double, ByVal oriQty As Double) As Boolean
        Return pos_cls.physicalcheckstock(itemuuid, physicalcheck, itemArr, tempitemArr, k, qty, oriQty)
    End Function

    ' The customer dialog: what is typed narrows the customer lookup to the names, persons in
    ' charge and mobile numbers that contain it; List opens the lookup's list.
    Private Sub txtSearchContact_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim le As DevExpress.XtraEditors.GridLookUpEdit = CType(sender, Control).FindForm.Controls("leContacts")
        If le Is Nothing Or dt_contact Is Nothing Then Exit Sub
        Dim txt As String = ""
        For Each ch As Char In CType(sender, TextBox).Text
            ' Quotes are doubled and the filter's wildcard and bracket characters are matched as themselves.
            If ch = "'"c Then txt &= "''" Else If "[]%*".IndexOf(ch) >= 0 Then txt &= "[" & ch & "]" Else txt &= ch
        Next
        Dim dv As New DataView(dt_contact)
        If txt <> "" Then dv.RowFilter = "comname LIKE '%" & txt & "%' OR contact_person LIKE '%" & txt & "%' OR office_no LIKE '%" & txt & "%'"
        le.Properties.DataSource = dv
    End Sub

    Private Sub btnList_Click(ByVal sender As Object, ByVal e As EventArgs)
        CType(CType(sender, Control).FindForm.Controls("leContacts"), DevExpress.XtraEditors.GridLookUpEdit).ShowPopup()
    End Sub

    ' The receipt number dialog's custom number: Prefix changes the receipt prefix, Set makes the
    ' typed number the running receipt number (as the settings forms set it).
    Private Sub btnPrefix_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim prefix As String = InputBox("Receipt prefix", "Prefix", WELSALIXAdmin3x.varPrefix)
        If prefix = "" Then Exit Sub
        WELSALIXAdmin3x.varPrefix = prefix
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
    End Sub

    Private Sub btnCustomNo_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Form = CType(sender, Control).FindForm
        Dim customNo As String = frm.Controls("txtCustomNo").Text.Trim
        If customNo = "" Then Exit Sub
        Dim errInfo As String = ""
        If runningReceipt3x.SetRecptNo(customNo, errInfo, False) Then
            frm.Close()
        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Error: " & errInfo, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ' The attachment panel's Search finds the receipts whose attachments hold the text.
    Private Sub btnSearch_Attach(ByVal sender As Object, ByVal e As EventArgs)
        getPOSfrm.txtTag.Text = receiptProp("txt_searchAttachment").Text
        pos_cls.pos_btnSearchReceiptByTagClick()
    End Sub

    ' The job sheet panel's Search picks a job sheet of the sale's customer.
    Private Sub btnSearchJobSheet_Click(ByVal sender As Object, ByVal e As EventArgs)
        frmOptoJobSheetOpen.txtContactSearch.Text = If(btnCustomer.Tag & "" <> "", btnCustomer.Text, "")
        frmOptoJobSheetOpen.ShowDialog()
        If frmOptoJobSheetOpen.selectedjobuuid <> "" Then
            Dim co As New clsOptoJobSheet
            Dim j As clsOptoJobSheet.optoJobSheet = co.loadJS(frmOptoJobSheetOpen.selectedjobuuid)
            receiptProp("txtJobSheet").Text = j.jobno & " - " & contact_dll.getComName(j.customeruuid)
            receiptProp("txtJobSheet").Tag = j.jobuuid
        End If
    End Sub

    ' Work started with the form: the sale core's cache is filled in the background.
    Private Sub nk()
        Try
            pos_cls.startUpBG()
        Catch ex As Exception
            pos_cls.bgStartUpComplete = True
        End Try
    End Sub

    ' The sales alert after a sale, on the form's own thread.
    Private Sub showAlertBanner()
        Me.Invoke(Sub() pos_cls.alertSales())
    End Sub

    ' The pet panel's next visit date is opened in the appointment calendar.
    Private Sub btnOpenVisitDate_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not SN3x.checkModule("appointment", False) Then Return
        frmNewCalendar.Show()
        frmNewCalendar.Activate()
        frmNewCalendar.scEvents.GoToDate(CType(receiptProp("dtpPetNextServDate"), DateTimePicker).Value)
    End Sub
End Class
