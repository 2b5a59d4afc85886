' Copies the state of settings controls into shared fields on WELSALIXAdmin3x. Each event handler
' delegates to one method, and most of those methods copy a single control value the moment it
' changes. Some values are read only when a save handler runs. SaveDtlGroup and SaveSyncSettings
' then call saveSetting_Adhoc and show a message box. The fs class reads a DeviceID from the
' focused grid row and passes one piece of it, together with the selected list item, to
' Change_Port on the owning form.
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Partial Friend Class fp
        ''' <summary>
        ''' cbv, cbw and cbx are read only inside SaveDtlGroup. Every other control here is copied
        ''' to WELSALIXAdmin3x as soon as its value changes.
        ''' </summary>
        Public cbc As System.Windows.Forms.CheckBox
        Public cbd As System.Windows.Forms.CheckBox
        Public cbe As System.Windows.Forms.CheckBox
        Public cbf As System.Windows.Forms.CheckBox
        Public cbg As System.Windows.Forms.CheckBox
        Public cbh As System.Windows.Forms.CheckBox
        Public cbi As System.Windows.Forms.CheckBox
        Public cbk As System.Windows.Forms.CheckBox
        Public cbl As System.Windows.Forms.CheckBox
        Public cbm As System.Windows.Forms.CheckBox
        Public cbn As System.Windows.Forms.CheckBox
        Public cbr As System.Windows.Forms.CheckBox
        Public cbs As System.Windows.Forms.CheckBox
        Public cbt As System.Windows.Forms.CheckBox
        Public cbu As System.Windows.Forms.CheckBox
        Public cbv As System.Windows.Forms.RadioButton
        Public cbw As System.Windows.Forms.RadioButton
        Public cbx As System.Windows.Forms.RadioButton
        Public cby As System.Windows.Forms.TextBox

        Public Sub cbe_CheckedChanged(sender As Object, e As EventArgs)
            SetDiscountInPercent()
        End Sub

        ''' <summary>
        ''' The shared field changes immediately. Within this class, saveSetting_Adhoc is called
        ''' only from SaveDtlGroup.
        ''' </summary>
        Public Sub SetDiscountInPercent()
            WELSALIXAdmin3x.varDiscountInPercent = cbe.Checked
        End Sub

        Public Sub cbc_CheckedChanged(sender As Object, e As EventArgs)
            SetCategorizeItem()
        End Sub

        Public Sub SetCategorizeItem()
            WELSALIXAdmin3x.varCategorizeItem = cbc.Checked
        End Sub

        Public Sub cbh_CheckedChanged(sender As Object, e As EventArgs)
            SetDtlRemark()
        End Sub

        Public Sub SetDtlRemark()
            WELSALIXAdmin3x.varDtlRemark = cbh.Checked
        End Sub

        Public Sub cbt_CheckedChanged(sender As Object, e As EventArgs)
            SetPrintTaxCode()
        End Sub

        Public Sub SetPrintTaxCode()
            WELSALIXAdmin3x.varPrintTaxCode = cbt.Checked
        End Sub

        Public Sub cbm_CheckedChanged(sender As Object, e As EventArgs)
            SetIndividualItemTaxValue()
        End Sub

        Public Sub SetIndividualItemTaxValue()
            WELSALIXAdmin3x.varIndividualItemtaxvalue = cbm.Checked
        End Sub

        Public Sub cbf_CheckedChanged(sender As Object, e As EventArgs)
            SetDtlNameWithNick()
        End Sub

        ''' <summary>
        ''' This writes the same field as the last step of ToggleDtlNameWithNick, and both read
        ''' cbf.Checked. If both cbf handlers are wired, the order they fire in does not affect the
        ''' stored value.
        ''' </summary>
        Public Sub SetDtlNameWithNick()
            WELSALIXAdmin3x.varDtlNameWithNick = cbf.Checked
        End Sub

        Public Sub cbf_CheckStateChanged(sender As Object, e As EventArgs)
            ToggleDtlNameWithNick()
        End Sub

        ''' <summary>
        ''' Keeps cbf and cbg from both being ticked. If cbg is ticked and the user ticks cbf, cbg
        ''' becomes False, which raises cbg's CheckStateChanged. ToggleDtlNickname then finds cbg
        ''' unticked and only stores varDtlNickname = False, so the two handlers do not call each
        ''' other in a loop. Unticking cbf leaves cbg alone, so both can be off.
        ''' </summary>
        Public Sub ToggleDtlNameWithNick()
            If cbf.Checked Then
                ' Inside this branch, Not cbf.Checked is always False, so this line only ever
                ' unticks cbg.
                cbg.Checked = Not cbf.Checked
            End If
            WELSALIXAdmin3x.varDtlNameWithNick = cbf.Checked
        End Sub

        Public Sub cbg_CheckStateChanged(sender As Object, e As EventArgs)
            ToggleDtlNickname()
        End Sub

        ''' <summary>
        ''' Mirror of ToggleDtlNameWithNick with the roles of cbf and cbg swapped. Ticking cbg
        ''' unticks cbf, and the chain stops after one step for the same reason.
        ''' </summary>
        Public Sub ToggleDtlNickname()
            If cbg.Checked Then
                cbf.Checked = Not cbg.Checked
            End If
            WELSALIXAdmin3x.varDtlNickname = cbg.Checked
        End Sub

        Public Sub cbr_CheckedChanged(sender As Object, e As EventArgs)
            SetPriceSet()
        End Sub

        Public Sub SetPriceSet()
            WELSALIXAdmin3x.varPriceSet = cbr.Checked
        End Sub

        Public Sub cbu_CheckedChanged(sender As Object, e As EventArgs)
            SetSrvcBy()
        End Sub

        Public Sub SetSrvcBy()
            WELSALIXAdmin3x.varSrvcBy = cbu.Checked
        End Sub

        Public Sub cby_TextChanged(sender As Object, e As EventArgs)
            SetSrvcByText()
        End Sub

        ''' <summary>
        ''' Runs on every keystroke, so the field holds each partial value as it is typed. An empty
        ''' box is stored as-is.
        ''' </summary>
        Public Sub SetSrvcByText()
            WELSALIXAdmin3x.varSrvcByText = cby.Text
        End Sub

        Public Sub cbn_CheckedChanged(sender As Object, e As EventArgs)
            SetDtlInvRemark()
        End Sub

        Public Sub SetDtlInvRemark()
            WELSALIXAdmin3x.varDtlInvRemark = cbn.Checked
        End Sub

        Public Sub cbd_CheckedChanged(sender As Object, e As EventArgs)
            SetCustomerLocker()
        End Sub

        Public Sub SetCustomerLocker()
            WELSALIXAdmin3x.varCustomerLocker = cbd.Checked
        End Sub

        Public Sub cbk_CheckedChanged(sender As Object, e As EventArgs)
            SetDtlHideSetDetails()
        End Sub

        Public Sub SetDtlHideSetDetails()
            WELSALIXAdmin3x.varDtlHideSetDetails = cbk.Checked
        End Sub

        Public Sub cbs_CheckedChanged(sender As Object, e As EventArgs)
            SetPrintPaymentHist()
        End Sub

        Public Sub SetPrintPaymentHist()
            WELSALIXAdmin3x.varPrintPaymentHist = cbs.Checked
        End Sub

        Public Sub cbl_CheckedChanged(sender As Object, e As EventArgs)
            SetHistSumPaid()
        End Sub

        Public Sub SetHistSumPaid()
            WELSALIXAdmin3x.varHistSumPaid = cbl.Checked
        End Sub

        Public Sub cbi_CheckedChanged(sender As Object, e As EventArgs)
            SetDtlTaxAmt()
        End Sub

        Public Sub SetDtlTaxAmt()
            WELSALIXAdmin3x.varDtlTaxAmt = cbi.Checked
        End Sub

        Public Sub btnSaveDtlGroup_Click(sender As Object, e As EventArgs)
            SaveDtlGroup()
        End Sub

        ''' <summary>
        ''' cbx alone chooses the grouping: ticked gives dtlGroup.group, anything else gives
        ''' dtlGroup.one.
        ''' </summary>
        Public Sub SaveDtlGroup()
            Dim varSetDataGroup As clsAdmin3x_local.dtlGroup

            If Me.cbx.Checked Then
                varSetDataGroup = clsAdmin3x_local.dtlGroup.group
            Else
                varSetDataGroup = clsAdmin3x_local.dtlGroup.one
            End If

            WELSALIXAdmin3x.varDtlGroup = varSetDataGroup
            ' cbw feeds the price-before-discount flag and cbv the price-after-discount flag.
            ' Changing either radio button has no effect on WELSALIXAdmin3x until this method
            ' runs.
            WELSALIXAdmin3x.varReceiptDtlPriceBeforeDisc = cbw.Checked
            WELSALIXAdmin3x.varReceiptDtlPriceAfterDisc = cbv.Checked

            ' Uses the shared sqlServerloc and sqlceloc with an empty string and False.
            ' SaveSyncSettings makes the same call.
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            MsgBox("Data saved.")
        End Sub
    End Class

    Friend Class fq
        Public cbImportAdjustments As System.Windows.Forms.CheckBox
        Public cbImportGeneralLedger As System.Windows.Forms.CheckBox
        Public cbImportInventoryItemBalance As System.Windows.Forms.CheckBox
        Public cbImportInventoryReceive As System.Windows.Forms.CheckBox
        Public cbImportReceiptList As System.Windows.Forms.CheckBox
        Public cbCheckBtn As System.Windows.Forms.CheckBox
        Public cbRunnerEnableUploadReceipts As System.Windows.Forms.CheckBox
        Public numRunnerUploadReceiptsOld As System.Windows.Forms.NumericUpDown
        Public rbBackupHttps As System.Windows.Forms.RadioButton
        Public rbUnsecureHttp As System.Windows.Forms.RadioButton
        Public rbSecureHttps As System.Windows.Forms.RadioButton

        Public Sub rbSecureHttps_CheckedChanged(sender As Object, e As EventArgs)
            SetProtocolFromSecureHttps()
        End Sub

        ''' <summary>
        ''' The three SetProtocolFrom methods have identical bodies. Each rewrites all three flags
        ''' from the current radio states. When the buttons share a container, one click raises
        ''' CheckedChanged on both the button being cleared and the one being set. After the last of
        ''' those events, the flags match the buttons whichever event ran last.
        ''' </summary>
        Public Sub SetProtocolFromSecureHttps()
            WELSALIXAdmin3x.varUseSecureHttps = rbSecureHttps.Checked
            WELSALIXAdmin3x.varUseBckupSecureHttps = rbBackupHttps.Checked
            WELSALIXAdmin3x.varUseNonSecureHttp = rbUnsecureHttp.Checked
        End Sub

        Public Sub rbBackupHttps_CheckedChanged(sender As Object, e As EventArgs)
            SetProtocolFromBackupHttps()
        End Sub

        Public Sub SetProtocolFromBackupHttps()
            WELSALIXAdmin3x.varUseSecureHttps = rbSecureHttps.Checked
            WELSALIXAdmin3x.varUseBckupSecureHttps = rbBackupHttps.Checked
            WELSALIXAdmin3x.varUseNonSecureHttp = rbUnsecureHttp.Checked
        End Sub

        Public Sub rbUnsecureHttp_CheckedChanged(sender As Object, e As EventArgs)
            SetProtocolFromUnsecureHttp()
        End Sub

        Public Sub SetProtocolFromUnsecureHttp()
            WELSALIXAdmin3x.varUseSecureHttps = rbSecureHttps.Checked
            WELSALIXAdmin3x.varUseBckupSecureHttps = rbBackupHttps.Checked
            WELSALIXAdmin3x.varUseNonSecureHttp = rbUnsecureHttp.Checked
        End Sub

        Public Sub cbRunnerEnableUploadReceipts_CheckedChanged(sender As Object, e As EventArgs)
            SetRunnerEnableUploadReceipts()
        End Sub

        Public Sub SetRunnerEnableUploadReceipts()
            WELSALIXAdmin3x.varRunnerEnableUploadReceipts = cbRunnerEnableUploadReceipts.Checked
        End Sub

        Public Sub numRunnerUploadReceiptsOld_ValueChanged(sender As Object, e As EventArgs)
            SetRunnerUploadReceiptsOld()
        End Sub

        Public Sub SetRunnerUploadReceiptsOld()
            ' CInt rounds a Decimal half to even. A value of 2.5 becomes 2 and 3.5 becomes 4, so a
            ' control showing decimal places can store a different whole number.
            WELSALIXAdmin3x.varRunnerUploadReceiptsOld = CInt(numRunnerUploadReceiptsOld.Value)
        End Sub

        Public Sub cbCheckBtn_CheckedChanged(sender As Object, e As EventArgs)
            SetSyncBtn()
        End Sub

        Public Sub SetSyncBtn()
            WELSALIXAdmin3x.varSyncBtn = cbCheckBtn.Checked
        End Sub

        ''' <summary>
        ''' Whatever event this is attached to, each firing runs SaveSyncSettings, which writes
        ''' through saveSetting_Adhoc and shows a message box.
        ''' </summary>
        Public Sub btnSave_CheckedChanged(sender As Object, e As EventArgs)
            SaveSyncSettings()
        End Sub

        ''' <summary>
        ''' The five import flags are copied from their check boxes only here. Ticking a box without
        ''' saving leaves WELSALIXAdmin3x unchanged.
        ''' </summary>
        Public Sub SaveSyncSettings()
            WELSALIXAdmin3x.varImportGeneralLedger = Me.cbImportGeneralLedger.Checked
            WELSALIXAdmin3x.varImportInventoryItemBalance = Me.cbImportInventoryItemBalance.Checked
            WELSALIXAdmin3x.varImportReceiptList = Me.cbImportReceiptList.Checked
            WELSALIXAdmin3x.varImportAdjustments = Me.cbImportAdjustments.Checked
            WELSALIXAdmin3x.varImportInventoryReceive = Me.cbImportInventoryReceive.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            MsgBox("Sync Setting Saved")
        End Sub

        ''' <summary>
        ''' Holds a single check box whose value is copied on change. Nothing in this class persists
        ''' it; it relies on some other call to saveSetting_Adhoc.
        ''' </summary>
        Friend Class fr
            Public cbLoadInvAuto As System.Windows.Forms.CheckBox

            Public Sub cbLoadInvAuto_CheckedChanged(sender As Object, e As EventArgs)
                SetLoadInvAuto()
            End Sub

            Public Sub SetLoadInvAuto()
                WELSALIXAdmin3x.varLoadInvAuto = cbLoadInvAuto.Checked
            End Sub
        End Class

    End Class

    Friend Class fs
        ''' <summary>
        ''' mygrid supplies the DeviceID of the focused row, and commlstbx supplies the first
        ''' argument to Change_Port. com is the form whose Change_Port is called.
        ''' </summary>
        Public mygrid As GridView
        Public commlstbx As System.Windows.Forms.ListBox
        Public com As frmSetting3x

        Public Sub btnKickDisable_Click(sender As Object, e As EventArgs)
            KickDisable()
        End Sub

        Public Sub KickDisable()
            ' Does nothing unless a data row is focused and a list item is selected. DevExpress
            ' uses negative row handles for no row and for group rows. Because And does not
            ' short-circuit, both conditions are evaluated every time.
            If Me.mygrid.FocusedRowHandle >= 0 And Me.commlstbx.SelectedItems.Count > 0 Then
                Dim myPort As String = Me.mygrid.GetRowCellValue(Me.mygrid.FocusedRowHandle, "DeviceID").ToString
                ' Only the first selected list item is used. The DeviceID is split on backslashes
                ' and the third segment is kept, then that segment is split on ampersands and the
                ' fourth part is kept. For example, "A\B\C&D&E&F" gives "C&D&E&F" and then "F". An
                ' ID with fewer than three backslash segments, or fewer than four ampersand parts
                ' in that segment, throws IndexOutOfRangeException.
                com.Change_Port(CStr(Me.commlstbx.SelectedItems(0)), myPort.Split("\"c)(2).Split("&"c)(3))
            End If
        End Sub

    End Class

End Class
