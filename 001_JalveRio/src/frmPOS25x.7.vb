' Handles part of a point-of-sale form. Choosing a customer fills the shared posReceipt object
' with contact and membership data and shows balances in lblmemberstatus. It also warns about
' aging, expired membership and credit limits, and, while a stored sale is being reloaded
' (pos_cls.populatingPOS), re-adds its prepaid and redemption items. Entering a receipt number
' calls enterReceipt, which tries an exact transaction-number match, then a partial search that
' may open a picker, and passes the found id to pos_cls.populatePOS. The pickup and warranty date
' buttons shift their fields by configured amounts through addOrMinusDayOrHour.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient


Imports ixlavel
Imports System.Windows.Forms

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.Utils


Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

#Region "Autocomplete start "

    ''' <summary>
    ''' Runs when the contact lookup's edit value changes, despite its name. It first records this
    ''' control in selCtrl and XwKey1.focusCtrl, so that happens even when the rest is skipped.
    ''' </summary>
    Private Sub cboContacts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles leContacts.EditValueChanged
        selCtrl = selCtrl_enum.cboContacts
        XwKey1.focusCtrl = leContacts

        ' The populatingContact guard skips all work while contacts are filled in by code. An
        ' empty value exits early, which also skips the focus move to txtMfgCode2 at the end.
        If populatingContact = False Then
            If leContacts.EditValue = "" Then Exit Sub
            If populatingContact = False Then

                ' The Contacts object gets the company, branch, API key, currency and both
                ' database locations; selectContact then loads the chosen contact's record into a
                ' struct whose fields feed posReceipt below.
                Dim customer As New Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                Dim cus As Contacts.struct_contact = customer.selectContact(leContacts.EditValue, False)
                posReceipt.customeruuid = cus.customeruuid
                posReceipt.customername = cus.name
                posReceipt.email = cus.email
                posReceipt.mobile = cus.phone1


                ' The aging window opens only when the option is on, a customer is set, a reload
                ' is not in progress and getAgingCount finds entries, so reloading a saved sale
                ' does not pop it up.
                If WELSALIXAdmin3x.varShowCustomerAging = True And posReceipt.customeruuid <> "" And pos_cls.populatingPOS = False Then
                    If pos_cls.getAgingCount(posReceipt.customeruuid) > 0 Then
                        frmAging.selectedcustomeruuid = posReceipt.customeruuid
                        frmAging.Show()
                    End If
                End If
                ' The single-contact sync runs only with online prepaid control and a connection.
                ' Any exception is swallowed, so a failed sync never stops the selection.
                Try
                    If WELSALIXAdmin3x.varPrepaidCtrlOnline And internet Then
                        WELSALIX3x.syncContactSingle(posReceipt.customeruuid, tLabel)
                    End If
                Catch ex As Exception

                End Try
                Dim enDt As DateTime
                Dim hourDiff As Integer
                If WELSALIXAdmin3x.varAlertWhenSelectExpiredCustomer Then
                    Try
                        enDt = cus.memberActiveTo
                        ' Applies only to non-members whose end date has a year after 2012; a
                        ' default Date has year 1 and is skipped. Example: an end date 48 hours
                        ' ago gives hourDiff of -48 and shows the expiry message.
                        If cus.isMember = False And enDt.Year > 2012 Then

                            hourDiff = DateDiff(DateInterval.Hour, Date.Now, enDt)
                            If hourDiff < 0 Then
                                Dim frmTopMsg As New frmTopMsgBox
                                frmTopMsg.showOKMsg("Customer's membership has expired on " & enDt.ToString & ".")
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                posReceipt.isMember = cus.isMember
                posReceipt.memberCategory = cus.membership_category
                posReceipt.memberStatus = cus.membership_status


                If posReceipt.isMember Then
                    Dim prepaid_lmt As Double
                    Dim used_left As Double
                    Dim used_prepaid As Double
                    Dim left_prepaid As String = ""
                    ' The daily prepaid limit is the customer's own value when it is nonzero, else
                    ' the global maximum when positive, else 0. With 0 no "Today" text is added.
                    If WELSALIXAdmin3x.varLimitPrepaidEachDay Then
                        prepaid_lmt = 0
                        If cus.member_limit_prepaid_limit_day <> 0 Then
                            prepaid_lmt = cus.member_limit_prepaid_limit_day
                        Else
                            If WELSALIXAdmin3x.varMaxPrepaidEachDay > 0 Then
                                prepaid_lmt = WELSALIXAdmin3x.varMaxPrepaidEachDay
                            End If
                        End If

                        posReceipt.member_limit_prepaid_limit_day = prepaid_lmt
                        If prepaid_lmt > 0 Then

                            used_prepaid = pos_cls.getTotalPrepaidUsedToday(posReceipt.customeruuid)
                            used_left = prepaid_lmt - used_prepaid
                            ' Example: a limit of 100 with 40 used shows "(Today: 60)"; with 130
                            ' used, used_left is -30 and the text is clamped to "(Today: 0)".
                            left_prepaid = "(Today: " & If(used_left < 0, "0", used_left.ToString) & ")"
                        End If

                    End If
                    Dim member_fr, member_to As String
                    Dim daysDiffInYears As Integer = 0

                    ' The activation dates are fetched again as strings for the date-range text,
                    ' while posReceipt takes the struct's date values inside the Try.
                    member_fr = customer.getMemberActivateFrom(posReceipt.customeruuid)
                    member_to = customer.getMemberActivateTo(posReceipt.customeruuid)
                    Try

                        posReceipt.memberActiveFr = cus.memberActiveFr
                        posReceipt.memberActiveTo = cus.memberActiveTo

                        ' If either string fails to convert, the exception is ignored and
                        ' daysDiffInYears stays 0, so the label shows the From/to range instead of
                        ' "Lifetime".
                        Dim dtm_fr As Date = CDate(member_fr)
                        Dim dtm_to As Date = CDate(member_to)
                        Dim daysdiff As Double = dtm_to.Subtract(dtm_fr).TotalDays
                        ' Days are divided by 365 and rounded by CInt. For example, a span of
                        ' about 47,450 days gives 130 years, and anything over 100 is shown as
                        ' "Lifetime".
                        daysDiffInYears = CInt(dtm_to.Subtract(dtm_fr).TotalDays / 365)

                    Catch ex As Exception

                    End Try

                    Dim clabel As String = ""
                    Dim label_pic As String = ""
                    ' In the servePRO module the label starts with the customer's name; otherwise
                    ' it starts with the contact person prefixed by "PIC: ". An empty value adds
                    ' no line.
                    If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.servePRO Then
                        label_pic = If(cus.name <> "", cus.name & vbCrLf, "")
                    Else
                        label_pic = If(cus.contact_person <> "", "PIC: " & cus.contact_person & vbCrLf, "")

                    End If
                    posReceipt.memberCategory = cus.membership_category
                    posReceipt.memberStatus = cus.membership_status
                    posReceipt.memberCreditBalance = cus.memberCreditBalance
                    posReceipt.memberRedeemBalance = cus.memberRedeemBalance
                    posReceipt.memberBirthDate = cus.dob
                    Dim memberLbl As String
                    ' The label holds the category, status, credit balance with today's remaining
                    ' prepaid, and the redeem balance. When the redeem ratio is above 1, the
                    ' balance divided by the ratio is added, rounded to 2 places away from zero
                    ' (250 with ratio 100 shows "(2.5)"). Then come "Lifetime" or the first 10
                    ' characters of each date, and the birth date unless hidden.
                    memberLbl = label_pic & "Member [" & posReceipt.memberCategory & "]: " & posReceipt.memberStatus _
                        & "Bal: " & posReceipt.memberCreditBalance & left_prepaid & " | Redeem: " & posReceipt.memberRedeemBalance _
                        & If(WELSALIXAdmin3x.varRedeemRatio > 1, "(" & Decimal.Round(posReceipt.memberRedeemBalance / WELSALIXAdmin3x.varRedeemRatio, 2, MidpointRounding.AwayFromZero).ToString & ")", "") & vbCrLf _
                        & If(daysDiffInYears > 100 And member_fr <> "", "Lifetime ", "From: " & member_fr.Substring(0, 10) & " to " & member_to.Substring(0, 10)) & vbCrLf _
                        & If(WELSALIXAdmin3x.varHideCustomerBirthday, "", posReceipt.memberBirthDate)
                    lblmemberstatus.Text = memberLbl

                    lblmemberstatus.Visible = L.memberInfo
                    lblmemberstatus.Font = New Font("Microsoft Sans Serif", 8)
                    ' Both the member and non-member branches set the panel height to 75 and call
                    ' adjustMemberInfo, so layout changes should stay in step between them.
                    p_contact.Height = 75

                    adjustMemberInfo()
                Else
                    ' A non-member with a selected contact gets a shorter single-line label with
                    ' balance, redeem and birth date as yyyy-MM-dd. clabel is always empty in this
                    ' branch.
                    If posReceipt.customeruuid <> "" Then
                        Dim clabel As String = ""
                        Dim label_pic As String = ""
                        If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.servePRO Then
                            label_pic = If(cus.name <> "", cus.name & vbCrLf, "")
                        Else
                            label_pic = If(cus.contact_person <> "", "PIC: " & cus.contact_person & vbCrLf, "")
                        End If

                        lblmemberstatus.Text = label_pic & "Bal: " & cus.memberCreditBalance & clabel & " Rdm: " & cus.memberRedeemBalance & If(WELSALIXAdmin3x.varRedeemRatio > 1, "(" & Decimal.Round(cus.memberRedeemBalance / WELSALIXAdmin3x.varRedeemRatio, 2, MidpointRounding.AwayFromZero).ToString & ")", "") & If(WELSALIXAdmin3x.varHideCustomerBirthday, "", cus.dob.ToString("yyyy-MM-dd"))
                        lblmemberstatus.Visible = L.memberInfo
                        p_contact.Height = 75
                        adjustMemberInfo()
                        lblmemberstatus.Font = New Font("Microsoft Sans Serif", 8)
                    End If
                End If
                If posReceipt.customeruuid <> "" Then
                    ' The credit limit is stored on the receipt, and limitExceeded is checked with
                    ' the current tendered amount. Exceeding it only shows a message; the customer
                    ' stays selected.
                    posReceipt.cust_credit_limit = WELSALIX3x.getCreditLimit(posReceipt.customeruuid)

                    Dim isLimitExceeded As Boolean = runningReceipt3x.limitExceeded(posReceipt.customeruuid, 0, posReceipt.tendered)
                    If isLimitExceeded Then
                        MsgBox("The customer has reached the credit limit, please make payment or increase the limit.")
                    End If

                End If
                ' The payment screen gets the contact's credit balance as available prepaid when
                ' the lookup shows text, else 0. Val yields 0 for text that does not start with a
                ' number.
                If leContacts.Text <> "" Then
                    rcpPayment.curentPrepaid = Val(cus.memberCreditBalance)
                Else
                    rcpPayment.curentPrepaid = 0
                End If
                ' Tourism tax is switched on only when the customer's country differs from the
                ' value returned by getComCountry for the form's own company.
                If WELSALIXAdmin3x.varTourismTaxEnabled And posReceipt.customeruuid <> "" Then
                    Dim com1Country As String = customer.getComCountry(posReceipt.customeruuid)
                    Dim com2Country As String = getComCountry()
                    If com1Country = com2Country Then
                        rcpPayment.tourismTax = False
                    Else
                        rcpPayment.tourismTax = True
                    End If
                End If

                ' While a saved sale is reloaded, each prepaid or redemption line is replaced by a
                ' fresh line bound to the selected contact. Its price and item tag are read before
                ' removal, because removal drops the line that holds the price.
                If pos_cls.populatingPOS Then

                    If pos_cls.dic_prepaid_item <> "" Then
                        Dim voucheritem As String = pos_cls.dic_prepaid_item
                        Dim voucherprice As String = pos_cls.getItemPriceFromPOSByitemuuid(voucheritem)
                        Dim struct As item_tag = invItem_dll.getItemTag(voucheritem, False, "", False, "")

                        Dim bfound As Boolean = pos_cls.removeItemFromPOSByitemuuid(pos_cls.dic_prepaid_item)
                        ' The item is re-added only if removal found it, with quantity 1 and the
                        ' price from the removed line.
                        If pos_cls.populatingPOS And bfound = True Then
                            Dim defaultprice, unituuid, itemcode As String
                            defaultprice = ""
                            unituuid = voucher3x_cls.getUnituuid(voucheritem)
                            itemcode = voucher3x_cls.getItemcode(voucheritem)
                            additemtopos_tbl(POStbl, leContacts.EditValue, voucheritem, voucherprice, itemcode, WELSALIX3x.locuuid, unituuid, defaultprice, struct, "", "", 1, CDbl("0.0"), CDbl("0.0"), "", False, False, True, False, True, False, "", "", "", "", False)
                        End If
                    End If

                    If pos_cls.dic_redemption_item <> "" Then
                        Dim voucheritem As String = pos_cls.dic_redemption_item
                        Dim voucherprice As String = pos_cls.getItemPriceFromPOSByitemuuid(voucheritem)
                        Dim struct As item_tag = invItem_dll.getItemTag(voucheritem, False, "", False, "")

                        Dim bfound As Boolean = pos_cls.removeItemFromPOSByitemuuid(voucheritem)
                        If pos_cls.populatingPOS And bfound = True Then
                            Dim defaultprice, unituuid, itemcode As String
                            defaultprice = ""
                            unituuid = voucher3x_cls.getUnituuid(voucheritem)
                            itemcode = voucher3x_cls.getItemcode(voucheritem)
                            additemtopos_tbl(POStbl, leContacts.EditValue, voucheritem, voucherprice, itemcode, WELSALIX3x.locuuid, unituuid, defaultprice, struct, "", "", 1, CDbl("0.0"), CDbl("0.0"), "", False, False, True, False, True, False, "", "", "", "", False)
                        End If
                    End If

                End If

                ' Outside a reload, any prepaid or redemption line is removed outright when the
                ' customer changes, without re-adding.
                If pos_cls.dic_prepaid_item <> "" And pos_cls.populatingPOS = False Then
                    Dim bfound As Boolean = pos_cls.removeItemFromPOSByitemuuid(pos_cls.dic_prepaid_item)

                End If
                If pos_cls.dic_redemption_item <> "" And pos_cls.populatingPOS = False Then

                    Dim bfound As Boolean = pos_cls.removeItemFromPOSByitemuuid(pos_cls.dic_redemption_item)
                End If

                ' Totals are recalculated once after all item and payment-state changes above.
                pos_cls.calcAll()
            End If
        End If

        txtMfgCode2.Focus()
    End Sub
    ''' <summary>
    ''' Clears the current sale before any lookup. If the receipt box is disabled, it is enabled and
    ''' prefilled with the prefix and running number. When the unpaid-only option is on, the handler
    ''' stops there so the user can edit the number first.
    ''' </summary>
    Private Sub btnenterreceipt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnenterreceipt.Click
        pos_cls.clear(False)
        posReceipt.receiptno = ""
        If getPOSfrm.txtReceiptNo.Enabled = False Then
            getPOSfrm.txtReceiptNo.Enabled = True
            getPOSfrm.txtReceiptNo.Focus()
            getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo
            If WELSALIXAdmin3x.varShowMatchUnpaidOnly Then
                Exit Sub
            End If
        End If

        ' The lookup runs with typed text, or with empty text when unpaid-only matching is on; in
        ' that case the search lists all unpaid sales.
        If getPOSfrm.txtReceiptNo.Text <> "" Or WELSALIXAdmin3x.varShowMatchUnpaidOnly Then
            posReceipt.receiptno = getPOSfrm.txtReceiptNo.Text

            Dim posuuid As String = enterReceipt(posReceipt.receiptno)
            ' An empty id means no match or nothing chosen in the picker. The user is told, and
            ' the box is reset to the next running number.
            If posuuid = "" Then
                Dim frmTopMsg As New frmTopMsgBox
                frmTopMsg.showMsg("The receipt does not exist", True, "", False, "", False, "", False, 1300, True, True)
                getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo
            Else
                pos_cls.populatePOS(posuuid, False, "", False)
            End If

            txtMfgCode2.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Returns the sale id for a receipt number, or an empty or Nothing value when none is found.
    ''' The exact-match query is tried first; ExecuteScalar returns Nothing when no row matches, and
    ''' VB compares Nothing as equal to "", so the fallback search runs.
    ''' </summary>
    Private Function enterReceipt(ByVal receiptno As String) As String
        Dim posuuid As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(pos.posuuid,'') from pos_payment left join pos on pos.posuuid=pos_payment.posuuid where pos_payment.transno=@transno and pos.companyid=" & WELSALIX3x.companyid
        cmd.Parameters.AddWithValue("@transno", If(receiptno, ""))
        posuuid = cmd.ExecuteScalar
        If posuuid = "" Then
            Dim dt As New DataTable
            Dim sql As String
            ' The fallback adds a LIKE filter on the transaction number when one is given and an
            ' unpaid filter when the option is on. Example: "123" matches "R0001234".
            Dim sql_filters As String = ""
            If receiptno <> "" Then
                sql_filters &= " and pos_payment.transno like @transnolike "
            End If
            If WELSALIXAdmin3x.varShowMatchUnpaidOnly Then
                sql_filters &= " and pos_payment.paidamount < pos_payment.amount "
            End If
            ' Grouping by posuuid gives one row per sale even when a sale has several payment
            ' rows.
            sql = "Select pos.posuuid, count(pos.posuuid) as pos_c from pos_payment left join pos on pos.posuuid=pos_payment.posuuid where pos.companyid='" & WELSALIX3x.companyid & "' " & sql_filters & " group by pos.posuuid"
            Dim adp As SqlDataAdapter = getAdp(sql)
            If receiptno <> "" Then
                adp.SelectCommand.Parameters.AddWithValue("@transnolike", "%" & receiptno & "%")
            End If
            adp.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' Several matches open the picker dialog with the query text, placed at the form's
                ' X position and Y 200, and its selected id is returned. Exactly one match returns
                ' that row's id; zero rows leave posuuid empty.
                If dt.Rows.Count > 1 Then
                    frmMatchedReceipts3x.transnoQ = receiptno
                    frmMatchedReceipts3x.Location = New Point(getPOSfrm.Location.X, 200)
                    Try

                        ' The splitter width is set inside a Try, so a failure here still lets the
                        ' dialog open.
                        frmMatchedReceipts3x.SplitContainer1.SplitterDistance = 400
                    Catch ex As Exception

                    End Try
                    frmMatchedReceipts3x.ShowDialog()

                    posuuid = frmMatchedReceipts3x.selectedposuuid

                Else
                    posuuid = dt(0)("posuuid").ToString

                End If


            End If
        End If
        ' The connection opened for the exact-match query is closed only here, after both queries
        ' have run.
        cmd.Connection.Close()
        Return posuuid
    End Function

