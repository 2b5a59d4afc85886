' Event handlers for the point-of-sale form's buttons, menu items, text boxes, check boxes and
' timers. Most handlers either step a date box, run a permission or account check before opening a
' modal dialog, or hand the work to pos_cls and then return keyboard focus to txtMfgCode2 so
' scanning can continue. Several handlers share form state: selCtrl and XwKey1.focusCtrl record
' which control receives key input, weightMachineValue carries a scale reading from
' GetWeightFromWeightMachine into the next item insert, and pos_cls flags tell the table handler
' when a change comes from code rather than the user.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports ixlavel
Imports websocket_transceiver

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    ''' <summary>
    ''' Shifts the warranty date by the step in varCustomValue4 and varCustomValueRange4. An empty
    ''' box starts from the current time. Otherwise the box's value is parsed, and a failed parse
    ''' leaves x_date at Date.MinValue.
    ''' </summary>
    Private Sub btnMinus1Hour_w_Click(sender As Object, e As EventArgs) Handles btnMinus1Hour_w.Click
        Dim x_date As Date = Now
        Try
            If txtWarrantyDt.Text <> "" Then
                Date.TryParse(txtWarrantyDt.Value, x_date)
            End If
            x_date = addOrMinusDayOrHour(x_date, WELSALIXInterface.varCustomValue4, WELSALIXInterface.varCustomValueRange4)
            ' Formatting and converting back drops fractional seconds, so 10:15:30.750 is stored
            ' as 10:15:30.
            txtWarrantyDt.Value = CDate(x_date.ToString("yyyy-MM-dd HH:mm:ss"))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The four service-date handlers share one pattern and differ only in which varCustomValue and
    ''' varCustomValueRange pair they pass to addOrMinusDayOrHour.
    ''' </summary>
    Private Sub btnAdd1Day_s_Click(sender As Object, e As EventArgs) Handles btnAdd1Day_s.Click
        Dim x_date As Date = Now
        Try
            If txtServiceDt.Text <> "" Then
                Date.TryParse(txtServiceDt.Value, x_date)
            End If

            x_date = addOrMinusDayOrHour(x_date, WELSALIXInterface.varCustomValue1, WELSALIXInterface.varCustomValueRange1)
            txtServiceDt.Value = CDate(x_date.ToString("yyyy-MM-dd HH:mm:ss"))
            ' Any change to the service date enables chkServiceDone again and unchecks it, so the
            ' new date starts as not done. btnClearServiceDt_Click reverses this by disabling the
            ' box.
            chkServiceDone.Enabled = True
            chkServiceDone.Checked = False
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnMinus1Day_s_Click(sender As Object, e As EventArgs) Handles btnMinus1Day_s.Click
        Dim x_date As Date = Now
        Try
            If txtServiceDt.Text <> "" Then
                Date.TryParse(txtServiceDt.Value, x_date)
            End If
            x_date = addOrMinusDayOrHour(x_date, WELSALIXInterface.varCustomValue2, WELSALIXInterface.varCustomValueRange2)
            txtServiceDt.Value = CDate(x_date.ToString("yyyy-MM-dd HH:mm:ss"))
            chkServiceDone.Enabled = True
            chkServiceDone.Checked = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAdd1Hour_s_Click(sender As Object, e As EventArgs) Handles btnAdd1Hour_s.Click
        Dim x_date As Date = Now
        Try
            If txtServiceDt.Text <> "" Then
                Date.TryParse(txtServiceDt.Value, x_date)
            End If
            x_date = addOrMinusDayOrHour(x_date, WELSALIXInterface.varCustomValue3, WELSALIXInterface.varCustomValueRange3)
            txtServiceDt.Value = CDate(x_date.ToString("yyyy-MM-dd HH:mm:ss"))
            chkServiceDone.Enabled = True
            chkServiceDone.Checked = False
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnMinus1Hour_s_Click(sender As Object, e As EventArgs) Handles btnMinus1Hour_s.Click
        Dim x_date As Date = Now
        Try
            If txtServiceDt.Text <> "" Then
                Date.TryParse(txtServiceDt.Value, x_date)
            End If
            x_date = addOrMinusDayOrHour(x_date, WELSALIXInterface.varCustomValue4, WELSALIXInterface.varCustomValueRange4)
            txtServiceDt.Value = CDate(x_date.ToString("yyyy-MM-dd HH:mm:ss"))
            chkServiceDone.Enabled = True
            chkServiceDone.Checked = False
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Clearing the pickup date also disables chkPickupDone, so a done flag cannot be set without a
    ''' date.
    ''' </summary>
    Private Sub btnClearPickupdt_Click(sender As Object, e As EventArgs) Handles btnClearPickupdt.Click
        txtPickupDate.Text = ""
        chkPickupDone.Checked = False
        chkPickupDone.Enabled = False
    End Sub

    Private Sub btnClearwarrantyDt_Click(sender As Object, e As EventArgs) Handles btnClearwarrantyDt.Click
        txtWarrantyDt.Text = ""
    End Sub

    Private Sub btnClearServiceDt_Click(sender As Object, e As EventArgs) Handles btnClearServiceDt.Click
        txtServiceDt.Text = ""
        chkServiceDone.Checked = False
        chkServiceDone.Enabled = False
    End Sub


    ''' <summary>
    ''' Adds the item chosen in the name lookup, using its itemuuid. Nothing happens when the lookup
    ''' has no matching row.
    ''' </summary>
    Private Sub btnAddItem_Click(sender As Object, e As EventArgs) Handles btnAddItem.Click
        Dim r As DataRowView = glueItemName_suggest.Properties.GetRowByKeyValue(glueItemName_suggest.EditValue)
        If r Is Nothing Then Exit Sub

        ' getPermission returning True for a perm_disable_ flag means the action is restricted. In
        ' that case the password dialog must authenticate before the item is added.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_item_by_item_name) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_item_by_item_name
            frmPassword3x.ShowDialog()
        End If

        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_item_by_item_name) Then
            MsgBox("You do not have permission to perform this action.", , "")
            Exit Sub
        End If

        ' GetWeightFromWeightMachine leaves its reading in weightMachineValue. Val turns an empty
        ' or non-numeric reading into 0, and clearing the field afterwards stops the next insert
        ' from reusing this reading.
        GetWeightFromWeightMachine(r.Item("itemuuid"))
        Dim weight As Double = Val(weightMachineValue)
        weightMachineValue = ""
        pos_cls.addItemByMfgCode_tbl(POStbl, "", r.Item("itemuuid"), "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, weight)
        pos_cls.txt2InsPublic = ""
        ' With sticky cursor off, focus goes back to the manufacturer-code box for the next scan.
        If WELSALIXInterface.L_stickyCursor = False Then
            txtMfgCode2.Focus()
        End If
    End Sub

    Private Sub btnAlert_Click(sender As Object, e As EventArgs) Handles btnAlert.Click
        frmAlert3x.ShowDialog()
        txtMfgCode2.Focus()
    End Sub

    ''' <summary>
    ''' When the compulsory pax pop-up is on, focus moves to txtMfgCode2 before the dialog opens, so
    ''' closing the dialog does not land back in txtPax.
    ''' </summary>
    Private Sub txtPax_GotFocus(sender As Object, e As EventArgs) Handles txtPax.GotFocus
        If WELSALIXAdmin3x.varPosCompulPaxPopUp Then
            txtMfgCode2.Focus()
            Try
                frmPax.ShowDialog()
            Catch ex As Exception

            End Try
        End If
        ' Records txtPax as the target of XwKey1 and selCtrl, the same registration done by the
        ' other GotFocus handlers.
        selCtrl = selCtrl_enum.txtPax
        XwKey1.focusCtrl = txtPax
    End Sub

    ''' <summary>
    ''' Home moves focus back to the receipt number, and Down or Enter moves it on to the contact
    ''' lookup.
    ''' </summary>
    Private Sub txtPax_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPax.KeyDown
        If e.KeyCode = Keys.Home Then
            txtReceiptNo.Focus()
        ElseIf e.KeyCode = Keys.Up Then

        ElseIf e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            leContacts.Focus()
        ElseIf e.KeyCode = Keys.End Then

        End If
    End Sub

    ''' <summary>
    ''' Accepts only ASCII 48 to 57 (digits), 46 (period) and 8 (backspace). For example '5' (53)
    ''' passes and 'a' (97) is discarded.
    ''' </summary>
    Private Sub txtPax_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPax.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' With width 1000 and categories hidden, nothing happens. With width 1300 the call passes
    ''' False. With a width of exactly 1200, the call passes True whatever the hide setting.
    ''' </summary>
    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click
        If WELSALIXAdmin3x.varHideAllCategories And Me.Width < 1200 Then
            Exit Sub
        ElseIf Me.Width > 1200 Then
            pos_btnSetClick(False)
        Else
            pos_btnSetClick(True)
        End If
        txtMfgCode2.Focus()
    End Sub

    Private Sub btnHome_Click(sender As Object, e As EventArgs) Handles btnHome.Click
        If WELSALIXAdmin3x.varHideAllCategories Then Exit Sub
        ' Rebuilds the category buttons from scratch. Clearing genPanel first prevents duplicate
        ' buttons.
        Dim blnPopulateFirstItem As Boolean = True
        genPanel.Controls.Clear()
        populateCategoryButton(populatingCategory, genPanel)
        txtMfgCode2.Focus()
    End Sub

    Private Sub btnPosStatus_Click(sender As Object, e As EventArgs) Handles btnPosStatus.Click
        ' When custom statuses are on, each click moves to the next entry in the comma list stored
        ' in varReceiptStatusOCC, using btnPosStatus.Tag as the current one.
        If WELSALIXAdmin3x.varReceiptStatusEnableOCC Then
            If WELSALIXAdmin3x.varReceiptStatusOCC = "" Then
                MsgBox("Please Enable at least 2 status")
                Exit Sub
            Else
                Dim st() As String = WELSALIXAdmin3x.varReceiptStatusOCC.Split(",")
                ' With "A,B,C" and Tag "C", the index is 2. Since 3 is not below 3 it wraps to 0,
                ' giving "A". A Tag not in the list gives -1, which steps to 0.
                Dim selectedStatusIndex As String = Array.IndexOf(st, btnPosStatus.Tag)
                If (selectedStatusIndex + 1) < st.Count Then
                    selectedStatusIndex += 1
                Else
                    selectedStatusIndex = 0
                End If
                pos_cls.setPOPStatusDisplay(st(selectedStatusIndex))
            End If
        Else
            pos_cls.pos_btnPosStatusClick()
        End If
        txtMfgCode2.Focus()
    End Sub

    ''' <summary>
    ''' Re-runs the layout once the user finishes resizing, not on every intermediate size.
    ''' </summary>
    Private Sub frmPOS25x_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        layout(L)
    End Sub

    Private Sub frmPOS_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Dim z As Integer = 0
            layoutPOS(True)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the event chosen in the calendar dialog and copies its table, subject and customer
    ''' onto the current receipt.
    ''' </summary>
    Private Sub btnAppointment_Click(sender As Object, e As EventArgs) Handles btnAppointment.Click
        'Event Calendar Widget
        frmSelectEvent3x.ShowDialog()
        txtAppt.Tag = frmSelectEvent3x.selectedEventUUID
        Dim cEvent As clsEvent3x.calendarEvent = event_dll.getEv(txtAppt.Tag)
        rcpPayment.tableNo = cEvent.reserve_table_no
        ' Setting SelectedValue can raise txtTableName_SelectedIndexChanged, which applies the
        ' table through pos_cls.
        txtTableName.SelectedValue = cEvent.reserve_table_no
        tsLblTable.Text = cEvent.reserve_table_name
        txtAppt.Tag = cEvent.eventuuid
        txtAppt.Text = cEvent.subject

        ' The contact is replaced only when the event has a customer, so an event without one
        ' keeps the current contact.
        If cEvent.customeruuid IsNot Nothing Then
            leContacts.EditValue = cEvent.customeruuid
        End If

    End Sub

    Private Sub tmrPickUpTime_Tick(sender As Object, e As EventArgs) Handles tmrPickUpTime.Tick
        ' Once varDisableTimer is set, the first tick switches the timer off for the rest of the
        ' session.
        If WELSALIXAdmin3x.varDisableTimer Then
            tmrPickUpTime.Enabled = False
            Exit Sub
        End If
        pos_cls.pos_tmrPickUpTimeTick()
    End Sub

    Private Sub btnAttach_Click(sender As Object, e As EventArgs) Handles btnAttach.Click
        pos_cls.pos_btnAttachClick(dgwAttach)
    End Sub

    Private Sub btnDetach_Click(sender As Object, e As EventArgs) Handles btnDetach.Click
        pos_cls.pos_btnDetachClick(dgwAttach)
    End Sub

    Private Sub btnClearTag_Click(sender As Object, e As EventArgs) Handles btnClearTag.Click
        txtTag.Text = ""
    End Sub

    Private Sub btnSearchReceiptByTag_Click(sender As Object, e As EventArgs) Handles btnSearchReceiptByTag.Click
        pos_cls.pos_btnSearchReceiptByTagClick()
    End Sub

    Private Sub cboServiceBy_GotFocus(sender As Object, e As EventArgs) Handles cboServiceBy.GotFocus
        selCtrl = selCtrl_enum.cboServiceBy
        XwKey1.focusCtrl = cboServiceBy
    End Sub
    Private Sub btnUpdateAttach_Click(sender As Object, e As EventArgs) Handles btnUpdateAttach.Click
        pos_cls.pos_btnUpdateAttachClick()
    End Sub

    Private Sub tmrAutoBackup_Tick(sender As Object, e As EventArgs) Handles tmrAutoBackup.Tick
        Dim crtTime As DateTime = DateTime.Now
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click
        ' The expired flag blocks backup, settings, attendance, void, reopen, dummy cash, prepaid
        ' reset and item editing, each with the same message.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmBackingUp.ShowDialog()
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnJobSheet_Click(sender As Object, e As EventArgs) Handles btnJobSheet.Click
        ' Pre-fills the job search with the current contact's text. The receipt is linked only
        ' when a job was picked: Tag keeps jobuuid and Text shows the job number and company name.
        frmOptoJobSheetOpen.txtContactSearch.Text = leContacts.Text
        frmOptoJobSheetOpen.ShowDialog()
        If frmOptoJobSheetOpen.selectedjobuuid <> "" Then
            Dim co As New clsOptoJobSheet
            Dim j As clsOptoJobSheet.optoJobSheet = co.loadJS(frmOptoJobSheetOpen.selectedjobuuid)
            txtJobSheet.Text = j.jobno & " - " & contact_dll.getComName(j.customeruuid)
            txtJobSheet.Tag = j.jobuuid
        End If

    End Sub

    ''' <summary>
    ''' Checking the box stamps the done date with the current time. Unchecking leaves the earlier
    ''' stamp in place.
    ''' </summary>
    Private Sub chkPickupDone_Click(sender As Object, e As EventArgs) Handles chkPickupDone.Click
        If chkPickupDone.Checked Then
            dtpPickupDoneDate.Value = DateTime.Now.ToString("dd MMM yyyy HH:mm:ss")
        End If
    End Sub

    Private Sub chkServiceDone_Click(sender As Object, e As EventArgs) Handles chkServiceDone.Click
        If chkServiceDone.Checked Then
            dtpServiceDoneDate.Value = DateTime.Now.ToString("dd MMM yyyy HH:mm:ss")
        End If
    End Sub

    Private Sub txtTableName_GotFocus(sender As Object, e As EventArgs) Handles txtTableName.GotFocus
        selCtrl = selCtrl_enum.numTableNo
        XwKey1.focusCtrl = txtTableName
    End Sub

    ''' <summary>
    ''' The populatingTableName, populatingPOSFromReceipt and populatingPOSFromLayout flags keep
    ''' changes made by code from being treated as a user selection.
    ''' </summary>
    Private Sub txtTableName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtTableName.SelectedIndexChanged
        If Not pos_cls.populatingTableName Then
            If Not pos_cls.populatingPOSFromReceipt And Not pos_cls.populatingPOSFromLayout AndAlso txtTableName.SelectedValue IsNot Nothing Then
                Dim r As DataRowView
                r = txtTableName.SelectedItem
                pos_cls.pos_txtTableNameSelectedIndexChanged(txtTableName.SelectedValue.ToString)
                ' The pax dialog opens only for a table value above 0, and only when both
                ' compulsory pax and its pop-up are enabled.
                If WELSALIXAdmin3x.varPosCompulPax And WELSALIXAdmin3x.varPosCompulPaxPopUp And Not pos_cls.populatingTableName And Val(txtTableName.SelectedValue.ToString) > 0 Then
                    frmPax.ShowDialog()
                End If


            End If
            ' The layout flag is cleared after one change, so only the first change raised while
            ' loading from a layout is skipped.
            pos_cls.populatingPOSFromLayout = False
            selCtrl = selCtrl_enum.numTableNo
        End If
        txtMfgCode2.Focus()

    End Sub

    Private Sub POSSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles POSSettingToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Try
            ' Unlike the perm_disable_ flags, perm_Setting returning False means the user lacks
            ' the right. The password dialog must then authenticate before settings open.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Setting) = False Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If Not frmPassword3x.permission_authenticated Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception

        End Try

        frmPosSetting.ShowDialog()
    End Sub

    Private Sub OpenDrawerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnOpenDrawer.Click
        pos_cls.pos_btnOpenDrawerClick()
    End Sub

    Private Sub CameraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnCamera.Click
        If SN3x.checkModule("surveillance", False) = False Then Exit Sub
    End Sub
    Private Sub InventoryListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnInventory.Click
        frmInventory4x.ShowDialog()
    End Sub

    Private Sub ContactListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnContact.Click
        ' Fingerprint capture is stopped while the contact list is open and restarted afterwards.
        ' The contact lookup is reloaded between the two steps so that contacts added in the
        ' dialog can be selected.
        If WELSALIXAdmin3x.varMainCustomerFP Then
            StopCapture()
        End If
        frmContactList.ShowDialog()
        pos_cls.populateContacttoCbo(populatingContact, leContacts, GridLookUpEdit1View)
        If WELSALIXAdmin3x.varMainCustomerFP Then
            StartCapture()
        End If
    End Sub

    Private Sub BulkSMSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BulkSMSToolStripMenuItem.Click
        ' Clears the phone, message and long-message fields before showing the SMS form, so an
        ' earlier message is not resent.
        frmiSMS3x.txtPhoneNo.Text = ""
        frmiSMS3x.txtMsg.Text = ""
        frmiSMS3x.chkLongMsg.Checked = False
        frmiSMS3x.ShowDialog()
    End Sub

    Private Sub EmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailToolStripMenuItem.Click
        frmiSMSEmail_widget.btnReset.PerformClick()
        frmiSMSEmail_widget.ShowDialog()
    End Sub

    Private Sub SystemInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        frmInfo3x.ShowDialog()
    End Sub

    Private Sub IndexToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndexToolStripMenuItem.Click
        ' Opens the help file from the application's startup folder at its index page.
        Help.ShowHelp(Me, Application.StartupPath & "\POSguide.chm", HelpNavigator.Index, "")
    End Sub

    Private Sub AttendanceClockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AttendanceClockToolStripMenuItem.Click
        If SN3x.checkModule("attendance", False) = False Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Opens non-modally, so the attendance clock can stay open beside the POS.
        frmAttendance3x.StartPosition = FormStartPosition.CenterScreen
        frmAttendance3x.Show()
    End Sub

    Private Sub AttendanceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AttendanceListToolStripMenuItem.Click
        If SN3x.checkModule("attendance", False) = False Then Exit Sub
        frmAttendanceList3x.StartPosition = FormStartPosition.CenterScreen
        frmAttendanceList3x.Show()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        If SN3x.checkModule("attendance", False) = False Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Clears permission_to_verify and passes a text action in permission_to_verify2, so the
        ' password dialog checks that action instead of a permission flag.
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "open attendance setting"
        frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated Then
            frmAttendanceClockSetting.ShowDialog()
        End If

    End Sub


    Private Sub RceiptListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnReceipt.Click
        ' Sets the receipt list's end to 23:59 today, so the list covers the whole current day.
        frmReceipt3x.dtpReceiptto.Value = DateTime.Now.ToString("dd MMM yyyy 23:59")
        frmReceipt3x.BringToFront()
        frmReceipt3x.ShowDialog()
    End Sub

    Private Sub VoIPIntegrationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VoIPIntegrationToolStripMenuItem.Click
        frmCTI.ShowDialog()
    End Sub

    Private Sub CopyCurrentReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyCurrentReceiptToolStripMenuItem.Click
        pos_cls.pos_btnCopyClick(False, "", False)
    End Sub


    Private Sub QueueManagerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnQueueMng.Click
        If SN3x.checkModule("queue_management", False) = False Then Exit Sub
        ' Sets noTcpClient before Show so the queue manager starts with that setting applied.
        frmQmng3x.noTcpClient = True
        frmQmng3x.Show()


    End Sub

    Private Sub VoidCurrentReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnVoid.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' Voids the receipt by its posuuid and then clears the form, starting a new receipt.
        runningReceipt3x.voidReceipt(posReceipt.posuuid)
        pos_cls.pos_btnClearClick(False, False)
    End Sub

    Private Sub ReOpenCurrentReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnReopen.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim frm As frmTopMsgBox = New frmTopMsgBox
        frm.Label1.Visible = True
        ' Timer_autooff stays disabled, so the prompt waits for the user's choice. Only a clicked
        ' value of 2 reopens the receipt.
        frm.Timer_autooff.Interval = 1500
        frm.Timer_autooff.Enabled = False
        frm.Button1.Text = "Cancel"
        frm.Button1.Visible = True
        frm.Button2.Text = "Ok"
        frm.Button2.Visible = True
        frm.Label1.Text = "This will void your current receipt, proceed?"
        frm.ShowDialog()
        If frm.clicked = 2 Then
            pos_cls.pos_btnReopenClick()
        End If
    End Sub

    Private Sub SaveAsDummyCashToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsDummyCashToolStripMenuItem.Click
        If SN3x.checkModule("dummy_cash", False) = False Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The grid uuids are renewed before the cash is saved, and POSds is saved with the
        ' dummy-cash options. A message then confirms the insert.
        pos_cls.renewGVuuidafterCopy()
        pos_cls.pos_btnCashClick(POSds, True, True, False, False, "")

        Dim frm As New frmTopMsgBox
        frm.showMsg("Dummy cash inserted.", True, "Ok", True, "", False, "", False, 1300, False, True)
    End Sub

    Private Sub DummyCashListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DummyCashListToolStripMenuItem.Click
        If SN3x.checkModule("dummy_cash", False) = False Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Uses the same restriction pattern as adding by item name: a set disable flag needs
        ' password authentication.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_dummy_cash_list) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_dummy_cash_list
            frmPassword3x.ShowDialog()
        End If

        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_dummy_cash_list) Then
            MsgBox("You do not have permission access this function.", , "")
            Exit Sub
        End If

        frmDummyCash.ShowDialog()
    End Sub

    Private Sub ResetContactPrepaidCreditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetContactPrepaidCreditToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        pos_cls.pos_btnClearPrepaidCreditClick()
    End Sub

    Private Sub EditSelectedItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnEditItem.Click
        ' An empty grid exits here, so GetFocusedDataRow is only read when at least one row
        ' exists.
        If gvPOS.RowCount = 0 Then Exit Sub
        Dim dr As DataRow = gvPOS.GetFocusedDataRow

        editSelectedItem(dr.Item("itemuuid"), dr.Item("priceuuid"))

    End Sub

    ''' <summary>
    ''' Opens the focused line's item in the item form with its name, cost type and on-hand fields
    ''' locked.
    ''' </summary>
    Private Sub editSelectedItem(itemuuid As String, priceuuid As String)
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, priceuuid, False)

        frmItem4x.selectedItemuuid = itemuuid
        frmItem4x.selectedItemPriceuuid = priceuuid
        frmItem4x.loaditem("", "", item)
        frmItem4x.txtItemName.Enabled = False

        frmItem4x.txtItemName.ReadOnly = True
        frmItem4x.cbocosttype.Enabled = False
        frmItem4x.txtonHand.ReadOnly = True
        frmItem4x.tsBtnSave.Enabled = True

        frmItem4x.ShowDialog()

        ' After the dialog closes, the focused line is deleted and the item is added again, so the
        ' receipt line picks up the edited item. The weight reading is fetched and then cleared,
        ' as in btnAddItem_Click.
        pos_cls.pos_btnDelRowClick(POSds, Nothing, True, False)
        GetWeightFromWeightMachine(itemuuid)
        Dim weight As Double = Val(weightMachineValue)
        weightMachineValue = ""
        ' Unlike btnAddItem_Click, this call passes 1 in the fifth argument. It also passes
        ' whether a weight was read as a flag, followed by 0.
        pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", 1, "", "", False, False, False, False, False, False, "", "", False, "", False, Not weight = 0, 0)
    End Sub
End Class
