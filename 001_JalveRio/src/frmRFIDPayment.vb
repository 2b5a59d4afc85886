' Turns keystrokes typed into this form into a member number and pays the current POS sale from
' that member's prepaid credit. KeyDown builds the code in a static buffer and ends it on Return.
' It then looks up the customer uuid, applies the RFID allowed-time rule, sets the contact on
' frmPOS25x, and calls processUsePrepaid when the sale grid has rows. processUsePrepaid removes
' earlier prepaid lines, checks the balance and the blocking cases, and caps the amount by
' per-transaction, per-day and per-month limits. It then adds a negative-priced prepaid line and
' starts payment, and closes the form unless varRFIDPayKeepOpen is set.
Imports ixlavel.BmoOnline
Imports ixlavel
Public Class frmRFIDPayment

    ''' <summary>
    ''' Set by each completed scan and read by processUsePrepaid for the balance and daily-usage
    ''' lookups; an empty string means the member number matched no contact.
    ''' </summary>
    Public customeruuid As String = ""
    ''' <summary>
    ''' Set by a Shift key event (code 16) and consumed by the next character only, so shift never
    ''' carries past one key.
    ''' </summary>
    Public shift As Boolean = False

    Private Sub frmRFID_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Key code as an integer: 13 ends a scan, 16 marks Shift, anything else is converted to a
        ' character.
        Dim nVal As Integer = Val(e.KeyValue)
        ' Static, so the stopwatch and the buffer below survive between KeyDown events and the
        ' scanned code accumulates across keys.
        Static sc As New Stopwatch
        Static str$ = ""

        If nVal = 13 Then ' RETURN key => scan is finished
            sc.Stop()
            ' A buffer of two characters or fewer is ignored, but it is still cleared below.
            If str.Length > 2 Then
                str = WELSALIXAdmin3x.RFIDremoveLeadingTrailingChar(str)

                ' Returns "" when no contact has this member number, which selects the "Customer
                ' not found" branch.
                customeruuid = contact_dll.selectContactbyMemNo_returnuuid(str)

                If customeruuid = "" Then
                    clsTopMostMessageBox.Show("", "Customer not found", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                ElseIf WELSALIXAdmin3x.varSetRFIDAllowedTime = True And WELSALIXAdmin3x.varRFIDByPassAllowedTime <> "" Then
                    ' Contains is a substring test on the bypass list, so a listed customer skips
                    ' the time-window check; others go through checkIsRFIDAvailable.
                    If WELSALIXAdmin3x.varRFIDByPassAllowedTime.Contains(customeruuid) = True Then
                        frmPOS25x.leContacts.EditValue = customeruuid
                        ' The contact is always set first; payment only starts when the sale
                        ' already has at least one row.
                        If frmPOS25x.gvPOS.RowCount > 0 Then
                            processUsePrepaid()
                        End If
                    ElseIf pos_cls.checkIsRFIDAvailable() = True Then
                        'allow
                        frmPOS25x.leContacts.EditValue = customeruuid
                        If frmPOS25x.gvPOS.RowCount > 0 Then
                            processUsePrepaid()
                        End If
                    Else
                        clsTopMostMessageBox.Show("", "RFID Pay not available at this time.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End If
                Else
                    ' Reached when the time restriction is off or the bypass list is empty, so no
                    ' availability check runs here.
                    frmPOS25x.leContacts.EditValue = customeruuid
                    If frmPOS25x.gvPOS.RowCount > 0 Then
                        processUsePrepaid()
                    End If
                End If
            End If
            ' Cleared after every Return, found or not, so the next scan starts empty.
            str = ""

        ElseIf sc.ElapsedMilliseconds > 30 Then
            ' A key more than 30 ms after the last one is appended, and the stopwatch is left
            ' reset and stopped, so the next key lands in the under-30 branch and restarts timing.
            sc.Stop()
            If nVal = 16 Then
                shift = True
            Else
                ' checkShiftKeyEvent receives the pending shift flag with the key code, and its
                ' result becomes the appended character.
                str += Chr(checkShiftKeyEvent(shift, nVal))
                shift = False
            End If
            sc.Reset()
        ElseIf sc.ElapsedMilliseconds < 30 Then
            ' Time between 2 keys is too short, reset the stopwatch
            sc.Reset()
            ' The first key of a scan arrives here because a stopped, reset stopwatch reads 0 ms.
            sc.Start()
            If nVal = 16 Then
                shift = True
            Else
                str += Chr(checkShiftKeyEvent(shift, nVal))
                shift = False
            End If
        Else
            sc.Reset()
            sc.Start()
        End If

    End Sub

    Private Sub frmRFID_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Applies the member's prepaid credit to the open sale. It picks one of three paths: a limited
    ''' amount when a per-transaction or per-day limit is on, the whole balance when it is below the
    ''' amount due, or the full sale total otherwise.
    ''' </summary>
    Private Sub processUsePrepaid()
        Dim cutomerPrepaid As String
        ' Item uuid used for the prepaid payment line; Nothing and "" are handled as separate
        ' errors further down.
        Dim prepaidItemUuid As String = pos_cls.dic_prepaid_item
        Dim itemList As String = ""

        ' Walks from the last row to the first so DeleteRow does not shift the indexes still to be
        ' visited. Other item uuids are gathered as a quoted list such as 'a','b'.
        For q = (frmPOS25x.gvPOS.RowCount - 1) To 0 Step -1 'delete prepaid item allow only one record save into sql
            Dim row As DataRow = frmPOS25x.gvPOS.GetDataRow(q)
            If row("itemuuid") = prepaidItemUuid Then
                frmPOS25x.gvPOS.DeleteRow(q)
                If WELSALIXAdmin3x.varDualScreen = True Then
                    Try
                        ' Removes the matching row by the same index on the second display; any
                        ' exception is ignored so the loop continues.
                        frm2ndDisplay3x.dtItem.Rows.RemoveAt(q)
                    Catch ex As Exception

                    End Try
                End If
            Else
                If itemList = "" Then
                    itemList = "'" & row("itemuuid") & "'"
                Else
                    itemList = itemList & ",'" & row("itemuuid") & "'"
                End If
            End If
        Next

        Dim prepaid As String
        ' A positive result means the cart contains a prepaid reload, which blocks paying with
        ' credit below.
        prepaid = pos_cls.checkItemReloadHaveValue(frmPOS25x.POStbl, itemList)

        cutomerPrepaid = contact_dll.getMemberCreditBalance(customeruuid)

        Dim roundUp As String = frmPOS25x.posReceipt.roundUp.ToString("0.00")

        ' Val turns an empty or non-numeric balance into 0, so a missing customer and a zero
        ' balance give the same message.
        If Val(cutomerPrepaid) = 0 Then
            MsgBox("Balance is zero or no customer selected")
            If WELSALIXAdmin3x.varRFIDPayKeepOpen Then
                Exit Sub
            Else
                Me.Close()
                Exit Sub
            End If

        ElseIf pos_cls.checkHaveItemCannotPayWithPrepaid(frmPOS25x.POStbl) Then
        ElseIf Val(prepaid) > 0 Then

            MsgBox("Prepaid credit cannot be used to buy another prepaid reload")
        ElseIf prepaidItemUuid Is Nothing Then
            ' Nothing is tested before "" because comparing Nothing with "" in VB is true and
            ' would otherwise show the setup message.
            MsgBox("Prepaid Item not exist.")
        ElseIf prepaidItemUuid = "" Then
            MsgBox("Prepaid settings have not been setup, please setup first")
            frmInvSetting.ShowDialog()
        Else

            ' The monthly limit is evaluated only inside this block, so it applies only when a
            ' transaction or daily limit is also on.
            If WELSALIXAdmin3x.varLimitPrepaidEachTrans = True Or WELSALIXAdmin3x.varLimitPrepaidEachDay = True Then

                Dim zero As String
                Dim cur_deposit, bal As Double
                Dim itemcode, item_name As String
                Dim price As String
                Dim line_unit_uuid As String
                Dim tag As item_tag
                Dim convert As Decimal
                Dim isAllow As Boolean

                bal = 0
                cur_deposit = 0
                ' Drops any prepaid line and recalculates so grandTotal reflects the goods alone
                ' before percentage caps are taken from it.
                pos_cls.removeItemFromPOSByitemuuid(prepaidItemUuid)
                pos_cls.calcAll()
                If WELSALIXAdmin3x.varLimitPrepaidEachTrans = True Then
                    Dim c = contact_dll.selectContact(getPOSfrm().leContacts.EditValue, False)

                    Dim max As Double = 0
                    Dim maxType As String = ""
                    ' max and maxType are read back after this call; a membership value with a
                    ' type overrides the global per-transaction setting.
                    pos_cls.getMembershipMaxPrepaidLimitTrans(c.membership_category_uuid, max, maxType)
                    If WELSALIXAdmin3x.varMaxPrepaidEachTrans > 0 Or max > 0 Then
                        Dim grandTotal As Double = frmPOS25x.posReceipt.grandTotal
                        If max > 0 And maxType <> "" Then
                            If maxType = "Percentage" Then
                                ' Percentage cap, rounded to cents: grandTotal 80 with max 10
                                ' gives 8.00.
                                bal = Val((grandTotal * max / 100).ToString("0.00"))
                            Else
                                bal = max
                            End If
                        Else

                            If WELSALIXAdmin3x.varMaxPrepaidEachTransType = "Percentage" Then
                                bal = Val((grandTotal * WELSALIXAdmin3x.varMaxPrepaidEachTrans / 100).ToString("0.00"))
                            Else
                                bal = WELSALIXAdmin3x.varMaxPrepaidEachTrans
                            End If
                        End If

                        ' The cap never exceeds the balance: a cap of 8 with a balance of 5 gives
                        ' 5.
                        If Val(cutomerPrepaid) < bal Then
                            bal = Val(Val(cutomerPrepaid))
                        End If
                        ' Stays 0 when no per-transaction cap applies; later steps treat 0 as "not
                        ' capped yet".
                        cur_deposit = bal
                    End If

                End If
                Dim limitToday As Double
                limitToday = 0
                If WELSALIXAdmin3x.varLimitPrepaidEachDay = True Then
                    Dim c = contact_dll.selectContact(getPOSfrm().leContacts.EditValue, False)
                    ' A nonzero membership daily limit wins over the global one; if neither is
                    ' set, bal keeps the per-transaction value.
                    Dim MaxPerDayByMembership As Double = pos_cls.getMembershipMaxPrepaidLimitDay(c.membership_category_uuid)
                    If MaxPerDayByMembership <> 0 Then
                        bal = MaxPerDayByMembership
                    ElseIf WELSALIXAdmin3x.varMaxPrepaidEachDay > 0 Then
                        bal = WELSALIXAdmin3x.varMaxPrepaidEachDay
                    End If
                    Dim totalPrepaidUsedToday As Double = pos_cls.getTotalPrepaidUsedToday(customeruuid)
                    ' Remaining daily allowance, floored at 0: a limit of 50 with 45 used today
                    ' leaves 5.
                    bal = bal - totalPrepaidUsedToday
                    If bal < 0 Then bal = 0
                    If Val(cutomerPrepaid) < bal Then
                        bal = Val(Val(cutomerPrepaid))
                    End If
                    ' Takes the smaller of the transaction and daily caps, or the daily cap when
                    ' no transaction cap was set.
                    If cur_deposit >= bal Or cur_deposit = 0 Then
                        cur_deposit = bal
                    End If
                    ' Kept so the monthly cap below cannot exceed what is left for today.
                    limitToday = bal
                End If

                If WELSALIXAdmin3x.varLimitPrepaidEachMonth = True Then
                    Dim c = contact_dll.selectContact(getPOSfrm().leContacts.EditValue, False)
                    Dim maxPerMonth As Double = WELSALIXAdmin3x.varMaxPrepaidEachMonth
                    If WELSALIXAdmin3x.varLimitPrepaidEachDay = True Then
                        If maxPerMonth > limitToday Then maxPerMonth = limitToday
                    End If

                    ' Month usage is looked up by the contact's own uuid field, then subtracted
                    ' and floored at 0 like the daily figure.
                    Dim totalPrepaidUsedMonth As Double = pos_cls.getTotalPrepaidUsedThisMonth(c.customeruuid)
                    maxPerMonth = maxPerMonth - totalPrepaidUsedMonth
                    If maxPerMonth < 0 Then maxPerMonth = 0
                    If Val(cutomerPrepaid) < maxPerMonth Then
                        maxPerMonth = Val(cutomerPrepaid)
                    End If
                    ' Same min rule as the daily step: a lower monthly allowance replaces
                    ' cur_deposit, and so does any allowance when cur_deposit is still 0.
                    If cur_deposit >= maxPerMonth Or cur_deposit = 0 Then
                        cur_deposit = maxPerMonth
                    End If
                End If

                zero = "0"
                price = ""
                isAllow = False
                ' price receives the item's tax description; when tax is charged and it is not
                ' "Inclusive", the tax is added to the amount paid.
                convert = inventory3x_cls.getItemTax(prepaidItemUuid, price, isAllow)
                If WELSALIXAdmin3x.varPrepaidChargeTax = True And price.Contains("Inclusive") = False Then
                    ' Negative amount due as text: grandTotal 100, extraDisc 10, tax 6 gives
                    ' -96.00.
                    zero = (-1 * (frmPOS25x.posReceipt.grandTotal - frmPOS25x.posReceipt.extraDisc + frmPOS25x.posReceipt.tax)).ToString("0.00")
                Else
                    zero = (-1 * (frmPOS25x.posReceipt.grandTotal - frmPOS25x.posReceipt.extraDisc)).ToString("0.00")
                End If

                ' Caps the payment at cur_deposit: with a cap of 30 the -96.00 above becomes
                ' -30.00; a cap of 0 makes the line zero so it is not added.
                If Val(zero) * -1 > cur_deposit Then
                    zero = (-1 * Val(cur_deposit)).ToString("0.00")
                End If

                item_name = ""
                line_unit_uuid = voucher3x_cls.getUnituuid(prepaidItemUuid)
                itemcode = voucher3x_cls.getItemcode(prepaidItemUuid)

                ' Payment type is set on the POS form before the line is added.
                getPOSfrm().frmPaymentSelectedPaymentType = "9"

                tag = invItem_dll.getItemTag(prepaidItemUuid, False, "", False, "")

                ' With no tag for the prepaid item, a dialog with auto-close disabled is shown and
                ' the method exits before the close step at the end.
                If tag.itemuuid Is Nothing Then
                    Dim msg As New frmTopMsgBox
                    msg.Label1.Visible = True
                    msg.Timer_autooff.Interval = 1500
                    msg.Timer_autooff.Enabled = False
                    msg.Label1.Text = "Your prepaid item is missing, please reset it in setting in inventory list -> Setting -> Prepaid Credit Item tab."
                    msg.Button1.Visible = True
                    msg.Button1.Text = "OK"
                    msg.Button1.Select()
                    msg.ShowDialog()
                    Exit Sub
                End If
                ' The text amount is compared numerically, so "0.00" counts as zero and no line is
                ' added.
                If zero <> 0 Then
                    frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl,
                                               frmPOS25x.leContacts.EditValue,
                                               prepaidItemUuid,
                                               zero,
                                               itemcode,
                                               WELSALIX3x.locuuid,
                                               line_unit_uuid,
                                               item_name,
                                               tag,
                                               "", "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)

                    ' If credit left an unpaid rounded balance, the default payment type is
                    ' swapped to the insufficient-credit type for the trigger and restored right
                    ' after. Skipping the restore would leave the global default changed.
                    If WELSALIXAdmin3x.varPrepaidInsufficientEnabled And frmPOS25x.posReceipt.roundUp > 0 Then

                        Dim varDefaultPaymentType1x As Integer = WELSALIXAdmin3x.varDefaultPaymentType
                        WELSALIXAdmin3x.varDefaultPaymentType = WELSALIXAdmin3x.varPrepaidInsufficient
                        frmPOS25x.btnFrontOtherTrigger()
                        WELSALIXAdmin3x.varDefaultPaymentType = varDefaultPaymentType1x
                    Else
                        ' Credit covered the whole amount, so the sale is settled as cash.
                        frmPOS25x.operationreturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, "")
                        frmPOS25x.operationType = "Cash"
                        frmPOS25x.triggerOtherPaymentTypeTransInfo()
                    End If

                End If
            ElseIf Val(cutomerPrepaid) < frmPOS25x.posReceipt.roundUp Then
                ' Uses the whole balance when it is below the amount due: a balance of 20 against
                ' 35 due gives -20.00. This path does not check whether the tag was found.
                Dim zero As String = (-1 * Val(cutomerPrepaid)).ToString("0.00")
                Dim item_name As String = ""
                Dim line_unit_uuid As String = voucher3x_cls.getUnituuid(prepaidItemUuid)
                Dim itemcode As String = voucher3x_cls.getItemcode(prepaidItemUuid)

                getPOSfrm().frmPaymentSelectedPaymentType = "9"
                Dim tag As item_tag
                tag = invItem_dll.getItemTag(prepaidItemUuid, False, "", False, "")
                frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl,
                                           frmPOS25x.leContacts.EditValue,
                                           prepaidItemUuid,
                                           zero,
                                           itemcode,
                                           WELSALIX3x.locuuid,
                                           line_unit_uuid,
                                           item_name,
                                           tag,
                                           "", "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)
                ' The remainder goes to the insufficient-credit payment type, swapped in and
                ' restored as above, or the cashier is told credits are insufficient.
                If WELSALIXAdmin3x.varPrepaidInsufficientEnabled Then
                    Dim varDefaultPaymentType1x As Integer = WELSALIXAdmin3x.varDefaultPaymentType
                    WELSALIXAdmin3x.varDefaultPaymentType = WELSALIXAdmin3x.varPrepaidInsufficient
                    frmPOS25x.btnFrontOtherTrigger()
                    WELSALIXAdmin3x.varDefaultPaymentType = varDefaultPaymentType1x
                Else
                    clsTopMostMessageBox.Show("", "Insufficient credits", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Else

                ' The balance covers the sale, so the full total, with the same tax rule as above,
                ' is paid with no cap.
                Dim zero As String = "0"
                Dim price As String = ""
                Dim tax As Decimal
                Dim isAllow As Boolean = Nothing
                tax = inventory3x_cls.getItemTax(prepaidItemUuid, price, isAllow)
                If WELSALIXAdmin3x.varPrepaidChargeTax = True And price.Contains("Inclusive") = False Then
                    zero = (-1 * (frmPOS25x.posReceipt.grandTotal - frmPOS25x.posReceipt.extraDisc + frmPOS25x.posReceipt.tax)).ToString("0.00")
                Else
                    zero = (-1 * (frmPOS25x.posReceipt.grandTotal - frmPOS25x.posReceipt.extraDisc)).ToString("0.00")
                End If

                Dim item_name As String = ""
                ' Despite its name, this holds the unit uuid and is passed in the unit position.
                Dim itemUUID As String = voucher3x_cls.getUnituuid(prepaidItemUuid)
                Dim itemcode As String = voucher3x_cls.getItemcode(prepaidItemUuid)

                getPOSfrm().frmPaymentSelectedPaymentType = "9"
                Dim tag As item_tag
                tag = invItem_dll.getItemTag(prepaidItemUuid, False, "", False, "")
                If tag.itemuuid Is Nothing Then
                    Dim msg As New frmTopMsgBox
                    msg.Label1.Visible = True

                    msg.Timer_autooff.Interval = 1500
                    msg.Timer_autooff.Enabled = False
                    msg.Label1.Text = "Your prepaid item is missing, please reset it in setting in inventory list -> Setting -> Prepaid Credit Item tab."

                    msg.Button1.Visible = True
                    msg.Button1.Text = "OK"
                    msg.Button1.Select()
                    msg.ShowDialog()
                    Exit Sub
                End If
                frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl,
                                           frmPOS25x.leContacts.EditValue,
                                           prepaidItemUuid,
                                           zero,
                                           itemcode,
                                           WELSALIX3x.locuuid,
                                           itemUUID,
                                           item_name,
                                           tag,
                                           "", "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)


                frmPOS25x.operationreturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, "")
                frmPOS25x.operationType = "Cash"
                frmPOS25x.triggerOtherPaymentTypeTransInfo()
            End If

        End If

        ' Every path that does not exit early ends here, closing the form unless it is set to stay
        ' open for the next scan.
        If WELSALIXAdmin3x.varRFIDPayKeepOpen = True Then
        Else
            Me.Close()
        End If
    End Sub
End Class