#End Region

    ''' <summary>
    ''' Records the receipt box as the active control, the same way the contact lookup does.
    ''' </summary>
    Private Sub txtReceiptNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReceiptNo.GotFocus
        selCtrl = selCtrl_enum.txtReceiptNo
        XwKey1.focusCtrl = txtReceiptNo
    End Sub
    Private Sub txtReceiptNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtReceiptNo.KeyDown
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then

        ElseIf e.KeyCode = Keys.Up Then


        ElseIf e.KeyCode = Keys.End Then


        End If

        Exit Sub
    End Sub
    Private Sub txtReceiptNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReceiptNo.KeyPress
        ' Enter runs the same lookup as the button and is marked handled so the character is not
        ' passed on. receiptnokeypress is true after any other key and false after Enter.
        If e.KeyChar = Chr(13) Then

            receiptnokeypress = False


            btnenterreceipt_Click(sender, e)
            e.Handled = True
        Else
            receiptnokeypress = True
        End If
    End Sub
    Private Sub serialPortDisplay_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles serialPortDisplay.DataReceived
    End Sub
    Private Sub serialPortDisplay_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles serialPortDisplay.ErrorReceived

    End Sub

    ''' <summary>
    ''' Home or Up returns focus to the receipt box; Down or Enter moves on to the pax field.
    ''' </summary>
    Private Sub numTableNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Home Then
            txtReceiptNo.Focus()


        ElseIf e.KeyCode = Keys.Up Then
            txtReceiptNo.Focus()

        ElseIf e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            txtPax.Focus()
        ElseIf e.KeyCode = Keys.End Then

        End If

        Exit Sub
    End Sub
    ''' <summary>
    ''' Key handling for the table number is delegated to pos_cls.
    ''' </summary>
    Private Sub numTableNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)


        pos_cls.pos_numTableNoKeyPress(sender, e)

    End Sub

    Private Sub numTableNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        pos_cls.pos_numTableNoLeave()

    End Sub

    ''' <summary>
    ''' Leaving the receipt box empty disables it unless unpaid-only matching is on. The next click
    ''' on the enter-receipt button enables it again and prefills it.
    ''' </summary>
    Private Sub txtReceiptNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReceiptNo.Leave

        If txtReceiptNo.Text = "" And WELSALIXAdmin3x.varShowMatchUnpaidOnly = False Then

            txtReceiptNo.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Each timer tick is passed to pos_cls.
    ''' </summary>
    Private Sub tmTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmTime.Tick

        pos_cls.pos_tmTimeTick()


    End Sub

    Private Sub btnItemTotalCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemTotalCalc.Click

        pos_cls.pos_btnItemTotalCalcClick()
        txtMfgCode2.Focus()


    End Sub

    ''' <summary>
    ''' After the item picker closes, a selected item gets a weight reading. weightMachineValue is
    ''' cleared right after it is read so a later add does not reuse it; Val gives 0 when there is
    ''' no reading.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click


        frmItemList3x.ShowDialog()
        Dim itemuuid As String = frmItemList3x.selectedItemuuid
        Dim itemcode As String = frmItemList3x.selectedItemcode
        Dim pricecode As String = frmItemList3x.selectedItemPriceuuid
        If itemuuid <> "" Then
            GetWeightFromWeightMachine(itemuuid)

            Dim itemweight As Double = Val(weightMachineValue)
            weightMachineValue = ""
            Dim bfound As Boolean = pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, itemweight)
        End If

        txtMfgCode2.Focus()


    End Sub
    ''' <summary>
    ''' "Day" adds whole days and "Hour" adds hours; any other range returns the date unchanged. The
    ''' value's sign decides the direction, so -1 with "Day" moves back one day, and the minus
    ''' buttons subtract only when their configured values are negative.
    ''' </summary>
    Private Function addOrMinusDayOrHour(ByVal currentDate As Date, ByVal value As Int32, ByVal range As String) As Date
        If range = "Day" Then
            currentDate = currentDate.AddDays(value)
        ElseIf range = "Hour" Then
            currentDate = currentDate.AddHours(value)

        End If
        Return currentDate
    End Function
    ''' <summary>
    ''' Starts from the pickup field's date when it has text, else from now. It shifts by configured
    ''' value 1, writes the result back as yyyy-MM-dd HH:mm:ss, and unchecks pickup done so a
    ''' changed date leaves the pickup pending.
    ''' </summary>
    Private Sub btnAdd1Day_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1Day_p.Click
        Dim dtm As Date = Now
        Try

            If txtPickupDate.Text <> "" Then

                Date.TryParse(txtPickupDate.Value, dtm)

            End If

            dtm = addOrMinusDayOrHour(dtm, WELSALIXInterface.varCustomValue1, WELSALIXInterface.varCustomValueRange1)

            txtPickupDate.Value = dtm.ToString("yyyy-MM-dd HH:mm:ss")
            chkPickupDone.Enabled = True
            chkPickupDone.Checked = False
        Catch ex As Exception

        End Try
        txtMfgCode2.Focus()
    End Sub
    ''' <summary>
    ''' Same flow as the add-day button but uses configured value 2, and it does not return focus to
    ''' the item code box.
    ''' </summary>
    Private Sub btnMinus1Day_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinus1Day_p.Click

        Dim dtm As Date = Now
        Try

            If txtPickupDate.Text <> "" Then
                Date.TryParse(txtPickupDate.Value, dtm)

            End If
            dtm = addOrMinusDayOrHour(dtm, WELSALIXInterface.varCustomValue2, WELSALIXInterface.varCustomValueRange2)

            txtPickupDate.Value = dtm.ToString("yyyy-MM-dd HH:mm:ss")
            chkPickupDone.Enabled = True
            chkPickupDone.Checked = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same flow using configured value 3; the label "hour" depends on varCustomValueRange3.
    ''' </summary>
    Private Sub btnAdd1Hour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1Hour_p.Click
        Dim dtm As Date = Now
        Try

            If txtPickupDate.Text <> "" Then

                Date.TryParse(txtPickupDate.Value, dtm)

            End If
            dtm = addOrMinusDayOrHour(dtm, WELSALIXInterface.varCustomValue3, WELSALIXInterface.varCustomValueRange3)

            txtPickupDate.Value = dtm.ToString("yyyy-MM-dd HH:mm:ss")

            chkPickupDone.Enabled = True
            chkPickupDone.Checked = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same flow using configured value 4.
    ''' </summary>
    Private Sub btnMinus1Hour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinus1Hour_p.Click
        Dim dtm As Date = Now
        Try

            If txtPickupDate.Text <> "" Then

                Date.TryParse(txtPickupDate.Value, dtm)

            End If
            dtm = addOrMinusDayOrHour(dtm, WELSALIXInterface.varCustomValue4, WELSALIXInterface.varCustomValueRange4)

            txtPickupDate.Value = dtm.ToString("yyyy-MM-dd HH:mm:ss")


            chkPickupDone.Enabled = True
            chkPickupDone.Checked = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The warranty buttons reuse configured values 1 to 3 with the same date logic but leave the
    ''' pickup-done checkbox alone.
    ''' </summary>
    Private Sub btnAdd1Day_w_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1Day_w.Click
        Dim dtm As Date = Now
        Try

            If txtWarrantyDt.Text <> "" Then

                Date.TryParse(txtWarrantyDt.Value, dtm)

            End If
            dtm = addOrMinusDayOrHour(dtm, WELSALIXInterface.varCustomValue1, WELSALIXInterface.varCustomValueRange1)

            txtWarrantyDt.Value = dtm.ToString("yyyy-MM-dd HH:mm:ss")


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses configured value 2 on the warranty date; any exception is ignored and the field keeps
    ''' its old value.
    ''' </summary>
    Private Sub btnMinus1Day_w_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinus1Day_w.Click

        Dim dtm As Date = Now
        Try

            If txtWarrantyDt.Text <> "" Then
                Date.TryParse(txtWarrantyDt.Value, dtm)

            End If
            dtm = addOrMinusDayOrHour(dtm, WELSALIXInterface.varCustomValue2, WELSALIXInterface.varCustomValueRange2)

            txtWarrantyDt.Value = dtm.ToString("yyyy-MM-dd HH:mm:ss")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses configured value 3 on the warranty date.
    ''' </summary>
    Private Sub btnAdd1Hour_w_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1Hour_w.Click
        Dim dtm As Date = Now
        Try

            If txtWarrantyDt.Text <> "" Then
                Date.TryParse(txtWarrantyDt.Value, dtm)

            End If
            dtm = addOrMinusDayOrHour(dtm, WELSALIXInterface.varCustomValue3, WELSALIXInterface.varCustomValueRange3)

            txtWarrantyDt.Value = dtm.ToString("yyyy-MM-dd HH:mm:ss")

        Catch ex As Exception

        End Try

    End Sub
End Class
