' Runs the point-of-sale screen logic. An idle-time reading from Windows drives the on-screen
' logout countdown and the auto-logout dialog. calcAll reprices each cart row and derives the
' receipt totals, stored on frmPOS25x.posReceipt: grand total, auto discount, tax, service,
' tourism tax, bank and other charges, the 0.05-rounded total, change and balance. Other handlers
' in the class depend on those values. Select-all ticks every row, runs calcAll and then writes
' its own sums to the status labels. The smaller handlers enable or disable payment inputs, open
' the cash drawer after a permission check and read counts from the database.
Imports System.Runtime.InteropServices
Imports System
Imports System.Management
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList

Partial Public Class clsPOS

    ''' <summary>
    ''' Counts kiosk payments whose confirmed flag is '0'. A COUNT query returns one row, so the
    ''' fallback 0 is reached only when the table comes back empty. The cell value is converted
    ''' implicitly to Integer.
    ''' </summary>
    Public Function checkUnconfirmedKioskPayments() As Integer
        Dim sql As String = "select count(posuuid) as unconfirmed_count from pos_payment_kiosk where confirmed = '0';"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        Dim dt As New DataTable
        adp.Fill(dt)

        If dt.Rows.Count > 0 Then
            Return dt(0).Item("unconfirmed_count")
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Reports whether any ac_notice row exists for this customer with created_on inside today's
    ''' local date.
    ''' </summary>
    Private Function IsTodaySerialNoticeExist(serialuuid As String) As Boolean
        Dim today As Date = Date.Today
        ' Both bounds come from the local Date.Today and are placed in the SQL as text, so the
        ' range covers from midnight to 23:59:59 of that day.
        Dim fromDate As String = today.ToString("yyyy-MM-dd 00:00:00")
        Dim toDate As String = today.ToString("yyyy-MM-dd 23:59:59")
        Dim isExist As Boolean = False
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim sql As String
        Dim count As Integer
        cmd.Connection.Open()
        sql = "select count(*) from ac_notice " & _
                " where customeruuid = @serialuuid and " & _
                "(created_on >= '" & fromDate & "' and created_on <= '" & toDate & "')"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@serialuuid", serialuuid)
        ' ExecuteScalar returns the single count value, which is converted implicitly to Integer
        ' before it is compared with zero.
        count = cmd.ExecuteScalar
        If (count > 0) Then
            isExist = True
        End If
        cmd.Connection.Close()
        Return isExist
    End Function

    ''' <summary>Mono binds the Windows call when it compiles the method that makes it, so GetIdle makes it here.</summary>
    Private Shared Sub readLastInput(ByRef lii As LASTINPUTINFO)
        ' GetLastInputInfo fills dwTime with the system tick count at the last keyboard or mouse
        ' input. The caller must set cbSize first.
        GetLastInputInfo(lii)
    End Sub

    ''' <summary>
    ''' Returns the milliseconds since the last user input, or 0 when the Windows call cannot be
    ''' bound. A result of 0 therefore also means "not idle" to pos_tmTimeTick.
    ''' </summary>
    Public Shared Function GetIdle() As UInt32
        Dim systemUpTime As Long
        Dim result As UInt32
        Dim CurrentLastInputValue As Long
        Dim lii As New LASTINPUTINFO()
        ' The Windows API needs the structure's own byte size in cbSize before the call, and
        ' Marshal.SizeOf supplies it.
        lii.cbSize = Convert.ToUInt32(Marshal.SizeOf(lii))
        Try
            readLastInput(lii)
        Catch ex As DllNotFoundException
            ' No Windows user32 here (Mono): no idle time is known.
            Return 0
        Catch ex As EntryPointNotFoundException
            Return 0
        End Try

        ' Environment.TickCount is a signed Int32 and goes negative after about 24.9 days of
        ' uptime. The else branch maps a negative count back to a positive number, for example
        ' -1000 becomes 2147483647 - 1000 = 2147482647.
        If (System.Environment.TickCount > 0) Then
            systemUpTime = Convert.ToUInt32(System.Environment.TickCount)
        Else
            systemUpTime = Int32.MaxValue - Convert.ToUInt32(-System.Environment.TickCount)
        End If

        ' dwTime is unsigned. Values above Int32.MaxValue are reduced by Int32.MaxValue until they
        ' fit, so 2,147,484,647 becomes 1,000.
        CurrentLastInputValue = lii.dwTime

        If CurrentLastInputValue > Int32.MaxValue Then
            While CurrentLastInputValue > Int32.MaxValue
                CurrentLastInputValue -= Int32.MaxValue
            End While
        End If

        ''Calculate last input
        result = CUInt(Math.Abs((systemUpTime - CurrentLastInputValue)))

        ' The difference was passed through Math.Abs, so the idle value returned is never
        ' negative.
        Return result

    End Function

    ''' <summary>
    ''' Runs on the POS form's timer. A logoutTimer of -1, -2 or -3 switches the timer off. A value
    ''' of -4 stops the layout timer and closes the POS form. Any other value is the number of idle
    ''' seconds allowed before logout.
    ''' </summary>
    Public Sub pos_tmTimeTick()
        Dim S As Integer
        If WELSALIXAdmin3x.logoutTimer = -2 Then
            getPOSfrm.tmTime.Enabled = False
            Exit Sub
        ElseIf WELSALIXAdmin3x.logoutTimer = -1 Then
            getPOSfrm.tmTime.Enabled = False
            Exit Sub
        ElseIf WELSALIXAdmin3x.logoutTimer = -3 Then
            getPOSfrm.tmTime.Enabled = False
            Exit Sub
        End If

        If WELSALIXAdmin3x.logoutTimer = -4 Then
            frmPOS25x.timerLayout.Enabled = False
            frmPOS25x.Close()
            Exit Sub
        End If

        ' The idle milliseconds are floored to whole seconds, so 125,400 ms gives 125. With
        ' logoutTimer = 120 the dialog opens, unless a synchronization is running.
        Dim SecondPass As Integer = Math.Floor(GetIdle() / 1000)
        If (WELSALIXAdmin3x.logoutTimer <= SecondPass) And Not isSynchronizing Then
            Try
                ' Any exception from the dialog is swallowed so the countdown text below is still
                ' updated.
                frmAutoLogout3x.ShowDialog()
            Catch ex As Exception
            End Try
        End If
        ' Idle time is read again here because the dialog may have been open for a while. For
        ' example, logoutTimer 300 and 125 idle seconds leave 175, shown as 00:02:55. The value is
        ' clamped at zero once the limit has passed.
        S = WELSALIXAdmin3x.logoutTimer - Math.Floor(GetIdle() / 1000)
        If S < 0 Then S = 0
        getPOSfrm.txtTimer.Text = GetTime(S)
    End Sub
    ''' <summary>
    ''' Splits a count of seconds into HH:MM:SS, with hours also taken modulo 60. For example, 3725
    ''' gives S = 5, m = 3720/60 mod 60 = 2 and H = 3600/3600 = 1, shown as "01:02:05".
    ''' </summary>
    Public Function GetTime(ByVal Time As Integer) As String
        Dim m, S As Integer
        S = (Time Mod 60)
        m = ((Time - S) / 60) Mod 60
        Dim H As Integer = ((Time - (S + (m * 60))) / 3600) Mod 60
        Return Format(H, "00") & ":" & Format(m, "00") & ":" & Format(S, "00")
    End Function
    ''' <summary>
    ''' Ticks the chk cell of every grid row while summing amount, qty and Disc. It then runs
    ''' calcAll and fills the status labels from these sums.
    ''' </summary>
    Public Sub pos_btnSelectAllClick(ByRef dgwPOS As DataGridView)
        Dim i As Integer
        Dim dblQtyTotal As Decimal
        Dim dblDiscTotal As Decimal, dblTotal As Decimal
        For i = 0 To dgwPOS.RowCount - 1
            dgwPOS.Item("chk", i).Value = True
            dblTotal = Val(dblTotal) + dgwPOS.Item("amount", i).Value
            dblQtyTotal = Val(dblQtyTotal) + dgwPOS.Item("qty", i).Value
            dblDiscTotal = Val(dblDiscTotal) + dgwPOS.Item("Disc", i).Value
        Next
        pos_cls.calcAll()

        Dim roundedVal As Double = (Math.Round((dblTotal * 100 / 5)) * 5) / 100

        ' The item total adds the discount back onto the net amounts, so amounts of 95 with a
        ' discount of 5 show 100.00. The grand total label is rounded by roundup to steps of 0.05.
        getPOSfrm.tsLblItemTtl.Text = (CDec(dblTotal) + CDec(dblDiscTotal)).ToString("0.00")
        getPOSfrm.tsLblTtl.Text = roundup(dblTotal, 0.05).ToString("0.00")
        getPOSfrm.tsLblTtlQty.Text = dblQtyTotal.ToString("0.00")
        getPOSfrm.tsLblDiscount.Text = dblDiscTotal.ToString("0.00")
    End Sub
    ''' <summary>
    ''' Only triggers a full recalculation. It has no declared return type, so it returns True as an
    ''' Object.
    ''' </summary>
    Private Function cleartxtitemcode()
        calcAll()
        Return True
    End Function
    ''' <summary>
    ''' Keeps the payment dialog's OK button in step with the receipt. It does nothing when the cart
    ''' is empty, when there is no receipt number, or while updateReceipt is 1.
    ''' </summary>
    Public Sub pos_txtChangeTextChanged()
        If frmPOS25x.gvPOS.RowCount > 0 Then
            If frmPOS25x.posReceipt.receiptno = "" Then Exit Sub
            If updateReceipt = 1 Then Exit Sub

            Dim treeSeletion As TreeListMultiSelection = frmPayment3x.treePaymentType.Selection
            Dim selKey As String = ""

            If treeSeletion.Count > 0 Then
                ' Only the first selected node of the payment-type tree is examined.
                selKey = treeSeletion(0).GetValue("PaymentType").ToString()
            End If


            If selKey = "Debt" Then
                ' For Debt, OK is enabled only while the tendered amount is below the rounded
                ' total. For example, tendered 50 against 80 enables it, and tendered 80 disables
                ' it.
                If frmPOS25x.posReceipt.tendered >= frmPOS25x.posReceipt.roundUp Then
                    frmPayment3x.btnOK.Enabled = False
                Else
                    frmPayment3x.btnOK.Enabled = True
                End If
                Exit Sub
            End If


            ' For other payment types, a negative change always disables OK.
            If frmPOS25x.posReceipt.change < 0 Then
                frmPayment3x.btnOK.Enabled = False
            Else
                If frmPOS25x.posReceipt.receiptno = "" Then
                    frmPayment3x.btnOK.Enabled = True
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Opens the drawer only after the user holds the cash-drawer permission or passes the password
    ''' dialog. Every opening then writes an alert record and refreshes the POS alert list.
    ''' </summary>
    Public Sub pos_btnOpenDrawerClick()
        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Open_Cash_Drawer) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_Open_Cash_Drawer
            frmPassword3x.ShowDialog()
            If Not frmPassword3x.permission_authenticated Then Exit Sub
        End If
        If WELSALIXAdmin3x.varCashDrawer Then
            cashDrawer3x_cls.open_cash_drawer()
        Else
            ' Without a cash drawer configured, an empty receipt is printed instead of calling the
            ' drawer routine.
            runningReceipt3x.printEmpty()
        End If

        alert_dll.insertAlert(WELSALIX3x.currentAdminUUID, "", "", "Drawer button clicked: " & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID), ixlavel.clsAlert3x.alertType.otherDialog, WELSALIX3x.currentAdminUUID, "", 1, False)
        refreshPOSAlert()
    End Sub


    ''' <summary>
    ''' Enables the extra-discount and tendered inputs while the cart has rows. On an empty cart it
    ''' zeroes extraDisc and disables those inputs. It also refreshes the second display unless
    ''' showTransform is set.
    ''' </summary>
    Public Function resettxtfield(Optional showTransform As Boolean = False)
        If frmPOS25x.gvPOS.RowCount > 0 Then
            frmTransInfo3x.txtExtraDisc.Enabled = True
            frmTransInfo3x.txtTendered.Enabled = True

            getPOSfrm.txtFront_Tendered.Enabled = True
        Else
            frmPOS25x.posReceipt.extraDisc = 0

            If showTransform = False Then
                frm2ndDisplay3x.refresh2nddisplay()
            End If


            frmTransInfo3x.txtExtraDisc.Enabled = False
            frmTransInfo3x.txtTendered.Enabled = False

            getPOSfrm.txtFront_Tendered.Enabled = False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Recomputes all totals from POStbl and stores them on posReceipt and rcpPayment, then
    ''' refreshes the display. Call it after any change to cart rows, contact, coupon or charges.
    ''' </summary>
    Public Function calcAll()
        Dim curCode As String
        Dim extraDisc As Double = frmPOS25x.posReceipt.extraDisc
        Dim i As Integer

        Dim grandTotalBeforeExtraDisc As Double
        Dim autoDiscount As Double

        Dim rowCount As Integer = -1
        rowCount = frmPOS25x.POStbl.Rows.Count

        If rowCount < 0 Then
            rowCount = 0
        End If

        ' VB array bounds are upper indexes, so both arrays hold rowCount + 1 entries. Only rows
        ' without a parent item are filled, so any unused tail entries keep default values when
        ' they are passed to tax_cls.
        Dim itemDetail(rowCount) As ixlavel.clsTax.itemdetail
        Dim itemDetail_tourism_tax(rowCount) As ixlavel.clsTax.itemdetail_tourism_tax
        Dim idxItemDetail As Integer = 0

        curCode = ""
        For i = 0 To frmPOS25x.POStbl.Rows.Count - 1
            Dim row As DataRow = frmPOS25x.POStbl.Rows(i)

            ' calculate per unique item
            If row.Item("parent_itemuuid").ToString = "" Then
                ' holder for calculation
                Dim origUnitPrice As Double
                Dim discPercent As Double

                'calculate data for WELSALIX-lib + discount item row basis
                origUnitPrice = row.Item("price")
                discPercent = row.Item("disc_ori_percent")

                ' This is the unit price after the row's percent discount. For example, price 10
                ' with 15% gives 8.5.
                itemDetail(idxItemDetail).unitPrice = origUnitPrice - (origUnitPrice * row.Item("disc_ori_percent") / 100)
                itemDetail(idxItemDetail).tax = row.Item("tax")
                itemDetail(idxItemDetail).qty = row.Item("qty")
                itemDetail(idxItemDetail).discount_percentage = discPercent
                itemDetail(idxItemDetail).tax_type = row.Item("tax_type")

                Dim prodSubTotal As Double = tax_cls.getItemSubTotal_withTax_andDiscount(itemDetail(idxItemDetail).tax, origUnitPrice, itemDetail(idxItemDetail).qty, itemDetail(idxItemDetail).discount_percentage)
                row.Item("amount") = prodSubTotal.ToString(WELSALIXAdmin3x.setDecimal)
                ' The discount value is price × qty × percent / 100. For example, 10 × 3 × 15 /
                ' 100 = 4.5. The Disc column shows it in the configured decimal format.
                row.Item("disc_ori_value") = (origUnitPrice * itemDetail(idxItemDetail).qty * itemDetail(idxItemDetail).discount_percentage / 100).ToString
                row.Item("disc") = Val(row.Item("disc_ori_value")).ToString(WELSALIXAdmin3x.setDecimal)
                row.Item("percentage") = Val(itemDetail(idxItemDetail).discount_percentage).ToString(WELSALIXAdmin3x.setDecimal)


                'calculate data for Tourism Tax calculation
                Dim itemTag As ixlavel.item_tag = row.Item("item_tag")
                ' The tourism-tax entry reuses the discounted unit price and qty and takes its
                ' flags and amount from the row's item_tag.
                itemDetail_tourism_tax(idxItemDetail).unitPrice = itemDetail(idxItemDetail).unitPrice
                itemDetail_tourism_tax(idxItemDetail).qty = itemDetail(idxItemDetail).qty
                itemDetail_tourism_tax(idxItemDetail).tourismTaxEnabled = itemTag.tourism_tax_enabled
                itemDetail_tourism_tax(idxItemDetail).tourismTaxType = itemTag.tourism_tax_type
                itemDetail_tourism_tax(idxItemDetail).tourismTaxAmount = itemTag.tourism_tax_amount


                ' Let Dual screen to display 
                If ((WELSALIXAdmin3x.varDualScreen) And (row.Item("setid") = "3")) Then
                    Try
                        frm2ndDisplay3x.update2nddisplayPOS(i)
                    Catch ex As Exception

                    End Try
                End If

                ' The index advances only for top-level rows, so both arrays are packed from index
                ' 0 in cart order.
                idxItemDetail = idxItemDetail + 1
            End If

            ' Category ids from every row, child rows included, are collected as a quoted list
            ' such as 'A','B' for the auto-discount lookup. Duplicates are kept.
            If row.Item("categoryuuid") <> "" Then
                If curCode = "" Then
                    curCode = "'" & row.Item("categoryuuid") & "'"
                Else
                    curCode = curCode & ",'" & row.Item("categoryuuid") & "'"
                End If
            End If
        Next

        ' calculate Grand Total
        grandTotalBeforeExtraDisc = Val(tax_cls.getGrandTotalBeforeExtraDiscount(itemDetail))
        frmPOS25x.posReceipt.grandTotal = grandTotalBeforeExtraDisc.ToString(WELSALIXAdmin3x.setDecimal)

        ''''''''''''''''''''''''''''''''''''''''''''''''Discount/COupon''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim conSelect As String = ""
        Try
            ' A contact box with no value throws here, which leaves conSelect empty.
            conSelect = getPOSfrm.leContacts.EditValue.ToString()
        Catch ex As Exception

        End Try

        ''''''''''''''''''''''''Discount/COupon''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim dtaryResult() As String = New String(5) {}
        dtaryResult(0) = "0"
        dtaryResult(1) = ""
        dtaryResult(2) = ""
        dtaryResult(3) = ""
        dtaryResult(4) = "0"
        dtaryResult(5) = ""

        ' Auto discounts are looked up for the selected contact first. When the member setting is
        ' on and nothing matches, the lookup is repeated without a contact.
        Dim resultAutoDiscount As String = getAutoDiscountData(conSelect, "", curCode)
        If WELSALIXAdmin3x.varAutoDiscountMember And resultAutoDiscount = "" Then
            resultAutoDiscount = getAutoDiscountData("", "", curCode)
        End If


        If resultAutoDiscount <> "" Then
            ' Auto discounts are applied only when getDiscountedItemAmount reports 0 for the cart.
            Dim disabledExtraDiscValue As Double = getDiscountedItemAmount(frmPOS25x.POStbl, WELSALIXAdmin3x.varAutoDisableExtraDiscCalc)

            If disabledExtraDiscValue = 0 Then
                ' Records are separated by "|" and fields by "~". Field 1 is the value, field 2
                ' the type and field 3 the minimum. The first record whose minimum is met wins.
                ' For example, grand total 200 with Percent 10 and minimum 150 met gives an extra
                ' discount of 20.00.
                For Each str As String In resultAutoDiscount.Split("|")
                    dtaryResult = str.Split("~")
                    Dim eligible_amount As Decimal
                    eligible_amount = pos_cls.calcSales(conSelect, dtaryResult, frmPOS25x.posReceipt.grandTotal, "", 0)
                    ' Then, when result <> "" ; at lease 1 discount group count

                    Dim minimumAmount As String
                    Dim mValue As String
                    Dim mType As String

                    minimumAmount = dtaryResult(3)
                    mValue = dtaryResult(1)
                    mType = dtaryResult(2)
                    If Val(minimumAmount) > 0 And Val(mValue) > 0 Then
                        If eligible_amount >= Val(minimumAmount) Then
                            ' Calculate auto discount ---------------------------

                            If mType = "Percent" Then
                                autoDiscount = frmPOS25x.posReceipt.grandTotal * Val(mValue) / 100
                                extraDisc = autoDiscount.ToString("0.00")
                            ElseIf mType = "Amount" Then
                                autoDiscount = Val(mValue)
                                extraDisc = autoDiscount.ToString("0.00")
                            End If

                            Exit For

                        Else
                            ' When the minimum is not met, the current extra discount is kept and
                            ' rounded to two decimals.
                            extraDisc = extraDisc.ToString("0.00")
                        End If
                    End If
                Next
            End If
        End If


        frmPOS25x.posReceipt.extraDisc = extraDisc

        Dim coupon As Double = Val(frmPOS25x.tsLblCoupon.Text)
        Dim serviceAmount As Double = 0
        Dim taxAmount As Double = 0
        Dim beforeTaxAmount As Double = 0
        Dim totalTourismTaxAmount As Double = 0
        'get Readjusted Grand Total = Grand Total - Extra Disc


        frmPOS25x.posReceipt.roundUp = 0

        'calculate Total value (0% variance)
        If extraDisc + coupon > grandTotalBeforeExtraDisc And coupon > 0 Then
            ' The coupon is capped so that the deductions do not exceed the grand total. For
            ' example, grand total 100 with extra discount 30 and coupon 80 reduces the coupon to
            ' 70.
            coupon = grandTotalBeforeExtraDisc - extraDisc
        End If

        ' The extra discount and the coupon are passed together as one deduction to both tax_cls
        ' totals.
        beforeTaxAmount = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemDetail, tax_cls.getTotalItem(itemDetail), extraDisc + coupon, serviceAmount, frmPOS25x.posReceipt.srvcPct, WELSALIXAdmin3x.varSrvcType)
        frmPOS25x.posReceipt.beforeTax = beforeTaxAmount

        taxAmount = tax_cls.getTotalValueTaxed(itemDetail, tax_cls.getTotalItem(itemDetail), extraDisc + coupon, serviceAmount, WELSALIXAdmin3x.varTaxAmount)

        frmPOS25x.posReceipt.tax = Val(taxAmount.ToString("0.00"))

        If serviceAmount < 0 Then
            frmPOS25x.posReceipt.srvcValue = 0
        Else
            frmPOS25x.posReceipt.srvcValue = serviceAmount.ToString("0.00")
        End If


        If beforeTaxAmount = 0 Then
            ' When the pre-tax amount is 0 the divisor becomes 1, which avoids a division by zero.
            ' taxAmt holds the effective tax rate as a percent string.
            frmPOS25x.rcpPayment.taxAmt = ((taxAmount / 1) * 100).ToString("0.00") & "%"
        Else
            frmPOS25x.rcpPayment.taxAmt = ((taxAmount / beforeTaxAmount) * 100).ToString("0.00") & "%"
        End If

        Dim taxPct As Double = Val(frmPOS25x.rcpPayment.taxAmt.Replace("%", ""))
        frmPOS25x.posReceipt.taxPct = WELSALIXAdmin3x.varTaxAmount.ToString.Replace("%", "") & "%"

        'calculate Tourism Tax
        If WELSALIXAdmin3x.varTourismTaxEnabled Then
            If frmPOS25x.rcpPayment.tourismTax = True Then
                Dim idx As Integer = 0
                ' Only "Amount"-type tourism taxes are added, as amount × qty. For example, 10 × 2
                ' gives 20. Unfilled entries keep their default flags.
                For idx = 0 To itemDetail_tourism_tax.Count - 1
                    If (itemDetail_tourism_tax(idx).tourismTaxEnabled And (itemDetail_tourism_tax(idx).tourismTaxAmount > 0)) = True Then
                        If itemDetail_tourism_tax(idx).tourismTaxType = "Amount" Then
                            totalTourismTaxAmount = totalTourismTaxAmount + itemDetail_tourism_tax(idx).tourismTaxAmount * itemDetail_tourism_tax(idx).qty
                        End If
                    End If
                Next
            Else
                totalTourismTaxAmount = 0
            End If
            frmPOS25x.tsLblTourismTax.Text = totalTourismTaxAmount.ToString
        End If
        ' The payable total is pre-tax + tax + tourism tax, rounded by roundup to 0.05 before the
        ' charges below are added.
        frmPOS25x.posReceipt.roundUp = roundup(beforeTaxAmount + taxAmount + totalTourismTaxAmount, 0.05)


        Dim ccBankChargesValue As Double = 0
        ' Bank charge values from all rows are summed into the total. The percent shown comes from
        ' the last row.
        If ccBankCharges.Rows.Count > 0 Then
            For Each rw As DataRow In ccBankCharges.Rows
                ccBankChargesValue += rw.Item("ccbankchargesvalue")
                frmPOS25x.rcpPayment.bankAmt = rw.Item("ccbankchargespercent")
            Next
            frmPOS25x.posReceipt.roundUp += ccBankChargesValue
            frmPOS25x.rcpPayment.bankValue = ccBankChargesValue
        End If

        '########## OTHER EXTRA CHARGES ############'
        frmPOS25x.posReceipt.roundUp += otherExtraCharges
        ' Other extra charges are added to the rounded total in every call.
        frmPOS25x.rcpPayment.otherValue = otherExtraCharges


        Dim dlReturn As Decimal
        ' Change uses the balance left by the previous calculation, since balance is only
        ' reassigned further down. Negative results become 0.
        dlReturn = frmPOS25x.posReceipt.tendered - frmPOS25x.posReceipt.balance

        If dlReturn < 0 Then
            frmPOS25x.posReceipt.change = 0
        Else
            frmPOS25x.posReceipt.change = dlReturn
        End If

        frm2ndDisplay3x.update2nddisplayPOS(-1)
        frm2ndDisplay3x.refresh2nddisplay()

        'Calc Payment-------->
        Dim preAmtDeduct As Double = 0.0
        For i = 0 To getPOSfrm.POStbl.Rows.Count - 1
            Dim row As DataRow = getPOSfrm.POStbl.Rows(i)

            If row.Item("chk") = True Then
                preAmtDeduct = preAmtDeduct + Val(row.Item("amount"))
            End If
        Next

        ' The balance is the rounded total with charges, minus what has already been paid.
        frmPOS25x.posReceipt.balance = Val(frmPOS25x.posReceipt.roundUp) - Val(frmPOS25x.posReceipt.paidHist)

        formatText()
        frmPOS25x.refreshDisplay()
        Return True
    End Function

    ''' <summary>
    ''' Refreshes the second display only when dual screen is on and showTransform is not set. It
    ''' always returns True.
    ''' </summary>
    Public Function formatText(Optional showTransform As Boolean = False)
        If WELSALIXAdmin3x.varDualScreen Then
            If showTransform = False Then
                frm2ndDisplay3x.refresh2nddisplay()
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Adds the keypad value arithmetically, so 12 plus 5 gives 17 rather than "125". Every
    ''' selector changes the returned tendered value except txtpaydebt, which adds to the pay-debt
    ''' textbox instead and returns the value unchanged.
    ''' </summary>
    Public Function tenderedText(ByVal text2Ins As Integer, ByRef selCtrl As frmPOS25x.selCtrl_enum, ByVal txtTendered As Double) As Double
        Select Case selCtrl
            Case frmPOS25x.selCtrl_enum.txtExtraDisc
                txtTendered = txtTendered + text2Ins
            Case frmPOS25x.selCtrl_enum.txtTendered
                txtTendered = txtTendered + text2Ins
            Case frmPOS25x.selCtrl_enum.txtpaydebt
                frmPayment3x.txtPayDebt.Text = Val(frmPayment3x.txtPayDebt.Text) + text2Ins
            Case frmPOS25x.selCtrl_enum.txtcash
                txtTendered = txtTendered + text2Ins
            Case frmPOS25x.selCtrl_enum.txtVoucherNo
                txtTendered = txtTendered + text2Ins
            Case frmPOS25x.selCtrl_enum.numTableNo
                txtTendered = txtTendered + text2Ins
            Case Else
                txtTendered = txtTendered + text2Ins
        End Select

        Return txtTendered

    End Function


End Class
