' Reads and updates point-of-sale receipts keyed by posuuid: it derives payment type, amount and
' paid status from pos_payment and pos_payment_hist, voids a receipt, and finds open receipts or
' current reservations for a table. Most methods get a command from getCmd, open its connection,
' run one statement and close the connection before returning. voidReceipt drives the rest: it
' runs a chain of guards and operator confirmations, writes the void to pos and pos_ext, then
' settles points, credit, petty cash, returned stock and printing. getPaymenttype depends on
' isPaid, which in turn uses isTableOrdering and getTotalPaymentHistory. The table lookups only
' consider receipts whose transdate falls inside the configured hour window before now.
Imports System.Data.SqlClient
Imports ixlavel
Imports System.Linq

Partial Public Class clsReceipt3x


    ''' <summary>
    ''' Returns the payment type name joined from pos_payment_type. ExecuteScalar takes the first
    ''' column of the first row, so with several pos_payment rows only one counts. With no row the
    ''' scalar is Nothing and the method returns Nothing, not the empty string.
    ''' </summary>
    Public Function getLastPaymenttype(ByVal posuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim ph As String = "Select pt.payment_type From pos_payment pp Left Join pos_payment_type pt On pp.payment_type = pt.payment_type_id where pp.posuuid = @posuuid"
        cmd.CommandText = ph
        ' A Nothing posuuid is sent as an empty string, so the parameter always carries a value
        ' and simply matches no receipt.
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim result As String = ""
        Try
            ' A DBNull from an unmatched join cannot convert to String. The exception is swallowed
            ' and result keeps its empty default.
            result = cmd.ExecuteScalar()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' Same lookup as getLastPaymenttype but returns paidamount. The join to pos_payment_type does
    ''' not affect the selected column.
    ''' </summary>
    Public Function getLastPaymentAmount(ByVal posuuid As String) As Double
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim ph As String = "Select pp.paidamount From pos_payment pp Left Join pos_payment_type pt On pp.payment_type = pt.payment_type_id where pp.posuuid = @posuuid"
        cmd.CommandText = ph
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim result As Double = 0.00
        Try
            ' A Nothing scalar converts to 0. A DBNull throws, the error is swallowed, and result
            ' keeps 0.00.
            result = cmd.ExecuteScalar()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return result
    End Function

    ' combined split payment as receipt payment type display
    Public Function getPaymenttype(ByVal posuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Groups history rows by type id and name so each payment method appears once; max() picks
        ' one value per group. Only rows with a positive tendered amount or a type id above 1 are
        ' kept.
        Dim ph As String = "Select max(ph.payment_type) AS payment_type_int, max(pp.payment_type) as payment_type, max(tendered) as tendered, max(ph.payment_type_name) as payment_type_name From pos_payment_hist ph Left Join pos_payment_type pp On ph.payment_type = pp.payment_type_id where ph.posuuid = @posuuid and (tendered > '0' or pp.payment_type_id > 1) group by pp.payment_type_id, ph.payment_type_name"

        cmd.CommandText = ph
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim count As Integer = 0
        Dim result As String = ""
        Dim result_i As String = ""
        While dr.Read
            ' count records how many distinct payment groups were read, for the single-payment
            ' test after the loop.
            count += 1
            If dr("payment_type") <> "" Then
                result = dr("payment_type")
                If dr("payment_type_int") = "18" Then ' if it's credit then it shows the credit name
                    result = dr("payment_type_name").ToString
                End If
                ' Adds ",Cash" for a row with type 5 or 9 and a positive tendered amount, unless
                ' the list built so far already has Cash. Example: A (type 5, tendered 10) gives
                ' "A,Cash"; a later B (type 9, tendered 5) is not tagged again, giving "A,Cash,B".
                If Val(dr("tendered")) > 0 And (dr("payment_type_int") = "5" Or dr("payment_type_int") = "9") And Not result_i.Contains("Cash") Then
                    result += ",Cash"
                End If
                ' Collects every row's label into a comma-separated list, while result keeps only
                ' the latest row's label.
                If result_i = "" Then
                    result_i = result
                Else
                    result_i &= "," & result
                End If
            End If
        End While
        ' With one row, result and result_i already hold the same text, so only multi-row receipts
        ' change here. And does not short-circuit, so isPaid runs on every call.
        If Not (count <= 1 And isPaid(posuuid)) Then ' keep the single type only if it has 1 payment and is paid
            result = result_i
        End If
        ' When no history row yields a label, the receipt is shown as Cash.
        If result = "" Then
            result = "Cash"
        End If
        dr.Close()
        cmd.Connection.Close()
        Return result

    End Function

    Public Function getPaymentTypeName(ByVal paymentTypeID As Integer) As String


    End Function

    ''' <summary>
    ''' Returns False when a guard stops the void, the operator declines, or permission is refused,
    ''' because the function then ends without an explicit return. Returns True once the final
    ''' confirmation is accepted.
    ''' </summary>
    Public Function voidReceipt(ByVal posuuid As String) As Boolean
        ' A receipt that is already posted is rejected before any other check or prompt.
        If pos_cls.checkReceiptPosted(posuuid) Then
            Return False
        End If
        If WELSALIXAdmin3x.varBlockVoidReceiptAfterDays > 0 Then
            ' Day count from the receipt date to now. For example, a limit of 3 blocks a receipt 4
            ' days old, while one 3 days old still passes. A limit of 0 disables the check.
            Dim days As Integer = DateDiff(DateInterval.Day, getReceiptTransDate(posuuid), Date.Now)
            If days > WELSALIXAdmin3x.varBlockVoidReceiptAfterDays Then
                Dim tmb As New frmTopMsgBox
                tmb.showMsg("Receipt cannot be voided after " + WELSALIXAdmin3x.varBlockVoidReceiptAfterDays.ToString + " day(s).", True, "Ok", True, "", False, "", False, 1300, False, True)
                Return False
            End If
        End If
        Dim chk As Boolean 'check if user has void permission or not
        Dim result As New MsgBoxResult
        Dim transno As String = getReceiptNo(posuuid)
        ' getVoidStatus returns "1" for a voided receipt, so repeating the void is a no-op.
        Dim isVoided As String = getVoidStatus(posuuid)
        If isVoided = "1" Then ' if receipt already voided, do nothing
            Return False
        End If

        'check serial

        If inventory3x_cls.isUsingSerial(posuuid) And (WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Or WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online)) Then ' for item_serial_online, cannot return a serial item
            MsgBox("Receipt with serial or voucher is not void-able")
            Return False
        End If

        '' check payment with prepaid
        Dim isPrepaidPayment As Boolean = inventory3x_cls.isPaidWithPrepaidCredit(posuuid)
        If isPrepaidPayment And Not WELSALIXAdmin3x.varAllowVoidReceiptPaidWithPrepaidCredit Then
            MsgBox("Receipt paid with prepaid credit is not void-able")
            Return False
        End If

        ' Redemption and prepaid status are read once here and used again after the void to choose
        ' the refund branch.
        Dim isRedemption As Boolean = inventory3x_cls.isPaidWithRedemption(posuuid)
        If isRedemption And Not WELSALIXAdmin3x.varAllowVoidReceiptPaidWithRedeemPoint Then 'not allow void a receipt with redeem point payment
            MsgBox("Receipt paid with redemption is not void-able")
            Return False
        End If

        ' check permission
        chk = pos_cls.getPermissionByAdminIDLevel(WELSALIX3x.perm_Void_Receipt, WELSALIXAdmin3x.varVoidReceiptAuthLevel, "")

        Dim resultReturn As New MsgBoxResult()
        ' Everything below, including all database writes, needs the void permission. Without it
        ' the function falls through and returns False.
        If chk Then
            ' This permission skips the question and forces No, so no stock is returned.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_return_item_when_voiding) Then
                resultReturn = MsgBoxResult.No
            Else
                'ask return items
                resultReturn = MsgBox("Does the customer return all goods?", MsgBoxStyle.YesNo, "Confirmation")
                ' Stock is returned only after two Yes answers. A No at the reconfirmation
                ' overwrites the first Yes.
                If resultReturn = MsgBoxResult.Yes Then
                    resultReturn = MsgBox("Please reconfirm that customer return all goods.", MsgBoxStyle.YesNo, "Return Confirmation")
                End If
            End If

            result = MsgBox("Please confirm voiding this receipt (" + transno + ")?", MsgBoxStyle.YesNo, "Void Receipt")
            ' Declining here exits before anything is written.
            If result = MsgBoxResult.No Then Return False

            Dim result2 As New MsgBoxResult()
            Dim deductPettyCash As Boolean = False
            'ask body to refund
            If isPrepaidPayment Then
                ' Prepaid receipts get no refund prompt. Nothing is not Yes, so refund is stored
                ' as '0' and petty cash is untouched.
                result2 = Nothing
            Else
                ' Custom dialog: Button2 is Yes, Button1 is No, and the petty cash box starts
                ' checked. Its auto-close timer is disabled so the operator must answer.
                Dim tmb As New frmTopMsgBox
                tmb.Label1.Visible = True
                tmb.Timer_autooff.Interval = 1500
                tmb.Timer_autooff.Enabled = False
                tmb.Button2.Text = "Yes"
                tmb.Button2.Visible = True
                tmb.Button2.Select()
                tmb.Button1.Text = "No"
                tmb.Button1.Visible = True
                tmb.chkBox1.Text = "Deduct from petty cash"
                tmb.chkBox1.Checked = True
                tmb.chkBox1.Visible = True
                tmb.Label1.Text = "Do you want to refund for the customer (" + transno + ")?"
                tmb.ShowDialog()
                ' clicked is 2 when Button2 (Yes) was pressed. The checkbox only counts on a Yes.
                If tmb.clicked = 2 Then
                    result2 = MsgBoxResult.Yes
                    deductPettyCash = tmb.chkBox1.Checked
                Else
                    result2 = MsgBoxResult.No
                End If
            End If

            ' With an empty posuuid, no write or follow-up step runs, yet the function still
            ' returns True.
            If posuuid <> "" Then
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()

                ' Total and cash are read before the update and later size the petty cash payout.
                Dim total As String = getReceiptAmount(posuuid)
                Dim cash As String = getReceiptCashPayment(posuuid)
                Dim sql3 As String = ""
                ' sql3 appends the refund flag to the SET clause of the update below.
                If result2 = MsgBoxResult.Yes Then
                    sql3 &= " , refund = '1' "
                Else
                    sql3 &= " , refund = '0' "
                End If

                Dim void_reason As String = ""
                ' InputBox returns an empty string on Cancel, so the void still goes ahead with a
                ' blank reason.
                void_reason = InputBox("Please input void reason.", "Void Reason", "")
                ' Marks the receipt void with the current time and status 'Void', and resets
                ' posted_mall and offline so the change is picked up again.
                cmd.CommandText = "UPDATE pos SET void='1', voiddate = '" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "', [status] = 'Void', void_reason = @void_reason, posted_mall = '0', offline=2 " + sql3 + " where posuuid=@posuuid"
                cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
                cmd.Parameters.AddWithValue("@void_reason", If(void_reason, ""))
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                cmd.ExecuteNonQuery()

                ' The command is reused, so @posuuid is still bound from the update and only new
                ' parameters are added below.
                cmd.CommandText = "select count(posuuid) from pos_ext where posuuid = @posuuid;"
                Dim is_pos_exist As Integer = 0
                Try
                    is_pos_exist = Val(cmd.ExecuteScalar())
                Catch ex As Exception

                End Try
                ' An existing pos_ext row is updated with offline '2'. A missing one is inserted
                ' with offline '1'.
                If is_pos_exist > 0 Then
                    cmd.CommandText = "update pos_ext set adminuuid = @adminuuid, offline = '2' where posuuid = @posuuid;"
                Else
                    cmd.CommandText = "insert into pos_ext(companyid, posuuid, adminuuid, offline) values(@companyid, @posuuid, @adminuuid, '1');"
                End If
                ' Both parameters are added after the text is chosen. The insert uses both, and
                ' the update uses only @adminuuid.
                cmd.Parameters.AddWithValue("@adminuuid", If(WELSALIX3x.currentAdminUUID, ""))
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.ExecuteNonQuery()

                cmd.Connection.Close()

                ' Points are deducted on every void, whatever the payment type.
                deductVoidedReceiptRedeemPoint(posuuid, "Deduct From Voided Receipt")

                'call return items
                If resultReturn = MsgBoxResult.Yes Then
                    runningReceipt3x.return_all_item(posuuid, Nothing, "")
                    runningReceipt3x.updateReceiptVoidReturn(posuuid, "1")
                End If

                ' Prepaid and redemption receipts are settled through credit or points. Only other
                ' receipts reach the petty cash payout and the success message.
                If isPrepaidPayment Then
                    ' The setting is matched against exact strings. Any other value falls to the
                    ' operator prompt.
                    If WELSALIXAdmin3x.varActionAfterVoidPrepaidReceipt = "Automatically refund credit" Then
                        refundVoidedReceiptPrepaidCredit(posuuid)
                    ElseIf WELSALIXAdmin3x.varActionAfterVoidPrepaidReceipt = "No credit refunded" Then

                    Else
                        result = MsgBox("Refund credits?", MsgBoxStyle.YesNo, "Confirmation")
                        If result = MsgBoxResult.Yes Then
                            refundVoidedReceiptPrepaidCredit(posuuid)
                        End If
                    End If
                ElseIf isRedemption Then

                    ' The refund is attributed to the admin last verified on the password form,
                    ' not to currentAdminUUID.
                    Dim verifiedUsercode As String = WELSALIX3x.getAdminIDFromAdminUsercode(frmPassword3x.verified_admin)
                    Dim adminuuid As String = WELSALIX3x.getAdminUUID(verifiedUsercode)
                    If WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt = "Automatically refund credit" Then
                        runningReceipt3x.refundVoidedReceiptredeemPoint(posuuid, adminuuid)
                    ElseIf WELSALIXAdmin3x.varActionAfterVoidRedeemReceipt = "No Point refunded" Then

                    Else
                        result = MsgBox("Refund point?", MsgBoxStyle.YesNo, "Confirmation")
                        If result = MsgBoxResult.Yes Then
                            runningReceipt3x.refundVoidedReceiptredeemPoint(posuuid, adminuuid)
                        End If
                    End If
                Else
                    deductVoidedReceiptPrepaidCredit(posuuid)
                    If result2 = MsgBoxResult.Yes And deductPettyCash Then
                        ' Pays out the smaller of cash and total, and nothing when cash is 0. For
                        ' example, total 50 with cash 60 pays 50, and total 50 with cash 30 pays
                        ' 30.
                        If Val(cash) >= Val(total) Then
                            pettycash3x_dll.insertPettyCashOutGLedger(total, ("Void-" + runningReceipt3x.getReceiptNo(posuuid)), posuuid, "", "", "")
                        ElseIf Val(cash) < Val(total) And Val(cash) > 0 Then
                            pettycash3x_dll.insertPettyCashOutGLedger(cash, ("Void-" + runningReceipt3x.getReceiptNo(posuuid)), posuuid, "", "", "")
                        End If
                    End If
                    pos_cls.updatePettyCashDisplay()
                    MsgBox("Receipt successfully voided")
                End If

                ' Locker release and the optional kitchen and receipt prints run after every
                ' branch above.
                Dim contactlocker As New clsContactLocker3x(generalImgPath)
                contactlocker.removeLockerVoidReceipt(posuuid, transno, WELSALIX3x.currentAdminUUID)

                If WELSALIXAdmin3x.varPrintKitchenAfterVoid Then
                    Dim printer As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
                    printer.prepareFullKitchenItemString(WELSALIXAdmin3x.varItemPrinterSetting, posuuid, 0, 0)
                End If

                If WELSALIXAdmin3x.varPrintVoidedReceipt Then
                    runningReceipt3x.printReceipt(posuuid, Nothing)
                End If

            End If

            Return True
        End If



    End Function

    ''' <summary>
    ''' Returns every history row for the receipt. The adapter opens and closes its own connection
    ''' during Fill.
    ''' </summary>
    Public Function getPaymentHistory(ByVal posuuid As String) As DataTable
        getPaymentHistory = New DataTable
        Dim cmdText = "Select h.pos_payment_hist_uuid, h.transno, h.payment_type, h.payment_type_name, h.amount, h.paidamount,h.tendered, h.posuuid, h.insertdate From pos_payment_hist h where h.posuuid = @posuuid"
        Dim adp As SqlDataAdapter = getAdp(cmdText)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        adp.Fill(getPaymentHistory)
    End Function

    ''' <summary>
    ''' Sums paidamount over the receipt's history. SUM over no rows is NULL, whose text is empty,
    ''' and Val turns that into 0.
    ''' </summary>
    Public Function getTotalPaymentHistory(ByVal posuuid As String) As Double
        Dim result As Double
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim ph As String = "Select sum(pph.paidamount) as paidamount From pos_payment_hist pph where pph.posuuid = @posuuid"
        cmd.CommandText = ph
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        result = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' Same as getTotalPaymentHistory but sums tendered. The alias paidamount is not read.
    ''' </summary>
    Public Function getTotalTenderedHistory(ByVal posuuid As String) As Double
        Dim result As Double
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim ph As String = "Select sum(pph.tendered) as paidamount From pos_payment_hist pph where pph.posuuid = @posuuid"
        cmd.CommandText = ph
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        result = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' Like getTotalPaymentHistory but only counts history rows with payment_type 1.
    ''' getReceiptCashPayment uses it for type-0 receipts.
    ''' </summary>
    Public Function getTotalPaymentHistory_cash(ByVal posuuid As String) As Double
        Dim result As Double
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim ph As String = "Select sum(pph.paidamount) as paidamount From pos_payment_hist pph where pph.posuuid = @posuuid and pph.payment_type=1"
        cmd.CommandText = ph
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        result = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' Decides paid status from the receipt's pos_payment row. When several rows exist, the last
    ''' row read wins.
    ''' </summary>
    Public Function isPaid(ByVal posuuid As String) As Boolean
        If posuuid = "" Then
            Return False
        End If
        Dim amount As Double
        Dim paidamount As Double
        Dim paymentType As Double

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(pp.paidamount,0.00) as paidamount, COALESCE(pp.amount,0) as amount, pp.payment_type from pos_payment pp where pp.posuuid = @posuuid"
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            paidamount = Val(dr("paidamount").ToString)
            amount = Val(dr("amount").ToString)
            paymentType = CInt(Val(dr("payment_type").ToString))
        End While
        dr.Close()

        cmd.Connection.Close()

        ' A table receipt that has no detail lines is never treated as paid.
        If isTableOrdering(posuuid) Then
            Return False
        End If

        'to make sure cash is not catching incorrect
        If paymentType <> 1 Then
            Dim totalPayHist As Double = getTotalPaymentHistory(posuuid)
            If totalPayHist >= amount Then
                Return True
            End If
            Return False
        End If


        ' Only type 1 reaches here, so the middle test is always false. The check reduces to
        ' paidamount covering a non-zero amount, or both being zero. For example, 20/20 is paid,
        ' 20/15 is not, and 0/0 is paid unless the zero-transaction setting is on.
        If (amount <= paidamount Or (paymentType <> 1 And paymentType <> 7 And paymentType <> 9)) And amount <> 0 Or (amount = 0 And paidamount = 0) Then
            If WELSALIXAdmin3x.varOrderAllowZeroTrans And amount = 0 And paidamount = 0 Then
                Return False
            End If
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' True when the receipt has a table number above 0 and no posdetail rows. The left join with
    ''' "is null" yields exactly one row in that case, so the count is 1.
    ''' </summary>
    Private Function isTableOrdering(ByVal posuuid As String) As Boolean
        Dim result As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(p.posuuid) from pos p left join posdetail pd on pd.posuuid = p.posuuid where pd.posuuid is null and tableno > 0 and p.posuuid = @posuuid;"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        result = cmd.ExecuteScalar
        cmd.Connection.Close()

        If result = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the amount as text. Callers such as voidReceipt apply Val to it.
    ''' </summary>
    Public Function getReceiptAmount(ByVal posuuid As String) As String
        Dim amount As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(amount,'') From pos_payment where posuuid = @posuuid"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        amount = cmd.ExecuteScalar.ToString
        cmd.Connection.Close()

        Return amount
    End Function

    ''' <summary>
    ''' For payment_type "0" the cash figure comes from type-1 history rows; otherwise it is the
    ''' whole amount. With several rows the last one wins, and with none it is 0.
    ''' </summary>
    Public Function getReceiptCashPayment(ByVal posuuid As String) As Double
        Dim amount As Double
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(amount,'') as amount, payment_type From pos_payment where posuuid = @posuuid"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dr As SqlDataReader = cmd.ExecuteReader()
        amount = 0.00
        While dr.Read
            Dim type As String = dr("payment_type").ToString
            If type = "0" Then
                amount = getTotalPaymentHistory_cash(posuuid)
            Else
                amount = Val(dr("amount").ToString)
            End If
        End While
        dr.Close()
        cmd.Connection.Close()

        Return amount
    End Function


    ''' <summary>
    ''' COALESCE makes a NULL void flag read as "0", so only "1" means voided.
    ''' </summary>
    Public Function getVoidStatus(ByVal posuuid As String) As String
        Dim isVoided As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(pos.void,0) From pos where pos.posuuid = @posuuid"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        isVoided = cmd.ExecuteScalar.ToString

        cmd.Connection.Close()

        Return isVoided
    End Function

    ''' <summary>
    ''' Returns the newest unvoided, numbered receipt on the table inside the hour window that is
    ''' underpaid or has no detail lines. transno and transdate come back through ByRef. For
    ''' example, a 12-hour limit at 20:00 searches from 08:00.
    ''' </summary>
    Public Function findReceiptByTable_notpaid(ByVal tableno As Integer, Optional ByRef transno As String = "", Optional ByRef transdate As String = "") As String

        Dim limit As DateTime = Date.Now
        Dim hourLimit As New TimeSpan(WELSALIXAdmin3x.varReceiptTableSearchHourLimit, 0, 0)
        Dim dTimeLimit As DateTime = limit.Subtract(hourLimit)

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        Dim sql_c As String = ""
        ' When tables are cleared manually, an occupied flag alone also keeps the receipt open.
        ' The clause sits inside the OR group, so payment state does not matter.
        If WELSALIXAdmin3x.varManualClearTable Then
            sql_c = " or table_occupied = '1' "
        End If

        cmd.CommandText = "Select top(1) p.posuuid,  p.transno, convert(nvarchar(50), p.transdate, 20) as transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid, p.tableno, pay.amount, pay.paidamount " +
            "From pos p Inner Join pos_payment pay On p.posuuid = pay.posuuid left join pos_ext pe on pe.posuuid = p.posuuid left join posdetail pd on pd.posuuid = p.posuuid where p.tableno = " + tableno.ToString + " and (pay.amount > pay.paidamount or pd.posuuid is null " + sql_c + ")" +
            " and (p.void <> '1' or p.void is null) and p.transno <> '' and p.transdate >= '" + dTimeLimit.ToString("yyyy-MM-dd HH:mm:ss") + "' order by p.transdate desc"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim result As String = ""
        While dr.Read
            Try
                result = dr("posuuid").ToString
                transdate = dr("transdate").ToString
                transno = dr("transno").ToString
            Catch ex As Exception
                ' A failed read clears result, but transdate may already hold that row's value.
                result = ""
            End Try
        End While
        dr.Close()
        cmd.Connection.Close()
        Return result

    End Function

    ''' <summary>
    ''' Batch form of findReceiptByTable_notpaid for a comma-separated table list. It always honours
    ''' table_occupied, unlike the single-table version.
    ''' </summary>
    Public Function findReceiptByTableList_notpaid(ByVal tablenoList As String) As DataTable

        Dim limit As DateTime = Date.Now
        Dim hourLimit As New TimeSpan(WELSALIXAdmin3x.varReceiptTableSearchHourLimit, 0, 0)
        Dim dTimeLimit As DateTime = limit.Subtract(hourLimit)

        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        ' Each table number gets its own parameter. For example, "3,7" becomes "@table0,@table1"
        ' in the IN list.
        Dim tableList() As String = tablenoList.Split(","c)
        Dim tableParams(tableList.Length - 1) As String
        For idx As Integer = 0 To tableList.Length - 1
            tableParams(idx) = "@table" & idx
            cmd.Parameters.AddWithValue(tableParams(idx), tableList(idx))
        Next

        ' max(p.posuuid) picks the greatest posuuid string per table, which is not necessarily the
        ' newest receipt.
        cmd.CommandText = "Select max(p.posuuid) as posuuid, p.tableno From pos p Inner Join pos_payment pay On p.posuuid = pay.posuuid left join pos_ext pe on pe.posuuid = p.posuuid left join posdetail pd on pd.posuuid = p.posuuid where p.tableno in (" + String.Join(",", tableParams) + ") and (pay.amount > pay.paidamount or pe.table_occupied = '1' or pd.posuuid is null) and (p.void <> '1' or p.void is null) and p.transno <> '' and p.transdate >= '" + dTimeLimit.ToString("yyyy-MM-dd HH:mm:ss") + "' group by p.tableno;"
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim row() As String
        Dim dt As New DataTable
        dt.Columns.Add("tableno")
        dt.Columns.Add("posuuid")

        While dr.Read
            ' Two slots ordered tableno then posuuid, matching the columns added above.
            ' findReceiptByTable_notpaid_dt relies on this order.
            ReDim row(1)
            row(0) = dr("tableno")
            row(1) = dr("posuuid")
            dt.Rows.Add(row)
        End While
        dr.Close()
        cmd.Connection.Close()
        Return dt
    End Function

    ''' <summary>
    ''' Scans a table from findReceiptByTableList_notpaid and returns the posuuid of the first row
    ''' whose table number equals tableno. Returns an empty string if none matches.
    ''' </summary>
    Public Function findReceiptByTable_notpaid_dt(ByVal dt As DataTable, ByVal tableno As Integer) As String
        Dim result As String = ""
        If dt.Rows.Count > 0 Then
            For Each row In dt.Rows
                If Val(row(0)) = tableno Then
                    result = row(1)
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Finds reservations on the table whose time range contains now and whose status is neither
    ''' done nor absent. The last matching row wins.
    ''' </summary>
    Public Function findAppointmentByTable(ByVal tableno As Integer) As String()
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()


        cmd.CommandText = "select e.events_uuid, e.reserve_status, c.comname, e.events_body from events e left join customer c on c.customeruuid = e.customeruuid where e.events_time <= '" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "' and e.events_time_to >= '" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "' and e.reserve_table_no = '" + CStr(tableno) + "' and (e.reserve_status != 'done' and e.reserve_status != 'absent');"
        Dim dr As SqlDataReader = cmd.ExecuteReader
        ' With no match the array has a single empty element, so callers must check its length
        ' before reading indexes 1 to 3.
        Dim result() As String = {""}
        While dr.Read
            If (Not dr Is Nothing) Then
                Try
                    result = New String() {dr("events_uuid").ToString, dr("reserve_status").ToString, dr("comname").ToString, dr("events_body").ToString}
                Catch ex As Exception
                    result = {""}
                End Try
            End If

        End While
        dr.Close()
        cmd.Connection.Close()
        Return result
        '0 = uuid, 1 = status, 2 = cust name, 3 - body

    End Function

End Class
