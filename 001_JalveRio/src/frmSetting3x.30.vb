' Holds the event handlers of the frmSetting3x settings form, and most of them pass the work on to
' shared code. Save buttons across the form store settings through
' WELSALIXAdmin3x.saveSetting_Adhoc, passing the sqlServerloc and sqlceloc locations, then show a
' confirmation. Other buttons open modal dialogs for stickers, printers, receipts, job sheets and
' reports, or run queue-number and SMTP actions. Port text boxes copy their text into shared
' WELSALIXAdmin3x fields on every keystroke, so those fields change before any save is clicked.
' All header check boxes end in one routine, chkHeader_CheckChanged.
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Management
Imports MySql.Data.MySqlClient

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is one of many Save buttons on the form that make the same saveSetting_Adhoc call, with
    ''' an empty string and False as the last two arguments. Whatever the call stores comes from the
    ''' shared settings state, not from anything this handler reads, so each of these buttons saves
    ''' the same way.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved.")
    End Sub

    ''' <summary>
    ''' ShowDialog opens the dialog modally, so the settings form waits until the dialog closes.
    ''' </summary>
    Private Sub btnsticker_conf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmOrderStickerConf.ShowDialog()
    End Sub

    Private Sub btnStickerCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmItemStickerCategory.ShowDialog()
    End Sub

    Private Sub btnMorePrinters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmMorePrinters.ShowDialog()
    End Sub

    Private Sub btnMoreReceiptPrinters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmMoreReceiptPrinters.ShowDialog()
    End Sub

    Private Sub btnSaveDeliv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved.")
    End Sub

    Private Sub btnSavePb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved.")
    End Sub

    Private Sub btnTabSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved.")
    End Sub

    Private Sub btnReceiptConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmReceiptConfig.ShowDialog()
    End Sub

    ''' <summary>
    ''' Every header and display check box below has a handler that only calls
    ''' chkHeader_CheckChanged. Any change to how a ticked or cleared box is handled therefore
    ''' belongs in that one routine and not in these handlers.
    ''' </summary>
    Private Sub chkHeaderAccNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkDisplayCustomerOnLine1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderDelNO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderDOC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkShowProdDeliver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderFax_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderWebsite_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderNo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderCust_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderCustTel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderCustAdd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderCustDeliv_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderDesc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderQty_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderAmt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderTT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderQtyTT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderContact_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderEmail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderTerms_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderPrice_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderDisc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderUOM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    Private Sub chkHeaderRemark_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        chkHeader_CheckChanged()
    End Sub

    ''' <summary>
    ''' This uses the same save path as the other tabs, so SMS settings are stored with the same
    ''' call and arguments as every other section.
    ''' </summary>
    Private Sub btnSaveSms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved.")
    End Sub

    Private Sub btnSmsHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmIsmsSentHistory.ShowDialog()
    End Sub

    Private Sub btnReportEmpPerf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The PettyCash object is created only on the first click, while pettycash3x_dll is
        ' Nothing, and later clicks reuse it. It is built before the report loads, using the
        ' current admin, company, branch, terminal and database locations.
        If pettycash3x_dll Is Nothing Then
            pettycash3x_dll = New ixlavel.PettyCash(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, False, WELSALIXAdmin3x.varTerminalNo)
        End If
        ' The report period starts on the 1st of the current month and ends on the 1st of the next
        ' month. For example, a click in December gives 1 December to 1 January of the following
        ' year, because AddMonths(1) moves both the month and the year forward. The .repx path is
        ' built by plain string joining, so SettingLoc must already end with a path separator.
        frmReportOption.loadReport(frmReportOption.reportName.q_served, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), SettingLoc & "xreports\q_served.repx")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub btnReportDesigner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Show opens the designer without blocking, unlike the ShowDialog calls used elsewhere on
        ' this form.
        frmReportDesigner.Show()
    End Sub

    Private Sub btnUploadQnumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The queue numbers are deleted before the upload, so the upload always runs after the
        ' delete has finished.
        Dim objqueue As New clsQueue
        objqueue.delete_qnumber()
        objqueue.upload_qnumber()
        MsgBox("Queue number setting uploaded.")
    End Sub

    Private Sub btnSaveQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Unlike the other Save buttons, this one passes WELSALIX3x.currentAdminUUID as the third
        ' argument in place of an empty string. It also confirms through frmTopMsgBox.showMsg,
        ' passing 1300 as its second argument, rather than through MsgBox.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        Dim msg As New frmTopMsgBox
        msg.showMsg("Data saved", 1300)
    End Sub

    Private Sub btnResetPosScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The main POS window and the second-screen coordinates are all set back to 0. No
        ' My.Settings.Save call appears here, so the new values reach storage only when the
        ' application saves its settings.
        My.Settings.mainpos_x = 0
        My.Settings.mainpos_y = 0
        My.Settings.second_screen_x = 0
        My.Settings.second_screen_y = 0

        MsgBox("POS screen position reset.")
    End Sub

    Private Sub btnSavePaymentMethod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Data saved.")
    End Sub

    Private Sub btnSaveStaffPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub

    Private Sub btnSaveOrderCutOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub

    Private Sub txtXpressWaiterPort_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' sender is typed as Object, so sender.text is late-bound and depends on the control
        ' exposing a Text property. The raw text is stored on every change, with no check that it
        ' is a number, and it is persisted only when a Save handler runs.
        WELSALIXAdmin3x.varXpressWaiterPort = sender.text
    End Sub

    Private Sub txtXpressWaiterGatewayPort_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varXpressWaiterGatewayPort = sender.text
    End Sub

    Private Sub btnTestConnection_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub btnSaveDescKIS_Click(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub

    Private Sub btnJobSheetDesign_Click(ByVal sender As Object, ByVal e As EventArgs)
        frmJobSheetDesign.ShowDialog()
    End Sub

    Private Sub linkWebsite_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        ' Process.Start receives a bare host name, so the shell has to recognise it as a web
        ' address for the page to open.
        Process.Start("www.isms.com.my")
    End Sub

    Private Sub linkLabel3_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Process.Start("https://www.isms.com.my/buy_airtime.php")
    End Sub

    Private Sub btnBuySms_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Process.Start("https://www.isms.com.my/buy_airtime.php")
    End Sub

    Private Sub txtQueueWidth_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The text is assigned unchanged to WELSALIXAdmin3x.varXpressWaiterGatewayPort, as the
        ' handlers for the other port text boxes do.
        WELSALIXAdmin3x.varXpressWaiterGatewayPort = sender.text
    End Sub

    Private Sub btnSaveComment_Click(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Data saved.")
    End Sub

    Private Sub btnSaveWeightMachine_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The weight-machine settings are saved through saveWeightMachine rather than the shared
        ' saveSetting_Adhoc call.
        saveWeightMachine()
    End Sub

    Private Sub lblOrderStationTcp_LinkClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' The target to open is read from the sender's Tag property through late binding, so it is
        ' set on the control itself and not in this handler. If the Tag is empty, Process.Start
        ' has nothing to open.
        Process.Start(sender.tag)
    End Sub

    ''' <summary>
    ''' Each of these port boxes writes its text directly into a WELSALIXAdmin3x port field when it
    ''' changes. The field a box updates is fixed only by the assignment in its own handler.
    ''' </summary>
    Private Sub txtPortKds_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varXpressWaiterPort = sender.text
    End Sub

    Private Sub txtPortXpressWaiter_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varXpressWaiterGatewayPort = sender.text
    End Sub

    Private Sub txtPortXpressWaiterGateway_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varOrderStationPort = sender.text
    End Sub

    Private Sub btnSaveKeypadMachine_Click(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub

    Private Sub btnSaveFloorSection_Click(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Data saved")
    End Sub

    ''' <summary>
    ''' The SMTP buttons each call one routine for test, save, update or delete, so the mail logic
    ''' stays out of the click handlers.
    ''' </summary>
    Private Sub btnsendtest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sendEmail_test()
    End Sub

    Private Sub btnSaveSMTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        saveSMTP()
    End Sub

    Private Sub btnUpdateSMTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        updateSMTP()
    End Sub

    Private Sub btnDeleteSMTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        deleteSMTP()
    End Sub

End Class
