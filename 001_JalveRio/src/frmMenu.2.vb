' Menu and button click handlers for the main menu form, each opening another form or running one
' action. Most handlers first check the expired flag or SN3x.checkModule and stop before opening
' anything when the check fails. Forms are reached in three ways: VB default instances, which
' persist between openings and so get their fields reset before showing; fresh instances created
' with New; and a scan of Application.OpenForms that brings an already open form forward instead
' of opening a second one.
Imports System.Windows.Forms
Imports WinSCP

Partial Public Class frmMenu
    Inherits System.Windows.Forms.Form

    Private Sub NewCreditNoteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewCreditNoteToolStripMenuItem.Click
        ' When expired is set, the message replaces the form and nothing else runs; the same guard
        ' recurs in the other handlers that create records.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' A New instance, so each click opens its own independent credit note window, unlike the
        ' default instance used by the list handler below.
        Dim newCreditNote As New frmAccNewCN()
        newCreditNote.selectedCNuuid = ""

        newCreditNote.Show()
    End Sub
    Private Sub CreditNoteListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreditNoteListToolStripMenuItem.Click
        ' ShowDialog is modal, so the menu stays blocked until the list closes.
        frmCreditNoteList.ShowDialog()
    End Sub

    Private Sub VendorInvoiceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VendorInvoiceListToolStripMenuItem.Click
        frmVendorBill_list.Show()
    End Sub

    Private Sub ToolStripMenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem21.Click
        frmAccNewAPInvoice.Show()
    End Sub

    Private Sub NewVendorInvoiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewVendorInvoiceToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The default instance survives after its dialog closes, so clearing the id keeps a value
        ' set during an earlier opening from carrying into this one.
        frmVendorBill_new.currentVendorBilluuid = ""
        frmVendorBill_new.ShowDialog()
    End Sub
    Private Sub VendorPaymentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VendorPaymentToolStripMenuItem.Click

        ' Only one payment voucher list is allowed: if any open form is of this type it is
        ' activated and the handler returns, so a second click only brings the first window
        ' forward.
        For Each f As Form In Application.OpenForms
            If TypeOf (f) Is frmAccPaymentVoucher_list Then
                f.Activate()
                Exit Sub
            End If
        Next
        Dim newAccPaymentVou As New frmAccPaymentVoucher_list
        newAccPaymentVou.Show()
    End Sub

    Private Sub NewVendorPaymentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewVendorPaymentToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Same single-instance rule as the list, applied to the payment voucher entry form after
        ' the expiry check.
        For Each f As Form In Application.OpenForms
            If TypeOf (f) Is frmAccPaymentVoucher Then
                f.Activate()
                Exit Sub
            End If
        Next
        Dim newAccPaymentVou As New frmAccPaymentVoucher
        newAccPaymentVou.Show()
    End Sub

    Private Sub NewPaymentVoucherWoInvoiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewPaymentVoucherWoInvoiceToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmPaymentVoucherwoInvoice.ShowDialog()
    End Sub

    Private Sub APCreditNoteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles APCreditNoteToolStripMenuItem.Click

    End Sub


    Private Sub APCreditNoteListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles APCreditNoteListToolStripMenuItem.Click

    End Sub

    Private Sub APDebitNoteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles APDebitNoteToolStripMenuItem.Click

    End Sub

    Private Sub APDebitNoteListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles APDebitNoteListToolStripMenuItem.Click

    End Sub

    Private Sub SettingToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingToolStripMenuItem1.Click
        ' Disposing the default instance first means the next reference to frmSetting3x builds a
        ' fresh form, so the settings tree starts from its initial state on every opening.
        frmSetting3x.Dispose()

        Try
            frmSetting3x.Show()
            ' The tree is searched for the node whose Setting field equals "Payment Voucher"; if
            ' it is found, the node gets focus and the matching panel loads, and otherwise the
            ' form opens with its default selection.
            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Payment Voucher")
            If Not node Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = node
                frmSetting3x.paymentvoucher()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UtilitiesBillToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UtilitiesBillToolStripMenuItem1.Click
        ' The utilities entry and bill list forms follow the same rule: an open one is brought
        ' forward and a new one is created only when none exists.
        For Each f As Form In Application.OpenForms
            If TypeOf (f) Is frmUtilitiesEntry Then
                f.Activate()
                Exit Sub
            End If
        Next
        Dim ufrmUtilitiesEntry As New frmUtilitiesEntry
        ufrmUtilitiesEntry.Show()
    End Sub

    Private Sub BillListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BillListToolStripMenuItem.Click
        For Each f As Form In Application.OpenForms
            If TypeOf (f) Is frmUtilitiesList Then
                f.Activate()
                Exit Sub
            End If
        Next
        Dim ufrmUtilitiesList As New frmUtilitiesList
        ufrmUtilitiesList.Show()
    End Sub

    Private Sub UtilitiesTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UtilitiesTypeToolStripMenuItem.Click
        ' The general table form is built for one table, chosen here through the utilities_type
        ' member of its table_available enumeration.
        Dim fGTU As New frmGeneralTable(frmGeneralTable.table_available.utilities_type)
        fGTU.ShowDialog()
    End Sub

    Private Sub SQLAccountingSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SQLAccountingSettingsToolStripMenuItem.Click
        ' Both SQL accounting entries are gated on the same "post_sql_accounting" module name, so
        ' enabling that module unlocks both.
        If Not SN3x.checkModule("post_sql_accounting", False) Then Exit Sub
        frmSQLAccountingSett.ShowDialog()
    End Sub

    Private Sub SQLAccountingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SQLAccountingToolStripMenuItem.Click
        If Not SN3x.checkModule("post_sql_accounting", False) Then Exit Sub
        frmPostInvoice.Show()
    End Sub

    Private Sub BulkSMSToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BulkSMSToolStripMenuItem.Click
        ' The default SMS form keeps its controls after a modal close, so phone number, message
        ' and the long message option are cleared before each opening.
        frmiSMS3x.txtPhoneNo.Text = ""
        frmiSMS3x.txtMsg.Text = ""
        frmiSMS3x.chkLongMsg.Checked = False
        frmiSMS3x.ShowDialog()
    End Sub

    Private Sub EmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailToolStripMenuItem.Click
        ' The widget's own reset button is clicked in code, which runs whatever clearing it does
        ' before the dialog appears.
        frmiSMSEmail_widget.btnReset.PerformClick()
        frmiSMSEmail_widget.ShowDialog()
    End Sub

    Private Sub PresetEmailSMSToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PresetEmailSMSToolStripMenuItem.Click
        frmPresetAddress.ShowDialog()
    End Sub

    Private Sub btnCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCamera.Click
        ' Only the "surveillance" module check runs here; nothing else follows it.
        If Not SN3x.checkModule("surveillance", False) Then Exit Sub
    End Sub

    Private Sub btnOpenDrawer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenDrawer.Click
        pos_cls.pos_btnOpenDrawerClick()
    End Sub

    Private Sub ReceiptStatusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiptStatusToolStripMenuItem.Click

        ' Both conditions are tested. When a category list is set and splitting is on, one receipt
        ' status window opens per comma-separated entry; for example "1,3" opens two forms with
        ' loadedCategory "1" and "3". Split does not trim, so "1, 3" would give " 3".
        If WELSALIXAdmin3x.varKitchenQueueCategory <> "" And WELSALIXAdmin3x.varKitchenSplitEachCategory = True Then
            Dim cate() As String = WELSALIXAdmin3x.varKitchenQueueCategory.Split(","c)
            For Each cateID As String In cate
                Dim frmReceipt As New frmReceiptStatus
                frmReceipt.loadedCategory = cateID
                frmReceipt.Show()
            Next
        Else
            ' Without a category list or without splitting, one shared default instance is shown
            ' with no category assigned.
            frmReceiptStatus.Show()
        End If

    End Sub

    Private Sub QueueNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueNumberToolStripMenuItem.Click
        ' On a failed module check the menu form is shown again before the handler leaves.
        If Not SN3x.checkModule("queue_management", False) Then
            Me.Show()
            Exit Sub
        End If

        ' The scan also finds the default frmQnum instance once it is open, so the Show below runs
        ' only when no queue number form is open.
        For Each f As Form In Application.OpenForms
            If TypeOf (f) Is frmQnum Then
                f.Activate()
                Exit Sub
            End If
        Next
        frmQnum.Show()
    End Sub

    Private Sub btnQueueMng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQueueMng.Click
        If Not SN3x.checkModule("queue_management", False) Then
            Exit Sub
        End If
        ' The flag is set on the default instance before Show, so it is in place when the form
        ' opens and stays set for later openings of that instance.
        frmQmng3x.noTcpClient = True
        frmQmng3x.Show()
    End Sub

    Private Sub QueueDisplayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueDisplayToolStripMenuItem.Click
        If Not SN3x.checkModule("queue_management", False) Then Exit Sub
        ' The stored layout must match this exact text to get the single-counter display; any
        ' other value, empty included, opens frmQdisplayLayout2.
        If WELSALIXAdmin3x.varQueueDisplayLayout = "1 counter with 2 history" Then
            frmQdisplay3x.Show()
        Else
            frmQdisplayLayout2.Show()
        End If
    End Sub

    Private Sub VoIPIntegrationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoIPIntegrationToolStripMenuItem.Click
        frmCTI.ShowDialog()
    End Sub

    Private Sub PayWithRFIDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PayWithRFIDToolStripMenuItem.Click
        frmRFIDPayment.Show()
    End Sub

    Private Sub Open2ndScreenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Open2ndScreenToolStripMenuItem.Click
        frm2ndDisplay3x.Show()
    End Sub


    Private Sub AttendanceClockToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttendanceClockToolStripMenuItem.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Centering is set on the default instance before Show so it applies when the window first
        ' appears.
        frmAttendance3x.StartPosition = FormStartPosition.CenterScreen
        frmAttendance3x.Show()
    End Sub

    Private Sub AttendanceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttendanceListToolStripMenuItem.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub
        frmAttendanceList3x.StartPosition = FormStartPosition.CenterScreen
        frmAttendanceList3x.Show()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingToolStripMenuItem.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The two permission fields are set before the password dialog opens. Because ShowDialog
        ' blocks, permission_authenticated is read only after the user has closed that dialog, and
        ' the clock settings open only when it is True.
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "open attendance setting"
        frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = True Then
            frmAttendanceClockSetting.ShowDialog()
        End If
    End Sub

    Private Sub UploadAttendanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadAttendanceToolStripMenuItem.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The upload receives this form's tLabel as its argument and runs without opening a form.
        WELSALIX3x.uploadAttendance(tLabel)
    End Sub

    Private Sub AttendanceTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttendanceTypeToolStripMenuItem.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub
        frmAttendanceType.StartPosition = FormStartPosition.CenterScreen
        frmAttendanceType.Show()
    End Sub

    Private Sub IndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndexToolStripMenuItem.Click
        ' The compiled help file is expected in the application's startup folder and opens on its
        ' Index tab with an empty keyword.
        System.Windows.Forms.Help.ShowHelp(Me, Application.StartupPath & "\POSguide.chm", HelpNavigator.Index, "")
    End Sub

    Private Sub btnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        frmInfo3x.ShowDialog()
    End Sub

    Private Sub SupportSuggestionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupportSuggestionToolStripMenuItem.Click
        frmSupport.ShowDialog()
    End Sub

End Class
