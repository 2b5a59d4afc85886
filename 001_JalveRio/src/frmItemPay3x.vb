' Builds and settles a cash payment for the rows ticked in frmPOS25x.gvPOS. On load it turns the
' ticked rows that are not yet split-paid into clsTax item records, has clsTax work out the
' pre-tax and tax totals with the receipt's service charge, rounds the sum and shows it on screen
' and on the customer displays. The keypad and denomination buttons edit txtTendered, and each
' edit recomputes txtChange. btnCash checks the tender, writes tendered and change to the receipt,
' and hands off to pos_cls either as a cash sale or as an order. totalOri keeps the unhalved total
' so the half and remaining options can switch between amounts.
Imports System.Data.SqlServerCe
Imports System.Math

Public Class frmItemPay3x

    ''' <summary>
    ''' Names the input the keypad acts on; load sets it to "txtTendered", the only value ChangeText
    ''' and btnBS respond to.
    ''' </summary>
    Public selectedCtrl As String = ""
    ''' <summary>
    ''' Built when the form is constructed from the shared connection and the decimal setting, then
    ''' reused for every tax and total calculation in load.
    ''' </summary>
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

    Private Sub frmItemPay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        rdoRemaining.Checked = True
        txtItemTotal.Text = getPOSfrm.tsLblItemTtl.Text
        txtSrvcAmt.Text = frmPOS25x.posReceipt.srvcPct
        txtTaxAmt.Text = frmPOS25x.rcpPayment.taxAmt

        Dim cal_amt As Double
        Dim cal_tax As Double

        ' VB array bounds are inclusive, so there are RowCount + 1 slots; only the first itemcount
        ' are filled, and the rest keep default values when the whole array is passed to clsTax.
        Dim Items(frmPOS25x.gvPOS.RowCount) As ixlavel.clsTax.itemdetail
        Dim itemcount As Integer = 0
        For i = 0 To frmPOS25x.gvPOS.RowCount - 1
            With frmPOS25x.gvPOS.GetDataRow(i)
                If .Item("chk") = True Then
                    Dim itemuuid As String = ""
                    ' A missing uuid stays as an empty string for the split-paid lookup.
                    If Not .Item("posdetailuuid") Is Nothing Then
                        itemuuid = .Item("posdetailuuid")
                    End If
                    ' Rows that getSplitItemPaid reports as already paid are left out of this
                    ' payment.
                    If pos_cls.getSplitItemPaid(itemuuid) = False Then
                        Dim itm_price As Double = .Item("price")
                        ' Stores the discounted unit price, e.g. price 20 with Disc 10 gives 20 -
                        ' 20*10/100 = 18.
                        Items(itemcount).unitPrice = itm_price - (itm_price * Val(.Item("Disc")) / 100)
                        Items(itemcount).qty = .Item("qty")
                        Items(itemcount).discount_percentage = .Item("Disc")
                        ' Strips a percent sign before testing, so "6%" and "6" both count as
                        ' taxed; untaxed rows keep empty tax fields.
                        If Val(.Item("tax").ToString.Replace("%", "")) > 0 Then
                            Dim tax_charge As String = tax_cls.getTaxChargeString(.Item("tax_type"), .Item("tax"))
                            Items(itemcount).tax = tax_charge
                            Items(itemcount).tax_type = .Item("tax_type")
                        End If
                        itemcount = itemcount + 1
                    End If


                End If
            End With
        Next

        Dim service_type As String = ""
        Dim service_charge_string As String
        Dim cal_srvc_charge As Decimal = 0
        Dim service_charge As String = frmPOS25x.posReceipt.srvcPct
        ' Val reads the leading number, so "10%" gives 10 and "5" gives 5.
        cal_srvc_charge = Val(frmPOS25x.posReceipt.srvcPct.Replace("%", ""))
        ' "10%" is treated as a percentage, "5" as a fixed amount, and "0" or empty as no service
        ' charge.
        If service_charge.Contains("%") Then
            service_type = "Percentage"
        ElseIf Val(service_charge) > 0 Then
            service_type = "Amount"
        Else
            service_type = ""
        End If

        ' The discount is fixed at zero here, so cal_amt equals the item total.
        Dim disc_charge As String = "0"

        Dim total_room_amt As Double = tax_cls.getTotalItem(Items)
        cal_amt = total_room_amt - Val(disc_charge)
        Dim srvc_amt_tax As String = ""

        service_charge_string = tax_cls.getServiceChargeString(service_type, cal_srvc_charge.ToString)
        cal_tax = srvc_add(cal_amt, srvc_amt_tax, service_charge_string)

        Dim cal_amt_exclude_tax As Double
        Dim cal_tax_value As Double

        ' The pre-tax figure and the tax below both get the same items, item total, discount and
        ' service amount, so they agree on one base.
        cal_amt_exclude_tax = tax_cls.getTotalValueIncludingTaxed(Items, total_room_amt, Val(disc_charge), Val(srvc_amt_tax))

        cal_tax_value = tax_cls.getTotalValueTaxed(Items, total_room_amt, Val(disc_charge), Val(srvc_amt_tax), WELSALIXAdmin3x.varTaxAmount)

        Dim final_amt As Decimal
        ' The sum of pre-tax value and tax goes through roundup with step 0.05 before it becomes
        ' the payable total.
        final_amt = roundup(Val(cal_amt_exclude_tax + cal_tax_value), 0.05)

        Me.txtSrvcNew.Text = srvc_amt_tax

        Me.txtTax.Text = cal_tax_value.ToString("0.00")

        ' Saved as the reference for full payment; btnCash compares the tender with it and
        ' rdoRemaining restores it.
        totalOri = final_amt
        Me.txttotal.Text = final_amt.ToString("0.00")
        Me.txtAfterTax.Text = cal_amt_exclude_tax.ToString("0.00")

        Me.txtTendered.Text = ""
        Me.txtChange.Text = ""

        selectedCtrl = "txtTendered"

        ' Sends the pre-tax figure to the first customer display; the second display is written
        ' only when its serial port is open, cleared first, then given two lines.
        pos_cls.sendToDisplay1("Total " & WELSALIXAdmin3x.varCurrency & " " & Val(Me.txtAfterTax.Text).ToString("0.00"), "   ")
        If getPOSfrm.SerialPortDisplay2.IsOpen = True Then
            pos_cls.clearStandDisplay2(getPOSfrm.SerialPortDisplay2)
            getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("Total " & WELSALIXAdmin3x.varCurrency & " " & Val(Me.txtAfterTax.Text).ToString("0.00")))
            getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("   "))
        End If

        Me.txtTendered.Focus()
    End Sub

    Private Sub txtTendered_TextChanged(sender As Object, e As EventArgs) Handles txtTendered.TextChanged
        ' Shows change live, clamped to 0.00; e.g. tender 50 against total 42.35 gives 7.65.
        Dim final_change As Decimal = Val(txtTendered.Text) - Val(Me.txttotal.Text)
        If final_change < 0 Then
            Me.txtChange.Text = "0.00"
        Else
            Me.txtChange.Text = final_change.ToString("0.00")
        End If
    End Sub

    Private Sub txtClearTendered_Click(sender As Object, e As EventArgs) Handles txtClearTendered.Click
        txtTendered.Text = ""
    End Sub

    ''' <summary>
    ''' Unhalved payable total set in load; it stays 0 until load has run.
    ''' </summary>
    Dim totalOri As Double = 0
    Private Sub btnCash_Click(sender As Object, e As EventArgs) Handles btnCash.Click
        ' Val of empty text is 0, so an empty tender fails this check unless the total is 0.
        If Val(Me.txtTendered.Text) < Val(Me.txttotal.Text) Then
            MsgBox("Please key in correct tender amount.")
            txtTendered.Text = ""
            txtTendered.Focus()
            Exit Sub
        End If
        Dim final_change As Decimal = Val(txtTendered.Text) - Val(Me.txttotal.Text)
        If final_change < 0 Then
            MsgBox("Please key in correct tender amount")
            txtTendered.Text = ""
            txtTendered.Focus()
            Exit Sub
        Else

            ' Adds the amount due, not the cash handed over, to the running tendered figure on
            ' getPOSfrm's receipt.
            getPOSfrm.posReceipt.tendered = (getPOSfrm.posReceipt.tendered + Val(Me.txttotal.Text)).ToString("0.00")
            pos_cls.sendToDisplay1("Paid " & WELSALIXAdmin3x.varCurrency & " " & Val(txtTendered.Text).ToString("0.00"), "Change " & WELSALIXAdmin3x.varCurrency & " " & Val(txtChange.Text).ToString("0.00"))
            If getPOSfrm.SerialPortDisplay2.IsOpen = True Then
                pos_cls.clearStandDisplay2(frmPOS25x.SerialPortDisplay2)
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("Paid " & WELSALIXAdmin3x.varCurrency & " " & Val(txtTendered.Text).ToString("0.00")))
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("Change " & WELSALIXAdmin3x.varCurrency & " " & Val(txtChange.Text).ToString("0.00")))
            End If


            ' True only if every grid row is ticked, meaning nothing is left for a later payment.
            Dim allpaid As Boolean = True
            For i = 0 To frmPOS25x.gvPOS.RowCount - 1
                With frmPOS25x.gvPOS.GetDataRow(i)
                    If .Item("chk") = False Then
                        allpaid = False
                    End If
                End With
            Next
            frmPOS25x.posReceipt.receiptno = frmPOS25x.txtReceiptNo.Text

            frmPOS25x.posReceipt.tendered = Val(txtTendered.Text)
            frmPOS25x.posReceipt.change = Val(txtChange.Text)
            ' The sale completes only when every row is ticked and the tender covers the unhalved
            ' total; a half payment or partial selection goes down the order path, which keeps the
            ' serial port locked and passes the change.
            If allpaid = True And Val(txtTendered.Text) >= totalOri Then
                getPOSfrm.serialportLock = False
                getPOSfrm.justCreateOrder = False
                pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, True, "")
            Else
                getPOSfrm.serialportLock = True
                getPOSfrm.justCreateOrder = True
                pos_cls.pos_btnOrderClick(frmPOS25x.POSds, False, False, True, frmPOS25x.posReceipt.change)
            End If
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Adds a whole denomination to the current tender, e.g. "12.50" plus 5 gives "17.5"; both
    ''' branches do the same.
    ''' </summary>
    Private Sub tenderedText(ByVal text2Ins As Integer)
        Select Case selectedCtrl
            Case "txtTendered"
                Me.txtTendered.Text = Val(txtTendered.Text) + text2Ins
            Case Else
                Me.txtTendered.Text = Val(txtTendered.Text) + text2Ins
        End Select
    End Sub

    ''' <summary>
    ''' With a selection, Replace changes every occurrence of the selected text, e.g. "1010" with
    ''' "10" selected and "5" pressed becomes "55"; without one, the digit is appended.
    ''' </summary>
    Private Sub ChangeText(ByVal text2Ins As String)
        Dim temp As String
        Select Case selectedCtrl
            Case "txtTendered"
                temp = txtTendered.Text
                If txtTendered.SelectedText <> "" Then
                    temp = temp.Replace(txtTendered.SelectedText, text2Ins)
                Else
                    temp = temp + text2Ins
                End If
                Me.txtTendered.Text = temp

        End Select
    End Sub

    ''' <summary>
    ''' Rewrites the amount boxes with two decimals, leaving an empty tender empty, and always
    ''' returns True.
    ''' </summary>
    Function formatText()
        If txtTendered.Text <> "" Then txtTendered.Text = Format(Val(Me.txtTendered.Text), "0.00")
        Me.txttotal.Text = Format(Val(Me.txttotal.Text), "0.00")
        Me.txtChange.Text = Format(Val(Me.txtChange.Text), "0.00")
        Me.txtAfterTax.Text = Format(Val(Me.txtAfterTax.Text), "0.00")
        formatText = True
    End Function

    Private Sub btnNo1_Click(sender As Object, e As EventArgs) Handles btnNo1.Click
        ChangeText("1")
    End Sub

    Private Sub btnNo2_Click(sender As Object, e As EventArgs) Handles btnNo2.Click
        ChangeText("2")
    End Sub

    Private Sub btnNo3_Click(sender As Object, e As EventArgs) Handles btnNo3.Click
        ChangeText("3")
    End Sub

    Private Sub btnNo4_Click(sender As Object, e As EventArgs) Handles btnNo4.Click
        ChangeText("4")
    End Sub

    Private Sub btnNo5_Click(sender As Object, e As EventArgs) Handles btnNo5.Click
        ChangeText("5")
    End Sub

    Private Sub btnNo6_Click(sender As Object, e As EventArgs) Handles btnNo6.Click
        ChangeText("6")
    End Sub

    Private Sub btnNo7_Click(sender As Object, e As EventArgs) Handles btnNo7.Click
        ChangeText("7")
    End Sub

    Private Sub btnNo8_Click(sender As Object, e As EventArgs) Handles btnNo8.Click
        ChangeText("8")
    End Sub

    Private Sub btnNo9_Click(sender As Object, e As EventArgs) Handles btnNo9.Click
        ChangeText("9")
    End Sub

    Private Sub btnNo0_Click(sender As Object, e As EventArgs) Handles btnNo0.Click
        ChangeText("0")
    End Sub

    Private Sub btnNoDot_Click(sender As Object, e As EventArgs) Handles btnNoDot.Click
        ChangeText(".")
    End Sub

    ''' <summary>
    ''' Only the 1 button reformats afterwards; the other denominations leave the raw sum.
    ''' </summary>
    Private Sub btmD1_Click(sender As Object, e As EventArgs) Handles btmD1.Click
        tenderedText(1)
        formatText()
    End Sub

    Private Sub btmD5_Click(sender As Object, e As EventArgs) Handles btmD5.Click
        tenderedText(5)
    End Sub

    Private Sub btmD10_Click(sender As Object, e As EventArgs) Handles btmD10.Click
        tenderedText(10)
    End Sub

    Private Sub btmD20_Click(sender As Object, e As EventArgs) Handles btmD20.Click
        tenderedText(20)
    End Sub

    Private Sub btmD50_Click(sender As Object, e As EventArgs) Handles btmD50.Click
        tenderedText(50)
    End Sub

    ''' <summary>
    ''' On empty text Mid is given length -1 and throws; the empty Catch leaves the box unchanged.
    ''' </summary>
    Private Sub btnBS_Click(sender As Object, e As EventArgs) Handles btnBS.Click
        Try
            Select Case selectedCtrl
                Case "txtTendered"
                    txtTendered.Text = Mid(txtTendered.Text, 1, txtTendered.Text.Length - 1)
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Halves whatever txttotal shows, and fires both when the option is checked and when it is
    ''' unchecked.
    ''' </summary>
    Private Sub rdoHalfPayment_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHalfPayment.CheckedChanged
        Me.txttotal.Text = (Val(Me.txttotal.Text) / 2).ToString("0.00")
    End Sub

    ''' <summary>
    ''' Restores the full total from totalOri, undoing any halving.
    ''' </summary>
    Private Sub rdoRemaining_CheckedChanged(sender As Object, e As EventArgs) Handles rdoRemaining.CheckedChanged
        Me.txttotal.Text = totalOri.ToString("0.00")
    End Sub
End Class
