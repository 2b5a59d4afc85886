' Looks up items, prices, tax codes and receipts for the point-of-sale screen, and applies
' per-order rules: petty cash limit checks, receipt status handling with service and delivery
' charge lines, and storage and totals for offline customer vouchers. Queries go through
' parameterized adapters from getAdp or commands from getCmd, and each command-based method opens
' and closes its own connection. checkPettyCashLimit raises the alerts and then hands off to
' checkPettyCashOverLimitBlockTransaction to lock or unlock payment buttons. setPOPStatusDisplay
' ends with calcAll, so totals reflect any charge line it added or removed. saveOfflineVoucher
' writes the voucher rows that loadOfflineVoucher reads back, and calcOfflineVoucher repeats the
' same value arithmetic on an in-memory table.
Imports MySql.Data.MySqlClient
Imports ixlavel
Imports System.Threading

Partial Public Class clsPOS

    ''' <summary>
    ''' Returns the item uuid of an active serial whose balance row is at the current location, and
    ''' fills serialNo and serialNouuid from that same row. Because the location test is in the
    ''' where clause, serials with no matching balance row are excluded despite the left join. When
    ''' nothing matches, the caller gets "" and the ByRef outputs are left as passed, after a dialog
    ''' has reported the result.
    ''' </summary>
    Public Function getItemuuidFromSerial(ByVal serial As String, ByRef serialNo As String, ByRef serialNouuid As String) As String
        ' An empty serial skips everything, including the dialog, and returns "".
        getItemuuidFromSerial = ""

        If serial <> "" Then
            Dim dt As DataTable
            Dim str As String = ""

            str = "select ib.itemuuid, ib.serial, ib.serialuuid from inventory_barcode ib left join inventoryitem_balance ibb on ibb.balanceuuid = ib.balanceuuid where ib.serial = @serial and ib.status='active' and ibb.locuuid = @locuuid;"

            dt = New DataTable
            Dim da As SqlClient.SqlDataAdapter = getAdp(str)
            da.SelectCommand.Parameters.AddWithValue("@serial", serial)
            ' A Nothing location is passed as "", so the parameter always has a value.
            da.SelectCommand.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
            da.Fill(dt)

            If dt.Rows.Count > 0 Then
                ' When several active rows match, only the first is used.
                getItemuuidFromSerial = dt(0)("itemuuid")
                serialNo = dt(0)("serial")
                serialNouuid = dt(0)("serialuuid")
            Else
                'Check log to see is previously sold
                Dim frm As New frmTopMsgBox
                frm.Label1.Visible = True
                ' The form's auto-off timer is enabled with a 1300 ms interval before the dialog
                ' is shown.
                frm.Timer_autooff.Interval = 1300
                frm.Timer_autooff.Enabled = True

                ' Falls back to the sales log by mapping serial to a pos detail uuid and then to a
                ' receipt number; if either step returns "", the message is "Invalid serial.".
                Dim posdetailuuid As String = inventory3x_cls.getPOSuuidviaSerial(serial)

                If posdetailuuid <> "" Then
                    Dim receiptno As String = runningReceipt3x.getReceiptNOviaPOSDetailUUID(posdetailuuid)

                    If receiptno <> "" Then
                        frm.Label1.Text = "Serial sold in receipt " & receiptno & "."
                    Else
                        frm.Label1.Text = "Invalid serial."
                    End If
                Else
                    frm.Label1.Text = "Invalid serial."
                End If

                ' ShowDialog blocks until the form closes, and the function still returns "".
                frm.ShowDialog()
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the item uuid and price uuid joined by a tilde, so callers must split the result.
    ''' For example, item A1 with price P9 gives "A1~P9". An empty code or no match gives "". Rows
    ''' flagged offline '3' are skipped, the same flag saveOfflineVoucher uses to retire rows.
    ''' </summary>
    Public Function getItemuuidFromPriceCode(ByVal priceCode As String) As String
        getItemuuidFromPriceCode = ""

        If priceCode <> "" Then
            Dim dt As DataTable
            Dim str As String = ""
            str = "select p.itemuuid, p.priceuuid from itemprice p where p.pricecode = @pricecode and (offline is null or offline != '3');"

            dt = New DataTable

            Dim da As SqlClient.SqlDataAdapter = getAdp(str)
            da.SelectCommand.Parameters.AddWithValue("@pricecode", priceCode)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                getItemuuidFromPriceCode = dt(0)("itemuuid") & "~" & dt(0)("priceuuid")
            End If
        End If
    End Function

    ''' <summary>
    ''' True only when the chk column of the pos detail row is exactly "1". An empty uuid returns
    ''' False without touching the database. With no matching row, ExecuteScalar gives Nothing,
    ''' which does not equal "1", so the result is False.
    ''' </summary>
    Public Function getSplitItemPaid(ByVal posdetailuuid As String) As Boolean
        getSplitItemPaid = False

        If posdetailuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()

            cmd.Connection.Open()

            Dim str As String = ""
            str = "select chk from posdetail where posdetailuuid = @posdetailuuid;"

            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@posdetailuuid", posdetailuuid)
            Dim chk As String = cmd.ExecuteScalar()

            If chk = "1" Then
                getSplitItemPaid = True
            End If

            cmd.Connection.Close()
        End If
    End Function

    ''' <summary>
    ''' Fills the tax code text and uuid for an item. Coalesce turns an item with no linked tax code
    ''' into "" for both. An unknown item leaves both ByRef values as the caller passed them.
    ''' </summary>
    Public Sub getTaxCodeByItemuuid(ByVal itemuuid As String, ByRef tax_code As String, ByRef taxcodeuuid As String)
        Dim dt As DataTable
        Dim str As String = ""

        str = "select coalesce(taxcode, '') as taxcode, coalesce(taxcodeuuid, '') as taxcodeuuid from inventoryitem i left join taxcode t on t.taxcodeuuid = i.tax_code where itemuuid = @itemuuid;"

        dt = New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp(str)
        da.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            tax_code = dt(0)("taxcode")
            taxcodeuuid = dt(0)("taxcodeuuid")
        End If
    End Sub

    ''' <summary>
    ''' Finds the uuid by exact tax code text and uses the first row. An empty or unknown code gives
    ''' "".
    ''' </summary>
    Public Function getTaxCodeuuidByTaxCode(ByVal tax_code As String) As String
        getTaxCodeuuidByTaxCode = ""

        If tax_code <> "" Then
            Dim dt As DataTable
            Dim str As String = ""
            str = "select taxcodeuuid from taxcode where taxcode = @taxcode;"

            dt = New DataTable

            Dim da As SqlClient.SqlDataAdapter = getAdp(str)
            da.SelectCommand.Parameters.AddWithValue("@taxcode", tax_code)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                getTaxCodeuuidByTaxCode = dt(0)("taxcodeuuid")
            End If
        End If
    End Function

    ''' <summary>
    ''' Runs only when the popup or the email warning is enabled and the limit is positive. The
    ''' comparison is strictly greater: with a limit of 500, a total of 500.00 does nothing, while
    ''' 500.01 triggers the popup, the email and the block check.
    ''' </summary>
    Public Sub checkPettyCashLimit()
        If (WELSALIXAdmin3x.varPettyCashLimitEnable Or WELSALIXAdmin3x.varPettyCashLimitEnableEmail) And WELSALIXAdmin3x.varPettyCashLimit > 0 Then
            Dim tPettyCash As Double = pettycash3x_dll.getTotalPettyCash("", "")

            If tPettyCash > WELSALIXAdmin3x.varPettyCashLimit Then
                ' The branch id string goes through Val before CInt, so a non-numeric id becomes
                ' branch 0.
                Dim branchName As String = WELSALIX3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID())))

                'Pop up alert
                If WELSALIXAdmin3x.varPettyCashLimitEnable Then
                    ' Records a warning alert under the current admin, then shows the alert form
                    ' modally, so the cashier must close it before continuing.
                    alert_dll.insertAlert("", "", "", "Petty cash amount is more than " & WELSALIXAdmin3x.varPettyCashLimit.ToString("0.00") & " limit for " & branchName & ", please cash out.", clsAlert3x.alertType.Warning, WELSALIX3x.currentAdminUUID, "", 1, False)

                    frmAlert3x.ShowDialog()
                End If

                If WELSALIXAdmin3x.varPettyCashLimitEnableEmail Then
                    'Send email
                    Dim mailer As New Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)

                    ' A blank port in the settings falls back to the mailer's own SMTP port.
                    Dim SMTPPort = WELSALIXAdmin3x.varSMTPPort
                    If WELSALIXAdmin3x.varSMTPPort = "" Then
                        SMTPPort = mailer.SMTPPort
                    End If

                    ' useSSL ends up equal to the setting; it only changes from False when the
                    ' setting is true.
                    Dim useSSL = False
                    If WELSALIXAdmin3x.varSMTPSSL Then
                        useSSL = WELSALIXAdmin3x.varSMTPSSL
                    End If

                    Dim SMTPHost = WELSALIXAdmin3x.varSMTPHost
                    Dim SMTPUsername = WELSALIXAdmin3x.varSMTPUsername
                    Dim SMTPPassword = WELSALIXAdmin3x.varSMTPPassword

                    Dim h As New Html(db_conn, sqlceloc, sqlServerloc, WELSALIX3x, WELSALIXAdmin3x)
                    Dim email_cont As New Email.email_content

                    With email_cont
                        .receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
                        .cc = WELSALIXAdmin3x.varEmailCc
                        .bcc = WELSALIXAdmin3x.varEmailBcc
                        ' The subject carries the branch and a local timestamp, so repeated
                        ' warnings in one day stay distinguishable.
                        .subject = "Cash Drawer reached the Limit for " & branchName & " (" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & ")"
                        .innerHTML = "Petty cash amount is more than " & WELSALIXAdmin3x.varPettyCashLimit.ToString("0.00") & " limit for " & branchName & ", please cash out."
                    End With

                    ' The email is sent on a separate thread, so this method returns without
                    ' waiting on the mail server.
                    Dim t1 As New Thread(AddressOf mailer.email2_plain3x)
                    t1.Start()
                End If

                'Check if reach petty cash block transaction limit
                checkPettyCashOverLimitBlockTransaction()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs the popup setting, a positive limit and the block setting together; if any is off,
    ''' nothing changes and every button keeps its current state. Over the limit, Order, Other,
    ''' Exact and Cash are disabled on both forms. At or under the limit, each is re-enabled only
    ''' when its admin button setting allows it, and Exact follows the Cash setting.
    ''' </summary>
    Public Sub checkPettyCashOverLimitBlockTransaction()
        If WELSALIXAdmin3x.varPettyCashLimitEnable And WELSALIXAdmin3x.varPettyCashLimit > 0 And WELSALIXAdmin3x.varPettyCashBlockLimitReach Then
            ' Re-reads the total instead of receiving it, so this check can also be called on its
            ' own.
            Dim tPettyCash As Double = pettycash3x_dll.getTotalPettyCash("", "")

            If tPettyCash > WELSALIXAdmin3x.varPettyCashLimit Then
                frmTransInfo3x.btnOrder.Enabled = False
                frmPOS25x.btnFront_Order.Enabled = False
                frmTransInfo3x.btnOther.Enabled = False
                frmPOS25x.btnFront_Other.Enabled = False
                frmTransInfo3x.btnExact.Enabled = False
                frmPOS25x.btnFront_Exact.Enabled = False
                frmTransInfo3x.btnCash.Enabled = False
                frmPOS25x.btnFront_Cash.Enabled = False
            Else
                If WELSALIXAdmin3x.varButtonOrder Then
                    frmTransInfo3x.btnOrder.Enabled = True
                    frmPOS25x.btnFront_Order.Enabled = True
                End If

                If WELSALIXAdmin3x.varButtonOther Then
                    frmTransInfo3x.btnOther.Enabled = True
                    frmPOS25x.btnFront_Other.Enabled = True
                End If

                If WELSALIXAdmin3x.varButtonCash Then
                    frmTransInfo3x.btnExact.Enabled = True
                    frmPOS25x.btnFront_Exact.Enabled = True
                    frmTransInfo3x.btnCash.Enabled = True
                    frmPOS25x.btnFront_Cash.Enabled = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the sale uuid only when exactly one sale has this receipt number. Zero or duplicate
    ''' matches give "".
    ''' </summary>
    Public Function getPosuuidFromReceiptNo(ByVal transno As String) As String
        Dim dt As New DataTable
        Dim sqlstr As String
        sqlstr = ("select posuuid from pos where transno = @transno;")
        Dim da As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        da.SelectCommand.Parameters.AddWithValue("@transno", If(transno, ""))
        da.Fill(dt)

        getPosuuidFromReceiptNo = ""
        If dt.Rows.Count = 1 Then
            getPosuuidFromReceiptNo = dt(0)("posuuid")
        End If
    End Function

    ''' <summary>
    ''' Stores the status in the status button's Tag, sets its text, adjusts the service charge
    ''' percentage and charge lines for the status, then recalculates. The service charge item is
    ''' found by the item code "Service Charges".
    ''' </summary>
    Public Sub setPOPStatusDisplay(ByVal r_status As String)
        getPOSfrm().btnPosStatus.Tag = r_status

        Dim receiptStatusText As String = ""
        Dim receiptStatusImage As Image = Nothing
        Dim ServiceChargesItemUUID As String = ""
        Dim ServiceChargesAdded As Boolean = False

        ' With the footer service charge setting off, the item uuid stays "", so every add or
        ' remove step below is skipped, though srvcPct is still set.
        If WELSALIXAdmin3x.varFooterServiceCharge Then
            ServiceChargesItemUUID = inventory3x_cls.getItemUUIDviaItemCode("Service Charges")

            If ServiceChargesItemUUID = "" Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "No service charges item found, please create one.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Scans every grid row without stopping early; any row with the service item marks
                ' it as already added, so a second line is never appended.
                For i = frmPOS25x.gvPOS.RowCount - 1 To 0 Step -1
                    If frmPOS25x.gvPOS.GetDataRow(i)("itemuuid") = ServiceChargesItemUUID Then
                        ServiceChargesAdded = True
                    End If
                Next
            End If
        End If

        ' For Take_Away, Dine_In and Delivery, the per-status setting decides. When on, srvcPct
        ' comes from srvc_string and the service line is added if absent and the grand total is
        ' positive. When off, srvcPct becomes "0" and the service line is removed.
        If r_status = "Take_Away" Then
            receiptStatusText = WELSALIXAdmin3x.varReceiptStatusTextTakeAway
            receiptStatusImage = frmPOPStatus.btnTakeAway.Image

            If WELSALIXAdmin3x.varReceiptStatusSrvcTakeAway Then
                'Add srvc
                frmPOS25x.posReceipt.srvcPct = srvc_string(WELSALIX3x.getOverallsrvc_enabled(), WELSALIX3x.getOverallsrvc_txt(), WELSALIXAdmin3x.varSrvcEnabled, WELSALIXAdmin3x.varSrvcOnline, CStr(WELSALIXAdmin3x.varSrvcAmount), WELSALIXAdmin3x.varSrvcType)

                ' The positive grand total test keeps the charge off an empty order. It uses the
                ' total from before calcAll runs at the end.
                If Not ServiceChargesItemUUID = "" And Not ServiceChargesAdded And frmPOS25x.posReceipt.grandTotal > 0 Then
                    addItemByMfgCode_tbl(frmPOS25x.POStbl, "", ServiceChargesItemUUID, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, True, 0)
                End If
            Else
                'Remove srvc
                frmPOS25x.posReceipt.srvcPct = "0"

                If Not ServiceChargesItemUUID = "" Then
                    Dim chk = pos_cls.removeItemFromPOSByitemuuid(ServiceChargesItemUUID)
                End If
            End If
        ElseIf r_status = "Dine_In" Then
            receiptStatusText = WELSALIXAdmin3x.varReceiptStatusTextDineIn
            receiptStatusImage = frmPOPStatus.btnDineIn.Image

            If WELSALIXAdmin3x.varReceiptStatusSrvcDineIn Then
                'Add srvc
                frmPOS25x.posReceipt.srvcPct = srvc_string(WELSALIX3x.getOverallsrvc_enabled(), WELSALIX3x.getOverallsrvc_txt(), WELSALIXAdmin3x.varSrvcEnabled, WELSALIXAdmin3x.varSrvcOnline, CStr(WELSALIXAdmin3x.varSrvcAmount), WELSALIXAdmin3x.varSrvcType)

                If Not ServiceChargesItemUUID = "" And Not ServiceChargesAdded And frmPOS25x.posReceipt.grandTotal > 0 Then
                    addItemByMfgCode_tbl(frmPOS25x.POStbl, "", ServiceChargesItemUUID, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, True, 0)
                End If
            Else
                'Remove srvc
                frmPOS25x.posReceipt.srvcPct = "0"

                If Not ServiceChargesItemUUID = "" Then
                    Dim chk = pos_cls.removeItemFromPOSByitemuuid(ServiceChargesItemUUID)
                End If
            End If
        ElseIf r_status = "Delivery" Then
            receiptStatusText = WELSALIXAdmin3x.varReceiptStatusTextDelivery
            receiptStatusImage = frmPOPStatus.btnDelivery.Image

            If WELSALIXAdmin3x.varReceiptStatusSrvcDelivery Then
                'Add srvc
                frmPOS25x.posReceipt.srvcPct = srvc_string(WELSALIX3x.getOverallsrvc_enabled(), WELSALIX3x.getOverallsrvc_txt(), WELSALIXAdmin3x.varSrvcEnabled, WELSALIXAdmin3x.varSrvcOnline, CStr(WELSALIXAdmin3x.varSrvcAmount), WELSALIXAdmin3x.varSrvcType)

                If Not ServiceChargesItemUUID = "" And Not ServiceChargesAdded And frmPOS25x.posReceipt.grandTotal > 0 Then
                    addItemByMfgCode_tbl(frmPOS25x.POStbl, "", ServiceChargesItemUUID, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, True, 0)
                End If
            Else
                'Remove srvc
                frmPOS25x.posReceipt.srvcPct = "0"

                If Not ServiceChargesItemUUID = "" Then
                    Dim chk = pos_cls.removeItemFromPOSByitemuuid(ServiceChargesItemUUID)
                End If
            End If

            ' Only the delivery branch retitles the served-by tooltip.
            frmPOS25x.ToolTip1.SetToolTip(frmPOS25x.cboServiceBy, "Delivered By")

            If WELSALIXAdmin3x.varFooterDeliveryCharge Then
                ' The delivery charge item, found by item code "Delivery Charges", is added at
                ' most once; the scan stops at the first matching row.
                Dim itemuuid As String = inventory3x_cls.getItemUUIDviaItemCode("Delivery Charges")

                If itemuuid = "" Then
                    WelsalixOnline.clsTopMostMessageBox.Show("", "No delivery charges item found, please create one.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    Dim alreadyAdded As Boolean = False

                    For i = 0 To frmPOS25x.gvPOS.RowCount - 1
                        If frmPOS25x.gvPOS.GetDataRow(i)("itemuuid") = itemuuid Then
                            alreadyAdded = True

                            Exit For
                        End If
                    Next

                    If Not alreadyAdded Then
                        addItemByMfgCode_tbl(frmPOS25x.POStbl, "", itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, 0)
                    End If
                End If
            End If
        ElseIf r_status = "Not_Paid" Then
            ' Not_Paid and unrecognised statuses leave srvcPct unchanged, but still add the
            ' service line when it is absent and the total is positive.
            receiptStatusText = WELSALIXAdmin3x.varReceiptStatusTextNotPaid
            receiptStatusImage = frmPOPStatus.btnNotPaid.Image

            If Not ServiceChargesItemUUID = "" And Not ServiceChargesAdded And frmPOS25x.posReceipt.grandTotal > 0 Then
                addItemByMfgCode_tbl(frmPOS25x.POStbl, "", ServiceChargesItemUUID, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, True, 0)
            End If
        Else
            ' An unrecognised status is shown as its own text with the none image.
            receiptStatusText = r_status
            receiptStatusImage = frmPOPStatus.btnNone.Image

            If Not ServiceChargesItemUUID = "" And Not ServiceChargesAdded And frmPOS25x.posReceipt.grandTotal > 0 Then
                addItemByMfgCode_tbl(frmPOS25x.POStbl, "", ServiceChargesItemUUID, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, True, 0)
            End If
        End If

        getPOSfrm().btnPosStatus.Text = receiptStatusText
        ' Recomputes the receipt after charge lines or the service percentage may have changed.
        calcAll()
    End Sub

    ''' <summary>
    ''' Replaces the sale's voucher set. Every existing row for the sale is flagged offline '3',
    ''' then each row of dt is inserted with a new uuid and offline '1'. An empty dt therefore
    ''' retires all of the sale's vouchers. dt must have cvoucheruuid and voucher columns, as the
    ''' tables built by loadOfflineVoucher do.
    ''' </summary>
    Public Sub saveOfflineVoucher(ByVal posuuid As String, ByVal dt As DataTable)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sqlstr As String = ""
        sqlstr = "update pos_payment_cvoucher set offline = '3' where posuuid = @posuuid;"
        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.ExecuteNonQuery()

        Dim row As DataRow
        For Each row In dt.Rows
            Dim uuid As String = Guid.NewGuid.ToString
            sqlstr = "insert into pos_payment_cvoucher(cpvoucheruuid, companyid, posuuid, cvoucheruuid, cvoucherno, offline) values(@cpvoucheruuid, @companyid, @posuuid, @cvoucheruuid, @cvoucherno, '1');"
            cmd.CommandText = sqlstr
            ' The command is reused, so its parameters are cleared each pass; otherwise @posuuid
            ' from the update or from the previous insert would be added again.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@cpvoucheruuid", uuid)
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            cmd.Parameters.AddWithValue("@cvoucheruuid", row("cvoucheruuid").ToString)
            cmd.Parameters.AddWithValue("@cvoucherno", row("voucher").ToString)
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Appends the sale's live voucher rows to the table without clearing it, creating its four
    ''' columns first if it has none, and returns the combined voucher value. A Percentage voucher
    ''' is worth that share of grandTtl, and any other type counts its value as-is. For example,
    ''' with a grand total of 80, a 10 Percentage voucher plus a fixed 5 gives 8 + 5 = 13.
    ''' </summary>
    Public Function loadOfflineVoucher(ByRef cvoucheroffline As DataTable, ByVal posuuid As String, ByVal grandTtl As Double) As Double
        If cvoucheroffline.Columns.Count = 0 Then
            cvoucheroffline.Columns.Add("voucher")
            cvoucheroffline.Columns.Add("cvoucheruuid")
            cvoucheroffline.Columns.Add("value")
            cvoucheroffline.Columns.Add("type")
        End If

        Dim sqlstr As String

        Dim cmd = getCmd()
        cmd.Connection.Open()

        sqlstr = ""
        sqlstr = "select cvoucherno, cv.cvoucheruuid, value, valuetype from pos_payment_cvoucher ppc left join customer_voucher cv on cv.cvoucheruuid = ppc.cvoucheruuid where posuuid = @posuuid and (ppc.offline != '3' or ppc.offline is null);"
        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim reader = cmd.ExecuteReader()
        Dim totalPayByCvoucher As Double = 0
        While reader.Read
            ' Values are added in the same order as the columns created above. A voucher with no
            ' customer_voucher row yields an empty value, which Val reads as 0.
            cvoucheroffline.Rows.Add({reader("cvoucherno").ToString, reader("cvoucheruuid").ToString, reader("value").ToString, reader("valuetype").ToString})

            If reader("valuetype").ToString = "Percentage" Then
                totalPayByCvoucher += Val(grandTtl) * (Val(reader("value").ToString) / 100)
            Else
                totalPayByCvoucher += Val(reader("value").ToString)
            End If
        End While
        reader.Close()

        cmd.Connection.Close()

        Return totalPayByCvoucher
    End Function

    ''' <summary>
    ''' Applies the same Percentage or fixed arithmetic to rows already in memory, without the
    ''' database. An empty table returns 0, and a non-numeric value counts through Val as its
    ''' leading number, or 0.
    ''' </summary>
    Public Function calcOfflineVoucher(ByRef cvoucheroffline As DataTable, ByVal grandTtl As Double) As Double
        If cvoucheroffline.Columns.Count = 0 Then
            cvoucheroffline.Columns.Add("voucher")
            cvoucheroffline.Columns.Add("cvoucheruuid")
            cvoucheroffline.Columns.Add("value")
            cvoucheroffline.Columns.Add("type")
        End If

        calcOfflineVoucher = 0

        Dim row
        For Each row In cvoucheroffline.Rows
            If row("type").ToString = "Percentage" Then
                calcOfflineVoucher = calcOfflineVoucher + (Val(grandTtl) * (Val(row("value").ToString) / 100))
            Else
                calcOfflineVoucher = calcOfflineVoucher + Val(row("value").ToString)
            End If
        Next
    End Function

    ''' <summary>
    ''' Appends the item's optional groups marked as default to the two ByRef strings. Uuids are
    ''' joined by "|~|", and labels are joined by ", " in the form "name Add: price". For example,
    ''' Cheese at 1.5 and Sauce at 0 give "Cheese Add: 1.50, Sauce Add: 0.00". Text the caller
    ''' passes in is kept and extended, not replaced.
    ''' </summary>
    Public Sub getDefaultOption(ByVal itemuuid As String, ByRef defaultOptionuuid As String, ByRef defaultOption As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()


        Dim sqlStr As String = ""
        sqlStr = "Select g.groupname, gi.item_groupuuid, g.price" &
                 " From item_group_item gi" &
                 " left join item_group g" &
                 " On gi.item_groupuuid = g.itemgroupuuid" &
                 " where gi.companyid=@companyid and gi.itemuuid=@itemuuid and gi.optional=1" &
                 " and (gi.offline!=3 or gi.offline is null)" &
                 " and [default] = '1';"

        sqlStr = ixlavel.tsql_mysql.t_my_select(sqlStr)

        cmd.CommandText = sqlStr
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))

        Dim dataGi As SqlClient.SqlDataReader = cmd.ExecuteReader

        While dataGi.Read

            ' The separator test looks only at the uuid string, so a non-empty uuid on entry also
            ' puts ", " before the first label.
            If Not (defaultOptionuuid = "") Then
                defaultOptionuuid = defaultOptionuuid & "|~|"
                defaultOption = defaultOption & ", "
            End If

            defaultOptionuuid = defaultOptionuuid & dataGi("item_groupuuid").ToString
            defaultOption = defaultOption & dataGi("groupname").ToString & " Add: " & Val(dataGi("price")).ToString("0.00")

        End While

        dataGi.Close()
        cmd.Connection.Close()
    End Sub

End Class
