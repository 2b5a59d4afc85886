' Runs the runner form's scheduled maintenance jobs: expiring old redemption points, uploading
' receipts after a minimum age, exporting new category, receipt, item and contact data for SQL
' Accounting, sending due SMS campaigns, and turning due recurring group payments into receipts.
' Several jobs are gated by admin settings on WELSALIXAdmin3x, and some of them record their run
' through alert_dll. The accounting export reads the newest ac_notice entry of its type to decide
' where its next time window starts. A timer shows the shared progress text in tLabel and closes
' the application once the sync threads have stopped.
Imports ixlavel

Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

    Private Sub redemptionExpiry()
        ' The cutoff is now minus a period of varPointResetFre units. For example, "Week" with a
        ' frequency of 2 gives 14 days, so points before now minus 14 days are expired. Any other
        ' age value leaves the span at zero, so the cutoff is now.
        If WELSALIXAdmin3x.varSetRedeemExpiry Then
            Dim currDatetime As DateTime
            currDatetime = Date.Now
            Dim tempNow As TimeSpan = New TimeSpan(0, 0, 0)
            Dim tempCurrDate As DateTime = currDatetime.Add(tempNow)
            If WELSALIXAdmin3x.varPointResetAge = "Week" Then
                tempNow = New TimeSpan(7 * Val(WELSALIXAdmin3x.varPointResetFre), 0, 0, 0)
            ElseIf WELSALIXAdmin3x.varPointResetAge = "Month" Then
                ' Months are counted as 30 days and years as 365, not as calendar months or years.
                tempNow = New TimeSpan(30 * Val(WELSALIXAdmin3x.varPointResetFre), 0, 0, 0)
            ElseIf WELSALIXAdmin3x.varPointResetAge = "Year" Then
                tempNow = New TimeSpan(365 * Val(WELSALIXAdmin3x.varPointResetFre), 0, 0, 0)
            End If
            tempCurrDate = currDatetime.Subtract(tempNow)
            pos_cls.expireRedeemPoint(tempCurrDate.ToString("yyyy-MM-dd HH:mm:ss"))
        End If
    End Sub
    Private Sub syncReceipt()
        If WELSALIXAdmin3x.varRunnerEnableUploadReceipts Then
            ' The offline temporary receipt data is refreshed only if the daily job has not yet
            ' been recorded as finished.
            If checkJobFinished(frmRunner.task_frequency.daily, clsAlert3x.alertType.add_pos_temp_data_refresh.ToString) = False Then
                Dim errMsg As String = ""
                WELSALIX3x.importPOSTempSplited(errMsg)
                alert_dll.insertAlert("", "", "", "Offline temporary receipt sync data refreshed.", clsAlert3x.alertType.add_pos_temp_data_refresh, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If

            Dim extra_query_str As String = ""
            Dim currDatetime As DateTime
            currDatetime = Date.Now
            ' TimeSpan(hours, minutes, seconds) makes varRunnerUploadReceiptsOld a count of
            ' minutes. A value of 30 limits the upload to receipts whose transdate is at least 30
            ' minutes old.
            Dim tempNow As TimeSpan = New TimeSpan(0, WELSALIXAdmin3x.varRunnerUploadReceiptsOld, 0)
            Dim tempCurrDate As DateTime = currDatetime.Subtract(tempNow)
            ' The string starts with " and" because syncReceipt appends it to an existing
            ' condition.
            extra_query_str = " and transdate <= '" & tempCurrDate.ToString("yyyy-MM-dd HH:mm:ss") & "' "

            WELSALIX3x.syncReceipt(tLabel, False, 0, extra_query_str)
        End If
    End Sub
    Private Sub exportSQLAccountingNewData()
        If SN3x.getModule("post_sql_accounting") = 1 Then
            Dim curr_date, last_job_date As Date
            If checkJobFinished(frmRunner.task_frequency.daily, clsAlert3x.alertType.post_sql_account.ToString) = False AndAlso WELSALIXAdmin3x.varSQLAccExportLoc <> "" Then
                Dim SQLACC_dll As New clsSQLAccounting

                ' The window ends five minutes before now rather than at now.
                curr_date = DateAdd(DateInterval.Minute, -5, Date.Now)
                ' With no earlier entry, the start is 1900-01-01, so the first run covers all
                ' existing data.
                last_job_date = getLastJobDate(clsAlert3x.alertType.post_sql_account.ToString)
                ' The window starts one second after the last recorded run. A run recorded at
                ' 10:00:00 gives a window from 10:00:01 up to five minutes before now.
                last_job_date = DateAdd(DateInterval.Second, 1, last_job_date)
                If WELSALIXAdmin3x.varSQLACCExportCat = True Then
                    Dim cat_dll As New clsCategory
                    Dim catArr As ArrayList
                    catArr = cat_dll.populateTreeCatArr(last_job_date, curr_date)
                    ' The category file is written only when there are changed categories in the
                    ' window, and likewise for receipts below.
                    If catArr.Count > 0 Then
                        SQLACC_dll.exportCategories(WELSALIXAdmin3x.varSQLAccExportLoc, catArr, True)
                    End If
                End If
                If WELSALIXAdmin3x.varSQLACCExportRecp = True Then
                    Dim dt As New DataTable
                    dt = SQLACC_dll.populateFullInvoice(0, last_job_date, curr_date)
                    If dt.Rows.Count > 0 Then
                        SQLACC_dll.exportReceipts(WELSALIXAdmin3x.varSQLAccExportLoc, dt, last_job_date, curr_date, True)
                    End If
                End If

                ' Items and contacts are both controlled by the same varSQLACCExportCatItem
                ' setting.
                If WELSALIXAdmin3x.varSQLACCExportCatItem Then SQLACC_dll.exportItems(WELSALIXAdmin3x.varSQLAccExportLoc, last_job_date, curr_date)
                If WELSALIXAdmin3x.varSQLACCExportCatItem Then SQLACC_dll.exportContacts(WELSALIXAdmin3x.varSQLAccExportLoc, last_job_date, curr_date)

                alert_dll.insertAlert("", "", "", "Data for SQL Accounting exported.", clsAlert3x.alertType.post_sql_account, WELSALIX3x.currentAdminUUID, "", 1, curr_date)
            End If
        End If
    End Sub
    Private Function getLastJobDate(ByVal alertType As String) As Date
        ' The newest notice of the given type is taken as the time of the previous run of that
        ' job.
        Dim strSQL As String = "select top(1) created_on from ac_notice where notice_type = @notice_type order by created_on desc;"
        strSQL = tsql_mysql.t_my_select(strSQL)

        Dim adp As SqlClient.SqlDataAdapter
        Dim dt As New DataTable
        adp = getAdp(strSQL)
        adp.SelectCommand.Parameters.AddWithValue("@notice_type", alertType)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return CDate(dt.Rows(0).Item("created_on"))
        End If
        Return CDate("1900-01-01 00:00:00")
    End Function
    Private Function runScheduledSMS()
        Dim cmd As SqlClient.SqlCommand
        Dim strSQL As String
        cmd = getCmd()
        cmd.Connection.Open()
        ' Selects campaigns that are enabled and whose schedule time has already passed.
        strSQL = "Select * from sms_campaign" & _
                " where schedule_date <= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and schedule_enable = '1';"
        cmd.CommandText = strSQL
        Dim dr As SqlClient.SqlDataReader
        dr = cmd.ExecuteReader

        Dim dt As New DataTable
        ' Loading the reader into a DataTable consumes it fully before any SMS is sent on the same
        ' open connection.
        dt.Load(dr)

        Dim scheduleUUID As String
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            scheduleUUID = CStr(dt.Rows(i).Item("sms_campaign_uuid"))
            ' A new Isms instance is built for each campaign, using the current admin, company,
            ' branch and SMS credentials.
            Dim Isms_cls As New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
            Isms_cls.sendProcessedSMS(scheduleUUID, "", 2)
        Next

        cmd.Connection.Close()
    End Function
    Private Sub tSync_Tick(sender As Object, e As EventArgs) Handles tSync.Tick
        ' A line is added to the task list only when the progress text changes, and the list
        ' scrolls to that line.
        If old_lbl <> tLabel Then
            old_lbl = tLabel
            Dim lstItem As Integer = lstTaskDtl.Items.Add(tLabel)
            lstTaskDtl.TopIndex = lstItem
        End If
        ' Shutdown is checked only after the receipt sync thread exists and has stopped. While
        ' that thread is Nothing, the form stays open.
        If dbsync_receipt IsNot Nothing Then
            If dbsync_receipt.ThreadState = Threading.ThreadState.Stopped Then
                Dim dbSyncRunning As Boolean
                Dim dbsyncAttnRunning As Boolean
                dbSyncRunning = True
                dbsyncAttnRunning = True
                ' A thread that was never created counts as not running, the same as one that has
                ' stopped.
                If dbsync IsNot Nothing Then
                    If dbsync.ThreadState = Threading.ThreadState.Stopped Then
                        dbSyncRunning = False
                    End If
                Else
                    dbSyncRunning = False
                End If
                If dbsyncAttn IsNot Nothing Then
                    If dbsyncAttn.ThreadState = Threading.ThreadState.Stopped Then
                        dbsyncAttnRunning = False
                    End If
                Else
                    dbsyncAttnRunning = False
                End If
                If dbSyncRunning = False And dbsyncAttnRunning = False Then
                    tSync.Stop()
                    Me.Close()
                    System.Windows.Forms.Application.Exit()
                End If
            End If
        End If
    End Sub
    Private Sub generateReceiptForRecurrence()
        ' Picks payments scheduled up to the end of today that have no bill yet and whose offline
        ' flag is not '3'.
        Dim strSQL As String = "select cgpaymentuuid, customeruuid, itemuuid, payment_amount from customer_group_matrix_payment a left join customer_group b on b.groupuuid = a.groupuuid where schedule_date < '" & Date.Now.ToString("yyyy-MM-dd") & " 23:59:59' and billuuid is null and (a.offline != '3' or a.offline is null);"
        Dim adp As SqlClient.SqlDataAdapter
        adp = getAdp(strSQL)
        Dim dt As New DataTable
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()

            Dim clsTCP As New clsTcpAPI3x
            Dim itemuuid, receipt_item, receiptuuid, returnMsg As String
            Dim itemArr(), billArr() As String

            invItem_dll = New InventoryItem(db_conn, WELSALIX3x)

            ' The price, group option, locker day and petty cash caches from inventory3x_cls are
            ' copied into pos_cls, and two of them also go to the new InventoryItem, before any
            ' order is built.
            pos_cls.dic_itemuuid_priceuuid_payment_type = inventory3x_cls.cache_itemuuid_priceuuid_payment_type
            invItem_dll.set_dic_itemuuid_priceuuid_payment_type(pos_cls.dic_itemuuid_priceuuid_payment_type)
            pos_cls.dic_itemuuid_group_option = inventory3x_cls.cache_itemuuid_group_option
            invItem_dll.set_dic_itemuuid_group_option(pos_cls.dic_itemuuid_group_option)
            pos_cls.dic_itemuuid_locker_days = inventory3x_cls.cache_itemuuid_locker_days
            pos_cls.dic_auto_pettycash_out = inventory3x_cls.cache_auto_pettycash_out

            layoutPOS()
            'load order setting to disable printing for runner
            WELSALIXAdmin3x.varPrintOrder = False
            WELSALIXAdmin3x.varPrintItemSeparatelyOrder = False
            WELSALIXAdmin3x.varFullItemPrint = False

            Dim row
            Dim itemTag As item_tag
            Dim price, qty, discount As Double

            Dim desc As String
            Dim tempDesc As String
            Dim remarktext As String
            Dim gst, temp_tax_amount, advance_minute, tax_amount, discount_amount, stock_deduct As String
            Dim itemgroup As String
            Dim itemgrouprowuuid As String
            Dim unitprice As String
            Dim From_salesman As String
            Dim delivery_remark As String
            For Each row In dt.Rows
                itemuuid = row.Item("itemuuid")
                itemTag = invItem_dll.getItemTag(itemuuid, False, "", False, "")
                price = Val(row.Item("payment_amount"))
                qty = 1
                discount = 0
                tempDesc = ""
                desc = ""
                itemgroup = ""
                itemgrouprowuuid = ""
                advance_minute = ""
                From_salesman = ""
                ' These defaults describe a single undiscounted line at the payment amount, with a
                ' quantity of 1.
                remarktext = "0"
                stock_deduct = ""
                tax_amount = ""
                discount_amount = "0"
                gst = ""
                temp_tax_amount = ""
                unitprice = "0"
                delivery_remark = ""

                ' The item is sent as one "~~"-separated record whose meaning depends on field
                ' position. The runs of extra "~~" are empty fields, so adding or removing a field
                ' shifts every later one.
                receipt_item = itemuuid & "~~" & price.ToString & "~~" & qty.ToString & "~~" & inventory3x_cls.getItemCode(itemuuid) & "~~" _
                    & discount.ToString & "~~" & desc & "~~" & itemTag.unituuid & "~~~~~~~~~~~~" & tempDesc & "~~" & itemgroup & "~~" & itemgrouprowuuid & "~~" & advance_minute & "~~" _
                    & From_salesman & "~~" & remarktext & "~~" & stock_deduct & "~~" & tax_amount & "~~" & discount_amount & "~~" _
                    & itemTag.priceuuid & "~~" & itemTag.unitname & "~~" & gst & "~~" & itemTag.tax_type & "~~" & itemTag.tax_amount & "~~" & itemTag.pos_taxcodeuuid & "~~" & temp_tax_amount & "~~~~~~" & itemTag.itemCost & "~~~~~~~~~~" & unitprice & "~~~~" & delivery_remark

                ' The customer uuid is followed by empty header fields, and "(^h^)" separates the
                ' header from the item record.
                returnMsg = clsTCP.apiMsg("makeNewOrder(^|^)" & row.Item("customeruuid") & "~~~~~~~~~~~~~~~~~~~~~~(^h^)" & receipt_item)
                billArr = Split(returnMsg, "(^|^)")
                ' The reply is split on "(^|^)", and the first "~~" field of the second part is
                ' taken as the new receipt's uuid.
                itemArr = Split(billArr(1), "~~")
                receiptuuid = itemArr(0)

                ' Setting billuuid takes the payment out of the "billuuid is null" filter, so it
                ' is not billed again on the next run.
                cmd.CommandText = "update customer_group_matrix_payment set billuuid = @billuuid, offline = '2' where cgpaymentuuid = @cgpaymentuuid;"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@billuuid", receiptuuid)
                cmd.Parameters.AddWithValue("@cgpaymentuuid", row.Item("cgpaymentuuid"))
                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()

        End If
    End Sub
End Class
