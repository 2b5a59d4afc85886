' Runs one synchronization pass by walking a list of named steps and calling the import or upload
' routine that matches each step's name. The list comes from the syncdb table, or from a table the
' caller passes in. Each row is stamped with a start time and sync_status 0 before its routine
' runs, and with a lastsync time and sync_status 1 after it. A few steps run whatever the account
' state is, and the rest run only when the account check at the start reports active. Module-level
' state ties the calls together: tLabel names the step in progress, syncStep holds the number
' written by the last finished step, and syncRetryLeft counts the retries left. Errors whose
' message matches a known network failure cause a recursive call that reloads the list, so rows
' left unfinished come first.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports Microsoft.Win32.TaskScheduler
Imports System.Management
Imports ixlavel
Imports System.Configuration

Partial Module modGlobals

    ''' <summary>
    ''' Pass a preloaded table to choose which steps run and in what order, or Nothing to read the
    ''' whole syncdb table. retry is True only in the recursive call made by the error handler
    ''' below. That call writes a numbered retry entry instead of "Sync Start", spends one retry,
    ''' and skips the end-of-pass notices and counter reset. Because of that recursion, one outer
    ''' call can run the step list several times.
    ''' </summary>
    Sub databaseSync3x(syncdb As DataTable, Optional retry As Boolean = False)
        ' A retry logs its ordinal before spending it. With syncRetryLeft at 3 the entry reads
        ' "Retry 1" and the counter drops to 2, then "Retry 2" leaves 1, then "Retry 3" leaves 0,
        ' after which the handler no longer recurses. tLabel still holds the label of the step
        ' that failed, so the entry names it.
        If retry Then
            saveSyncHistory("Retry " & (3 - syncRetryLeft + 1).ToString & " " & tLabel)
            syncRetryLeft -= 1
        Else
            ' A fresh pass does not touch syncRetryLeft here. It starts with whatever value the
            ' previous outer pass or the last completed step left.
            saveSyncHistory("Sync Start")
            ' 375 is the syncStep value for a fresh pass before any step has finished. Each step
            ' that completes overwrites it with its own number only after its routine returns, so
            ' after a failure it still shows the last step that got through.
            syncStep = 375
        End If

        Dim str As String
        ' One command object serves the list query and every status update in the loop. Its
        ' connection is opened once, just below, and stays in use for the whole pass.
        Dim command As SqlCommand = getCmd()
        Dim dr As SqlDataReader

        command.Connection.Open()

        ' Loading the list orders by sync_status first. Rows left at 0 by an interrupted pass
        ' (stamped at start but never marked finished) therefore come ahead of rows at 1. A retry
        ' then begins with the step that failed and goes on through every other row, including
        ' those already finished in the earlier attempt.
        If syncdb Is Nothing Then
            str = "select stepno, label, function_name, sync_status, lastsync from syncdb order by sync_status, stepno, lastsync"
            command.CommandText = str
            dr = command.ExecuteReader()
            syncdb = New DataTable
            ' DataTable.Load reads the reader to the end and closes it. That frees the shared
            ' connection for the update statements inside the loop.
            syncdb.Load(dr)
        End If

        Dim httpcounter As Integer = 0
        Dim httpCounterMax As Integer = 50
        Dim counter As Integer = 0
        ' Everything from the account check to the last step runs inside this Try. An exception
        ' from any step routine, status update or the check itself ends the loop at that row and
        ' goes to the handler, which leaves that row at sync_status 0.
        Try
            ' tLabel is set before the account check so that a failure there is logged as
            ' "Checking Account" and not under the previous pass's label.
            tLabel = "Checking Account"
            ' The account check runs once per pass. Its result is fixed for every row below: it
            ' decides whether the second dispatch block runs and whether the loop continues after
            ' the first row.
            Dim isactive As Boolean = WELSALIX3x.checkAccountActive(tLabel)
            ' Steps run strictly in the row order of the table. Neither Select block reorders
            ' anything, so any dependency between steps has to be expressed through the order
            ' stored in syncdb or passed in by the caller.
            For Each row As DataRow In syncdb.Rows
                counter += 1
                ' pos_close is checked before each row. Closing can therefore stop the pass
                ' between steps but not in the middle of one. Leaving here skips the row about to
                ' run, checkCentralizeTaxAndSrvc, the "Sync End" entry, the end-of-pass notices
                ' and the first-sync backup.
                If pos_close Then
                    Exit Sub
                End If

                ' The row is stamped with a start time and sync_status 0 before its routine runs.
                ' A row whose step throws, or whose pass is cut short, keeps status 0 and sorts
                ' first on the next load. Only function_name is passed as a parameter; the
                ' timestamp is formatted into the SQL text as yyyy-MM-dd HH:mm:ss.
                command.CommandText = "Update syncdb set startsync='" & (Now.ToString("yyyy-MM-dd HH:mm:ss")) & "', sync_status = 0 where function_name = @function_name"
                ' The same command object is reused for two updates per row. Clearing first leaves
                ' exactly one @function_name value on it: the current row's.
                command.Parameters.Clear()
                command.Parameters.AddWithValue("@function_name", row("function_name"))
                command.ExecuteNonQuery()

                ' This first dispatch runs for every row whether or not the account is active.
                ' Names not listed here fall to Case Else and are left for the second block.
                Select Case row("function_name")
                        '------------------------------------------- multiple table sync -------------------------------------------
                    Case "uploadEmployeeWorkdayPattern"
                        tLabel = "Upload Employee Workday Pattern"
                        WELSALIX3x.uploadEmployeeWorkdayPattern(tLabel)
                        syncStep = 374
                        syncRetryLeft = 3


                    ' Sitting in the first block, the admin upload runs even when the account
                    ' check reports inactive. In that case it can be the only step the pass
                    ' performs, if its row comes first.
                    Case "uploadAdmin"
                        tLabel = "Upload Admin"
                        WELSALIX3x.uploadAdmin(tLabel)
                        syncStep = 373
                        syncRetryLeft = 3
                    ' syncStep 372 follows 374 and 373 from the two cases above. As everywhere in
                    ' this routine, the number is written only after the call returns without
                    ' throwing.
                    Case "ImportAdmin"
                        tLabel = "Import Admin"
                        WELSALIX3x.ImportAdmin(tLabel)
                        syncStep = 372
                        syncRetryLeft = 3

                    ' Reports the file version of the client executable in the application's
                    ' startup folder, the local database location, the current time, and the
                    ' terminal serial and name. If that executable is missing,
                    ' FileVersionInfo.GetVersionInfo throws FileNotFoundException. Its message
                    ' matches none of the network texts the handler retries on, so the pass ends
                    ' without a retry.
                    Case "uploadPosTerminalInfo"
                        tLabel = "Updating Infomation"
                        Dim version As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\BMO-client.exe")
                        WELSALIX3x.uploadPosTerminalInfo(WELSALIXAdmin3x.varSN, version.FileVersion.ToString, sqlceLoc_raw, Now.ToString("yyyy-MM-dd HH:mm:ss"), "", WELSALIXAdmin3x.varTerminalName, "sync", "")
                        syncStep = 371
                        syncRetryLeft = 3

                    ' Names handled only by the second block pass through here with no action.
                    ' Their start stamp has already been written above.
                    Case Else
                        '--- do nothing ---
                End Select

                ' With an active account each row goes through the second dispatch and is then
                ' marked finished. With an inactive one, the loop ends right after the first row's
                ' first-block work. That row stays at status 0, and no later row is stamped or
                ' run.
                If isactive Then
                    Select Case row("function_name")
                            '------------------------------------------- multiple table sync -------------------------------------------
                        Case "importAdjustment"
                            tLabel = "Import Adjustment"
                            If WELSALIXAdmin3x.varImportAdjustments Then
                                WELSALIX3x.importAdjustment(tLabel)
                            End If
                            syncStep = 370
                            syncRetryLeft = 3

                        ' This case and the delivery-order and utilities cases that follow refill
                        ' syncRetryLeft but leave syncStep alone. After them, syncStep still shows
                        ' whichever number the last numbered step wrote.
                        Case "importInventoryitemAdjust"
                            tLabel = "Import Inventory Item Adjustments"
                            WELSALIX3x.importInventoryItemAdjustMulti(tLabel)
                            syncRetryLeft = 3

                        Case "importLazadaProduct"
                            tLabel = "Import Lazada Product"
                            WELSALIX3x.importLazadaProduct(tLabel)
                            syncRetryLeft = 3

                        ' Delivery orders are imported through the multi variant of the routine,
                        ' as are several other record types whose row names end in Multi.
                        Case "importDeliveryOrderMulti"
                            tLabel = "Import Delivery Order"
                            WELSALIX3x.importDeliveryOrderMulti(tLabel)
                            syncRetryLeft = 3

                        ' Header and detail uploads run back to back under one label. If the
                        ' detail upload throws, the header upload has already finished but the row
                        ' stays at status 0, so a retry runs both again.
                        Case "uploadDeliveryOrder"
                            tLabel = "Upload Delivery Order"
                            WELSALIX3x.uploadDeliveryOrder(tLabel)
                            WELSALIX3x.uploadDeliveryOrderDetail(tLabel)
                            syncRetryLeft = 3

                        Case "importUtilitiesEntryMulti"
                            tLabel = "Import Utilities Entry"
                            WELSALIX3x.importUtilitiesEntryMulti(tLabel)
                            syncRetryLeft = 3

                        Case "uploadUtilitiesEntry"
                            tLabel = "Upload Utilities Entry"
                            WELSALIX3x.uploadUtilitiesEntry(tLabel)
                            syncRetryLeft = 3

                        Case "uploadUtilitiesType"
                            tLabel = "Upload Utilities Type"
                            WELSALIX3x.uploadUtilitiesType(tLabel)
                            syncRetryLeft = 3

                        Case "importUtilitiesType"
                            tLabel = "Import Utilities Type"
                            WELSALIX3x.importUtilitiesType(tLabel)
                            syncStep = 342
                            syncRetryLeft = 3

                        ' syncStep values in this block mostly fall as the list goes down, from
                        ' 370 near the top to 2 at the end. A larger value usually means a case
                        ' written earlier in the listing, not a step run earlier, since run order
                        ' comes from the table.
                        Case "importIngreDtlMulti"
                            tLabel = "Import Ingredients Details"
                            WELSALIX3x.importIngreDtlMulti(tLabel)
                            syncStep = 369
                            syncRetryLeft = 3
                        Case "uploadIngreDtl"
                            tLabel = "Upload Ingredients Details"
                            WELSALIX3x.uploadIngreDtl(tLabel)
                            syncStep = 368
                            syncRetryLeft = 3

                        Case "uploadAdmin"
                            tLabel = "Upload Admin"
                            WELSALIX3x.uploadAdmin(tLabel)
                            syncStep = 373
                            syncRetryLeft = 3

                        Case "importIngreMulti"
                            tLabel = "Import Ingredients"
                            WELSALIX3x.importIngreMulti(tLabel)
                            syncStep = 367
                            syncRetryLeft = 3
                        Case "uploadIngre"
                            tLabel = "Upload Ingredients"
                            WELSALIX3x.uploadIngre(tLabel)
                            syncStep = 366
                            syncRetryLeft = 3


                        ' Import and upload cases for the same record type sit next to each other
                        ' here. Which of the two runs first is decided by the stepno values in
                        ' syncdb, not by the order of these Case lines.
                        Case "importCustomerGroupMatrixPaymentMulti"
                            tLabel = "Import Customer Group Matrix Payment"
                            WELSALIX3x.importCustomerGroupMatrixPaymentMulti(tLabel)
                            syncStep = 365
                            syncRetryLeft = 3
                        Case "uploadCustomerGroupMatrixPayment"
                            tLabel = "Upload Customer Group Matrix Payment"
                            WELSALIX3x.uploadCustomerGroupMatrixPayment(tLabel)
                            syncStep = 364
                            syncRetryLeft = 3

                        Case "importStockValueMulti"
                            tLabel = "Import Stock Value"
                            WELSALIX3x.importStockValueMulti(tLabel)
                            syncStep = 363
                            syncRetryLeft = 3
                        Case "uploadStockValue"
                            tLabel = "Upload Stock Value"
                            WELSALIX3x.uploadStockValue(tLabel)
                            syncStep = 362
                            syncRetryLeft = 3

                        Case "importPetJobSheetMulti"
                            tLabel = "Import Pet Job Sheet"
                            WELSALIX3x.importPetJobSheetMulti(tLabel)
                            syncStep = 361
                            syncRetryLeft = 3
                        Case "uploadPetJobSheet"
                            tLabel = "Upload Pet Job Sheet"
                            WELSALIX3x.uploadPetJobSheet(tLabel)
                            syncStep = 360
                            syncRetryLeft = 3

                        ' Cash sales follow the same pattern as the ingredient and stock value
                        ' pairs above: a Multi import and a plain upload, each with its own step
                        ' number.
                        Case "importCashSalesMulti"
                            tLabel = "Import Cash Sales"
                            WELSALIX3x.importCashSalesMulti(tLabel)
                            syncStep = 359
                            syncRetryLeft = 3
                        Case "uploadCashSales"
                            tLabel = "Upload Cash Sales"
                            WELSALIX3x.uploadCashSales(tLabel)
                            syncStep = 358
                            syncRetryLeft = 3

                        Case "importAccTypeSpecial"
                            tLabel = "Import Special Account Type"
                            WELSALIX3x.importAccTypeSpecial(tLabel)
                            syncStep = 356
                            syncRetryLeft = 3

                        ' This upload is called on the DB object rather than WELSALIX3x. An
                        ' exception from it still reaches the same handler and is logged under
                        ' this label.
                        Case "uploadDontSyncLZDB"
                            tLabel = "Upload LZDB Sync Data"
                            DB.uploadDontSyncLZDB(tLabel)
                            syncStep = 355
                            syncRetryLeft = 3

                        Case "uploadAffiliateUpline"
                            tLabel = "Upload Affiliate Upline"
                            WELSALIX3x.uploadAffiliateUpline(tLabel)
                            syncStep = 354
                            syncRetryLeft = 3

                        Case "importAffiliateUpline"
                            tLabel = "Import Affiliate Upline"
                            WELSALIX3x.importAffiliateUpline(tLabel)
                            syncStep = 353
                            syncRetryLeft = 3

                        ' The history label reads "Upload Option Category" although the routine is
                        ' the item group category upload. When searching sync history for this
                        ' step, use the label text.
                        Case "uploadItemGroupCategory"
                            tLabel = "Upload Option Category"
                            WELSALIX3x.uploadItemGroupCategory(tLabel)
                            syncStep = 352
                            syncRetryLeft = 3

                        Case "importItemGroupCategory"
                            tLabel = "Import Option Category"
                            WELSALIX3x.importItemGroupCategory(tLabel)
                            syncStep = 351
                            syncRetryLeft = 3

                        Case "uploadCustomerEducation"
                            tLabel = "Upload Customer Education"
                            WELSALIX3x.uploadCustomerEducation(tLabel)
                            syncStep = 350
                            syncRetryLeft = 3

                        ' The branch configuration upload and import are separate rows from
                        ' uploadConfigurations and importConfSetting further down. Each pair is
                        ' stamped and marked finished on its own.
                        Case "uploadConfigurations_branch"
                            tLabel = "Upload Configuration"
                            WELSALIX3x.uploadConfigurations_branch(tLabel)
                            syncStep = 348
                            syncRetryLeft = 3

                        Case "importConfSetting_branch"
                            tLabel = "Import Configuration"
                            WELSALIX3x.importConfSetting_branch(tLabel)
                            syncStep = 347
                            syncRetryLeft = 3

                        Case "importQuotationMulti"
                            tLabel = "Import Quotation"
                            WELSALIX3x.importQuotationMulti(tLabel)
                            syncStep = 346
                            syncRetryLeft = 3

                        Case "uploadQuotation"
                            tLabel = "Upload Quotation"
                            WELSALIX3x.uploadQuotation(tLabel)
                            syncStep = 345
                            syncRetryLeft = 3

                        ' This label is identical to the one for uploadQuotation. A failure entry
                        ' reading "Upload Quotation" may come from either row; the row still at
                        ' status 0 in syncdb tells which.
                        Case "uploadQuotationDetail"
                            tLabel = "Upload Quotation"
                            WELSALIX3x.uploadQuotationDetail(tLabel)
                            syncStep = 344
                            syncRetryLeft = 3

                        Case "uploadQuotationHeader"
                            tLabel = "Upload Quotation Header"
                            WELSALIX3x.uploadQuotationHeader(tLabel)
                            syncStep = 343
                            syncRetryLeft = 3

                        Case "importQuotationHeader"
                            tLabel = "Import Quotation Header"
                            WELSALIX3x.importQuotationHeader(tLabel)
                            syncStep = 342
                            syncRetryLeft = 3

                        Case "uploadQuotationStatus"
                            tLabel = "Upload Quotation Status"
                            WELSALIX3x.uploadQuotationStatus(tLabel)
                            syncStep = 341
                            syncRetryLeft = 3

                        Case "importQuotationStatus"
                            tLabel = "Import Quotation Status"
                            WELSALIX3x.importQuotationStatus(tLabel)
                            syncStep = 340
                            syncRetryLeft = 3

                        Case "uploadInventoryLocation"
                            tLabel = "Upload Inventory Location"
                            WELSALIX3x.uploadInventoryLocation(tLabel)
                            syncStep = 339
                            syncRetryLeft = 3

                        Case "uploadInventoryLocationTimeSlot"
                            tLabel = "Upload Location Time Slot"
                            WELSALIX3x.uploadInventoryLocationTimeSlot(tLabel)
                            syncStep = 338
                            syncRetryLeft = 3

                        Case "importInventoryLocationTimeSlot"
                            tLabel = "Import Location Time Slot"
                            WELSALIX3x.importInventoryLocationTimeSlot(tLabel)
                            syncStep = 337
                            syncRetryLeft = 3

                        Case "uploadCustomerLockerTrans"
                            tLabel = "Upload Locker Trans"
                            WELSALIX3x.uploadCustomerLockerTrans(tLabel)
                            syncStep = 336
                            syncRetryLeft = 3

                        Case "importCustomerLockerTrans"
                            tLabel = "Import Locker Trans"
                            WELSALIX3x.importCustomerLockerTrans(tLabel)
                            syncStep = 335
                            syncRetryLeft = 3

                        ' Serial import runs only when the online-serial permission is absent.
                        ' When the permission is present, nothing runs, syncStep and syncRetryLeft
                        ' keep their earlier values, and the row is still marked finished below.
                        Case "importInventoryBarcodeMulti"
                            If WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) = False Then
                                tLabel = "Import Serial"
                                WELSALIX3x.importInventoryBarcodeMulti(tLabel)
                                syncStep = 334
                                syncRetryLeft = 3
                            End If

                        ' The same permission gate as the serial import above is read again for
                        ' this row. Both serial steps are therefore skipped together when online
                        ' serials are enabled.
                        Case "uploadInventoryBarcode"
                            If WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) = False Then
                                tLabel = "Upload Serial"
                                WELSALIX3x.uploadInventoryBarcode(tLabel)
                                syncStep = 333
                                syncRetryLeft = 3
                            End If

                        ' The flag check sits inside the case, after tLabel is set. syncStep 332
                        ' is recorded and the row is marked finished whether or not the receive
                        ' import ran.
                        Case "importInvReceiveMulti"
                            tLabel = "Import Inventory Receive"
                            If WELSALIXAdmin3x.varImportInventoryReceive Then
                                WELSALIX3x.importInvReceiveMulti(tLabel)
                            End If
                            syncStep = 332
                            syncRetryLeft = 3

                        Case "uploadInvReceive"
                            tLabel = "Upload Inventory Receive"
                            WELSALIX3x.uploadInvReceive(tLabel)
                            syncStep = 331
                            syncRetryLeft = 3

                        Case "importStockRequestMulti"
                            tLabel = "Import Stock Request"
                            WELSALIX3x.importStockRequestMulti(tLabel)
                            syncStep = 330
                            syncRetryLeft = 3

                        Case "uploadStockRequest"
                            tLabel = "Upload Stock Request"
                            WELSALIX3x.uploadStockRequest(tLabel)
                            syncStep = 329
                            syncRetryLeft = 3

                        ' This label matches the one for uploadStockRequest. Failure entries for
                        ' the header and detail uploads read the same text.
                        Case "uploadStockRequestDtl"
                            tLabel = "Upload Stock Request"
                            WELSALIX3x.uploadStockRequestDtl(tLabel)
                            syncStep = 328
                            syncRetryLeft = 3

                        Case "importStockIssueMulti"
                            tLabel = "Import Stock Issue"
                            WELSALIX3x.importStockIssueMulti(tLabel)
                            syncStep = 327
                            syncRetryLeft = 3

                        Case "uploadStockIssue"
                            tLabel = "Upload Stock Issue"
                            WELSALIX3x.uploadStockIssue(tLabel)
                            syncStep = 326
                            syncRetryLeft = 3

                        Case "uploadAdmin"
                            tLabel = "Upload Admin"
                            WELSALIX3x.uploadAdmin(tLabel)
                            syncStep = 373
                            syncRetryLeft = 3

                        ' The stock issue detail and detail-matrix uploads reuse the "Upload Stock
                        ' Issue" label from the header upload. Three rows can produce identical
                        ' failure entries, told apart only by their sync_status.
                        Case "uploadStockIssueDtl"
                            tLabel = "Upload Stock Issue"
                            WELSALIX3x.uploadStockIssueDtl(tLabel)
                            syncStep = 325
                            syncRetryLeft = 3

                        Case "uploadStockIssueDtlMatrix"
                            tLabel = "Upload Stock Issue"
                            WELSALIX3x.uploadStockIssueDtlMatrix(tLabel)
                            syncStep = 324
                            syncRetryLeft = 3

                        Case "uploadContactHistoryClient"
                            tLabel = "Upload Service Task Client"
                            WELSALIX3x.uploadContactHistoryClient(tLabel)
                            syncStep = 323
                            syncRetryLeft = 3

                        Case "importContactHistoryClient"
                            tLabel = "Import Service Task Client"
                            WELSALIX3x.importContactHistoryClient(tLabel)
                            syncStep = 322
                            syncRetryLeft = 3

                        Case "uploadContactHistoryCollector"
                            tLabel = "Upload Service Task Collector"
                            WELSALIX3x.uploadContactHistoryCollector(tLabel)
                            syncStep = 321
                            syncRetryLeft = 3

                        Case "importContactHistoryCollector"
                            tLabel = "Import Service Task Collector"
                            WELSALIX3x.importContactHistoryCollector(tLabel)
                            syncStep = 320
                            syncRetryLeft = 3

                        Case "uploadDocGoodsExchange"
                            tLabel = "Upload Doc Goods Exchange"
                            WELSALIX3x.uploadDocGoodsExchange(tLabel)
                            syncStep = 319
                            syncRetryLeft = 3

                        Case "importDocGoodsExchange"
                            tLabel = "Import Doc Goods Exchange"
                            WELSALIX3x.importDocGoodsExchange(tLabel)
                            syncStep = 318
                            syncRetryLeft = 3

                        Case "uploadItemCostType"
                            tLabel = "Upload Item Cost Type"
                            WELSALIX3x.uploadItemCostType(tLabel)
                            syncStep = 317
                            syncRetryLeft = 3

                        Case "importItemCostType"
                            tLabel = "Import Item Cost Type"
                            WELSALIX3x.importItemCostType(tLabel)
                            syncStep = 316
                            syncRetryLeft = 3

                        ' The bank reconciliation import uses the Multi variant, while the two
                        ' uploads after it send header and detail separately under distinct
                        ' labels.
                        Case "importBankReconMulti"
                            tLabel = "Import Bank Reconciliation"
                            WELSALIX3x.importBankReconMulti(tLabel)
                            syncStep = 315
                            syncRetryLeft = 3

                        Case "uploadBankReconciliation"
                            tLabel = "Upload Bank Reconciliation"
                            WELSALIX3x.uploadBankReconciliation(tLabel)
                            syncStep = 314
                            syncRetryLeft = 3

                        Case "uploadBankReconDetail"
                            tLabel = "Upload Bank Recon Detail"
                            WELSALIX3x.uploadBankReconDetail(tLabel)
                            syncStep = 313
                            syncRetryLeft = 3

                        Case "importPOMulti"
                            tLabel = "Import PO"
                            WELSALIX3x.importPOMulti(tLabel)
                            syncStep = 312
                            syncRetryLeft = 3

                        Case "uploadpo"
                            tLabel = "Upload PO"
                            WELSALIX3x.uploadpo(tLabel)
                            syncStep = 311
                            syncRetryLeft = 3

                        Case "uploadpodetail"
                            tLabel = "Upload PO Detail"
                            WELSALIX3x.uploadpodetail(tLabel)
                            syncStep = 310
                            syncRetryLeft = 3

                        Case "uploadAdminGroup"
                            tLabel = "Upload Admin Group"
                            WELSALIX3x.uploadAdminGroup(tLabel)
                            syncStep = 309
                            syncRetryLeft = 3

                        Case "importAdminGroup"
                            tLabel = "Import Admin Group"
                            WELSALIX3x.importAdminGroup(tLabel)
                            syncStep = 308
                            syncRetryLeft = 3

                        Case "uploadAdminGroupMatrix"
                            tLabel = "Upload Admin Group Matrix"
                            WELSALIX3x.uploadAdminGroupMatrix(tLabel)
                            syncStep = 307
                            syncRetryLeft = 3

                        Case "importAdminGroupMatrix"
                            tLabel = "Import Admin Group Matrix"
                            WELSALIX3x.importAdminGroupMatrix(tLabel)
                            syncStep = 306
                            syncRetryLeft = 3

                        Case "uploadTaxCodeGLAcc"
                            tLabel = "Upload GLAcc Tax Code"
                            WELSALIX3x.uploadTaxCodeGLAcc(tLabel)
                            syncStep = 305
                            syncRetryLeft = 3

                        Case "importTaxCodeGLAcc"
                            tLabel = "Import GLAcc Tax Code"
                            WELSALIX3x.importTaxCodeGLAcc(tLabel)
                            syncStep = 304
                            syncRetryLeft = 3

                        ' Journal entries are handled as a plain upload and import pair, unlike
                        ' the general ledger import near the end, which is gated by a flag.
                        Case "uploadJournalEntry"
                            tLabel = "Upload Journal Entry"
                            WELSALIX3x.uploadJournalEntry(tLabel)
                            syncStep = 303
                            syncRetryLeft = 3

                        Case "importJournalEntry"
                            tLabel = "Import Journal Entry"
                            WELSALIX3x.importJournalEntry(tLabel)
                            syncStep = 302
                            syncRetryLeft = 3

                        Case "uploadAttendance"
                            tLabel = "Upload Attendance"
                            WELSALIX3x.uploadAttendance(tLabel)
                            syncStep = 301
                            syncRetryLeft = 3

                        Case "uploadAttendanceType"
                            tLabel = "Upload Attendance type"
                            WELSALIX3x.uploadAttendanceType(tLabel)
                            syncStep = 300
                            syncRetryLeft = 3

                        Case "ImportAttendanceType"
                            tLabel = "Import attendance type"
                            WELSALIX3x.ImportAttendanceType(tLabel)
                            syncStep = 299
                            syncRetryLeft = 3

                        Case "uploadRemarkTemplates"
                            tLabel = "Upload Remark Templates"
                            WELSALIX3x.uploadRemarkTemplates(tLabel)
                            syncStep = 298
                            syncRetryLeft = 3

                        Case "importRemarkTemplates"
                            tLabel = "Import Remark Templates"
                            WELSALIX3x.importRemarkTemplates(tLabel)
                            syncStep = 297
                            syncRetryLeft = 3

                        Case "uploadHrmPayroll"
                            tLabel = "Upload HRM Pay Roll"
                            WELSALIX3x.uploadHrmPayroll(tLabel)
                            syncStep = 296
                            syncRetryLeft = 3

                        Case "importHrmPayroll"
                            tLabel = "Import HRM Pay Roll"
                            WELSALIX3x.importHrmPayroll(tLabel)
                            syncStep = 295
                            syncRetryLeft = 3

                        Case "uploadHrmPayrollDetail"
                            tLabel = "Upload HRM Pay Roll Detail"
                            WELSALIX3x.uploadHrmPayrollDetail(tLabel)
                            syncStep = 294
                            syncRetryLeft = 3

                        Case "importHrmPayrollDetail"
                            tLabel = "Import HRM Pay Roll Detail"
                            WELSALIX3x.importHrmPayrollDetail(tLabel)
                            syncStep = 293
                            syncRetryLeft = 3

                        Case "uploadItemCategoryBranch"
                            tLabel = "Upload Category Branch"
                            WELSALIX3x.uploadItemCategoryBranch(tLabel)
                            syncStep = 292
                            syncRetryLeft = 3

                        Case "importItemCategoryBranch"
                            tLabel = "Import Category Branch"
                            WELSALIX3x.importItemCategoryBranch(tLabel)
                            syncStep = 291
                            syncRetryLeft = 3

                        Case "uploadJobSheetOptoExt"
                            tLabel = "Upload Job Sheet Ext"
                            WELSALIX3x.uploadJobSheetOptoExt(tLabel)
                            syncStep = 290
                            syncRetryLeft = 3

                        Case "importJobSheetOptoExt"
                            tLabel = "Import Job Sheet Ext"
                            WELSALIX3x.importJobSheetOptoExt(tLabel)
                            syncStep = 289
                            syncRetryLeft = 3

                        Case "importPettyCashNotesPreset"
                            tLabel = "Import Petty Cash Notes Preset"
                            WELSALIX3x.importPettyCashNotesPreset(tLabel)
                            syncStep = 288
                            syncRetryLeft = 3

                        Case "uploadPettyCashNotes"
                            tLabel = "Upload Petty Cash Notes"
                            WELSALIX3x.uploadPettyCashNotes(tLabel)
                            syncStep = 287
                            syncRetryLeft = 3

                        Case "importPettyCashNotes"
                            tLabel = "Import Petty Cash Notes"
                            WELSALIX3x.importPettyCashNotes(tLabel)
                            syncStep = 286
                            syncRetryLeft = 3

                        Case "uploadVendorBill"
                            tLabel = "Upload Vendor Bill"
                            WELSALIX3x.uploadVendorBill(tLabel)
                            syncStep = 285
                            syncRetryLeft = 3

                        Case "importVendorBill"
                            tLabel = "Import Vendor Bill"
                            WELSALIX3x.importVendorBill(tLabel)
                            syncStep = 284
                            syncRetryLeft = 3

                        Case "uploadVendorBillDetail"
                            tLabel = "Upload Vendor Bill Detail"
                            WELSALIX3x.uploadVendorBillDetail(tLabel)
                            syncStep = 283
                            syncRetryLeft = 3

                        Case "importVendorBillDetail"
                            tLabel = "Import Vendor Bill Detail"
                            WELSALIX3x.importVendorBillDetail(tLabel)
                            syncStep = 282
                            syncRetryLeft = 3

                        Case "uploadVendorBillVoucher"
                            tLabel = "Upload Vendor Bill Voucher"
                            WELSALIX3x.uploadVendorBillVoucher(tLabel)
                            syncStep = 281
                            syncRetryLeft = 3

                        Case "importVendorBillVoucher"
                            tLabel = "Import Vendor Bill Voucher"
                            WELSALIX3x.importVendorBillVoucher(tLabel)
                            syncStep = 280
                            syncRetryLeft = 3

                        Case "uploadVendorBillVoucherDetail"
                            tLabel = "Upload Vendor Bill Voucher Detail"
                            WELSALIX3x.uploadVendorBillVoucherDetail(tLabel)
                            syncStep = 279
                            syncRetryLeft = 3

                        Case "importVendorBillVoucherDetail"
                            tLabel = "Import Vendor Bill Voucher Detail"
                            WELSALIX3x.importVendorBillVoucherDetail(tLabel)
                            syncStep = 278
                            syncRetryLeft = 3

                        Case "uploadRecurrenceItem"
                            tLabel = "Upload Recurrence Item"
                            WELSALIX3x.uploadRecurrenceItem(tLabel)
                            syncStep = 277
                            syncRetryLeft = 3

                        Case "importRecurrenceItem"
                            tLabel = "Import Recurrence Item"
                            WELSALIX3x.importRecurrenceItem(tLabel)
                            syncStep = 276
                            syncRetryLeft = 3

                        Case "uploadRecurrenceStatus"
                            tLabel = "Upload Recurrence Status"
                            WELSALIX3x.uploadRecurrenceStatus(tLabel)
                            syncStep = 275
                            syncRetryLeft = 3

                        Case "importRecurrenceStatus"
                            tLabel = "Import Recurrence Status"
                            WELSALIX3x.importRecurrenceStatus(tLabel)
                            syncStep = 274
                            syncRetryLeft = 3

                        Case "uploadPosPaymentTypeOther"
                            tLabel = "Upload Other Payment Types"
                            WELSALIX3x.uploadPosPaymentTypeOther(tLabel)
                            syncStep = 273
                            syncRetryLeft = 3

                        Case "importPosPaymentTypeOther"
                            tLabel = "Import Other Payment Types"
                            WELSALIX3x.importPosPaymentTypeOther(tLabel)
                            syncStep = 272
                            syncRetryLeft = 3

                        Case "uploadPosPayment3Voucher"
                            tLabel = "Upload Pos Payment Voucher"
                            WELSALIX3x.uploadPosPayment3Voucher(tLabel)
                            syncStep = 271
                            syncRetryLeft = 3

                        Case "importPosPayment3Voucher"
                            tLabel = "Import Pos Payment Voucher"
                            WELSALIX3x.importPosPayment3Voucher(tLabel)
                            syncStep = 270
                            syncRetryLeft = 3

                        Case "uploadPettyCashCustomType"
                            tLabel = "Upload Petty Cash Type"
                            WELSALIX3x.uploadPettyCashCustomType(tLabel)
                            syncStep = 269
                            syncRetryLeft = 3

                        Case "importPettyCashCustomType"
                            tLabel = "Import Petty Cash Type"
                            WELSALIX3x.importPettyCashCustomType(tLabel)
                            syncStep = 268
                            syncRetryLeft = 3

                        Case "uploadPosPaymentRoom"
                            tLabel = "Upload Room"
                            WELSALIX3x.uploadPosPaymentRoom(tLabel)
                            syncStep = 267
                            syncRetryLeft = 3

                        Case "importPosPaymentRoom"
                            tLabel = "Import Room"
                            WELSALIX3x.importPosPaymentRoom(tLabel)
                            syncStep = 266
                            syncRetryLeft = 3

                        Case "uploadContactHistoryTaskMember"
                            tLabel = "Upload Contact History Task Member"
                            WELSALIX3x.uploadContactHistoryTaskMember(tLabel)
                            syncStep = 265
                            syncRetryLeft = 3

                        Case "importContactHistoryTaskMember"
                            tLabel = "Import Contact History Task Member"
                            WELSALIX3x.importContactHistoryTaskMember(tLabel)
                            syncStep = 264
                            syncRetryLeft = 3

                        Case "uploadTaskType"
                            tLabel = "upload Task Type"
                            WELSALIX3x.uploadTaskType(tLabel)
                            syncStep = 263
                            syncRetryLeft = 3

                        Case "importTaskType"
                            tLabel = "Import Task Type"
                            WELSALIX3x.importTaskType(tLabel)
                            syncStep = 262
                            syncRetryLeft = 3

                        Case "uploadcustomerterms"
                            tLabel = "Upload Customer Terms"
                            WELSALIX3x.uploadcustomerterms(tLabel)
                            syncStep = 261
                            syncRetryLeft = 3

                        Case "importcustomerterms"
                            tLabel = "Import Customer Terms"
                            WELSALIX3x.importcustomerterms(tLabel)
                            syncStep = 260
                            syncRetryLeft = 3

                        Case "uploadcustomer_fp"
                            tLabel = "Upload Customer FingerPrint"
                            WELSALIX3x.uploadcustomer_fp(tLabel)
                            syncStep = 259
                            syncRetryLeft = 3

                        Case "importcustomer_fp"
                            tLabel = "Import Customer FingerPrint"
                            WELSALIX3x.importcustomer_fp(tLabel)
                            syncStep = 258
                            syncRetryLeft = 3

                        Case "uploadvehicle"
                            tLabel = "Upload Vehicle"
                            WELSALIX3x.uploadvehicle(tLabel)
                            syncStep = 257
                            syncRetryLeft = 3

                        Case "importvehicle"
                            tLabel = "Import Vehicle"
                            WELSALIX3x.importvehicle(tLabel)
                            syncStep = 256
                            syncRetryLeft = 3

                        Case "uploadcrm_my_calls_source"
                            tLabel = "Upload CRM My Calls Source"
                            WELSALIX3x.uploadcrm_my_calls_source(tLabel)
                            syncStep = 255
                            syncRetryLeft = 3

                        Case "importcrm_my_calls_source"
                            tLabel = "Import CRM My Calls Source"
                            WELSALIX3x.importcrm_my_calls_source(tLabel)
                            syncStep = 254
                            syncRetryLeft = 3

                        Case "uploadpos_payment_cvoucher"
                            tLabel = "Upload Pos Payment Cvoucher"
                            WELSALIX3x.uploadpos_payment_cvoucher(tLabel)
                            syncStep = 253
                            syncRetryLeft = 3

                        Case "importpos_payment_cvoucher"
                            tLabel = "Import Pos Payment Cvoucher"
                            WELSALIX3x.importpos_payment_cvoucher(tLabel)
                            syncStep = 252
                            syncRetryLeft = 3

                        Case "uploadcustomer_address"
                            tLabel = "Upload Customer Address"
                            WELSALIX3x.uploadcustomer_address(tLabel)
                            syncStep = 251
                            syncRetryLeft = 3

                        Case "importcustomer_address"
                            tLabel = "Import Customer Address"
                            WELSALIX3x.importcustomer_address(tLabel)
                            syncStep = 250
                            syncRetryLeft = 3

                        Case "importPostatus"
                            tLabel = "Import PosStatus"
                            WELSALIX3x.importPostatus(tLabel)
                            syncStep = 249
                            syncRetryLeft = 3

                        Case "uploadvendor_creditmemodtl"
                            tLabel = "Upload Vendor CreditMemoDtl"
                            WELSALIX3x.uploadvendor_creditmemodtl(tLabel)
                            syncStep = 248
                            syncRetryLeft = 3

                        Case "importvendor_creditmemodtl"
                            tLabel = "Import Vendor CreditMemoDtl"
                            WELSALIX3x.importvendor_creditmemodtl(tLabel)
                            syncStep = 247
                            syncRetryLeft = 3

                        Case "uploadvendor_creditmemo"
                            tLabel = "Upload Vendor CreditMemo"
                            WELSALIX3x.uploadvendor_creditmemo(tLabel)
                            syncStep = 246
                            syncRetryLeft = 3

                        Case "importvendor_creditmemo"
                            tLabel = "Import Vendor CreditMemo"
                            WELSALIX3x.importvendor_creditmemo(tLabel)
                            syncStep = 245
                            syncRetryLeft = 3

                        Case "uploadcreditmemoinvitem_ap"
                            tLabel = "Upload CreditMemoInvItem AP"
                            WELSALIX3x.uploadcreditmemoinvitem_ap(tLabel)
                            syncStep = 244
                            syncRetryLeft = 3

                        Case "importcreditmemoinvitem_ap"
                            tLabel = "Import CreditMemoInvItem AP"
                            WELSALIX3x.importcreditmemoinvitem_ap(tLabel)
                            syncStep = 243
                            syncRetryLeft = 3

                        Case "uploadcreditmemoinv_ap"
                            tLabel = "Upload CreditMemoInv AP"
                            WELSALIX3x.uploadcreditmemoinv_ap(tLabel)
                            syncStep = 242
                            syncRetryLeft = 3

                        Case "importcreditmemoinv_ap"
                            tLabel = "Import CreditMemoInv AP"
                            WELSALIX3x.importcreditmemoinv_ap(tLabel)
                            syncStep = 241
                            syncRetryLeft = 3
                        Case "uploadcreditmemoinv"
                            tLabel = "Upload CreditMemoInv"
                            WELSALIX3x.uploadcreditmemoinv(tLabel)
                            syncStep = 240
                            syncRetryLeft = 3

                        Case "importcreditmemoinv"
                            tLabel = "Import CreditMemoInv"
                            WELSALIX3x.importcreditmemoinv(tLabel)
                            syncStep = 239
                            syncRetryLeft = 3

                        Case "uploadcreditmemodtl_serial"
                            tLabel = "Upload CreditMemoDtl Serial"
                            WELSALIX3x.uploadcreditmemodtl_serial(tLabel)
                            syncStep = 238
                            syncRetryLeft = 3

                        Case "importcreditmemodtl_serial"
                            tLabel = "Import CreditMemoDtl Serial"
                            WELSALIX3x.importcreditmemodtl_serial(tLabel)
                            syncStep = 237
                            syncRetryLeft = 3

                        Case "uploadcreditmemodtl"
                            tLabel = "Upload CreditMemoDtl"
                            WELSALIX3x.uploadcreditmemodtl(tLabel)
                            syncStep = 236
                            syncRetryLeft = 3

                        Case "importcreditmemodtl"
                            tLabel = "Import CreditMemoDtl"
                            WELSALIX3x.importcreditmemodtl(tLabel)
                            syncStep = 235
                            syncRetryLeft = 3

                        Case "uploadcreditmemo_ap"
                            tLabel = "Upload CreditMemo AP"
                            WELSALIX3x.uploadcreditmemo_ap(tLabel)
                            syncStep = 234
                            syncRetryLeft = 3

                        Case "importcreditmemo_ap"
                            tLabel = "Import CreditMemo AP"
                            WELSALIX3x.importcreditmemo_ap(tLabel)
                            syncStep = 233
                            syncRetryLeft = 3

                        Case "uploadAdmin"
                            tLabel = "Upload Admin"
                            WELSALIX3x.uploadAdmin(tLabel)
                            syncStep = 373
                            syncRetryLeft = 3
                        Case "uploadcreditmemo"
                            tLabel = "Upload CreditMemo"
                            WELSALIX3x.uploadcreditmemo(tLabel)
                            syncStep = 232
                            syncRetryLeft = 3

                        Case "importcreditmemo"
                            tLabel = "Import CreditMemo"
                            WELSALIX3x.importcreditmemo(tLabel)
                            syncStep = 231
                            syncRetryLeft = 3

                        Case "uploadardebitnote"
                            tLabel = "Upload Ar Debitnote"
                            WELSALIX3x.uploadardebitnote(tLabel)
                            syncStep = 230
                            syncRetryLeft = 3

                        Case "importardebitnote"
                            tLabel = "Import Ar Debitnote"
                            WELSALIX3x.importardebitnote(tLabel)
                            syncStep = 229
                            syncRetryLeft = 3

                        Case "uploadApdebitnote"
                            tLabel = "Upload Ap Debitnote"
                            WELSALIX3x.uploadApdebitnote(tLabel)
                            syncStep = 228
                            syncRetryLeft = 3

                        Case "importApdebitnote"
                            tLabel = "Import AP Debitnote"
                            WELSALIX3x.importApdebitnote(tLabel)
                            syncStep = 227
                            syncRetryLeft = 3

                        Case "uploadcustomer_vehicle"
                            tLabel = "Upload Customer Vehicle"
                            WELSALIX3x.uploadcustomer_vehicle(tLabel)
                            syncStep = 226
                            syncRetryLeft = 3

                        Case "importCustomer_vehicle"
                            tLabel = "Import Customer Vehicle"
                            WELSALIX3x.importCustomer_vehicle(tLabel)
                            syncStep = 225
                            syncRetryLeft = 3

                        Case "uploadofficialreceiptdetail"
                            tLabel = "Upload Official Receipt Detail"
                            WELSALIX3x.uploadofficialreceiptdetail(tLabel)
                            syncStep = 224
                            syncRetryLeft = 3

                        Case "importofficialreceiptdetail"
                            tLabel = "Import Official Receipt Detail"
                            WELSALIX3x.importofficialreceiptdetail(tLabel)
                            syncStep = 223
                            syncRetryLeft = 3

                        Case "uploadofficialreceipt"
                            tLabel = "Upload Official Receipt"
                            WELSALIX3x.uploadofficialreceipt(tLabel)
                            syncStep = 222
                            syncRetryLeft = 3

                        Case "importofficialreceipt"
                            tLabel = "Import Official Receipt"
                            WELSALIX3x.importofficialreceipt(tLabel)
                            syncStep = 221
                            syncRetryLeft = 3

                        Case "uploadinvoice"
                            tLabel = "Upload Invoice"
                            WELSALIX3x.uploadinvoice(tLabel)
                            syncStep = 220
                            syncRetryLeft = 3

                        Case "importinvoice"
                            tLabel = "Import Invoice"
                            WELSALIX3x.importinvoice(tLabel)
                            syncStep = 219
                            syncRetryLeft = 3

                        Case "uploadinvoicedetail"
                            tLabel = "Upload Invoice Detail"
                            WELSALIX3x.uploadinvoicedetail(tLabel)
                            syncStep = 218
                            syncRetryLeft = 3

                        Case "importinvoicedetail"
                            tLabel = "Import Invoice Detail"
                            WELSALIX3x.importinvoicedetail(tLabel)
                            syncStep = 217
                            syncRetryLeft = 3

                        Case "uploadvehicle_doc"
                            tLabel = "Upload Vehicle Doc"
                            WELSALIX3x.uploadvehicle_doc(tLabel)
                            syncStep = 216
                            syncRetryLeft = 3

                        Case "importvehicle_doc"
                            tLabel = "Import Vehicle Doc"
                            WELSALIX3x.importvehicle_doc(tLabel)
                            syncStep = 215
                            syncRetryLeft = 3

                        Case "uploadShippingMethod"
                            tLabel = "Upload Shipping Method"
                            WELSALIX3x.uploadShippingMethod(tLabel)
                            syncStep = 214
                            syncRetryLeft = 3

                        Case "importShippingMethod"
                            tLabel = "Import Shipping Method"
                            WELSALIX3x.importShippingMethod(tLabel)
                            syncStep = 213
                            syncRetryLeft = 3

                        Case "uploadContactHistoryTask"
                            tLabel = "Upload Contact History Task"
                            WELSALIX3x.uploadContactHistoryTask(tLabel)
                            syncStep = 212
                            syncRetryLeft = 3

                        Case "importContactHistoryTask"
                            tLabel = "Import Contact History Task"
                            WELSALIX3x.importContactHistoryTask(tLabel)
                            syncStep = 211
                            syncRetryLeft = 3

                        Case "uploadContactHistoryServiceBy"
                            tLabel = "Upload Contact History ServiceBy"
                            WELSALIX3x.uploadContactHistoryServiceBy(tLabel)
                            syncStep = 210
                            syncRetryLeft = 3

                        Case "importContactHistoryServiceBy"
                            tLabel = "Import Contact History ServiceBy"
                            WELSALIX3x.importContactHistoryServiceBy(tLabel)
                            syncStep = 209
                            syncRetryLeft = 3

                        Case "uploadPosHeader"
                            tLabel = "Upload Pos Header"
                            WELSALIX3x.uploadPosHeader(tLabel)
                            syncStep = 208
                            syncRetryLeft = 3

                        Case "importPosHeader"
                            tLabel = "Import Pos Header"
                            WELSALIX3x.importPosHeader(tLabel)
                            syncStep = 207
                            syncRetryLeft = 3

                        Case "importTaxCode"
                            tLabel = "Import Tax Code"
                            WELSALIX3x.importTaxCode(tLabel)
                            syncStep = 206
                            syncRetryLeft = 3

                        Case "uploadCustomerVoucher"
                            tLabel = "Upload Customer Voucher"
                            WELSALIX3x.uploadCustomerVoucher(tLabel)
                            syncStep = 205
                            syncRetryLeft = 3

                        Case "importCustomerVoucher"
                            tLabel = "Import Customer Voucher"
                            WELSALIX3x.importCustomerVoucher(tLabel)
                            syncStep = 204
                            syncRetryLeft = 3

                        Case "uploadPosPaymentCCType"
                            tLabel = "Upload POS Payment CC Type"
                            WELSALIX3x.uploadPosPaymentCCType(tLabel)
                            syncStep = 203
                            syncRetryLeft = 3

                        Case "importPosPaymentCCType"
                            tLabel = "Import POS Payment CC Type"
                            WELSALIX3x.importPosPaymentCCType(tLabel)
                            syncStep = 202
                            syncRetryLeft = 3

                        Case "uploadPosPaymentCCBank"
                            tLabel = "Upload POS Payment CC Bank"
                            WELSALIX3x.uploadPosPaymentCCBank(tLabel)
                            syncStep = 201
                            syncRetryLeft = 3

                        Case "importPosPaymentCCBank"
                            tLabel = "Import POS Payment CC Bank"
                            WELSALIX3x.importPosPaymentCCBank(tLabel)
                            syncStep = 200
                            syncRetryLeft = 3

                        Case "uploadTicket"
                            tLabel = "Upload Ticket"
                            WELSALIX3x.uploadTicket(tLabel)
                            syncStep = 199
                            syncRetryLeft = 3

                        Case "importTicket"
                            tLabel = "Import Ticket"
                            WELSALIX3x.importTicket(tLabel)
                            syncStep = 198
                            syncRetryLeft = 3

                        Case "uploadPOSProgressStatus"
                            tLabel = "Upload POS Progress Status"
                            WELSALIX3x.uploadPOSProgressStatus(tLabel)
                            syncStep = 197
                            syncRetryLeft = 3

                        Case "importPOSProgressStatus"
                            tLabel = "Import POS Progress Status"
                            WELSALIX3x.importPOSProgressStatus(tLabel)
                            syncStep = 196
                            syncRetryLeft = 3

                        Case "uploadContactHistoryStatus"
                            tLabel = "Upload Contact History Status"
                            WELSALIX3x.uploadContactHistoryStatus(tLabel)
                            syncStep = 195
                            syncRetryLeft = 3

                        Case "importContactHistoryStatus"
                            tLabel = "Import Contact History Status"
                            WELSALIX3x.importContactHistoryStatus(tLabel)
                            syncStep = 194
                            syncRetryLeft = 3

                        Case "uploadCRMCaseMember"
                            tLabel = "Upload CRM Case Member"
                            WELSALIX3x.uploadCRMCaseMember(tLabel)
                            syncStep = 193
                            syncRetryLeft = 3

                        Case "importCRMCaseMember"
                            tLabel = "Import CRM Case Member"
                            WELSALIX3x.importCRMCaseMember(tLabel)
                            syncStep = 192
                            syncRetryLeft = 3

                        Case "importAccType"
                            tLabel = "Import Account Type"
                            WELSALIX3x.importAccType(tLabel)
                            syncStep = 191
                            syncRetryLeft = 3

                        Case "uploadCRMCasePIC"
                            tLabel = "Upload CRM Case PIC"
                            WELSALIX3x.uploadCRMCasePIC(tLabel)
                            syncStep = 190
                            syncRetryLeft = 3

                        Case "importCRMCasePIC"
                            tLabel = "Import CRM Case PIC"
                            WELSALIX3x.importCRMCasePIC(tLabel)
                            syncStep = 189
                            syncRetryLeft = 3

                        Case "uploadCRMCaseHistory"
                            tLabel = "Upload CRM Case History"
                            WELSALIX3x.uploadCRMCaseHistory(tLabel)
                            syncStep = 188
                            syncRetryLeft = 3

                        Case "importCRMCaseHistory"
                            tLabel = "Import CRM Case History"
                            WELSALIX3x.importCRMCaseHistory(tLabel)
                            syncStep = 187
                            syncRetryLeft = 3

                        Case "uploadCRMCase"
                            tLabel = "Upload CRM Case"
                            WELSALIX3x.uploadCRMCase(tLabel)
                            syncStep = 186
                            syncRetryLeft = 3

                        Case "importCRMCase"
                            tLabel = "Import CRM Case"
                            WELSALIX3x.importCRMCase(tLabel)
                            syncStep = 185
                            syncRetryLeft = 3

                        Case "uploadCustomerGroupMatrix"
                            tLabel = "Upload Customer Group Matrix"
                            WELSALIX3x.uploadCustomerGroupMatrix(tLabel)
                            syncStep = 184
                            syncRetryLeft = 3

                        Case "importCustomerGroupMatrix"
                            tLabel = "Import Customer Group Matrix"
                            WELSALIX3x.importCustomerGroupMatrix(tLabel)
                            syncStep = 183
                            syncRetryLeft = 3

                        Case "uploadContactAssignto"
                            tLabel = "Upload Customer Assignto"
                            WELSALIX3x.uploadContactAssignto(tLabel)
                            syncStep = 182
                            syncRetryLeft = 3

                        Case "importContactAssignto"
                            tLabel = "Import Customer Assignto"
                            WELSALIX3x.importContactAssignto(tLabel)
                            syncStep = 181
                            syncRetryLeft = 3

                        Case "uploadCustomerFamilyRelation"
                            tLabel = "Upload Customer Family Relation"
                            WELSALIX3x.uploadCustomerFamilyRelation(tLabel)
                            syncStep = 180
                            syncRetryLeft = 3

                        Case "importCustomerFamilyRelation"
                            tLabel = "Import Customer Family Relation"
                            WELSALIX3x.importCustomerFamilyRelation(tLabel)
                            syncStep = 179
                            syncRetryLeft = 3

                        Case "uploadCustomerFamily"
                            tLabel = "Upload Customer Family"
                            WELSALIX3x.uploadCustomerFamily(tLabel)
                            syncStep = 178
                            syncRetryLeft = 3

                        Case "importCustomerFamily"
                            tLabel = "Import Customer Family"
                            WELSALIX3x.importCustomerFamily(tLabel)
                            syncStep = 177
                            syncRetryLeft = 3

                        Case "uploadInventoryitemBalance"
                            tLabel = "Upload Inventory Item Balance"
                            WELSALIX3x.uploadInventoryitemBalance(tLabel)
                            syncStep = 176
                            syncRetryLeft = 3

                        Case "importContactRelation"
                            tLabel = "Import Contact Relation"
                            WELSALIX3x.importContactRelation(tLabel)
                            syncStep = 174
                            syncRetryLeft = 3

                        Case "uploadCustomerGroup"
                            tLabel = "Upload Customer Group"
                            WELSALIX3x.uploadCustomerGroup(tLabel)
                            syncStep = 173
                            syncRetryLeft = 3

                        Case "importCustomerGroup"
                            tLabel = "Import Customer Group"
                            WELSALIX3x.importCustomerGroup(tLabel)
                            syncStep = 172
                            syncRetryLeft = 3

                        Case "uploadVendorTerms"
                            tLabel = "Upload Vendor Terms"
                            WELSALIX3x.uploadVendorTerms(tLabel)
                            syncStep = 171
                            syncRetryLeft = 3

                        Case "importVendorTerms"
                            tLabel = "Import Vendor Terms"
                            WELSALIX3x.importVendorTerms(tLabel)
                            syncStep = 170
                            syncRetryLeft = 3

                        Case "uploadVendorOrderContacts"
                            tLabel = "Upload Vendor Order Contacts"
                            WELSALIX3x.uploadVendorOrderContacts(tLabel)
                            syncStep = 169
                            syncRetryLeft = 3

                        Case "importVendorOrderContacts"
                            tLabel = "Import Vendor Order Contacts"
                            WELSALIX3x.importVendorOrderContacts(tLabel)
                            syncStep = 168
                            syncRetryLeft = 3

                        Case "uploadVendorContacts"
                            tLabel = "Upload Vendor Contacts"
                            WELSALIX3x.uploadVendorContacts(tLabel)
                            syncStep = 167
                            syncRetryLeft = 3

                        Case "importVendorContacts"
                            tLabel = "Import Vendor Contacts"
                            WELSALIX3x.importVendorContacts(tLabel)
                            syncStep = 166
                            syncRetryLeft = 3

                        Case "uploadVendorItem"
                            tLabel = "Upload Vendor Item"
                            WELSALIX3x.uploadVendorItem(tLabel)
                            syncStep = 165
                            syncRetryLeft = 3

                        Case "importVendorItem"
                            tLabel = "Import Vendor Item"
                            WELSALIX3x.importVendorItem(tLabel)
                            syncStep = 164
                            syncRetryLeft = 3

                        Case "uploadVendor"
                            tLabel = "Upload Vendor"
                            WELSALIX3x.uploadVendor(tLabel)
                            syncStep = 163
                            syncRetryLeft = 3

                        Case "importVendor"
                            tLabel = "Import Vendor"
                            WELSALIX3x.importVendor(tLabel)
                            syncStep = 162
                            syncRetryLeft = 3

                        ' The contact history temp import writes syncStep 160 and the full contact
                        ' history import writes 159. Both are separate rows with their own start
                        ' and finish stamps.
                        Case "importContactHistory_temp"
                            tLabel = "import Contact Hist temp"
                            WELSALIX3x.importContactHistory_temp(tLabel)
                            syncStep = 160
                            syncRetryLeft = 3

                        Case "importContactHistory"
                            tLabel = "Import Contact History"
                            WELSALIX3x.importContactHistory(tLabel)
                            syncStep = 159
                            syncRetryLeft = 3

                        Case "uploadAcNotice"
                            tLabel = "Upload AC Notice"
                            WELSALIX3x.uploadAcNotice(tLabel)
                            syncStep = 158
                            syncRetryLeft = 3

                        ' For this row the label, step number and retry counter are set, and the
                        ' row is then marked finished like any other.
                        Case "importAcNotice"
                            tLabel = "Import AC Notice"
                            syncStep = 157
                            syncRetryLeft = 3

                        Case "uploadLeaveTypeBurnSchedule"
                            tLabel = "Upload Leave Type Burn Schedule"
                            WELSALIX3x.uploadLeaveTypeBurnSchedule(tLabel)
                            syncStep = 156
                            syncRetryLeft = 3

                        Case "importLeaveTypeBurnSchedule"
                            tLabel = "Import Leave Type Burn Schedule"
                            WELSALIX3x.importLeaveTypeBurnSchedule(tLabel)
                            syncStep = 155
                            syncRetryLeft = 3

                        ' The workday pattern upload is in the first block and runs even for
                        ' inactive accounts. This import, like its time-slot companion below, runs
                        ' only for active ones.
                        Case "importEmployeeWorkdayPattern"
                            tLabel = "Import Employee Workday Pattern"
                            WELSALIX3x.importEmployeeWorkdayPattern(tLabel)
                            syncStep = 152
                            syncRetryLeft = 3

                        Case "importEmployeeWorkdayPatternTime"
                            tLabel = "Import Employee Workday Pattern Time"
                            WELSALIX3x.importEmployeeWorkdayPatternTime(tLabel)
                            syncStep = 151
                            syncRetryLeft = 3

                        Case "importEventStatus"
                            tLabel = "Import Event Status"
                            WELSALIX3x.importEventStatus(tLabel)
                            syncStep = 150
                            syncRetryLeft = 3

                        Case "importEventCalendarType"
                            tLabel = "Import Event Calendar Type"
                            WELSALIX3x.importEventCalendarType(tLabel)
                            syncStep = 149
                            syncRetryLeft = 3

                        Case "uploadPosLayout"
                            tLabel = "Upload Pos Layout"
                            WELSALIX3x.uploadPosLayout(tLabel)
                            syncStep = 148
                            syncRetryLeft = 3

                        Case "importPosLayout"
                            tLabel = "Import Pos Layout"
                            WELSALIX3x.importPosLayout(tLabel)
                            syncStep = 147
                            syncRetryLeft = 3

                        Case "uploadDocServiceBy"
                            tLabel = "Upload Doc Service By"
                            WELSALIX3x.uploadDocServiceBy(tLabel)
                            syncStep = 146
                            syncRetryLeft = 3

                        Case "importDocServiceBy"
                            tLabel = "Import Doc Service By"
                            WELSALIX3x.importDocServiceBy(tLabel)
                            syncStep = 145
                            syncRetryLeft = 3

                        Case "uploadAdmin"
                            tLabel = "Upload Admin"
                            WELSALIX3x.uploadAdmin(tLabel)
                            syncStep = 373
                            syncRetryLeft = 3

                        Case "uploadJobSheetOpto"
                            tLabel = "Upload Job Sheet"
                            WELSALIX3x.uploadJobSheetOpto(tLabel)
                            syncStep = 144
                            syncRetryLeft = 3

                        ' The row name importJobSheetOpto is dispatched to the Multi routine. The
                        ' syncdb name and the called method differ here.
                        Case "importJobSheetOpto"
                            tLabel = "Import Job Sheet"
                            WELSALIX3x.importJobSheetOptoMulti(tLabel)
                            syncStep = 143
                            syncRetryLeft = 3

                        Case "uploadLeaveType"
                            tLabel = "Upload Leave Type"
                            WELSALIX3x.uploadLeaveType(tLabel)
                            syncStep = 142
                            syncRetryLeft = 3

                        Case "importLeaveType"
                            tLabel = "Import Leave Type"
                            WELSALIX3x.importLeaveType(tLabel)
                            syncStep = 141
                            syncRetryLeft = 3

                        Case "importLeaveStatus"
                            tLabel = "Import Leave Status"
                            WELSALIX3x.importLeaveStatus(tLabel)
                            syncStep = 140
                            syncRetryLeft = 3

                        Case "uploadLeavePermission"
                            tLabel = "Upload Leave Permission"
                            WELSALIX3x.uploadLeavePermission(tLabel)
                            syncStep = 139
                            syncRetryLeft = 3

                        Case "importLeavePermission"
                            tLabel = "Import Leave Permission"
                            WELSALIX3x.importLeavePermission(tLabel)
                            syncStep = 138
                            syncRetryLeft = 3

                        Case "uploadLeaveMatrix"
                            tLabel = "Upload Leave Matrix"
                            WELSALIX3x.uploadLeaveMatrix(tLabel)
                            syncStep = 137
                            syncRetryLeft = 3

                        Case "importLeaveMatrix"
                            tLabel = "Import Leave Matrix"
                            WELSALIX3x.importLeaveMatrix(tLabel)
                            syncStep = 136
                            syncRetryLeft = 3

                        Case "importLeaveDaytype"
                            tLabel = "Import Leave Day Type"
                            WELSALIX3x.importLeaveDaytype(tLabel)
                            syncStep = 135
                            syncRetryLeft = 3

                        Case "uploadLeaveApprovalType"
                            tLabel = "Upload Leave Approval Type"
                            WELSALIX3x.uploadLeaveApprovalType(tLabel)
                            syncStep = 134
                            syncRetryLeft = 3

                        Case "importLeaveApprovalType"
                            tLabel = "Import Leave Approval Type"
                            WELSALIX3x.importLeaveApprovalType(tLabel)
                            syncStep = 133
                            syncRetryLeft = 3

                        Case "uploadLeaveApprovalSetting"
                            tLabel = "Upload Leave Approval Setting"
                            WELSALIX3x.uploadLeaveApprovalSetting(tLabel)
                            syncStep = 132
                            syncRetryLeft = 3

                        Case "importLeaveApprovalSetting"
                            tLabel = "Import Leave Approval Setting"
                            WELSALIX3x.importLeaveApprovalSetting(tLabel)
                            syncStep = 131
                            syncRetryLeft = 3

                        Case "uploadLeaveApprovalHistory"
                            tLabel = "Upload Leave Approval History"
                            WELSALIX3x.uploadLeaveApprovalHistory(tLabel)
                            syncStep = 130
                            syncRetryLeft = 3

                        Case "importLeaveApprovalHistory"
                            tLabel = "Import Leave Approval History"
                            WELSALIX3x.importLeaveApprovalHistory(tLabel)
                            syncStep = 129
                            syncRetryLeft = 3

                        Case "uploadLeaveApplyHistory"
                            tLabel = "Upload Leave Apply History"
                            WELSALIX3x.uploadLeaveApplyHistory(tLabel)
                            syncStep = 128
                            syncRetryLeft = 3

                        Case "importLeaveApplyHistory"
                            tLabel = "Import Leave Apply History"
                            WELSALIX3x.importLeaveApplyHistory(tLabel)
                            syncStep = 127
                            syncRetryLeft = 3

                        Case "uploadPosExt"
                            tLabel = "Upload Pos Ext"
                            WELSALIX3x.uploadPosExt(tLabel)
                            syncStep = 126
                            syncRetryLeft = 3

                        ' The row is stamped, counted as finished and given step 125 in the same
                        ' way as its neighbours.
                        Case "importPosExt"
                            tLabel = "Import Pos Ext"
                            syncStep = 125
                            syncRetryLeft = 3

                        Case "uploadPosAttach"
                            tLabel = "Upload Pos Attach"
                            WELSALIX3x.uploadPosAttach(tLabel)
                            syncStep = 124
                            syncRetryLeft = 3

                        Case "importPosAttach"
                            tLabel = "Import Pos Attach"
                            WELSALIX3x.importPosAttach(tLabel)
                            syncStep = 123
                            syncRetryLeft = 3

                        Case "uploadCustomerLocker"
                            tLabel = "Upload Customer Locker"
                            WELSALIX3x.uploadCustomerLocker(tLabel)
                            syncStep = 122
                            syncRetryLeft = 3

                        Case "importCustomerLocker"
                            tLabel = "Import Customer Locker"
                            WELSALIX3x.importCustomerLocker(tLabel)
                            syncStep = 121
                            syncRetryLeft = 3

                        Case "uploadPublisher"
                            tLabel = "Upload Publisher"
                            WELSALIX3x.uploadPublisher(tLabel)
                            syncStep = 120
                            syncRetryLeft = 3

                        Case "importPublisher"
                            tLabel = "Import Publisher"
                            WELSALIX3x.importPublisher(tLabel)
                            syncStep = 119
                            syncRetryLeft = 3

                        Case "importCompanyProp"
                            tLabel = "Import Company Properties"
                            WELSALIX3x.importCompanyProp(tLabel)
                            syncStep = 118
                            syncRetryLeft = 3

                        Case "importInventoryProperties"
                            tLabel = "Import Inventory Properties"
                            WELSALIX3x.importInventoryProperties(tLabel)
                            syncStep = 117
                            syncRetryLeft = 3

                        Case "importInventoryPropertiesDetails"
                            tLabel = "Import Inventory Properties Details"
                            WELSALIX3x.importInventoryPropertiesDetails(tLabel)
                            syncStep = 116
                            syncRetryLeft = 3

                        Case "uploadInventoryPropertiesBook"
                            tLabel = "Upload Inventory Properties Book"
                            WELSALIX3x.uploadInventoryPropertiesBook(tLabel)
                            syncStep = 115
                            syncRetryLeft = 3

                        Case "importInventoryPropertiesBook"
                            tLabel = "Import Inventory Properties Book"
                            WELSALIX3x.importInventoryPropertiesBook(tLabel)
                            syncStep = 114
                            syncRetryLeft = 3

                        Case "importMarcCodeLang"
                            tLabel = "Import Marc Code Lang"
                            WELSALIX3x.importMarcCodeLang(tLabel)
                            syncStep = 113
                            syncRetryLeft = 3

                        Case "uploadAffiliateModelDetail"
                            tLabel = "Upload Affiliate Model Detail"
                            WELSALIX3x.uploadAffiliateModelDetail(tLabel)
                            syncStep = 112
                            syncRetryLeft = 3

                        Case "importAffiliateModelDetail"
                            tLabel = "Import Affiliate Model Detail"
                            WELSALIX3x.importAffiliateModelDetail(tLabel)
                            syncStep = 111
                            syncRetryLeft = 3

                        Case "uploadAffiliateModel"
                            tLabel = "Upload Affiliate Model"
                            WELSALIX3x.uploadAffiliateModel(tLabel)
                            syncStep = 110
                            syncRetryLeft = 3

                        Case "importAffiliateModel"
                            tLabel = "Import Affiliate Model"
                            WELSALIX3x.importAffiliateModel(tLabel)
                            syncStep = 109
                            syncRetryLeft = 3

                        ' The history label for the commission history upload is the same text as
                        ' the commission request upload's further down, and the same holds for the
                        ' two imports.
                        Case "uploadAffiliateCommissionHistory"
                            tLabel = "Upload Affiliate Comm Request"
                            WELSALIX3x.uploadAffiliateCommissionHistory(tLabel)
                            syncStep = 108
                            syncRetryLeft = 3

                        Case "importAffiliateCommissionHistory"
                            tLabel = "Import Affiliate Comm Request"
                            WELSALIX3x.importAffiliateCommissionHistory(tLabel)
                            syncStep = 107
                            syncRetryLeft = 3

                        Case "uploadAffiliateCommRequest"
                            tLabel = "Upload Affiliate Comm Request"
                            WELSALIX3x.uploadAffiliateCommRequest(tLabel)
                            syncStep = 106
                            syncRetryLeft = 3

                        Case "importAffiliateCommRequest"
                            tLabel = "Import Affiliate Comm Request"
                            WELSALIX3x.importAffiliateCommRequest(tLabel)
                            syncStep = 105
                            syncRetryLeft = 3

                        Case "syncContact"
                            tLabel = "Sync Contact"
                            WELSALIX3x.syncContact(tLabel)
                            syncStep = 104
                            syncRetryLeft = 3

                        Case "uploadCustomerCreditTrans"
                            tLabel = "Upload Customer Credit Trans"
                            WELSALIX3x.uploadCustomerCreditTrans(tLabel)
                            syncStep = 103
                            syncRetryLeft = 3

                        Case "importCustomerCreditTrans"
                            tLabel = "Import Customer Credit Trans"
                            WELSALIX3x.importCustomerCreditTrans(tLabel)
                            syncStep = 102
                            syncRetryLeft = 3

                        ' The company-level credit transaction upload and import reuse the labels
                        ' of the customer credit transaction steps just above. Failure entries for
                        ' the two pairs look alike.
                        Case "uploadCustCreditTransCompany"
                            tLabel = "Upload Customer Credit Trans"
                            WELSALIX3x.uploadCustCreditTransCompany(tLabel)
                            syncStep = 101
                            syncRetryLeft = 3

                        Case "importCustCreditTransCompany"
                            tLabel = "Import Customer Credit Trans"
                            WELSALIX3x.importCustCreditTransCompany(tLabel)
                            syncStep = 100
                            syncRetryLeft = 3

                        Case "importCreditBalance"
                            tLabel = "Import Credit Balance"
                            WELSALIX3x.importCreditBalance(tLabel)
                            syncStep = 99
                            syncRetryLeft = 3


                        Case "uploadEmployeeType"
                            tLabel = "Upload Employee Type"
                            WELSALIX3x.uploadEmployeeType(tLabel)
                            syncStep = 98
                            syncRetryLeft = 3

                        Case "importEmployeeType"
                            tLabel = "Import Employee Type"
                            WELSALIX3x.importEmployeeType(tLabel)
                            syncStep = 97
                            syncRetryLeft = 3

                        Case "uploadDepartment"
                            tLabel = "Upload Department"
                            WELSALIX3x.uploadDepartment(tLabel)
                            syncStep = 96
                            syncRetryLeft = 3

                        Case "importDepartment"
                            tLabel = "Import Department"
                            WELSALIX3x.importDepartment(tLabel)
                            syncStep = 95
                            syncRetryLeft = 3

                        Case "uploadSection"
                            tLabel = "Upload Section"
                            WELSALIX3x.uploadSection(tLabel)
                            syncStep = 94
                            syncRetryLeft = 3

                        Case "importSection"
                            tLabel = "Import Section"
                            WELSALIX3x.importSection(tLabel)
                            syncStep = 93
                            syncRetryLeft = 3

                        Case "uploadDocPIM"
                            tLabel = "Upload Doc PIM"
                            WELSALIX3x.uploadDocPIM(tLabel)
                            syncStep = 92
                            syncRetryLeft = 3

                        Case "importDocPIM"
                            tLabel = "Import Doc PIM"
                            WELSALIX3x.importDocPIM(tLabel)
                            syncStep = 91
                            syncRetryLeft = 3

                        Case "uploadDocEvent"
                            tLabel = "Upload Doc Event"
                            WELSALIX3x.uploadDocEvent(tLabel)
                            syncStep = 90
                            syncRetryLeft = 3

                        Case "importDocEvent"
                            tLabel = "Import Doc Event"
                            WELSALIX3x.importDocEvent(tLabel)
                            syncStep = 89
                            syncRetryLeft = 3

                        Case "uploadEventApply"
                            tLabel = "Upload Event Apply"
                            WELSALIX3x.uploadEventApply(tLabel)
                            syncStep = 88
                            syncRetryLeft = 3

                        Case "importEventApply"
                            tLabel = "Import Event Apply"
                            WELSALIX3x.importEventApply(tLabel)
                            syncStep = 87
                            syncRetryLeft = 3

                        Case "uploadEventCategory"
                            tLabel = "Upload Event Category"
                            WELSALIX3x.uploadEventCategory(tLabel)
                            syncStep = 86
                            syncRetryLeft = 3

                        Case "importEventCategory"
                            tLabel = "Import Event Category"
                            WELSALIX3x.importEventCategory(tLabel)
                            syncStep = 85
                            syncRetryLeft = 3

                        Case "uploadEventsAttendance"
                            tLabel = "Upload Event Attendance"
                            WELSALIX3x.uploadEventsAttendance(tLabel)
                            syncStep = 84
                            syncRetryLeft = 3

                        Case "importEventsAttendance"
                            tLabel = "Import Event Attendance"
                            WELSALIX3x.importEventsAttendance(tLabel)
                            syncStep = 83
                            syncRetryLeft = 3

                        Case "uploadEvents"
                            tLabel = "Upload Events"
                            WELSALIX3x.uploadEvents(tLabel)
                            syncStep = 82
                            syncRetryLeft = 3

                        Case "importEvents"
                            tLabel = "Import Events"
                            WELSALIX3x.importEvents(tLabel)
                            syncStep = 81
                            syncRetryLeft = 3

                        Case "importAConvertion"
                            tLabel = "Import Convertion Table"
                            WELSALIX3x.importAConvertion(tLabel)
                            syncStep = 80
                            syncRetryLeft = 3

                        Case "uploadAttendanceLocation"
                            tLabel = "Upload Attendance Location"
                            WELSALIX3x.uploadAttendanceLocation(tLabel)
                            syncStep = 79
                            syncRetryLeft = 3

                        Case "importAttendanceLocation"
                            tLabel = "Import Attendance Location"
                            WELSALIX3x.importAttendanceLocation(tLabel)
                            syncStep = 78
                            syncRetryLeft = 3

                        Case "uploadABarcodeSetting"
                            tLabel = "Upload Barcode Set"
                            WELSALIX3x.uploadABarcodeSetting(tLabel)
                            syncStep = 77
                            syncRetryLeft = 3

                        Case "importABarcodeSetting"
                            tLabel = "Import Barcode Set"
                            WELSALIX3x.importABarcodeSetting(tLabel)
                            syncStep = 76
                            syncRetryLeft = 3

                        ' syncCompanyInfo takes no label argument. tLabel is still set so that a
                        ' failure inside it is logged as "Sync Info".
                        Case "syncCompanyInfo"
                            tLabel = "Sync Info"
                            WELSALIX3x.syncCompanyInfo()
                            syncStep = 75
                            syncRetryLeft = 3

                        ' Registration is called on SN3x with the company id as held in WELSALIX3x
                        ' when this row runs. Steps that run earlier in the pass may already have
                        ' set that id.
                        Case "register_companyid"
                            tLabel = "Set Serial"
                            SN3x.register_companyid(WELSALIX3x.companyid)
                            syncStep = 74
                            syncRetryLeft = 3

                        Case "getCompanyModule"
                            tLabel = "Get Comp Module"
                            WELSALIX3x.getCompanyModule(tLabel)
                            syncStep = 73
                            syncRetryLeft = 3

                        Case "uploadPermission"
                            tLabel = "Upload Perm"
                            WELSALIX3x.uploadPermission(tLabel)
                            syncStep = 72
                            syncRetryLeft = 3

                        ' A False result from the permission sync ends the whole call right away.
                        ' The row keeps status 0 with no lastsync, and checkCentralizeTaxAndSrvc,
                        ' the "Sync End" entry, the end-of-pass notices, the counter reset and the
                        ' first-sync backup are all skipped. tLabel is reset to "Sync" first so
                        ' the next pass starts clean.
                        Case "syncPermission"
                            tLabel = "Sync Perm"
                            Dim comp_run As Boolean = WELSALIX3x.syncPermission(tLabel)
                            If comp_run = False Then
                                tLabel = "Sync"
                                Exit Sub
                            Else
                                syncStep = 71
                                syncRetryLeft = 3
                            End If

                        Case "setCompanyBranch"
                            tLabel = "Set Branch"
                            WELSALIX3x.setCompanyBranch(tLabel)
                            syncStep = 70
                            syncRetryLeft = 3

                        Case "getCompanyBranch"
                            tLabel = "Get Branch"
                            WELSALIX3x.getCompanyBranch(tLabel)
                            syncStep = 69
                            syncRetryLeft = 3

                        ' tLabel is set only inside the permission check. Without the credit-limit
                        ' permission, it keeps the previous step's label while syncStep 68 is
                        ' still recorded and the row is marked finished.
                        Case "setCreditLimit"
                            If WELSALIX3x.getPermission(WELSALIX3x.perm_Modify_Credit_Limit) Then
                                tLabel = "Set Credit Limit"
                                WELSALIX3x.setCreditLimit(tLabel)
                            End If
                            syncStep = 68
                            syncRetryLeft = 3

                        ' Credit limits are also imported by this row, which is separate from
                        ' setCreditLimit above and not gated by any permission.
                        Case "importContactCredit"
                            tLabel = "Import Credit Limit"
                            WELSALIX3x.importContactCredit(tLabel)
                            syncStep = 67
                            syncRetryLeft = 3

                        Case "uploadCurrencies"
                            tLabel = "Upload Currencies"
                            WELSALIX3x.uploadCurrencies(tLabel)
                            syncStep = 66
                            syncRetryLeft = 3

                        Case "importCurrencies"
                            tLabel = "Import Currencies"
                            WELSALIX3x.importCurrencies(tLabel)
                            syncStep = 65
                            syncRetryLeft = 3

                        Case "importGroupPerm"
                            tLabel = "Import Group Permission"
                            WELSALIX3x.importGroupPerm(tLabel)
                            syncStep = 64
                            syncRetryLeft = 3

                        Case "importMenuFunction"
                            tLabel = "Import Menu Function"
                            WELSALIX3x.importMenuFunction(tLabel)
                            syncStep = 63
                            syncRetryLeft = 3

                        Case "importMemberStatus"
                            tLabel = "Import Membership Status"
                            WELSALIX3x.importMemberStatus(tLabel)
                            syncStep = 62
                            syncRetryLeft = 3

                        Case "syncMemberCategory"
                            tLabel = "Import Membership Category"
                            WELSALIX3x.syncMemberCategory(tLabel)
                            syncStep = 61
                            syncRetryLeft = 3

                        Case "ExportAdjustment"
                            tLabel = "Export Adjustment"
                            WELSALIX3x.ExportAdjustment(tLabel)
                            syncStep = 60
                            syncRetryLeft = 3

                        ' Gated by the same varImportAdjustments flag as the importAdjustment case
                        ' near the top. With the flag off, both rows are marked finished without
                        ' importing.
                        Case "importAdjustmentMulti"
                            tLabel = "Import Adjustment"
                            If WELSALIXAdmin3x.varImportAdjustments Then
                                WELSALIX3x.importAdjustmentMulti(tLabel)
                            End If
                            syncStep = 59
                            syncRetryLeft = 3

                        ' The row name importInventoryitemBalance is dispatched to the Multi
                        ' import, gated by varImportInventoryItemBalance. Step 58 is recorded
                        ' either way.
                        Case "importInventoryitemBalance"
                            tLabel = "Import Inventory Item Balance"
                            If WELSALIXAdmin3x.varImportInventoryItemBalance Then
                                WELSALIX3x.importInventoryItemBalanceMulti(tLabel)
                            End If
                            syncStep = 58
                            syncRetryLeft = 3

                        ' Failure entries for this upload read "Export Item", not "Upload Item".
                        Case "uploadItem"
                            tLabel = "Export Item"
                            WELSALIX3x.uploadItem(tLabel)
                            syncStep = 57
                            syncRetryLeft = 3

                        Case "uploadConfigurations"
                            tLabel = "Upload Conf Setting"
                            WELSALIX3x.uploadConfigurations(tLabel)
                            syncStep = 56
                            syncRetryLeft = 3

                        Case "importConfSetting"
                            tLabel = "Import Conf Setting"
                            WELSALIX3x.importConfSetting(tLabel)
                            syncStep = 55
                            syncRetryLeft = 3

                        Case "importAdminMenu"
                            tLabel = "Import Admin Menu"
                            WELSALIX3x.importAdminMenu(tLabel)
                            syncStep = 54
                            syncRetryLeft = 3

                        Case "getModule_admin_menu"
                            tLabel = "Import Module Menu"
                            WELSALIX3x.getModule_admin_menu(tLabel)
                            syncStep = 53
                            syncRetryLeft = 3

                        Case "getModule_admin_submenu"
                            tLabel = "Import Module subMenu"
                            WELSALIX3x.getModule_admin_submenu(tLabel)
                            syncStep = 52
                            syncRetryLeft = 3


                        Case "getModule_admin_subsubmenu"
                            tLabel = "Import Module subsubMenu"
                            WELSALIX3x.getModule_admin_subsubmenu(tLabel)
                            syncStep = 51
                            syncRetryLeft = 3


                        ' The full admin import is its own row, distinct from ImportAdmin in the
                        ' first block. Only this one depends on the account being active.
                        Case "importAdmin_full"
                            tLabel = "Import Full Admin"
                            WELSALIX3x.importAdmin_full(tLabel)
                            syncStep = 50
                            syncRetryLeft = 3

                        Case "importLocation"
                            tLabel = "Import Location"
                            WELSALIX3x.importLocation(tLabel)
                            syncStep = 49
                            syncRetryLeft = 3

                        Case "upload_itemtype"
                            tLabel = "Upload Item Type"
                            WELSALIX3x.upload_itemtype(tLabel)
                            syncStep = 48
                            syncRetryLeft = 3

                        Case "importItemType"
                            tLabel = "Import Item Type"
                            WELSALIX3x.importItemType(tLabel)
                            syncStep = 47
                            syncRetryLeft = 3

                        Case "importCategory"
                            tLabel = "Import Category"
                            WELSALIX3x.importCategory(tLabel)
                            syncStep = 46
                            syncRetryLeft = 3

                        Case "importItemBatch"
                            tLabel = "Import Item Batch"
                            WELSALIX3x.importItemBatch(tLabel)
                            syncStep = 45
                            syncRetryLeft = 3

                        Case "uploadReceive"
                            tLabel = "upload receive"
                            WELSALIX3x.uploadReceive(tLabel)
                            syncStep = 44
                            syncRetryLeft = 3

                        Case "deletemember_price"
                            tLabel = "Delete member Price"
                            WELSALIX3x.deletemember_price(tLabel)
                            syncStep = 43
                            syncRetryLeft = 3

                        Case "importPriceBatch"
                            tLabel = "Import Price Batch"
                            WELSALIX3x.importPriceBatch(tLabel)
                            syncStep = 42
                            syncRetryLeft = 3

                        Case "importCompositeItem"
                            tLabel = "Import Composite"
                            WELSALIX3x.importCompositeItem(tLabel)
                            syncStep = 41
                            syncRetryLeft = 3

                        Case "importPaymentType"
                            tLabel = "Import Payment Type"
                            WELSALIX3x.importPaymentType(tLabel)
                            syncStep = 40
                            syncRetryLeft = 3

                        Case "ImportPaymentType_table"
                            tLabel = "Import Full Payment Type"
                            WELSALIX3x.ImportPaymentType_table(tLabel)
                            syncStep = 39
                            syncRetryLeft = 3

                        Case "uploadUnit"
                            tLabel = "Upload Unit"
                            WELSALIX3x.uploadUnit(tLabel)
                            syncStep = 38
                            syncRetryLeft = 3

                        ' The unit import is logged as "Sync Unit", so its history label does not
                        ' start with Import like its neighbours.
                        Case "importUnit"
                            tLabel = "Sync Unit"
                            WELSALIX3x.importUnit(tLabel)
                            syncStep = 37
                            syncRetryLeft = 3

                        Case "importItemUnit"
                            tLabel = "Import Item Unit"
                            WELSALIX3x.importItemUnit(tLabel)
                            syncStep = 36
                            syncRetryLeft = 3

                        ' Serial status is uploaded through voucher3x_cls only when that object
                        ' exists. When it is Nothing, the row is marked finished with no work
                        ' done.
                        Case "uploadSerialStatus"
                            tLabel = "upload serial status"
                            If Not voucher3x_cls Is Nothing Then
                                voucher3x_cls.uploadSerialStatus()
                            End If
                            syncStep = 35
                            syncRetryLeft = 3

                        ' The trailing 34 matches the syncStep value this case writes.
                        Case "importVoucherCategory" '34
                            tLabel = "Sync voucher"
                            WELSALIX3x.importVoucherCategory(tLabel)
                            syncStep = 34
                            syncRetryLeft = 3

                        ' As with the voucher object above, the serial import depends on
                        ' inventory3x_cls having been created elsewhere; otherwise the row
                        ' completes without importing.
                        Case "importItemSerial" '33
                            tLabel = "Sync serial"
                            If Not inventory3x_cls Is Nothing Then
                                inventory3x_cls.importItemSerial()
                            End If
                            syncStep = 33
                            syncRetryLeft = 3

                        Case "syncGLAcc"
                            tLabel = "Sync GL Account"
                            WELSALIX3x.syncGLAcc(tLabel)
                            syncStep = 32
                            syncRetryLeft = 3

                        ' The receipt sync first counts receipts with a separate command and
                        ' connection, opened and closed around ExecuteScalar. The shared command's
                        ' connection stays free for the status updates.
                        Case "syncReceipt"
                            tLabel = "Sync Receipt"

                            Dim tcmdtemp As SqlCommand = getCmd()
                            tcmdtemp.CommandText = "SELECT COUNT(*) as cn from pos p left join pos_uuid pu on pu.pos_uuid = p.posuuid where p.offline =2  or ( pos_uuid is null and (void is null or void = '0') )  and companyid=@companyid"
                            tcmdtemp.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                            tcmdtemp.Connection.Open()
                            ' COUNT(*) returns a single non-null number, so CInt always has a
                            ' value to convert.
                            Dim tcount As Integer = CInt(tcmdtemp.ExecuteScalar())
                            tcmdtemp.Connection.Close()
                            ' A non-zero count passes False as the second argument. Only when the
                            ' count is zero does varImportReceiptList decide that argument.
                            ' Example: a count of 3 calls syncReceipt(tLabel, False, 0, "")
                            ' whatever the admin setting is.
                            If tcount > 0 Then
                                WELSALIX3x.syncReceipt(tLabel, False, 0, "")
                            Else
                                WELSALIX3x.syncReceipt(tLabel, WELSALIXAdmin3x.varImportReceiptList, 0, "")
                            End If
                            syncStep = 31
                            syncRetryLeft = 3

                        ' setlastSync receives generalLastSyncFile instead of tLabel. This is one
                        ' of the few routines here that is not handed the label.
                        Case "setlastSync"
                            tLabel = "Sync Date"
                            WELSALIX3x.setlastSync(generalLastSyncFile)
                            syncStep = 30
                            syncRetryLeft = 3

                        Case "syncOnHand"
                            tLabel = "Sync On Hand"
                            WELSALIX3x.syncOnHand(tLabel)
                            syncStep = 29
                            syncRetryLeft = 3

                        Case "syncOnlinePrepaidCategoryReloadOnly"
                            tLabel = "Sync Prepaid Cat"
                            WELSALIX3x.syncOnlinePrepaidCategoryReloadOnly(tLabel)
                            syncStep = 28
                            syncRetryLeft = 3

                        Case "syncOnlineItemPINOnly"
                            tLabel = "Sync Prepaid Item"
                            WELSALIX3x.syncOnlineItemPINOnly(tLabel)
                            syncStep = 27
                            syncRetryLeft = 3

                        Case "uploaditem_group"
                            tLabel = "Sync Item Group"
                            WELSALIX3x.uploaditem_group(tLabel)
                            syncStep = 26
                            syncRetryLeft = 3

                        Case "uploaditem_group_item"
                            tLabel = "Sync Item Group Item"
                            WELSALIX3x.uploaditem_group_item(tLabel)
                            syncStep = 25
                            syncRetryLeft = 3

                        ' The option data upload is labelled "Sync Option Data" and the import two
                        ' cases down "Import Option Data". These labels are the only way to tell
                        ' the two apart in history.
                        Case "uploaddoc_option"
                            tLabel = "Sync Option Data"
                            WELSALIX3x.uploaddoc_option(tLabel)
                            syncStep = 24
                            syncRetryLeft = 3

                        Case "importItemGroupOption"
                            tLabel = "Import Option Data"
                            WELSALIX3x.importItemGroupOption(tLabel)
                            syncStep = 23
                            syncRetryLeft = 3
                        Case "importdoc_option"
                            tLabel = "Import Doc Option"
                            WELSALIX3x.importdoc_option(tLabel)
                            syncStep = 22
                            syncRetryLeft = 3

                        ' The option item import is called without a label. tLabel is still set
                        ' beforehand so failures are logged as "Import Option Item".
                        Case "importItemGroupOption_item"
                            tLabel = "Import Option Item"
                            WELSALIX3x.importItemGroupOption_item()
                            syncStep = 21
                            syncRetryLeft = 3

                        Case "getAdjustmentReason"
                            tLabel = "Sync Adjustment"
                            WELSALIX3x.getAdjustmentReason(tLabel)
                            syncStep = 20
                            syncRetryLeft = 3

                        Case "upload_item_set"
                            tLabel = "Upload Item Set"
                            WELSALIX3x.upload_item_set(tLabel)
                            syncStep = 19
                            syncRetryLeft = 3

                        Case "Import_item_set"
                            tLabel = "Get Item Set"
                            WELSALIX3x.Import_item_set(tLabel)
                            syncStep = 18
                            syncRetryLeft = 3

                        Case "uploaditem_set_item"
                            tLabel = "Upload Item Set Item"
                            WELSALIX3x.uploaditem_set_item(tLabel)
                            syncStep = 17
                            syncRetryLeft = 3

                        Case "Import_item_set_item"
                            tLabel = "Get Item Set Item"
                            WELSALIX3x.Import_item_set_item(tLabel)
                            syncStep = 16
                            syncRetryLeft = 3

                        Case "getIncomeList"
                            tLabel = "Get Income List"
                            WELSALIX3x.getIncomeList(tLabel)
                            syncStep = 15
                            syncRetryLeft = 3

                        Case "uploadFingerPrint"
                            tLabel = "Upload Finger Print"
                            WELSALIX3x.uploadFingerPrint(tLabel)
                            syncStep = 14
                            syncRetryLeft = 3

                        Case "importFingerPrint"
                            tLabel = "Import Finger Print"
                            WELSALIX3x.importFingerPrint(tLabel)
                            syncStep = 13
                            syncRetryLeft = 3

                        ' Two routines run under two labels in one row. A failure in the first is
                        ' logged as "Sync Petty Cash" and one in the second as "Sync Petty Cash
                        ' Delete". Either way the row stays at status 0, and a retry repeats both.
                        Case "syncPettyCashGL"
                            tLabel = "Sync Petty Cash"
                            WELSALIX3x.syncPettyCashGL(tLabel)

                            tLabel = "Sync Petty Cash Delete"
                            DB.syncPettyCashGLDelete(tLabel)

                            syncStep = 12
                            syncRetryLeft = 3

                        ' The GL tax detail upload is logged as "Sync Petty Cash Details".
                        Case "uploadGLTaxDtl"
                            tLabel = "Sync Petty Cash Details"
                            WELSALIX3x.uploadGLTaxDtl(tLabel)
                            syncStep = 11
                            syncRetryLeft = 3

                        ' A PettyCash object is built from the current admin, company, branch,
                        ' currency, database locations and terminal settings. Its default petty
                        ' cash in and out account identifiers are read and handed to the import,
                        ' so those defaults are looked up fresh on every pass.
                        Case "importPettyCashGL"
                            tLabel = "Import Petty Cash"
                            Dim tpc As New PettyCash(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, CBool(WELSALIX3x.branch_config), WELSALIXAdmin3x.varTerminalNo)
                            Dim defPcAccUUID As String = tpc.getDefaultPettyCashAccuuid("")
                            Dim defoutPcAccUUID As String = tpc.getDefaultPettyCashOutAccuuid("")
                            WELSALIX3x.importPettyCashGL(tLabel, defPcAccUUID, defoutPcAccUUID)
                            syncStep = 10
                            syncRetryLeft = 3

                        ' Like the adjustment and receive imports, the general ledger import is
                        ' skipped when its admin flag is off. Step 9 and the finished mark are
                        ' still written.
                        Case "importGeneralLedgerMulti"
                            tLabel = "Sync General Ledger"
                            If WELSALIXAdmin3x.varImportGeneralLedger Then
                                WELSALIX3x.importGeneralLedgerMulti(tLabel)
                            End If
                            syncStep = 9
                            syncRetryLeft = 3

                        ' The four image steps that follow are ordinary rows. They are separate
                        ' from uploadPosAttach and importPosAttach higher up.
                        Case "uploadImgLocal"
                            tLabel = "Upload image local"
                            WELSALIX3x.uploadImgLocal(tLabel)
                            syncStep = 8
                            syncRetryLeft = 3

                        Case "ImportImageLocal"
                            tLabel = "Import image local"
                            WELSALIX3x.ImportImageLocal(tLabel)
                            syncStep = 7
                            syncRetryLeft = 3

                        Case "uploadImgLocal_attch"
                            tLabel = "Upload image local attch"
                            WELSALIX3x.uploadImgLocal_attch(tLabel)
                            syncStep = 6
                            syncRetryLeft = 3

                        Case "ImportImageLocal_attch"
                            tLabel = "Import image local attch"
                            WELSALIX3x.ImportImageLocal_attch(tLabel)
                            syncStep = 5
                            syncRetryLeft = 3

                        Case "importPayAlertType"
                            tLabel = "Import Pay Alert Type"
                            WELSALIX3x.importPayAlertType(tLabel)
                            syncStep = 4
                            syncRetryLeft = 3

                        Case "importRecurrenceAction"
                            tLabel = "Import Recurrence Action"
                            WELSALIX3x.importRecurrenceAction(tLabel)
                            syncStep = 3
                            syncRetryLeft = 3

                        ' Step 2 is the lowest value this routine writes, so a syncStep of 2 means
                        ' the schedule pay date import was the last step to finish.
                        Case "importSchedulePayDate"
                            tLabel = "Import schedule pay date"
                            WELSALIX3x.importSchedulePayDate(tLabel)
                            syncStep = 2
                            syncRetryLeft = 3

                            '-------------------------------------------
                        Case Else
                    End Select

                    '-------------------------------------------
                    command.CommandText = "Update syncdb set lastsync='" & (Now.ToString("yyyy-MM-dd HH:mm:ss")) & "', sync_status = 1 where function_name = @function_name"
                    ' The statement set just above records the finish time and sync_status 1 for
                    ' this row. It runs only after the row's routine returned, so a thrown
                    ' exception leaves the row at the 0 written at its start. Parameters are
                    ' cleared again because the start update already added one.
                    command.Parameters.Clear()
                    command.Parameters.AddWithValue("@function_name", row("function_name"))
                    command.ExecuteNonQuery()
                Else
                    ' Reached only when the account check returned False, and only after the first
                    ' row's first-block work. No further rows are stamped.
                    Exit For
                End If
            Next

            ' Runs after the loop finishes or breaks for an inactive account, but not after a
            ' pos_close exit or a failed permission sync. If it throws, the handler treats that
            ' like a failed step with tLabel still naming the last step.
            checkCentralizeTaxAndSrvc()

            ' Written only when the loop and the follow-up check complete without an exception.
            saveSyncHistory("Sync End")
        Catch ex As Exception
            ' ShowDialog blocks this thread until the form closes. The 5000 ms timer interval
            ' matches the five-second pause the message text announces, and the retry below starts
            ' only after that.
            Dim frm As New frmTopMsgBox
            frm.Label1.Text = "Sync Ended With Error. Stopping For 5 Seconds Before Retrying.."
            frm.Label1.Visible = True
            frm.Timer_autooff.Interval = 5000
            frm.Timer_autooff.Enabled = True
            frm.ShowDialog()

            ' An alert is recorded against the current admin before deciding whether to retry, so
            ' every failed attempt in a chain adds its own alert.
            alert_dll.insertAlert("", "", "", "Sync Ended With Error.", clsAlert3x.alertType.SystemError, WELSALIX3x.currentAdminUUID, "", 1, False)

            ' The history entry combines the label of the step that failed, the exception message
            ' and the stack trace. tLabel is therefore the main clue to which step broke.
            saveSyncHistory("Sync Ended With Error: " & tLabel & " - " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace)

            ' A retry needs both a remaining count and a message containing one of five network or
            ' timeout texts. Any other exception ends the attempt after logging. Example: a SQL
            ' "Timeout expired" with syncRetryLeft 2 retries, while a file-not-found error never
            ' does.
            If syncRetryLeft > 0 And (ex.Message.Contains("Unable to connect to the remote server") Or ex.Message.Contains("The operation has timed out") Or _
               ex.Message.Contains("The remote name could not be resolved") Or ex.Message.Contains("Timeout expired") Or ex.Message.Contains("The underlying connection was closed")) Then
                ' The nested call reloads the whole list from syncdb, with unfinished rows first.
                ' Because completed steps refill the counter, a chain that makes progress between
                ' failures can go on nesting; three failures with no finished step in between end
                ' it. When the nested call returns, this call continues with the code after End
                ' Try using its own retry value.
                databaseSync3x(Nothing, True)
            End If
        End Try

        ' Only the outermost call reaches this block. A chain of retries therefore shows each
        ' notice at most once and resets the counter and label once.
        If Not retry Then
            ' The voucher notice depends on the online-voucher permission and on the module held
            ' in varBMOModule.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) Then
                If Not (WELSALIXAdmin3x.varBMOModule = clsAdmin3x.bmoModule.Computer Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.BeautyHealth Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.clinic Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.Retail Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.Optical Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.PetShop Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.Restaurant) Then
                    MsgBox("Voucher online, speed will be affected by broadband speed.")
                End If
            End If

            ' The same module test is repeated for the online item serial notice.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                If Not (WELSALIXAdmin3x.varBMOModule = clsAdmin3x.bmoModule.Computer Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.BeautyHealth Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.clinic Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.Retail Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.Optical Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.PetShop Or WELSALIXAdmin3x.varBMOModule <> clsAdmin3x.bmoModule.Restaurant) Then
                    MsgBox("Item serial online, speed will be affected by broadband speed.")
                End If
            End If

            ' The counter and label are restored for the next outermost pass, whatever the nested
            ' retries left behind.
            syncRetryLeft = 3
            tLabel = "Sync"
        End If

        ' The first-sync backup runs at the end of every call that reaches here, including each
        ' nested retry. It runs when there is no pos_cls object, or when pos_cls reports
        ' firstSync.
        If pos_cls Is Nothing Then
            firstSyncBackup()
        Else

            If pos_cls.firstSync Then
                firstSyncBackup()
            End If

        End If
    End Sub

End Module
