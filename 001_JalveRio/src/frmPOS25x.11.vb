' Handles several menu actions and sets up the controls of the main point-of-sale window. The
' cash-out, onhand-repopulation and receipt-tax handlers each check the expired flag first, then
' open modal dialogs or database update forms. enableAllbtn switches controls on after startup,
' then calls btnPermCheck to apply user permissions and checkBtn to apply admin settings and build
' payment shortcut buttons from the database. The startup timer polls the background startup flags
' on pos_cls, animates a status label while work runs, then finishes loading the form once.
' Shortcut buttons briefly swap the admin default payment type, call btnFrontOtherTrigger, and put
' the old value back.
Imports ixlavel
Imports Zen.Barcode
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports System
Imports JalveRio.ICS
Imports System.Data.OleDb
Imports System.Net.Mail
Imports Tamir.SharpSSH
Imports System.Object
Imports Microsoft.VisualBasic
Imports System.Threading.Thread
Imports System.Diagnostics
Imports QRCoder
Imports System.Web.HttpUtility
Imports LazopSdk
Imports System.ServiceProcess
Imports System.Management
Imports System.Security.Cryptography

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' After the cash-out dialog closes, the petty cash limit is re-checked. When the
    ''' open-drawer-on-cash-out setting is on, either the drawer is opened directly or an empty
    ''' receipt is printed, and an alert with the current admin's user code is logged in both cases.
    ''' </summary>
    Private Sub CashOutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashOutToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
        Else
            ' The operation type must be set on the shared default instance before ShowDialog,
            ' because the dialog is shown with no other argument.
            frmPettyCashOperation3x.varOperationType = "cashout"
            frmPettyCashOperation3x.ShowDialog()
            ' Runs only after the modal dialog returns, whatever the user did in it.
            pos_cls.checkPettyCashOverLimitBlockTransaction()
            If WELSALIXAdmin3x.varOpenDrawerWhenCashOut = True Then
                If WELSALIXAdmin3x.varCashDrawer = True Then
                    cashDrawer3x_cls.open_cash_drawer()
                Else
                    ' With no cash drawer configured, an empty receipt is printed in place of the
                    ' direct drawer call.
                    runningReceipt3x.printEmpty()
                End If
                ' Logged whenever varOpenDrawerWhenCashOut is True, whichever branch ran above.
                alert_dll.insertAlert(WELSALIX3x.currentAdminUUID, "", "", "Drawer Opened After Cash Out: " & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID), clsAlert3x.alertType.OpenDrawerAfterCashout, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, empties the onhand cache table, and then runs the ONHAND module of
    ''' the database update form.
    ''' </summary>
    Private Sub RepopulateOnhandToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RepopulateOnhandToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' A clicked value of 1 ends the handler, matching the button captioned "No"; any other
        ' value, including closing the box another way, goes on to the delete.
        Dim frmTopMsgBox As New frmTopMsgBox
        frmTopMsgBox.Label1.Text = "Are you sure you want to repopulate stock onhand? You are unable to cancel this process while it is running."
        frmTopMsgBox.Label1.Visible = True
        frmTopMsgBox.Button1.Visible = True
        frmTopMsgBox.Button1.Text = "No"
        frmTopMsgBox.Button2.Visible = True
        frmTopMsgBox.Button2.Text = "Yes"
        ' The interval is set but the timer stays disabled, so the prompt waits for the user
        ' instead of closing itself.
        frmTopMsgBox.Timer_autooff.Interval = 1500
        frmTopMsgBox.Timer_autooff.Enabled = False
        frmTopMsgBox.ShowDialog()

        If frmTopMsgBox.clicked = 1 Then
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        ' The delete runs and its connection closes before the update form opens, so the cache is
        ' already empty while that form works.
        sql = "delete from inventoryitem_onhand_cache;"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        ' updateModule is set after construction but before ShowDialog, and it selects which
        ' update the form runs.
        Dim frm As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Primary Datatabase Update")
        frm.updateModule = "ONHAND"
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same update form as the onhand handler but with the TAX module; no confirmation is asked and
    ''' nothing is deleted first.
    ''' </summary>
    Private Sub UpdateReceiptTaxColumnsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateReceiptTaxColumnsToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim frm As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Primary Datatabase Update")
        frm.updateModule = "TAX"
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Order matters here: btnPermCheck runs after the first block of unconditional enables, so its
    ''' permission results replace them, and checkBtn runs after that to apply payment-button
    ''' settings.
    ''' </summary>
    Sub enableAllbtn()

        btnReceipt.Enabled = True
        btnPTCash.Enabled = True
        ' Both controls are set again from the permission list inside btnPermCheck, so the final
        ' state comes from there.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_contact_button) = False Then btnContact.Enabled = True
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_contact) = False Then NewContactToolStripMenuItem.Enabled = True
        btnInventory.Enabled = True
        btnLayout.Enabled = True
        AppointmentsToolStripMenuItem1.Enabled = True
        btnInfo.Enabled = True

        ' The tendered button lives on the separate frmTransInfo3x default instance, not on this
        ' form.
        frmTransInfo3x.btnNewTendered.Enabled = True

        btnNew3.Enabled = True
        btnPermCheck()

        btnOpenDrawer.Enabled = True
        btnAlert.Enabled = True

        btnQueueMng.Enabled = True

        btnTableLayout.Enabled = True

        ' The read-only contact setting disables the contact lookup and the detail button, while
        ' the search flag drives btnContacts directly.
        leContacts.Enabled = Not WELSALIXInterface.L_Contact_ReadOnly
        btnAddItem.Enabled = True

        btnContactDetail.Enabled = True

        btnReceiptOpt.Enabled = True
        txtReceiptNo.Enabled = True
        btnenterreceipt.Enabled = True
        btnDetail.Enabled = Not WELSALIXInterface.L_Contact_ReadOnly
        btnContacts.Enabled = WELSALIXInterface.L_Contact_Search

        btnItemTotalCalc.Enabled = True
        btnBackup.Enabled = True
        btnSearchReceiptByTag.Enabled = True
        p_table.Enabled = True
        mnu1.Enabled = True

        FlowLayoutPanel1.Enabled = True

        checkBtn()

        ' The pickup-time timer starts only once the controls are enabled.
        tmrPickUpTime.Start()

    End Sub

    ''' <summary>
    ''' Applies the admin payment-button settings to both this form and frmTransInfo3x so the two
    ''' stay in step, then adds shortcut buttons read from the database. The cash, order and other
    ''' settings are text, and only the exact value "True" enables them.
    ''' </summary>
    Sub checkBtn()

        'START formatBtn
        If WELSALIXAdmin3x.varButtonCash = "True" Then
            frmTransInfo3x.btnCash.Enabled = True
            frmTransInfo3x.btnExact.Enabled = True
            btnFront_Cash.Enabled = True
            btnFront_Exact.Enabled = True
        Else
            frmTransInfo3x.btnCash.Enabled = False
            frmTransInfo3x.btnExact.Enabled = False
            btnFront_Cash.Enabled = False
            btnFront_Exact.Enabled = False
        End If

        If WELSALIXAdmin3x.varButtonOrder = "True" Then
            frmTransInfo3x.btnOrder.Enabled = True
            btnFront_Order.Enabled = True
        Else
            frmTransInfo3x.btnOrder.Enabled = False
            btnFront_Order.Enabled = False
        End If

        If WELSALIXAdmin3x.varButtonOther = "True" Then
            frmTransInfo3x.btnOther.Enabled = True
            btnFront_Other.Enabled = True
        Else
            frmTransInfo3x.btnOther.Enabled = False
            btnFront_Other.Enabled = False
        End If

        ' The default payment buttons use Boolean settings; their captions are looked up through
        ' paymentTypeByKey only when they are visible.
        frmTransInfo3x.btnDefaultPaymentType.Visible = WELSALIXAdmin3x.varDefaultPaymentTypeBtn
        btnFront_DefaultPayment1.Visible = WELSALIXAdmin3x.varDefaultPaymentTypeBtn
        If WELSALIXAdmin3x.varDefaultPaymentTypeBtn = True Then
            frmTransInfo3x.btnDefaultPaymentType.Text = paymentTypeByKey(WELSALIXAdmin3x.varDefaultPaymentType)
            btnFront_DefaultPayment1.Text = paymentTypeByKey(WELSALIXAdmin3x.varDefaultPaymentType)
        End If

        frmTransInfo3x.btnDefaultPaymentType2.Visible = WELSALIXAdmin3x.varDefaultPaymentTypeBtn2
        btnFront_DefaultPayment2.Visible = WELSALIXAdmin3x.varDefaultPaymentTypeBtn2
        If WELSALIXAdmin3x.varDefaultPaymentTypeBtn2 = True Then
            frmTransInfo3x.btnDefaultPaymentType2.Text = paymentTypeByKey(WELSALIXAdmin3x.varDefaultPaymentType2)
            btnFront_DefaultPayment2.Text = paymentTypeByKey(WELSALIXAdmin3x.varDefaultPaymentType2)
        End If

        If WELSALIXAdmin3x.varUseHeaderCustom Then
            btnCustomHeader.Visible = True
            lblReceiptHeader.Visible = True
            cboReceiptHeader.Visible = True
        Else
            btnCustomHeader.Visible = False
            lblReceiptHeader.Visible = False
            cboReceiptHeader.Visible = False
        End If

        ' Any positive enableOrderStation value shows the order station menu; zero or negative
        ' hides it.
        If enableOrderStation > 0 Then
            OrderStationListToolStripMenuItem.Visible = True
        Else
            OrderStationListToolStripMenuItem.Visible = False
        End If

        CloseShiftToolStripMenuItem.Enabled = WELSALIXAdmin3x.varEnableBtnCloseShift

        'Close Shift Btn
        btnDel3.Enabled = True

        ' Reads payment types flagged as shortcuts in the hide table, joined to their names,
        ' leaving out rows whose offline value is '3'. Because of the left join a missing name
        ' gives DBNull, whose ToString is an empty caption.
        Dim cmdPHT As SqlCommand = getCmd()
        cmdPHT.Connection.Open()

        cmdPHT.CommandText = "select a.payment_type_id, b.payment_type " _
                            & "from pos_payment_type_hide a " _
                            & "left join pos_payment_type b on b.payment_type_id = a.payment_type_id " _
                            & "where shortcut = '1' and (a.offline != '3' or a.offline is null);"
        Dim drPHT As SqlDataReader = cmdPHT.ExecuteReader

        Do While drPHT.Read
            ' Each button is named after its id so later calls can find it; Find with False
            ' searches only the panel's direct children. The first row whose button already exists
            ' ends the loop, so rows after it are not added on that call; a second call of
            ' checkBtn therefore adds no copies of the first row's button.
            Dim ctrlTmp As Control = FlowLayoutPanel1.Controls.Find(drPHT("payment_type_id").ToString, False).FirstOrDefault

            If ctrlTmp IsNot Nothing Then
                Exit Do
            End If

            Dim btnFrontEndPayment As New Button

            With btnFrontEndPayment
                .Name = drPHT("payment_type_id").ToString
                .Text = drPHT("payment_type").ToString
                ' Styling is copied from btnFront_DefaultPayment1 so the added buttons match it.
                .Size = btnFront_DefaultPayment1.Size
                .BackColor = btnFront_DefaultPayment1.BackColor
                .FlatStyle = btnFront_DefaultPayment1.FlatStyle
                .Font = btnFront_DefaultPayment1.Font
                .UseVisualStyleBackColor = btnFront_DefaultPayment1.UseVisualStyleBackColor

                AddHandler .Click, AddressOf newPaymentShortcutAction
            End With

            FlowLayoutPanel1.Controls.Add(btnFrontEndPayment)
        Loop
        ' The reader must be closed before the same command runs a second query on this
        ' connection.
        drPHT.Close()

        ' Other payment types are keyed by uuid rather than numeric id, and the same shortcut and
        ' offline filters apply.
        cmdPHT.CommandText = "select payment_type_other_uuid, payment_type_other from pos_payment_type_other where payment_type_other_shortcut = '1' and (offline != '3' or offline is null);"
        drPHT = cmdPHT.ExecuteReader

        Do While drPHT.Read
            Dim ctrlTmp As Control = FlowLayoutPanel1.Controls.Find(drPHT("payment_type_other_uuid").ToString, False).FirstOrDefault

            If ctrlTmp IsNot Nothing Then
                Exit Do
            End If

            Dim btnFrontOtherPayment As New Button

            With btnFrontOtherPayment
                .Name = drPHT("payment_type_other_uuid").ToString
                .Text = drPHT("payment_type_other").ToString
                .Size = btnFront_DefaultPayment1.Size
                .BackColor = btnFront_DefaultPayment1.BackColor
                .FlatStyle = btnFront_DefaultPayment1.FlatStyle
                .Font = btnFront_DefaultPayment1.Font
                .UseVisualStyleBackColor = btnFront_DefaultPayment1.UseVisualStyleBackColor

                ' Other-payment buttons use a separate handler, because their name is a uuid, not
                ' a payment type key.
                AddHandler .Click, AddressOf newOtherPaymentShortcutAction
            End With

            FlowLayoutPanel1.Controls.Add(btnFrontOtherPayment)
        Loop
        drPHT.Close()

        cmdPHT.Connection.Close()

        ' The update-receipt button always ends hidden and disabled after these settings.
        btnUpdateReceipt.Visible = False
        btnUpdateReceipt.Enabled = False
    End Sub

    ''' <summary>
    ''' The button name holds payment_type_id, and Val turns it into the key, e.g. "7" gives 7; a
    ''' non-numeric name gives 0. The admin default is saved, replaced for the btnFrontOtherTrigger
    ''' call, and restored, so the configured default is unchanged afterward. sender is used
    ''' late-bound.
    ''' </summary>
    Private Sub newPaymentShortcutAction(sender As Object, e As EventArgs)
        txtMfgCode2.Focus()

        Dim tmpDefaultPaytype As Integer = WELSALIXAdmin3x.varDefaultPaymentType
        WELSALIXAdmin3x.varDefaultPaymentType = Val(sender.Name.ToString)
        btnFrontOtherTrigger()
        WELSALIXAdmin3x.varDefaultPaymentType = tmpDefaultPaytype
    End Sub

    ''' <summary>
    ''' Sets the default payment type key to 18 and passes the clicked button's caption through
    ''' pos_cls.defaultOtherPaymentType for btnFrontOtherTrigger, then restores the key and clears
    ''' the caption to an empty string.
    ''' </summary>
    Private Sub newOtherPaymentShortcutAction(sender As Object, e As EventArgs)
        txtMfgCode2.Focus()

        Dim tmpDefaultPaytype As Integer = WELSALIXAdmin3x.varDefaultPaymentType
        WELSALIXAdmin3x.varDefaultPaymentType = 18
        pos_cls.defaultOtherPaymentType = sender.Text
        btnFrontOtherTrigger()
        WELSALIXAdmin3x.varDefaultPaymentType = tmpDefaultPaytype
        pos_cls.defaultOtherPaymentType = ""
    End Sub

    ''' <summary>
    ''' Builds one list of permission codes, loads them in a single getPermissionList call, and
    ''' checks each code in the resulting table with getPermissionDT. Checks whose names start with
    ''' perm_disable disable on True; the others enable on True. Later blocks override earlier ones:
    ''' if "201207181548" is absent btnPTCash is disabled, but if perm_disable_petty_cash_button is
    ''' not set it is re-enabled, so that last check decides.
    ''' </summary>
    Sub btnPermCheck()

        ' Each code is wrapped in single quotes and separated by commas, in the same form as the
        ' literal codes written inline.
        Dim tmpPerm As String = "'" & WELSALIX3x.perm_Sync_Button & "','201207181548','201207181549','201207181550','" _
            & WELSALIX3x.perm_Petty_Cash & "','" _
            & WELSALIX3x.perm_Receipt_button & "','" _
            & WELSALIX3x.perm_disable_extra_discount_edit & "','" _
            & WELSALIX3x.perm_disable_contact_button & "','" _
            & WELSALIX3x.perm_disable_petty_cash_button & "','" _
            & WELSALIX3x.perm_disable_view_alert & "','" _
            & WELSALIX3x.perm_disable_camera_button & "','" _
            & WELSALIX3x.perm_disable_appointment_button & "','" _
            & WELSALIX3x.perm_disable_layout_button & "','" _
            & WELSALIX3x.perm_disable_attendance_button & "','" _
            & WELSALIX3x.perm_isms & "','" _
            & WELSALIX3x.perm_Disable_receipt_report_all & "','" _
            & WELSALIX3x.perm_disable_split_payment_button & "','" _
            & WELSALIX3x.perm_disable_printing_button & "','" _
            & WELSALIX3x.perm_disable_operation_button & "','" _
            & WELSALIX3x.perm_disable_account_payable & "','" _
            & WELSALIX3x.perm_disable_vendor & "','" _
            & WELSALIX3x.perm_disable_vehicle & "','" _
            & WELSALIX3x.perm_disable_quick_receive & "','" _
            & WELSALIX3x.perm_disable_add_contact & "','" _
            & WELSALIX3x.perm_disable_cash_in & "','" _
            & WELSALIX3x.perm_disable_cash_out & "','" _
            & WELSALIX3x.perm_disable_split_receipt & "','" _
            & WELSALIX3x.perm_disable_combine_receipt & "','" _
            & WELSALIX3x.perm_disable_system_button & "','" _
            & WELSALIX3x.perm_disable_menu_contact_button & "','" _
            & WELSALIX3x.perm_disable_inventory_button & "','" _
            & WELSALIX3x.perm_disable_accounting_button & "','" _
            & WELSALIX3x.perm_Disable_New_item & "','" _
            & WELSALIX3x.perm_disable_edit_item & "','" _
            & WELSALIX3x.perm_disable_isms_email_button & "','" _
            & WELSALIX3x.perm_disable_payment_history & "'"

        Dim tmpPermList As New DataTable
        tmpPermList = WELSALIX3x.getPermissionList(tmpPerm)

        'SYNC
        If Not WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_Sync_Button) Then
            SyncToolStripMenuItem.Enabled = False
        Else
            SyncToolStripMenuItem.Enabled = True
        End If
        ' With no permissions defined at all, sync is enabled whatever the list says, though the
        ' internet and local checks below can still disable or hide it.
        If WELSALIX3x.permissionCount = 0 Then 'default
            SyncToolStripMenuItem.Enabled = True
        End If

        'disable inventory button
        If Not WELSALIX3x.getPermissionDT(tmpPermList, "201207181548") Then
            btnPTCash.Enabled = False
        End If
        ' btnEditItem can also be disabled by the edit-item check later; neither check enables it.
        If Not WELSALIX3x.getPermissionDT(tmpPermList, "201207181549") Then
            btnInventory.Enabled = False
            btnEditItem.Enabled = False
        End If

        If Not WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_Petty_Cash) Then
            btnPTCash.Enabled = False
        End If

        'disable receipt
        If Not WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_Receipt_button) And WELSALIX3x.getUserTypeFromAdminID(WELSALIX3x.currentAdminID) <> "ADMIN" Then
            ' Users whose type is ADMIN keep the receipt controls. And does not short-circuit, so
            ' the user type is looked up on every call.
            btnReceipt.Enabled = False
            TodaysReceiptsToolStripMenuItem.Enabled = False
        End If

        ' With no internet, sync is disabled even if the permission allowed it.
        If internet = False Then
            SyncToolStripMenuItem.Enabled = False
        End If

        If pos_global_local = True Then
            SyncToolStripMenuItem.Visible = False
            OrderStationListToolStripMenuItem.Visible = False
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_add_contact) Then
            NewContactToolStripMenuItem.Enabled = False
        Else
            NewContactToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_contact_button) Then
            btnContact.Enabled = False
        Else
            btnContact.Enabled = True
        End If

        ' This is the final setting of btnPTCash in this method, replacing the two earlier checks.
        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_petty_cash_button) Then
            btnPTCash.Enabled = False
        Else
            btnPTCash.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_view_alert) Then
            btnAlert.Enabled = False
        Else
            btnAlert.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_camera_button) Then
            btnCamera.Enabled = False
        Else
            btnCamera.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_appointment_button) Then
            AppointmentsToolStripMenuItem1.Enabled = False
        Else
            AppointmentsToolStripMenuItem1.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_layout_button) Then
            btnLayout.Enabled = False
        Else
            btnLayout.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_attendance_button) Then
            btnAttn.Enabled = False
        Else
            btnAttn.Enabled = True
        End If

        If Not WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_isms) Then
            BulkSMSToolStripMenuItem.Enabled = False
        Else
            BulkSMSToolStripMenuItem.Enabled = True
        End If

        ' PaymentTypesToolStripMenuItem is set here and twice again below; the last check, on
        ' payment history, decides its state.
        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_Disable_receipt_report_all) Then
            tsReports.Enabled = False
            PaymentTypesToolStripMenuItem.Enabled = False
        Else
            tsReports.Enabled = True
            PaymentTypesToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_payment_history) Then
            PaymentTypesToolStripMenuItem.Enabled = False
        Else
            PaymentTypesToolStripMenuItem.Enabled = True
        End If

        'Custom button labels
        If WELSALIXAdmin3x.varCustomBtnReceiptLabel <> "" Then btnReceipt.Text = WELSALIXAdmin3x.varCustomBtnReceiptLabel
        ' An empty custom label keeps the existing caption; only Text changes, never Enabled.
        If WELSALIXAdmin3x.varCustomBtnPTCashLabel <> "" Then btnPTCash.Text = WELSALIXAdmin3x.varCustomBtnPTCashLabel
        If WELSALIXAdmin3x.varCustomBtnContactLabel <> "" Then btnContact.Text = WELSALIXAdmin3x.varCustomBtnContactLabel
        If WELSALIXAdmin3x.varCustomBtnStockLabel <> "" Then btnInventory.Text = WELSALIXAdmin3x.varCustomBtnStockLabel
        If WELSALIXAdmin3x.varCustomBtnDrawerLabel <> "" Then btnOpenDrawer.Text = WELSALIXAdmin3x.varCustomBtnDrawerLabel
        If WELSALIXAdmin3x.varCustomBtnCameraLabel <> "" Then btnCamera.Text = WELSALIXAdmin3x.varCustomBtnCameraLabel
        If WELSALIXAdmin3x.varCustomBtnApptLabel <> "" Then AppointmentsToolStripMenuItem1.Text = WELSALIXAdmin3x.varCustomBtnApptLabel
        If WELSALIXAdmin3x.varCustomBtnLayoutLabel <> "" Then btnLayout.Text = WELSALIXAdmin3x.varCustomBtnLayoutLabel
        If WELSALIXAdmin3x.varCustomBtniSMSEmailLabel <> "" Then btnISMS.Text = WELSALIXAdmin3x.varCustomBtniSMSEmailLabel
        If WELSALIXAdmin3x.varCustomBtnInfoLabel <> "" Then btnInfo.Text = WELSALIXAdmin3x.varCustomBtnInfoLabel
        If WELSALIXAdmin3x.varCustomBtnAttnLabel <> "" Then btnAttn.Text = WELSALIXAdmin3x.varCustomBtnAttnLabel
        If WELSALIXAdmin3x.varCustomBtnAlertLabel <> "" Then btnAlert.Text = WELSALIXAdmin3x.varCustomBtnAlertLabel
        If WELSALIXAdmin3x.varCustomBtnNewLabel <> "" Then btnNew3.Text = WELSALIXAdmin3x.varCustomBtnNewLabel
        If WELSALIXAdmin3x.varCustomBtnDeleteLabel <> "" Then btnDel3.Text = WELSALIXAdmin3x.varCustomBtnDeleteLabel

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_split_payment_button) Then
            btnItemTotalCalc.Enabled = False
        Else
            btnItemTotalCalc.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_printing_button) Then
            btnPrintFull.Enabled = False
        Else
            btnPrintFull.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_operation_button) Then
            OperationsToolStripMenuItem.Enabled = False
        Else
            OperationsToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_account_payable) Then
            AccountPayableToolStripMenuItem.Enabled = False
        Else
            AccountPayableToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_vendor) Then
            VendorToolStripMenuItem.Enabled = False
        Else
            VendorToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_vehicle) Then
            VehicleToolStripMenuItem.Enabled = False
        Else
            VehicleToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_quick_receive) Then
            QuickReceiveToolStripMenuItem.Enabled = False
        Else
            QuickReceiveToolStripMenuItem.Enabled = True
        End If

        ' These blocks only ever disable, so a control turned off here is not turned back on by a
        ' later call of btnPermCheck.
        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_cash_in) Then
            CashInToolStripMenuItem.Enabled = False
        End If
        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_cash_out) Then
            CashOutToolStripMenuItem.Enabled = False
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_split_receipt) Then
            btnReceiptOpt.Enabled = False
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_combine_receipt) Then
            CombineReceiptToolStripMenuItem.Enabled = False
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_system_button) Then
            mnuSystem.Enabled = False
        Else
            mnuSystem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_menu_contact_button) Then
            ContactToolStripMenuItem.Enabled = False
        Else
            ContactToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_inventory_button) Then
            InventoryToolStripMenuItem.Enabled = False
        Else
            InventoryToolStripMenuItem.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_accounting_button) Then
            ToolStripMenuItem13.Enabled = False
        Else
            ToolStripMenuItem13.Enabled = True
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_Disable_New_item) Then
            NewItemToolStripMenuItem.Enabled = False
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_edit_item) Then
            btnEditItem.Enabled = False
        End If

        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_isms_email_button) Then
            btnISMS.Enabled = False
        Else
            btnISMS.Enabled = True
        End If

        ' This repeats the payment-history check and is the final setting of
        ' PaymentTypesToolStripMenuItem.
        If WELSALIX3x.getPermissionDT(tmpPermList, WELSALIX3x.perm_disable_payment_history) Then
            PaymentTypesToolStripMenuItem.Enabled = False
        Else
            PaymentTypesToolStripMenuItem.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Polls the background startup state on each tick. Until bgStartUpComplete is True, only the
    ''' status label is animated; once it is True, the completion branch runs a single time and
    ''' finishes loading the form.
    ''' </summary>
    Private Sub tmrStartupBG_Tick(sender As Object, e As EventArgs) Handles tmrStartupBG.Tick
        If pos_cls.bgStartUpComplete = True Then


            ' A zero total leaves the caption unchanged; e.g. 125.5 is shown as "(125.50)" on a
            ' new line under the localized label.
            If pos_cls.bgStartUpPettyCashTotal <> 0 Then
                btnPTCash.Text = WELSALIXAdmin3x.languageSwitcher("P.T.Cash", "P.T.Cash", "零用现金") & vbCrLf & "(" & pos_cls.bgStartUpPettyCashTotal.ToString("0.00") & ")"
            End If

            lblFadeLabel.Visible = False
            lblFadeLabel.Text = ""
            ' The timer is disabled before the load work so that this branch runs only once.
            Me.tmrStartupBG.Enabled = False


            pos_cls.pos_frmPOSLoad(False)
            resize_form()
            ' With missing startup data the controls are left as they were and not enabled.
            If pos_cls.haveMissingDataStartup = False Then enableAllbtn()
            tmTime.Start()

            ' Fingerprint setup: Init runs only when customer prints were loaded, capture always
            ' starts, and a verifier is created only when a capturer exists.
            If WELSALIXAdmin3x.varMainCustomerFP Then
                fp_col = contact_dll.loadCustomerFP
                If fp_col.Count > 0 Then
                    Init()
                End If
                StartCapture()
                If Not Capturer Is Nothing Then
                    Verificator = New DPFP.Verification.Verification()
                End If
            End If

        ElseIf pos_cls.bgStartUpProcess <> "" Then
            ' Cycles the trailing dots each tick: "Loading." becomes "Loading..", then
            ' "Loading...", then "Loading." again. "..." must be tested first because it also
            ' contains ".." and "."; text without dots stays unchanged. Replace acts on every
            ' occurrence, so other dots in the message change too.
            lblFadeLabel.Visible = True
            Dim currentFadeText As String = pos_cls.bgStartUpProcess
            If currentFadeText.Contains("...") Then
                pos_cls.bgStartUpProcess = currentFadeText.Replace("...", ".")
            ElseIf currentFadeText.Contains("..") Then
                pos_cls.bgStartUpProcess = currentFadeText.Replace("..", "...")
            ElseIf currentFadeText.Contains(".") Then
                pos_cls.bgStartUpProcess = currentFadeText.Replace(".", "..")
            End If
            lblFadeLabel.Text = pos_cls.bgStartUpProcess
        End If
    End Sub

End Class
