' Runs one synchronisation pass between the local data and the online account as a fixed chain of
' several hundred upload, import and sync blocks, ordered by a countdown kept in syncStep. A fresh
' call sets syncStep to 375. A block runs only while syncStep is at or above its own number and,
' once it finishes normally, lowers syncStep by one and refills syncRetryLeft to 3, so a call with
' retry True skips finished blocks and resumes at the one that threw. pos_close is polled before
' the blocks and ends the pass at once. tLabel names the step in progress for the Catch, which
' logs, raises an alert and may start another pass.
Imports JalveRio.posMain
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports JalveRio.classWELSALIX
Imports WebSocketSharp
Imports Tamir.SharpSSH
Imports ixlavel

Partial Module modGlobals

    ''' <summary>
    ''' With retry False, a new pass starts at step 375 and "Sync Start" is logged. With retry True,
    ''' syncStep stays where the last pass stopped and one unit of syncRetryLeft is spent. Nothing
    ''' is returned: the results are the side effects of the calls plus the shared syncStep,
    ''' syncRetryLeft and tLabel values, which stay readable afterwards. syncStep ends at 0 only
    ''' when the pass reaches "Sync End"; every early exit leaves it at the step still pending.
    ''' </summary>
    Public Sub databaseSync3x_ori(Optional retry As Boolean = False)
        Try
            ' The attempt number is computed before the decrement. With syncRetryLeft at 3 the log
            ' reads "Retry 1" and the counter drops to 2, then "Retry 2" leaving 1, then "Retry 3"
            ' leaving 0, after which the Catch's "syncRetryLeft > 0" test stops further passes.
            ' tLabel still holds the label set by the previous pass, so the history line names the
            ' step where this pass resumes.
            If retry = True Then
                saveSyncHistory("Retry " & (3 - syncRetryLeft + 1).ToString & " " & tLabel)
                syncRetryLeft -= 1
            Else
                ' A fresh pass resets only syncStep. syncRetryLeft keeps whatever the last
                ' completed step or the end of the last non-retry call left there, and both of
                ' those set it to 3.
                saveSyncHistory("Sync Start")
                syncStep = 375
            End If

            ' Exit Sub here, and at each later pos_close test, leaves the whole method. "Sync End"
            ' is not logged, syncStep is not zeroed and the notices after End Try do not run, so
            ' syncStep keeps pointing at the next pending block. A later call with retry True
            ' would continue from there.
            If pos_close Then Exit Sub

            ' Blocks 375 to 372 sit before the account check, so they run even when the account
            ' turns out to be inactive. Resume example: if uploadEmployeeWorkdayPattern throws,
            ' syncStep stays 375 and a retry pass enters this block again. Once the call returns,
            ' syncStep becomes 374 and the next guard, 374 >= 374, passes.
            If syncStep >= 375 Then
                tLabel = "Upload Employee Workday Pattern"
                WELSALIX3x.uploadEmployeeWorkdayPattern(tLabel)
                syncStep = 374
                ' Refilling the budget after every finished step makes the three retries a
                ' per-step allowance. A pass that needs two retries at one step and then gets past
                ' it starts the next step with a full budget of three again.
                syncRetryLeft = 3
            End If

            If pos_close Then Exit Sub

            ' Every block follows the same order: set tLabel, make the call, then lower syncStep.
            ' tLabel has to be set before the call so that an exception is logged under this step
            ' and not under the previous one. syncStep has to be lowered after the call so that a
            ' throw leaves it on this block.
            If syncStep >= 374 Then
                tLabel = "Upload Admin"
                WELSALIX3x.uploadAdmin(tLabel)
                syncStep = 373
                syncRetryLeft = 3
            End If

            If pos_close Then Exit Sub

            If syncStep >= 373 Then
                tLabel = "Import Admin"
                WELSALIX3x.ImportAdmin(tLabel)
                syncStep = 372
                syncRetryLeft = 3
            End If

            If pos_close Then Exit Sub

            If syncStep >= 372 Then
                ' If this call throws, syncStep stays 372 and the version lookup is repeated on
                ' the retry.
                tLabel = "Updating Infomation"
                ' Reads the version resource of WELSALIX-client.exe in the application folder. If
                ' that file is missing, GetVersionInfo throws FileNotFoundException. Its message
                ' matches none of the network phrases the Catch looks for, so the sync ends
                ' without a retry.
                Dim localVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\WELSALIX-client.exe")
                ' The record carries the serial from varSN, the client file's version string,
                ' sqlceLoc_raw, the current local time formatted as year-month-day and 24-hour
                ' time, two empty strings, the terminal name and the literal "sync". If the
                ' executable has no version resource, FileVersion is Nothing and the ToString call
                ' throws a null-reference exception. Its message matches none of the network
                ' phrases, so the pass stops without a retry.
                WELSALIX3x.uploadPosTerminalInfo(WELSALIXAdmin3x.varSN, localVersion.FileVersion.ToString, sqlceLoc_raw, Now.ToString("yyyy-MM-dd HH:mm:ss"), "", WELSALIXAdmin3x.varTerminalName, "sync", "")
                syncStep = 371
                syncRetryLeft = 3
            End If

            ' isActive is cleared and checkAccountActive is called on every entry, retries
            ' included, because this call has no syncStep guard. If it throws, the Catch logs
            ' "Checking Account" and syncStep stays at whatever the four blocks above left,
            ' normally 371.
            Dim isActive = False
            If pos_close Then Exit Sub
            tLabel = "Checking Account"
            isActive = WELSALIX3x.checkAccountActive(tLabel)

            ' When the account is not active, every guarded block below is skipped and control
            ' drops straight to "Sync End", which sets syncStep to 0 although steps 371 to 2 did
            ' not run. A retry call entered with syncStep 0 afterwards would run only the
            ' unguarded parts: the account check, the serial permission test and, if active, the
            ' centralised tax check.
            If isActive = True Then
                If pos_close Then Exit Sub
                If syncStep >= 371 Then
                    tLabel = "Import Adjustment"
                    ' The counter advances whether or not varImportAdjustments is True, so with
                    ' the setting off the import is skipped and the chain does not stall. The same
                    ' flag gates importAdjustmentMulti again at step 60 later in the pass.
                    If WELSALIXAdmin3x.varImportAdjustments = True Then
                        WELSALIX3x.importAdjustment(tLabel)
                    End If
                    syncStep = 370
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 370 Then
                    tLabel = "Import Ingredients Details"
                    ' In this ingredient group the import comes before the matching upload at 369,
                    ' the reverse of the admin pair at 374 and 373. The order is set only by the
                    ' step numbers, so renumbering a pair swaps which side runs first.
                    WELSALIX3x.importIngreDtlMulti(tLabel)
                    syncStep = 369
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub


                If syncStep >= 369 Then
                    tLabel = "Upload Ingredients Details"
                    WELSALIX3x.uploadIngreDtl(tLabel)
                    syncStep = 368
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The guards use >= rather than =, so a syncStep above 368 also enters this block.
                ' By the time control reaches here, though, the higher blocks have already run and
                ' lowered syncStep to exactly this value. Only a value below 368 skips it.
                If syncStep >= 368 Then
                    tLabel = "Import Ingredients"
                    WELSALIX3x.importIngreMulti(tLabel)
                    syncStep = 367
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 367 Then
                    tLabel = "Upload Ingredients"
                    WELSALIX3x.uploadIngre(tLabel)
                    syncStep = 366
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 366 Then
                    tLabel = "Import Customer Group Matrix Payment"
                    WELSALIX3x.importCustomerGroupMatrixPaymentMulti(tLabel)
                    syncStep = 365
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub


                If syncStep >= 365 Then
                    tLabel = "Upload Customer Group Matrix Payment"
                    WELSALIX3x.uploadCustomerGroupMatrixPayment(tLabel)
                    syncStep = 364
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Stock values are imported at 364 and uploaded at 363. If the upload throws,
                ' syncStep stays 363, so the retry pass skips the import and repeats only the
                ' upload.
                If syncStep >= 364 Then
                    tLabel = "Import Stock Value"
                    WELSALIX3x.importStockValueMulti(tLabel)
                    syncStep = 363
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 363 Then
                    tLabel = "Upload Stock Value"
                    WELSALIX3x.uploadStockValue(tLabel)
                    syncStep = 362
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 362 Then
                    tLabel = "Import Pet Job Sheet"
                    WELSALIX3x.importPetJobSheetMulti(tLabel)
                    syncStep = 361
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 361 Then
                    tLabel = "Upload Pet Job Sheet"
                    WELSALIX3x.uploadPetJobSheet(tLabel)
                    syncStep = 360
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Cash sales take three steps: an import at 360, then two uploads at 359 and 358.
                ' If the first upload throws, the retry starts again at 359 and does not repeat
                ' the import.
                If syncStep >= 360 Then
                    tLabel = "Import Cash Sales"
                    WELSALIX3x.importCashSalesMulti(tLabel)
                    syncStep = 359
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 359 Then
                    tLabel = "Upload Cash Sales"
                    WELSALIX3x.uploadCashSales(tLabel)
                    syncStep = 358
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' This step reuses the label "Upload Cash Sales" from step 359. A history entry
                ' with that label can therefore come from either uploadCashSales or
                ' uploadCashSalesDetail, and the stack trace saved with it tells them apart.
                If syncStep >= 358 Then
                    tLabel = "Upload Cash Sales"
                    WELSALIX3x.uploadCashSalesDetail(tLabel)
                    syncStep = 357
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 357 Then
                    tLabel = "Import Special Account Type"
                    WELSALIX3x.importAccTypeSpecial(tLabel)
                    syncStep = 356
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' This step calls DB rather than WELSALIX3x but follows the same counter and retry
                ' rules. An exception from it reaches the same Catch and is logged under this
                ' label.
                If syncStep >= 356 Then
                    tLabel = "Upload LZDB Sync Data"
                    DB.uploadDontSyncLZDB(tLabel)
                    syncStep = 355
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The affiliate upline is uploaded at 355 and imported at 354. Both steps run only
                ' inside the active-account branch, like every block from 371 down.
                If syncStep >= 355 Then
                    tLabel = "Upload Affiliate Upline"
                    WELSALIX3x.uploadAffiliateUpline(tLabel)
                    syncStep = 354
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 354 Then
                    tLabel = "Import Affiliate Upline"
                    WELSALIX3x.importAffiliateUpline(tLabel)
                    syncStep = 353
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 353 Then
                    tLabel = "Upload Option Category"
                    WELSALIX3x.uploadItemGroupCategory(tLabel)
                    syncStep = 352
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 352 Then
                    tLabel = "Import Option Category"
                    WELSALIX3x.importItemGroupCategory(tLabel)
                    syncStep = 351
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 351 Then
                    tLabel = "Upload Customer Education"
                    WELSALIX3x.uploadCustomerEducation(tLabel)
                    syncStep = 350
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 350 Then
                    tLabel = "Import Customer Education"
                    WELSALIX3x.importCustomerEducation(tLabel)
                    syncStep = 349
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Branch-level configuration is exchanged here at 349 and 348. The separate
                ' uploadConfigurations and importConfSetting calls run much later, at steps 57 and
                ' 56, so both configuration exchanges happen in the same pass with this branch
                ' pair first.
                If syncStep >= 349 Then
                    tLabel = "Upload Configuration"
                    WELSALIX3x.uploadConfigurations_branch(tLabel)
                    syncStep = 348
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 348 Then
                    tLabel = "Import Configuration"
                    WELSALIX3x.importConfSetting_branch(tLabel)
                    syncStep = 347
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Quotation rows are imported at 347 before their upload at 346. The header and
                ' status pairs that follow, 344 to 341, are uploaded before they are imported.
                If syncStep >= 347 Then
                    tLabel = "Import Quotation"
                    WELSALIX3x.importQuotationMulti(tLabel)
                    syncStep = 346
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub


                If syncStep >= 346 Then
                    tLabel = "Upload Quotation"
                    WELSALIX3x.uploadQuotation(tLabel)
                    syncStep = 345
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The label "Upload Quotation" is shared with step 346. A logged failure under it
                ' may come from uploadQuotation or from uploadQuotationDetail, and the stack trace
                ' tells them apart.
                If syncStep >= 345 Then
                    tLabel = "Upload Quotation"
                    WELSALIX3x.uploadQuotationDetail(tLabel)
                    syncStep = 344
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 344 Then
                    tLabel = "Upload Quotation Header"
                    WELSALIX3x.uploadQuotationHeader(tLabel)
                    syncStep = 343
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 343 Then
                    tLabel = "Import Quotation Header"
                    WELSALIX3x.importQuotationHeader(tLabel)
                    syncStep = 342
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub


                If syncStep >= 342 Then
                    tLabel = "Upload Quotation Status"
                    WELSALIX3x.uploadQuotationStatus(tLabel)
                    syncStep = 341
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 341 Then
                    tLabel = "Import Quotation Status"
                    WELSALIX3x.importQuotationStatus(tLabel)
                    syncStep = 340
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Inventory locations are only uploaded in this pass; there is no matching import
                ' step. The time slots that follow are uploaded at 339 and imported at 338.
                If syncStep >= 340 Then
                    tLabel = "Upload Inventory Location"
                    WELSALIX3x.uploadInventoryLocation(tLabel)
                    syncStep = 339
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 339 Then
                    tLabel = "Upload Location Time Slot"
                    WELSALIX3x.uploadInventoryLocationTimeSlot(tLabel)
                    syncStep = 338
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 338 Then
                    tLabel = "Import Location Time Slot"
                    WELSALIX3x.importInventoryLocationTimeSlot(tLabel)
                    syncStep = 337
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 337 Then
                    tLabel = "Upload Locker Trans"
                    WELSALIX3x.uploadCustomerLockerTrans(tLabel)
                    syncStep = 336
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 336 Then
                    tLabel = "Import Locker Trans"
                    WELSALIX3x.importCustomerLockerTrans(tLabel)
                    syncStep = 335
                    syncRetryLeft = 3
                End If

                ' When perm_Item_serial_online is granted, both serial blocks are skipped and
                ' syncStep stays 335. The next guard, 335 >= 333, still passes, so the chain
                ' carries on at Import Inventory Receive. This test runs before Upload Perm and
                ' Sync Perm at 73 and 72 of the same pass, and it has no syncStep guard, so it is
                ' evaluated on every retry that reaches the active branch.
                If WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                Else
                    ' The pos_close test sits inside the Else, so when the permission is granted
                    ' the next close check is the one just before step 333.
                    If pos_close Then Exit Sub

                    If syncStep >= 335 Then
                        tLabel = "Import Serial"
                        WELSALIX3x.importInventoryBarcodeMulti(tLabel)
                        syncStep = 334
                        syncRetryLeft = 3
                    End If


                    If pos_close Then Exit Sub

                    If syncStep >= 334 Then
                        tLabel = "Upload Serial"
                        WELSALIX3x.uploadInventoryBarcode(tLabel)
                        syncStep = 333
                        syncRetryLeft = 3
                    End If
                End If


                If pos_close Then Exit Sub

                ' With varImportInventoryReceive off, only the import is skipped. The counter
                ' still moves to 332, and the upload at 332 runs in either case.
                If syncStep >= 333 Then
                    tLabel = "Import Inventory Receive"
                    If WELSALIXAdmin3x.varImportInventoryReceive Then
                        WELSALIX3x.importInvReceiveMulti(tLabel)
                    End If
                    syncStep = 332
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 332 Then
                    tLabel = "Upload Inventory Receive"
                    WELSALIX3x.uploadInvReceive(tLabel)
                    syncStep = 331
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 331 Then
                    tLabel = "Import Stock Request"
                    WELSALIX3x.importStockRequestMulti(tLabel)
                    syncStep = 330
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 330 Then
                    tLabel = "Upload Stock Request"
                    WELSALIX3x.uploadStockRequest(tLabel)
                    syncStep = 329
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Steps 330 and 329 share the label "Upload Stock Request". A failure logged under
                ' it may come from the header or the detail upload.
                If syncStep >= 329 Then
                    tLabel = "Upload Stock Request"
                    WELSALIX3x.uploadStockRequestDtl(tLabel)
                    syncStep = 328
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                ' Stock issues are imported at 328 and then uploaded in three parts at 327, 326
                ' and 325. A failure in any upload resumes at that part without repeating the
                ' import or the earlier uploads.
                If syncStep >= 328 Then
                    tLabel = "Import Stock Issue"
                    WELSALIX3x.importStockIssueMulti(tLabel)
                    syncStep = 327
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub


                If syncStep >= 327 Then
                    tLabel = "Upload Stock Issue"
                    WELSALIX3x.uploadStockIssue(tLabel)
                    syncStep = 326
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 326 Then
                    tLabel = "Upload Stock Issue"
                    WELSALIX3x.uploadStockIssueDtl(tLabel)
                    syncStep = 325
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' This is the third step in a row labelled "Upload Stock Issue". The history text
                ' alone cannot tell uploadStockIssue, uploadStockIssueDtl and
                ' uploadStockIssueDtlMatrix apart, but the stack trace in the same entry can.
                If syncStep >= 325 Then
                    tLabel = "Upload Stock Issue"
                    WELSALIX3x.uploadStockIssueDtlMatrix(tLabel)
                    syncStep = 324
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Service task data moves in two upload-then-import pairs, client at 324 and 323
                ' and collector at 322 and 321. The labels say "Service Task" while the calls work
                ' on contact history.
                If syncStep >= 324 Then
                    tLabel = "Upload Service Task Client"
                    WELSALIX3x.uploadContactHistoryClient(tLabel)
                    syncStep = 323
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 323 Then
                    tLabel = "Import Service Task Client"
                    WELSALIX3x.importContactHistoryClient(tLabel)
                    syncStep = 322
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 322 Then
                    tLabel = "Upload Service Task Collector"
                    WELSALIX3x.uploadContactHistoryCollector(tLabel)
                    syncStep = 321
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 321 Then
                    tLabel = "Import Service Task Collector"
                    WELSALIX3x.importContactHistoryCollector(tLabel)
                    syncStep = 320
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 320 Then
                    tLabel = "Upload Doc Goods Exchange"
                    WELSALIX3x.uploadDocGoodsExchange(tLabel)
                    syncStep = 319
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 319 Then
                    tLabel = "Import Doc Goods Exchange"
                    WELSALIX3x.importDocGoodsExchange(tLabel)
                    syncStep = 318
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 318 Then
                    tLabel = "Upload Item Cost Type"
                    WELSALIX3x.uploadItemCostType(tLabel)
                    syncStep = 317
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 317 Then
                    tLabel = "Import Item Cost Type"
                    WELSALIX3x.importItemCostType(tLabel)
                    syncStep = 316
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Bank reconciliation is imported first at 316, then its header and detail are
                ' uploaded at 315 and 314. A throw in the detail upload leaves syncStep 314, so
                ' the import is not repeated on retry.
                If syncStep >= 316 Then
                    tLabel = "Import Bank Reconciliation"
                    WELSALIX3x.importBankReconMulti(tLabel)
                    syncStep = 315
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 315 Then
                    tLabel = "Upload Bank Reconciliation"
                    WELSALIX3x.uploadBankReconciliation(tLabel)
                    syncStep = 314
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 314 Then
                    tLabel = "Upload Bank Recon Detail"
                    WELSALIX3x.uploadBankReconDetail(tLabel)
                    syncStep = 313
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Purchase orders follow the same import-then-upload shape: import at 313, upload
                ' of the order at 312 and its detail at 311.
                If syncStep >= 313 Then
                    tLabel = "Import PO"
                    WELSALIX3x.importPOMulti(tLabel)
                    syncStep = 312
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 312 Then
                    tLabel = "Upload PO"
                    WELSALIX3x.uploadpo(tLabel)
                    syncStep = 311
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 311 Then
                    tLabel = "Upload PO Detail"
                    WELSALIX3x.uploadpodetail(tLabel)
                    syncStep = 310
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Admin groups and their matrix alternate upload and import, 310 to 307. The later
                ' Import Group Permission at 65 and Import Full Admin at 51 run after all four of
                ' these have finished.
                If syncStep >= 310 Then
                    tLabel = "Upload Admin Group"
                    WELSALIX3x.uploadAdminGroup(tLabel)
                    syncStep = 309
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 309 Then
                    tLabel = "Import Admin Group"
                    WELSALIX3x.importAdminGroup(tLabel)
                    syncStep = 308
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 308 Then
                    tLabel = "Upload Admin Group Matrix"
                    WELSALIX3x.uploadAdminGroupMatrix(tLabel)
                    syncStep = 307
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 307 Then
                    tLabel = "Import Admin Group Matrix"
                    WELSALIX3x.importAdminGroupMatrix(tLabel)
                    syncStep = 306
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The GL account tax code pair at 306 and 305 runs well before Sync GL Account at
                ' 33 and the GL tax detail upload at 12.
                If syncStep >= 306 Then
                    tLabel = "Upload GLAcc Tax Code"
                    WELSALIX3x.uploadTaxCodeGLAcc(tLabel)
                    syncStep = 305
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 305 Then
                    tLabel = "Import GLAcc Tax Code"
                    WELSALIX3x.importTaxCodeGLAcc(tLabel)
                    syncStep = 304
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 304 Then
                    tLabel = "Upload Journal Entry"
                    WELSALIX3x.uploadJournalEntry(tLabel)
                    syncStep = 303
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 303 Then
                    tLabel = "Import Journal Entry"
                    WELSALIX3x.importJournalEntry(tLabel)
                    syncStep = 302
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Attendance records are only uploaded at 302. Attendance types are uploaded at
                ' 301 and then imported at 300.
                If syncStep >= 302 Then
                    tLabel = "Upload Attendance"
                    WELSALIX3x.uploadAttendance(tLabel)
                    syncStep = 301
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 301 Then
                    tLabel = "Upload Attendance type"
                    WELSALIX3x.uploadAttendanceType(tLabel)
                    syncStep = 300
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 300 Then
                    tLabel = "Import attendance type"
                    WELSALIX3x.ImportAttendanceType(tLabel)
                    syncStep = 299
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 299 Then
                    tLabel = "Upload Remark Templates"
                    WELSALIX3x.uploadRemarkTemplates(tLabel)
                    syncStep = 298
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 298 Then
                    tLabel = "Import Remark Templates"
                    WELSALIX3x.importRemarkTemplates(tLabel)
                    syncStep = 297
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Payroll header and detail each go through upload then import, header first at
                ' 297 and 296, detail at 295 and 294.
                If syncStep >= 297 Then
                    tLabel = "Upload HRM Pay Roll"
                    WELSALIX3x.uploadHrmPayroll(tLabel)
                    syncStep = 296
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 296 Then
                    tLabel = "Import HRM Pay Roll"
                    WELSALIX3x.importHrmPayroll(tLabel)
                    syncStep = 295
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 295 Then
                    tLabel = "Upload HRM Pay Roll Detail"
                    WELSALIX3x.uploadHrmPayrollDetail(tLabel)
                    syncStep = 294
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 294 Then
                    tLabel = "Import HRM Pay Roll Detail"
                    WELSALIX3x.importHrmPayrollDetail(tLabel)
                    syncStep = 293
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 293 Then
                    tLabel = "Upload Category Branch"
                    WELSALIX3x.uploadItemCategoryBranch(tLabel)
                    syncStep = 292
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 292 Then
                    tLabel = "Import Category Branch"
                    WELSALIX3x.importItemCategoryBranch(tLabel)
                    syncStep = 291
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The job sheet extension pair at 291 and 290 runs long before the main job sheet
                ' pair at 145 and 144.
                If syncStep >= 291 Then
                    tLabel = "Upload Job Sheet Ext"
                    WELSALIX3x.uploadJobSheetOptoExt(tLabel)
                    syncStep = 290
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 290 Then
                    tLabel = "Import Job Sheet Ext"
                    WELSALIX3x.importJobSheetOptoExt(tLabel)
                    syncStep = 289
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Petty cash note presets are only imported. The notes themselves are uploaded at
                ' 288 and imported at 287.
                If syncStep >= 289 Then
                    tLabel = "Import Petty Cash Notes Preset"
                    WELSALIX3x.importPettyCashNotesPreset(tLabel)
                    syncStep = 288
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 288 Then
                    tLabel = "Upload Petty Cash Notes"
                    WELSALIX3x.uploadPettyCashNotes(tLabel)
                    syncStep = 287
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 287 Then
                    tLabel = "Import Petty Cash Notes"
                    WELSALIX3x.importPettyCashNotes(tLabel)
                    syncStep = 286
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The vendor bill group runs 286 down to 279 as four upload-then-import pairs:
                ' bill, bill detail, voucher and voucher detail. A failure in one pair resumes
                ' there and leaves the earlier pairs alone.
                If syncStep >= 286 Then
                    tLabel = "Upload Vendor Bill"
                    WELSALIX3x.uploadVendorBill(tLabel)
                    syncStep = 285
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 285 Then
                    tLabel = "Import Vendor Bill"
                    WELSALIX3x.importVendorBill(tLabel)
                    syncStep = 284
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 284 Then
                    tLabel = "Upload Vendor Bill Detail"
                    WELSALIX3x.uploadVendorBillDetail(tLabel)
                    syncStep = 283
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 283 Then
                    tLabel = "Import Vendor Bill Detail"
                    WELSALIX3x.importVendorBillDetail(tLabel)
                    syncStep = 282
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 282 Then
                    tLabel = "Upload Vendor Bill Voucher"
                    WELSALIX3x.uploadVendorBillVoucher(tLabel)
                    syncStep = 281
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 281 Then
                    tLabel = "Import Vendor Bill Voucher"
                    WELSALIX3x.importVendorBillVoucher(tLabel)
                    syncStep = 280
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 280 Then
                    tLabel = "Upload Vendor Bill Voucher Detail"
                    WELSALIX3x.uploadVendorBillVoucherDetail(tLabel)
                    syncStep = 279
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 279 Then
                    tLabel = "Import Vendor Bill Voucher Detail"
                    WELSALIX3x.importVendorBillVoucherDetail(tLabel)
                    syncStep = 278
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 278 Then
                    tLabel = "Upload Recurrence Item"
                    WELSALIX3x.uploadRecurrenceItem(tLabel)
                    syncStep = 277
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 277 Then
                    tLabel = "Import Recurrence Item"
                    WELSALIX3x.importRecurrenceItem(tLabel)
                    syncStep = 276
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 276 Then
                    tLabel = "Upload Recurrence Status"
                    WELSALIX3x.uploadRecurrenceStatus(tLabel)
                    syncStep = 275
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 275 Then
                    tLabel = "Import Recurrence Status"
                    WELSALIX3x.importRecurrenceStatus(tLabel)
                    syncStep = 274
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The payment type, voucher, petty cash type and room pairs from 274 to 267 all
                ' upload before they import.
                If syncStep >= 274 Then
                    tLabel = "Upload Other Payment Types"
                    WELSALIX3x.uploadPosPaymentTypeOther(tLabel)
                    syncStep = 273
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 273 Then
                    tLabel = "Import Other Payment Types"
                    WELSALIX3x.importPosPaymentTypeOther(tLabel)
                    syncStep = 272
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 272 Then
                    tLabel = "Upload Pos Payment Voucher"
                    WELSALIX3x.uploadPosPayment3Voucher(tLabel)
                    syncStep = 271
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 271 Then
                    tLabel = "Import Pos Payment Voucher"
                    WELSALIX3x.importPosPayment3Voucher(tLabel)
                    syncStep = 270
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 270 Then
                    tLabel = "Upload Petty Cash Type"
                    WELSALIX3x.uploadPettyCashCustomType(tLabel)
                    syncStep = 269
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 269 Then
                    tLabel = "Import Petty Cash Type"
                    WELSALIX3x.importPettyCashCustomType(tLabel)
                    syncStep = 268
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 268 Then
                    tLabel = "Upload Room"
                    WELSALIX3x.uploadPosPaymentRoom(tLabel)
                    syncStep = 267
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 267 Then
                    tLabel = "Import Room"
                    WELSALIX3x.importPosPaymentRoom(tLabel)
                    syncStep = 266
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 266 Then
                    tLabel = "Upload Contact History Task Member"
                    WELSALIX3x.uploadContactHistoryTaskMember(tLabel)
                    syncStep = 265
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 265 Then
                    tLabel = "Import Contact History Task Member"
                    WELSALIX3x.importContactHistoryTaskMember(tLabel)
                    syncStep = 264
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' From here to step 250, each pair again uploads first and imports second, one
                ' step apart.
                If syncStep >= 264 Then
                    tLabel = "upload Task Type"
                    WELSALIX3x.uploadTaskType(tLabel)
                    syncStep = 263
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 263 Then
                    tLabel = "Import Task Type"
                    WELSALIX3x.importTaskType(tLabel)
                    syncStep = 262
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 262 Then
                    tLabel = "Upload Customer Terms"
                    WELSALIX3x.uploadcustomerterms(tLabel)
                    syncStep = 261
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 261 Then
                    tLabel = "Import Customer Terms"
                    WELSALIX3x.importcustomerterms(tLabel)
                    syncStep = 260
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 260 Then
                    tLabel = "Upload Customer FingerPrint"
                    WELSALIX3x.uploadcustomer_fp(tLabel)
                    syncStep = 259
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 259 Then
                    tLabel = "Import Customer FingerPrint"
                    WELSALIX3x.importcustomer_fp(tLabel)
                    syncStep = 258
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 258 Then
                    tLabel = "Upload Vehicle"
                    WELSALIX3x.uploadvehicle(tLabel)
                    syncStep = 257
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 257 Then
                    tLabel = "Import Vehicle"
                    WELSALIX3x.importvehicle(tLabel)
                    syncStep = 256
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 256 Then
                    tLabel = "Upload CRM My Calls Source"
                    WELSALIX3x.uploadcrm_my_calls_source(tLabel)
                    syncStep = 255
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 255 Then
                    tLabel = "Import CRM My Calls Source"
                    WELSALIX3x.importcrm_my_calls_source(tLabel)
                    syncStep = 254
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 254 Then
                    tLabel = "Upload Pos Payment Cvoucher"
                    WELSALIX3x.uploadpos_payment_cvoucher(tLabel)
                    syncStep = 253
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 253 Then
                    tLabel = "Import Pos Payment Cvoucher"
                    WELSALIX3x.importpos_payment_cvoucher(tLabel)
                    syncStep = 252
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 252 Then
                    tLabel = "Upload Customer Address"
                    WELSALIX3x.uploadcustomer_address(tLabel)
                    syncStep = 251
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 251 Then
                    tLabel = "Import Customer Address"
                    WELSALIX3x.importcustomer_address(tLabel)
                    syncStep = 250
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' PosStatus is only imported in this pass; no upload step exists for it.
                If syncStep >= 250 Then
                    tLabel = "Import PosStatus"
                    WELSALIX3x.importPostatus(tLabel)
                    syncStep = 249
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                ' In the vendor credit memo group the detail pair at 249 and 248 runs before the
                ' header pair at 247 and 246. The customer credit memo steps from 245 to 232 keep
                ' the same detail-before-header order for each kind.
                If syncStep >= 249 Then
                    tLabel = "Upload Vendor CreditMemoDtl"
                    WELSALIX3x.uploadvendor_creditmemodtl(tLabel)
                    syncStep = 248
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 248 Then
                    tLabel = "Import Vendor CreditMemoDtl"
                    WELSALIX3x.importvendor_creditmemodtl(tLabel)
                    syncStep = 247
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 247 Then
                    tLabel = "Upload Vendor CreditMemo"
                    WELSALIX3x.uploadvendor_creditmemo(tLabel)
                    syncStep = 246
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 246 Then
                    tLabel = "Import Vendor CreditMemo"
                    WELSALIX3x.importvendor_creditmemo(tLabel)
                    syncStep = 245
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 245 Then
                    tLabel = "Upload CreditMemoInvItem AP"
                    WELSALIX3x.uploadcreditmemoinvitem_ap(tLabel)
                    syncStep = 244
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 244 Then
                    tLabel = "Import CreditMemoInvItem AP"
                    WELSALIX3x.importcreditmemoinvitem_ap(tLabel)
                    syncStep = 243
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 243 Then
                    tLabel = "Upload CreditMemoInv AP"
                    WELSALIX3x.uploadcreditmemoinv_ap(tLabel)
                    syncStep = 242
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 242 Then
                    tLabel = "Import CreditMemoInv AP"
                    WELSALIX3x.importcreditmemoinv_ap(tLabel)
                    syncStep = 241
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 241 Then
                    tLabel = "Upload CreditMemoInv"
                    WELSALIX3x.uploadcreditmemoinv(tLabel)
                    syncStep = 240
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 240 Then
                    tLabel = "Import CreditMemoInv"
                    WELSALIX3x.importcreditmemoinv(tLabel)
                    syncStep = 239
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 239 Then
                    tLabel = "Upload CreditMemoDtl Serial"
                    WELSALIX3x.uploadcreditmemodtl_serial(tLabel)
                    syncStep = 238
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 238 Then
                    tLabel = "Import CreditMemoDtl Serial"
                    WELSALIX3x.importcreditmemodtl_serial(tLabel)
                    syncStep = 237
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 237 Then
                    tLabel = "Upload CreditMemoDtl"
                    WELSALIX3x.uploadcreditmemodtl(tLabel)
                    syncStep = 236
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 236 Then
                    tLabel = "Import CreditMemoDtl"
                    WELSALIX3x.importcreditmemodtl(tLabel)
                    syncStep = 235
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 235 Then
                    tLabel = "Upload CreditMemo AP"
                    WELSALIX3x.uploadcreditmemo_ap(tLabel)
                    syncStep = 234
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 234 Then
                    tLabel = "Import CreditMemo AP"
                    WELSALIX3x.importcreditmemo_ap(tLabel)
                    syncStep = 233
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 233 Then
                    tLabel = "Upload CreditMemo"
                    WELSALIX3x.uploadcreditmemo(tLabel)
                    syncStep = 232
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 232 Then
                    tLabel = "Import CreditMemo"
                    WELSALIX3x.importcreditmemo(tLabel)
                    syncStep = 231
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 231 Then
                    tLabel = "Upload Ar Debitnote"
                    WELSALIX3x.uploadardebitnote(tLabel)
                    syncStep = 230
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 230 Then
                    tLabel = "Import Ar Debitnote"
                    WELSALIX3x.importardebitnote(tLabel)
                    syncStep = 229
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 229 Then
                    tLabel = "Upload Ap Debitnote"
                    WELSALIX3x.uploadApdebitnote(tLabel)
                    syncStep = 228
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 228 Then
                    tLabel = "Import AP Debitnote"
                    WELSALIX3x.importApdebitnote(tLabel)
                    syncStep = 227
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 227 Then
                    tLabel = "Upload Customer Vehicle"
                    WELSALIX3x.uploadcustomer_vehicle(tLabel)
                    syncStep = 226
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 226 Then
                    tLabel = "Import Customer Vehicle"
                    WELSALIX3x.importCustomer_vehicle(tLabel)
                    syncStep = 225
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 225 Then
                    tLabel = "Upload Official Receipt Detail"
                    WELSALIX3x.uploadofficialreceiptdetail(tLabel)
                    syncStep = 224
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 224 Then
                    tLabel = "Import Official Receipt Detail"
                    WELSALIX3x.importofficialreceiptdetail(tLabel)
                    syncStep = 223
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 223 Then
                    tLabel = "Upload Official Receipt"
                    WELSALIX3x.uploadofficialreceipt(tLabel)
                    syncStep = 222
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 222 Then
                    tLabel = "Import Official Receipt"
                    WELSALIX3x.importofficialreceipt(tLabel)
                    syncStep = 221
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' For invoices the header pair at 221 and 220 comes before the detail pair at 219
                ' and 218. This is the opposite of the official receipt steps just above, where
                ' detail, at 225 and 224, precedes header.
                If syncStep >= 221 Then
                    tLabel = "Upload Invoice"
                    WELSALIX3x.uploadinvoice(tLabel)
                    syncStep = 220
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 220 Then
                    tLabel = "Import Invoice"
                    WELSALIX3x.importinvoice(tLabel)
                    syncStep = 219
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 219 Then
                    tLabel = "Upload Invoice Detail"
                    WELSALIX3x.uploadinvoicedetail(tLabel)
                    syncStep = 218
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 218 Then
                    tLabel = "Import Invoice Detail"
                    WELSALIX3x.importinvoicedetail(tLabel)
                    syncStep = 217
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 217 Then
                    tLabel = "Upload Vehicle Doc"
                    WELSALIX3x.uploadvehicle_doc(tLabel)
                    syncStep = 216
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 216 Then
                    tLabel = "Import Vehicle Doc"
                    WELSALIX3x.importvehicle_doc(tLabel)
                    syncStep = 215
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 215 Then
                    tLabel = "Upload Shipping Method"
                    WELSALIX3x.uploadShippingMethod(tLabel)
                    syncStep = 214
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 214 Then
                    tLabel = "Import Shipping Method"
                    WELSALIX3x.importShippingMethod(tLabel)
                    syncStep = 213
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 213 Then
                    tLabel = "Upload Contact History Task"
                    WELSALIX3x.uploadContactHistoryTask(tLabel)
                    syncStep = 212
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 212 Then
                    tLabel = "Import Contact History Task"
                    WELSALIX3x.importContactHistoryTask(tLabel)
                    syncStep = 211
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 211 Then
                    tLabel = "Upload Contact History ServiceBy"
                    WELSALIX3x.uploadContactHistoryServiceBy(tLabel)
                    syncStep = 210
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 210 Then
                    tLabel = "Import Contact History ServiceBy"
                    WELSALIX3x.importContactHistoryServiceBy(tLabel)
                    syncStep = 209
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' POS headers are uploaded at 209 and imported at 208. The related Pos Ext, Pos
                ' Attach and serial steps come much later in the countdown.
                If syncStep >= 209 Then
                    tLabel = "Upload Pos Header"
                    WELSALIX3x.uploadPosHeader(tLabel)
                    syncStep = 208
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 208 Then
                    tLabel = "Import Pos Header"
                    WELSALIX3x.importPosHeader(tLabel)
                    syncStep = 207
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Tax codes are only imported here. The centralised tax check after step 3 runs
                ' after this import in every pass that gets that far.
                If syncStep >= 207 Then
                    tLabel = "Import Tax Code"
                    WELSALIX3x.importTaxCode(tLabel)
                    syncStep = 206
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 206 Then
                    tLabel = "Upload Customer Voucher"
                    WELSALIX3x.uploadCustomerVoucher(tLabel)
                    syncStep = 205
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 205 Then
                    tLabel = "Import Customer Voucher"
                    WELSALIX3x.importCustomerVoucher(tLabel)
                    syncStep = 204
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 204 Then
                    tLabel = "Upload POS Payment CC Type"
                    WELSALIX3x.uploadPosPaymentCCType(tLabel)
                    syncStep = 203
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 203 Then
                    tLabel = "Import POS Payment CC Type"
                    WELSALIX3x.importPosPaymentCCType(tLabel)
                    syncStep = 202
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 202 Then
                    tLabel = "Upload POS Payment CC Bank"
                    WELSALIX3x.uploadPosPaymentCCBank(tLabel)
                    syncStep = 201
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 201 Then
                    tLabel = "Import POS Payment CC Bank"
                    WELSALIX3x.importPosPaymentCCBank(tLabel)
                    syncStep = 200
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 200 Then
                    tLabel = "Upload Ticket"
                    WELSALIX3x.uploadTicket(tLabel)
                    syncStep = 199
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 199 Then
                    tLabel = "Import Ticket"
                    WELSALIX3x.importTicket(tLabel)
                    syncStep = 198
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 198 Then
                    tLabel = "Upload POS Progress Status"
                    WELSALIX3x.uploadPOSProgressStatus(tLabel)
                    syncStep = 197
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 197 Then
                    tLabel = "Import POS Progress Status"
                    WELSALIX3x.importPOSProgressStatus(tLabel)
                    syncStep = 196
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 196 Then
                    tLabel = "Upload Contact History Status"
                    WELSALIX3x.uploadContactHistoryStatus(tLabel)
                    syncStep = 195
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 195 Then
                    tLabel = "Import Contact History Status"
                    WELSALIX3x.importContactHistoryStatus(tLabel)
                    syncStep = 194
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 194 Then
                    tLabel = "Upload CRM Case Member"
                    WELSALIX3x.uploadCRMCaseMember(tLabel)
                    syncStep = 193
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 193 Then
                    tLabel = "Import CRM Case Member"
                    WELSALIX3x.importCRMCaseMember(tLabel)
                    syncStep = 192
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Account types are imported at 192, while special account types were already
                ' imported back at 357.
                If syncStep >= 192 Then
                    tLabel = "Import Account Type"
                    WELSALIX3x.importAccType(tLabel)
                    syncStep = 191
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 191 Then
                    tLabel = "Upload CRM Case PIC"
                    WELSALIX3x.uploadCRMCasePIC(tLabel)
                    syncStep = 190
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 190 Then
                    tLabel = "Import CRM Case PIC"
                    WELSALIX3x.importCRMCasePIC(tLabel)
                    syncStep = 189
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 189 Then
                    tLabel = "Upload CRM Case History"
                    WELSALIX3x.uploadCRMCaseHistory(tLabel)
                    syncStep = 188
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 188 Then
                    tLabel = "Import CRM Case History"
                    WELSALIX3x.importCRMCaseHistory(tLabel)
                    syncStep = 187
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 187 Then
                    tLabel = "Upload CRM Case"
                    WELSALIX3x.uploadCRMCase(tLabel)
                    syncStep = 186
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 186 Then
                    tLabel = "Import CRM Case"
                    WELSALIX3x.importCRMCase(tLabel)
                    syncStep = 185
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 185 Then
                    tLabel = "Upload Customer Group Matrix"
                    WELSALIX3x.uploadCustomerGroupMatrix(tLabel)
                    syncStep = 184
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 184 Then
                    tLabel = "Import Customer Group Matrix"
                    WELSALIX3x.importCustomerGroupMatrix(tLabel)
                    syncStep = 183
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 183 Then
                    tLabel = "Upload Customer Assignto"
                    WELSALIX3x.uploadContactAssignto(tLabel)
                    syncStep = 182
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 182 Then
                    tLabel = "Import Customer Assignto"
                    WELSALIX3x.importContactAssignto(tLabel)
                    syncStep = 181
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 181 Then
                    tLabel = "Upload Customer Family Relation"
                    WELSALIX3x.uploadCustomerFamilyRelation(tLabel)
                    syncStep = 180
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 180 Then
                    tLabel = "Import Customer Family Relation"
                    WELSALIX3x.importCustomerFamilyRelation(tLabel)
                    syncStep = 179
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 179 Then
                    tLabel = "Upload Customer Family"
                    WELSALIX3x.uploadCustomerFamily(tLabel)
                    syncStep = 178
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 178 Then
                    tLabel = "Import Customer Family"
                    WELSALIX3x.importCustomerFamily(tLabel)
                    syncStep = 177
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                ' Inventory item balances are uploaded here at 177. They are imported only at step
                ' 59, and only when varImportInventoryItemBalance is set.
                If syncStep >= 177 Then
                    tLabel = "Upload Inventory Item Balance"
                    WELSALIX3x.uploadInventoryitemBalance(tLabel)
                    syncStep = 176
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 176 Then
                    tLabel = "Upload Contact Relation"
                    WELSALIX3x.uploadContactRelation(tLabel)
                    syncStep = 175
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 175 Then
                    tLabel = "Import Contact Relation"
                    WELSALIX3x.importContactRelation(tLabel)
                    syncStep = 174
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 174 Then
                    tLabel = "Upload Customer Group"
                    WELSALIX3x.uploadCustomerGroup(tLabel)
                    syncStep = 173
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 173 Then
                    tLabel = "Import Customer Group"
                    WELSALIX3x.importCustomerGroup(tLabel)
                    syncStep = 172
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 172 Then
                    tLabel = "Upload Vendor Terms"
                    WELSALIX3x.uploadVendorTerms(tLabel)
                    syncStep = 171
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 171 Then
                    tLabel = "Import Vendor Terms"
                    WELSALIX3x.importVendorTerms(tLabel)
                    syncStep = 170
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 170 Then
                    tLabel = "Upload Vendor Order Contacts"
                    WELSALIX3x.uploadVendorOrderContacts(tLabel)
                    syncStep = 169
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 169 Then
                    tLabel = "Import Vendor Order Contacts"
                    WELSALIX3x.importVendorOrderContacts(tLabel)
                    syncStep = 168
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 168 Then
                    tLabel = "Upload Vendor Contacts"
                    WELSALIX3x.uploadVendorContacts(tLabel)
                    syncStep = 167
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 167 Then
                    tLabel = "Import Vendor Contacts"
                    WELSALIX3x.importVendorContacts(tLabel)
                    syncStep = 166
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 166 Then
                    tLabel = "Upload Vendor Item"
                    WELSALIX3x.uploadVendorItem(tLabel)
                    syncStep = 165
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 165 Then
                    tLabel = "Import Vendor Item"
                    WELSALIX3x.importVendorItem(tLabel)
                    syncStep = 164
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 164 Then
                    tLabel = "Upload Vendor"
                    WELSALIX3x.uploadVendor(tLabel)
                    syncStep = 163
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 163 Then
                    tLabel = "Import Vendor"
                    WELSALIX3x.importVendor(tLabel)
                    syncStep = 162
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 162 Then
                    tLabel = "Upload Contact History"
                    WELSALIX3x.uploadContactHistory(tLabel)
                    syncStep = 161
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The temporary contact history import at 161 runs between the upload at 162 and
                ' the main import at 160. A failure in the main import resumes at 160 without
                ' repeating the temporary one.
                If syncStep >= 161 Then
                    tLabel = "import Contact Hist temp"
                    WELSALIX3x.importContactHistory_temp(tLabel)
                    syncStep = 160
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 160 Then
                    tLabel = "Import Contact History"
                    WELSALIX3x.importContactHistory(tLabel)
                    syncStep = 159
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 159 Then
                    tLabel = "Upload AC Notice"
                    WELSALIX3x.uploadAcNotice(tLabel)
                    syncStep = 158
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 158 Then
                    tLabel = "Import AC Notice"
                    syncStep = 157
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 157 Then
                    tLabel = "Upload Leave Type Burn Schedule"
                    WELSALIX3x.uploadLeaveTypeBurnSchedule(tLabel)
                    syncStep = 156
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 156 Then
                    tLabel = "Import Leave Type Burn Schedule"
                    WELSALIX3x.importLeaveTypeBurnSchedule(tLabel)
                    syncStep = 155
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' No guard tests 154. After this block sets syncStep to 154, the next guard, 154
                ' >= 153, passes, so the chain continues without a gap. If
                ' uploadEmployeeWorkdayPatternTime throws, syncStep stays 155 and a retry enters
                ' this block again.
                If syncStep >= 155 Then
                    tLabel = "Upload Employee Workday Pattern Time"
                    WELSALIX3x.uploadEmployeeWorkdayPatternTime(tLabel)
                    syncStep = 154
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The workday pattern itself was uploaded at step 375, at the very start of the
                ' pass. Its import happens here, after the pattern times have been uploaded.
                If syncStep >= 153 Then
                    tLabel = "Import Employee Workday Pattern"
                    WELSALIX3x.importEmployeeWorkdayPattern(tLabel)
                    syncStep = 152
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 152 Then
                    tLabel = "Import Employee Workday Pattern Time"
                    WELSALIX3x.importEmployeeWorkdayPatternTime(tLabel)
                    syncStep = 151
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 151 Then
                    tLabel = "Import Event Status"
                    WELSALIX3x.importEventStatus(tLabel)
                    syncStep = 150
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 150 Then
                    tLabel = "Import Event Calendar Type"
                    WELSALIX3x.importEventCalendarType(tLabel)
                    syncStep = 149
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 149 Then
                    tLabel = "Upload Pos Layout"
                    WELSALIX3x.uploadPosLayout(tLabel)
                    syncStep = 148
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 148 Then
                    tLabel = "Import Pos Layout"
                    WELSALIX3x.importPosLayout(tLabel)
                    syncStep = 147
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 147 Then
                    tLabel = "Upload Doc Service By"
                    WELSALIX3x.uploadDocServiceBy(tLabel)
                    syncStep = 146
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 146 Then
                    tLabel = "Import Doc Service By"
                    WELSALIX3x.importDocServiceBy(tLabel)
                    syncStep = 145
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 145 Then
                    tLabel = "Upload Job Sheet"
                    WELSALIX3x.uploadJobSheetOpto(tLabel)
                    syncStep = 144
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 144 Then
                    tLabel = "Import Job Sheet"
                    WELSALIX3x.importJobSheetOpto(tLabel)
                    syncStep = 143
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 143 Then
                    tLabel = "Upload Leave Type"
                    WELSALIX3x.uploadLeaveType(tLabel)
                    syncStep = 142
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 142 Then
                    tLabel = "Import Leave Type"
                    WELSALIX3x.importLeaveType(tLabel)
                    syncStep = 141
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Leave statuses and leave day types are only imported. The other leave tables
                ' from 140 to 128 each upload before they import.
                If syncStep >= 141 Then
                    tLabel = "Import Leave Status"
                    WELSALIX3x.importLeaveStatus(tLabel)
                    syncStep = 140
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 140 Then
                    tLabel = "Upload Leave Permission"
                    WELSALIX3x.uploadLeavePermission(tLabel)
                    syncStep = 139
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 139 Then
                    tLabel = "Import Leave Permission"
                    WELSALIX3x.importLeavePermission(tLabel)
                    syncStep = 138
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 138 Then
                    tLabel = "Upload Leave Matrix"
                    WELSALIX3x.uploadLeaveMatrix(tLabel)
                    syncStep = 137
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 137 Then
                    tLabel = "Import Leave Matrix"
                    WELSALIX3x.importLeaveMatrix(tLabel)
                    syncStep = 136
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 136 Then
                    tLabel = "Import Leave Day Type"
                    WELSALIX3x.importLeaveDaytype(tLabel)
                    syncStep = 135
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 135 Then
                    tLabel = "Upload Leave Approval Type"
                    WELSALIX3x.uploadLeaveApprovalType(tLabel)
                    syncStep = 134
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 134 Then
                    tLabel = "Import Leave Approval Type"
                    WELSALIX3x.importLeaveApprovalType(tLabel)
                    syncStep = 133
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 133 Then
                    tLabel = "Upload Leave Approval Setting"
                    WELSALIX3x.uploadLeaveApprovalSetting(tLabel)
                    syncStep = 132
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 132 Then
                    tLabel = "Import Leave Approval Setting"
                    WELSALIX3x.importLeaveApprovalSetting(tLabel)
                    syncStep = 131
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 131 Then
                    tLabel = "Upload Leave Approval History"
                    WELSALIX3x.uploadLeaveApprovalHistory(tLabel)
                    syncStep = 130
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 130 Then
                    tLabel = "Import Leave Approval History"
                    WELSALIX3x.importLeaveApprovalHistory(tLabel)
                    syncStep = 129
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 129 Then
                    tLabel = "Upload Leave Apply History"
                    WELSALIX3x.uploadLeaveApplyHistory(tLabel)
                    syncStep = 128
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 128 Then
                    tLabel = "Import Leave Apply History"
                    WELSALIX3x.importLeaveApplyHistory(tLabel)
                    syncStep = 127
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Pos Ext is uploaded at 127. The following step at 126 only moves the counter on.
                If syncStep >= 127 Then
                    tLabel = "Upload Pos Ext"
                    WELSALIX3x.uploadPosExt(tLabel)
                    syncStep = 126
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 126 Then
                    tLabel = "Import Pos Ext"
                    syncStep = 125
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' POS attachments are uploaded and imported here. Local images and image
                ' attachments are handled separately at steps 9 to 6 near the end of the pass.
                If syncStep >= 125 Then
                    tLabel = "Upload Pos Attach"
                    WELSALIX3x.uploadPosAttach(tLabel)
                    syncStep = 124
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 124 Then
                    tLabel = "Import Pos Attach"
                    WELSALIX3x.importPosAttach(tLabel)
                    syncStep = 123
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 123 Then
                    tLabel = "Upload Customer Locker"
                    WELSALIX3x.uploadCustomerLocker(tLabel)
                    syncStep = 122
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 122 Then
                    tLabel = "Import Customer Locker"
                    WELSALIX3x.importCustomerLocker(tLabel)
                    syncStep = 121
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 121 Then
                    tLabel = "Upload Publisher"
                    WELSALIX3x.uploadPublisher(tLabel)
                    syncStep = 120
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 120 Then
                    tLabel = "Import Publisher"
                    WELSALIX3x.importPublisher(tLabel)
                    syncStep = 119
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                ' Company properties and inventory properties, with their details, are import-only
                ' steps at 119 to 117. The properties book that follows is uploaded and then
                ' imported.
                If syncStep >= 119 Then
                    tLabel = "Import Company Properties"
                    WELSALIX3x.importCompanyProp(tLabel)
                    syncStep = 118
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 118 Then
                    tLabel = "Import Inventory Properties"
                    WELSALIX3x.importInventoryProperties(tLabel)
                    syncStep = 117
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 117 Then
                    tLabel = "Import Inventory Properties Details"
                    WELSALIX3x.importInventoryPropertiesDetails(tLabel)
                    syncStep = 116
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 116 Then
                    tLabel = "Upload Inventory Properties Book"
                    WELSALIX3x.uploadInventoryPropertiesBook(tLabel)
                    syncStep = 115
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 115 Then
                    tLabel = "Import Inventory Properties Book"
                    WELSALIX3x.importInventoryPropertiesBook(tLabel)
                    syncStep = 114
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 114 Then
                    tLabel = "Import Marc Code Lang"
                    WELSALIX3x.importMarcCodeLang(tLabel)
                    syncStep = 113
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 113 Then
                    tLabel = "Upload Affiliate Model Detail"
                    WELSALIX3x.uploadAffiliateModelDetail(tLabel)
                    syncStep = 112
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 112 Then
                    tLabel = "Import Affiliate Model Detail"
                    WELSALIX3x.importAffiliateModelDetail(tLabel)
                    syncStep = 111
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 111 Then
                    tLabel = "Upload Affiliate Model"
                    WELSALIX3x.uploadAffiliateModel(tLabel)
                    syncStep = 110
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 110 Then
                    tLabel = "Import Affiliate Model"
                    WELSALIX3x.importAffiliateModel(tLabel)
                    syncStep = 109
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Steps 109 and 107 share the label "Upload Affiliate Comm Request", and 108 and
                ' 106 share "Import Affiliate Comm Request". The first pair works on commission
                ' history and the second on commission requests, so the stack trace is what
                ' separates them in the log.
                If syncStep >= 109 Then
                    tLabel = "Upload Affiliate Comm Request"
                    WELSALIX3x.uploadAffiliateCommissionHistory(tLabel)
                    syncStep = 108
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 108 Then
                    tLabel = "Import Affiliate Comm Request"
                    WELSALIX3x.importAffiliateCommissionHistory(tLabel)
                    syncStep = 107
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 107 Then
                    tLabel = "Upload Affiliate Comm Request"
                    WELSALIX3x.uploadAffiliateCommRequest(tLabel)
                    syncStep = 106
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 106 Then
                    tLabel = "Import Affiliate Comm Request"
                    WELSALIX3x.importAffiliateCommRequest(tLabel)
                    syncStep = 105
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' syncContact is a single call with no separate upload or import counterpart in
                ' this chain.
                If syncStep >= 105 Then
                    tLabel = "Sync Contact"
                    WELSALIX3x.syncContact(tLabel)
                    syncStep = 104
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The customer credit transaction steps from 104 to 101 use two labels for four
                ' calls. 104 and 102 both read "Upload Customer Credit Trans", and 103 and 101
                ' both read "Import Customer Credit Trans".
                If syncStep >= 104 Then
                    tLabel = "Upload Customer Credit Trans"
                    WELSALIX3x.uploadCustomerCreditTrans(tLabel)
                    syncStep = 103
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 103 Then
                    tLabel = "Import Customer Credit Trans"
                    WELSALIX3x.importCustomerCreditTrans(tLabel)
                    syncStep = 102
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 102 Then
                    tLabel = "Upload Customer Credit Trans"
                    WELSALIX3x.uploadCustCreditTransCompany(tLabel)
                    syncStep = 101
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 101 Then
                    tLabel = "Import Customer Credit Trans"
                    WELSALIX3x.importCustCreditTransCompany(tLabel)
                    syncStep = 100
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The credit balance import runs after all four credit transaction steps above
                ' have finished in this pass.
                If syncStep >= 100 Then
                    tLabel = "Import Credit Balance"
                    WELSALIX3x.importCreditBalance(tLabel)
                    syncStep = 99
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 99 Then
                    tLabel = "Upload Employee Type"
                    WELSALIX3x.uploadEmployeeType(tLabel)
                    syncStep = 98
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 98 Then
                    tLabel = "Import Employee Type"
                    WELSALIX3x.importEmployeeType(tLabel)
                    syncStep = 97
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 97 Then
                    tLabel = "Upload Department"
                    WELSALIX3x.uploadDepartment(tLabel)
                    syncStep = 96
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 96 Then
                    tLabel = "Import Department"
                    WELSALIX3x.importDepartment(tLabel)
                    syncStep = 95
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 95 Then
                    tLabel = "Upload Section"
                    WELSALIX3x.uploadSection(tLabel)
                    syncStep = 94
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 94 Then
                    tLabel = "Import Section"
                    WELSALIX3x.importSection(tLabel)
                    syncStep = 93
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 93 Then
                    tLabel = "Upload Doc PIM"
                    WELSALIX3x.uploadDocPIM(tLabel)
                    syncStep = 92
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 92 Then
                    tLabel = "Import Doc PIM"
                    WELSALIX3x.importDocPIM(tLabel)
                    syncStep = 91
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 91 Then
                    tLabel = "Upload Doc Event"
                    WELSALIX3x.uploadDocEvent(tLabel)
                    syncStep = 90
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 90 Then
                    tLabel = "Import Doc Event"
                    WELSALIX3x.importDocEvent(tLabel)
                    syncStep = 89
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 89 Then
                    tLabel = "Upload Event Apply"
                    WELSALIX3x.uploadEventApply(tLabel)
                    syncStep = 88
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 88 Then
                    tLabel = "Import Event Apply"
                    WELSALIX3x.importEventApply(tLabel)
                    syncStep = 87
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 87 Then
                    tLabel = "Upload Event Category"
                    WELSALIX3x.uploadEventCategory(tLabel)
                    syncStep = 86
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 86 Then
                    tLabel = "Import Event Category"
                    WELSALIX3x.importEventCategory(tLabel)
                    syncStep = 85
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 85 Then
                    tLabel = "Upload Event Attendance"
                    WELSALIX3x.uploadEventsAttendance(tLabel)
                    syncStep = 84
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 84 Then
                    tLabel = "Import Event Attendance"
                    WELSALIX3x.importEventsAttendance(tLabel)
                    syncStep = 83
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 83 Then
                    tLabel = "Upload Events"
                    WELSALIX3x.uploadEvents(tLabel)
                    syncStep = 82
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 82 Then
                    tLabel = "Import Events"
                    WELSALIX3x.importEvents(tLabel)
                    syncStep = 81
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 81 Then
                    tLabel = "Import Convertion Table"
                    WELSALIX3x.importAConvertion(tLabel)
                    syncStep = 80
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 80 Then
                    tLabel = "Upload Attendance Location"
                    WELSALIX3x.uploadAttendanceLocation(tLabel)
                    syncStep = 79
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 79 Then
                    tLabel = "Import Attendance Location"
                    WELSALIX3x.importAttendanceLocation(tLabel)
                    syncStep = 78
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 78 Then
                    tLabel = "Upload Barcode Set"
                    WELSALIX3x.uploadABarcodeSetting(tLabel)
                    syncStep = 77
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 77 Then
                    tLabel = "Import Barcode Set"
                    WELSALIX3x.importABarcodeSetting(tLabel)
                    syncStep = 76
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' syncCompanyInfo takes no label argument. tLabel is still set first, so a throw
                ' from it is logged as "Sync Info".
                If syncStep >= 76 Then
                    tLabel = "Sync Info"
                    WELSALIX3x.syncCompanyInfo()
                    syncStep = 75
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 75 Then
                    tLabel = "Set Serial"
                    ' Reads WELSALIX3x.companyid at the moment this step runs, which is after step
                    ' 76 has called syncCompanyInfo.
                    SN3x.register_companyid(WELSALIX3x.companyid)
                    syncStep = 74
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                ' The company module fetch at 74 runs before the permission upload and sync at 73
                ' and 72.
                If syncStep >= 74 Then
                    tLabel = "Get Comp Module"
                    WELSALIX3x.getCompanyModule(tLabel)
                    syncStep = 73
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 73 Then
                    tLabel = "Upload Perm"
                    WELSALIX3x.uploadPermission(tLabel)
                    syncStep = 72
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Unlike the other blocks, this one advances only when syncPermission returns
                ' True.
                If syncStep >= 72 Then
                    tLabel = "Sync Perm"
                    Dim syncResult As Boolean = WELSALIX3x.syncPermission(tLabel)
                    If syncResult = False Then
                        ' The message box is modal, so the pass waits for the user here.
                        MsgBox("Your online account may be expired")
                        tLabel = "Sync"
                        ' Exit Sub leaves syncStep at 72 and syncRetryLeft unrefilled, skips "Sync
                        ' End", and skips the notices after End Try. A later call with retry True
                        ' would resume at this step, while a fresh call starts again at 375.
                        Exit Sub
                    Else
                        syncStep = 71
                        syncRetryLeft = 3
                    End If
                End If


                If pos_close Then Exit Sub

                If syncStep >= 71 Then
                    tLabel = "Set Branch"
                    WELSALIX3x.setCompanyBranch(tLabel)
                    syncStep = 70
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 70 Then
                    tLabel = "Get Branch"
                    WELSALIX3x.getCompanyBranch(tLabel)
                    syncStep = 69
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' This permission test runs after Sync Perm at 72 in the same pass. When the
                ' permission is absent, setCreditLimit is skipped, tLabel keeps "Get Branch", and
                ' the counter still moves to 68.
                If syncStep >= 69 Then
                    If WELSALIX3x.getPermission(WELSALIX3x.perm_Modify_Credit_Limit) Then
                        tLabel = "Set Credit Limit"
                        WELSALIX3x.setCreditLimit(tLabel)
                    End If
                    syncStep = 68
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' importContactCredit runs whether or not the credit limit was set at step 69.
                If syncStep >= 68 Then
                    tLabel = "Import Credit Limit"
                    WELSALIX3x.importContactCredit(tLabel)
                    syncStep = 67
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 67 Then
                    tLabel = "Upload Currencies"
                    WELSALIX3x.uploadCurrencies(tLabel)
                    syncStep = 66
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 66 Then
                    tLabel = "Import Currencies"
                    WELSALIX3x.importCurrencies(tLabel)
                    syncStep = 65
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 65 Then
                    tLabel = "Import Group Permission"
                    WELSALIX3x.importGroupPerm(tLabel)
                    syncStep = 64
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 64 Then
                    tLabel = "Import Menu Function"
                    WELSALIX3x.importMenuFunction(tLabel)
                    syncStep = 63
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 63 Then
                    tLabel = "Import Membership Status"
                    WELSALIX3x.importMemberStatus(tLabel)
                    syncStep = 62
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 62 Then
                    tLabel = "Import Membership Category"
                    WELSALIX3x.syncMemberCategory(tLabel)
                    syncStep = 61
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Adjustments are exported at 61 and then, if varImportAdjustments is set,
                ' imported at 60 with importAdjustmentMulti. The same flag gated the single-call
                ' importAdjustment at 371.
                If syncStep >= 61 Then
                    tLabel = "Export Adjustment"
                    WELSALIX3x.ExportAdjustment(tLabel)
                    syncStep = 60
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 60 Then
                    tLabel = "Import Adjustment"
                    If WELSALIXAdmin3x.varImportAdjustments = True Then
                        WELSALIX3x.importAdjustmentMulti(tLabel)
                    End If
                    syncStep = 59
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' When varImportInventoryItemBalance is off, the import is skipped and syncStep
                ' still becomes 58.
                If syncStep >= 59 Then
                    tLabel = "Import Inventory Item Balance"
                    If WELSALIXAdmin3x.varImportInventoryItemBalance Then
                        WELSALIX3x.importInventoryitemBalance(tLabel)
                    End If
                    syncStep = 58
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The label reads "Export Item" while the call is uploadItem. A logged failure
                ' under "Export Item" points to this step.
                If syncStep >= 58 Then
                    tLabel = "Export Item"
                    WELSALIX3x.uploadItem(tLabel)
                    syncStep = 57
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The general configuration is uploaded at 57 and imported at 56, well after the
                ' branch configuration pair at 349 and 348.
                If syncStep >= 57 Then
                    tLabel = "Upload Conf Setting"
                    WELSALIX3x.uploadConfigurations(tLabel)
                    syncStep = 56
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 56 Then
                    tLabel = "Import Conf Setting"
                    WELSALIX3x.importConfSetting(tLabel)
                    syncStep = 55
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 55 Then
                    tLabel = "Import Admin Menu"
                    WELSALIX3x.importAdminMenu(tLabel)
                    syncStep = 54
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The module menus are fetched in three levels, menu, submenu and subsubmenu, at
                ' 54, 53 and 52. A failure at one level resumes there and does not repeat the
                ' levels above it.
                If syncStep >= 54 Then
                    tLabel = "Import Module Menu"
                    WELSALIX3x.getModule_admin_menu(tLabel)
                    syncStep = 53
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 53 Then
                    tLabel = "Import Module subMenu"
                    WELSALIX3x.getModule_admin_submenu(tLabel)
                    syncStep = 52
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 52 Then
                    tLabel = "Import Module subsubMenu"
                    WELSALIX3x.getModule_admin_subsubmenu(tLabel)
                    syncStep = 51
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The full admin import runs here at 51, long after the admin upload and import at
                ' 374 and 373.
                If syncStep >= 51 Then
                    tLabel = "Import Full Admin"
                    WELSALIX3x.importAdmin_full(tLabel)
                    syncStep = 50
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 50 Then
                    tLabel = "Import Location"
                    WELSALIX3x.importLocation(tLabel)
                    syncStep = 49
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 49 Then
                    tLabel = "Upload Item Type"
                    WELSALIX3x.upload_itemtype(tLabel)
                    syncStep = 48
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 48 Then
                    tLabel = "Import Item Type"
                    WELSALIX3x.importItemType(tLabel)
                    syncStep = 47
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 47 Then
                    tLabel = "Import Category"
                    WELSALIX3x.importCategory(tLabel)
                    syncStep = 46
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 46 Then
                    tLabel = "Import Item Batch"
                    WELSALIX3x.importItemBatch(tLabel)
                    syncStep = 45
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The receive upload at 45 is separate from the inventory receive steps at 333 and
                ' 332.
                If syncStep >= 45 Then
                    tLabel = "upload receive"
                    WELSALIX3x.uploadReceive(tLabel)
                    syncStep = 44
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub


                ' Member prices are deleted at 44 before the price batch import at 43. If the
                ' import throws, the retry resumes at 43 and does not delete again.
                If syncStep >= 44 Then
                    tLabel = "Delete member Price"
                    WELSALIX3x.deletemember_price(tLabel)
                    syncStep = 43
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 43 Then
                    tLabel = "Import Price Batch"
                    WELSALIX3x.importPriceBatch(tLabel)
                    syncStep = 42
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 42 Then
                    tLabel = "Import Composite"
                    WELSALIX3x.importCompositeItem(tLabel)
                    syncStep = 41
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 41 Then
                    tLabel = "Import Payment Type"
                    WELSALIX3x.importPaymentType(tLabel)
                    syncStep = 40
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Payment types are imported twice, first at 41 with importPaymentType and then at
                ' 40 with ImportPaymentType_table.
                If syncStep >= 40 Then
                    tLabel = "Import Full Payment Type"
                    WELSALIX3x.ImportPaymentType_table(tLabel)
                    syncStep = 39
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 39 Then
                    tLabel = "Upload Unit"
                    WELSALIX3x.uploadUnit(tLabel)
                    syncStep = 38
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The label says "Sync Unit" but the call is importUnit. The unit upload at 39
                ' always runs first.
                If syncStep >= 38 Then
                    tLabel = "Sync Unit"
                    WELSALIX3x.importUnit(tLabel)
                    syncStep = 37
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 37 Then
                    tLabel = "Import Item Unit"
                    WELSALIX3x.importItemUnit(tLabel)
                    syncStep = 36
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 36 Then
                    tLabel = "upload serial status"
                    ' When voucher3x_cls is Nothing, the serial status upload is passed over
                    ' without any message and the counter still moves to 35.
                    If voucher3x_cls IsNot Nothing Then
                        voucher3x_cls.uploadSerialStatus()
                    End If
                    syncStep = 35
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The label says "Sync voucher" while the call imports voucher categories.
                If syncStep >= 35 Then
                    tLabel = "Sync voucher"
                    WELSALIX3x.importVoucherCategory(tLabel)
                    syncStep = 34
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 34 Then
                    tLabel = "Sync serial"
                    ' As at step 36, a missing inventory3x_cls skips the item serial import but
                    ' still advances the counter.
                    If inventory3x_cls IsNot Nothing Then
                        inventory3x_cls.importItemSerial()
                    End If
                    syncStep = 33
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 33 Then
                    tLabel = "Sync GL Account"
                    WELSALIX3x.syncGLAcc(tLabel)
                    syncStep = 32
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' The receipt sync is passed the varImportReceiptList setting together with the
                ' fixed values 0 and an empty string.
                If syncStep >= 32 Then
                    tLabel = "Sync Receipt"
                    WELSALIX3x.syncReceipt(tLabel, WELSALIXAdmin3x.varImportReceiptList, 0, "")
                    syncStep = 31
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' setlastSync is given generalLastSyncFile at step 31, after the receipt sync at
                ' 32. It therefore runs before the remaining steps 30 to 2, and a failure after
                ' this point does not undo it.
                If syncStep >= 31 Then
                    tLabel = "Sync Date"
                    WELSALIX3x.setlastSync(generalLastSyncFile)
                    syncStep = 30
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' syncOnHand runs after setlastSync in the countdown, so a failure here resumes at
                ' 30 without calling setlastSync again.
                If syncStep >= 30 Then
                    tLabel = "Sync On Hand"
                    WELSALIX3x.syncOnHand(tLabel)
                    syncStep = 29
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 29 Then
                    tLabel = "Sync Prepaid Cat"
                    WELSALIX3x.syncOnlinePrepaidCategoryReloadOnly(tLabel)
                    syncStep = 28
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 28 Then
                    tLabel = "Sync Prepaid Item"
                    WELSALIX3x.syncOnlineItemPINOnly(tLabel)
                    syncStep = 27
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 27 Then
                    tLabel = "Sync Item Group"
                    ' Item groups and their items are uploaded at 27 and 26, under labels that say
                    ' "Sync".
                    WELSALIX3x.uploaditem_group(tLabel)
                    syncStep = 26
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 26 Then
                    tLabel = "Sync Item Group Item"
                    WELSALIX3x.uploaditem_group_item(tLabel)
                    syncStep = 25
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 25 Then
                    tLabel = "Sync Option Data"
                    WELSALIX3x.uploaddoc_option(tLabel)
                    syncStep = 24
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 24 Then
                    tLabel = "Import Option Data"
                    WELSALIX3x.importItemGroupOption(tLabel)
                    syncStep = 23
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 23 Then
                    tLabel = "Import Doc Option"
                    WELSALIX3x.importdoc_option(tLabel)
                    syncStep = 22
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' importItemGroupOption_item takes no label. tLabel is set first so that a failure
                ' here is logged as "Import Option Item".
                If syncStep >= 22 Then
                    tLabel = "Import Option Item"
                    WELSALIX3x.importItemGroupOption_item()
                    syncStep = 21
                    syncRetryLeft = 3
                End If


                If WELSALIXAdmin3x.varInventoryImg = "Auto" Then
                End If


                If pos_close Then Exit Sub
                ' The adjustment reasons fetched at 21 are separate from the adjustment import and
                ' export at 61 and 60.
                If syncStep >= 21 Then
                    tLabel = "Sync Adjustment"
                    WELSALIX3x.getAdjustmentReason(tLabel)
                    syncStep = 20
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Item sets and their items alternate upload and import from 20 to 17, each pair
                ' with its own step number.
                If syncStep >= 20 Then
                    tLabel = "Upload Item Set"
                    WELSALIX3x.upload_item_set(tLabel)
                    syncStep = 19
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 19 Then
                    tLabel = "Get Item Set"
                    WELSALIX3x.Import_item_set(tLabel)
                    syncStep = 18
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 18 Then
                    tLabel = "Upload Item Set Item"
                    WELSALIX3x.uploaditem_set_item(tLabel)
                    syncStep = 17
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 17 Then
                    tLabel = "Get Item Set Item"
                    WELSALIX3x.Import_item_set_item(tLabel)
                    syncStep = 16
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                ' getIncomeList at 16 is a fetch with no upload side.
                If syncStep >= 16 Then
                    tLabel = "Get Income List"
                    WELSALIX3x.getIncomeList(tLabel)
                    syncStep = 15
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Fingerprints are uploaded at 15 and imported at 14. Customer fingerprints were
                ' handled separately at 260 and 259.
                If syncStep >= 15 Then
                    tLabel = "Upload Finger Print"
                    WELSALIX3x.uploadFingerPrint(tLabel)
                    syncStep = 14
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 14 Then
                    tLabel = "Import Finger Print"
                    WELSALIX3x.importFingerPrint(tLabel)
                    syncStep = 13
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Both calls share step 13. If syncPettyCashGL succeeds and syncPettyCashGLDelete
                ' throws, syncStep stays 13, so the retry runs syncPettyCashGL again before the
                ' delete. tLabel is changed between the calls so the log names the one that
                ' failed.
                If syncStep >= 13 Then
                    tLabel = "Sync Petty Cash"
                    WELSALIX3x.syncPettyCashGL(tLabel)
                    tLabel = "Sync Petty Cash Delete"
                    DB.syncPettyCashGLDelete(tLabel)
                    syncStep = 12
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Steps 13, 12 and 11 all end with tLabel "Sync Petty Cash". A failure in
                ' uploadGLTaxDtl and one in the petty cash import read the same in the history
                ' text.
                If syncStep >= 12 Then
                    tLabel = "Sync Petty Cash"
                    WELSALIX3x.uploadGLTaxDtl(tLabel)
                    syncStep = 11
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 11 Then
                    tLabel = "Sync Petty Cash"

                    ' A new PettyCash object is built on every attempt at this step from the
                    ' current WELSALIX3x and configuration values. The two default account ids it
                    ' returns go straight into importPettyCashGL.
                    Dim py_cash = New ixlavel.PettyCash(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency,
                                                sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, WELSALIX3x.branch_config, WELSALIXAdmin3x.varTerminalNo)
                    ' Both default account ids are looked up before importPettyCashGL starts. If
                    ' the constructor or either lookup throws, the import is not attempted and
                    ' syncStep stays 11.
                    Dim cashAcc = py_cash.getDefaultPettyCashAccuuid("")
                    Dim cashOutAcc = py_cash.getDefaultPettyCashOutAccuuid("")
                    WELSALIX3x.importPettyCashGL(tLabel, cashAcc, cashOutAcc)

                    syncStep = 10
                    syncRetryLeft = 3
                End If


                If pos_close Then Exit Sub

                If syncStep >= 10 Then
                    tLabel = "Sync General Ledger"
                    ' With varImportGeneralLedger off, importGeneralLedgerMulti is skipped and the
                    ' counter still moves to 9.
                    If WELSALIXAdmin3x.varImportGeneralLedger Then
                        WELSALIX3x.importGeneralLedgerMulti(tLabel)
                    End If
                    syncStep = 9
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Local images and image attachments each upload then import, from 9 to 6. A
                ' failure in an import resumes there without repeating its upload.
                If syncStep >= 9 Then
                    tLabel = "Upload image local"
                    WELSALIX3x.uploadImgLocal(tLabel)
                    syncStep = 8
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 8 Then
                    tLabel = "Import image local"
                    WELSALIX3x.ImportImageLocal(tLabel)
                    syncStep = 7
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 7 Then
                    tLabel = "Upload image local attch"
                    WELSALIX3x.uploadImgLocal_attch(tLabel)
                    syncStep = 6
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 6 Then
                    tLabel = "Import image local attch"
                    WELSALIX3x.ImportImageLocal_attch(tLabel)
                    syncStep = 5
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' Steps 5 to 3 are import-only fetches at the end of the guarded chain.
                If syncStep >= 5 Then
                    tLabel = "Import Pay Alert Type"
                    WELSALIX3x.importPayAlertType(tLabel)
                    syncStep = 4
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                If syncStep >= 4 Then
                    tLabel = "Import Recurrence Action"
                    WELSALIX3x.importRecurrenceAction(tLabel)
                    syncStep = 3
                    syncRetryLeft = 3
                End If

                If pos_close Then Exit Sub

                ' This is the last guarded block. Its guard, >= 3, is the lowest in the chain, so
                ' a syncStep of 1 or 0 passes every guarded block.
                If syncStep >= 3 Then
                    tLabel = "Import schedule pay date"
                    WELSALIX3x.importSchedulePayDate(tLabel)
                    syncStep = 2
                    syncRetryLeft = 3
                End If

                ' This call has no syncStep guard and no pos_close test before it, so it runs
                ' every time an active pass reaches this point, retries included. If it throws,
                ' tLabel still reads "Import schedule pay date", so the log names that step.
                checkCentralizeTaxAndSrvc()

                ' syncStep passes through 1 here on its way to 0 below, marking that every guarded
                ' step and the centralised check finished.
                syncStep = 1


            End If

            ' Reached either after the full chain or straight from an inactive account check. In
            ' both cases the history gets "Sync End" and syncStep drops to 0.
            saveSyncHistory("Sync End")
            ' 0 marks a finished pass. A fresh call starts again at 375, while a retry call with 0
            ' runs none of the guarded blocks.
            syncStep = 0
        Catch ex As Exception

            ' This dialog is shown for every caught exception, whether or not the test below leads
            ' to another pass.
            Dim f_alert As New frmTopMsgBox
            f_alert.Label1.Text = "Sync Ended With Error. Stopping For 5 Seconds Before Retrying.."
            f_alert.Label1.Visible = True
            f_alert.Timer_autooff.Interval = 5000
            f_alert.Timer_autooff.Enabled = True
            ' ShowDialog blocks until the form closes. The alert, the log entry and any further
            ' pass all wait for it.
            f_alert.ShowDialog()

            ' One SYNC_END_WITH_ERROR alert is recorded for the current admin on every failed
            ' attempt, so three failed retries at one step add four alerts.
            alert_dll.insertAlert("", "", "", "Sync Ended With Error.", ixlavel.clsAlert3x.alertType.SYNC_END_WITH_ERROR, WELSALIX3x.currentAdminUUID, "", 1, False)
            ' The entry joins the failing step's label, the exception message, two line breaks and
            ' the stack trace. This is how steps that share a label can be told apart.
            saveSyncHistory("Sync Ended With Error: " & tLabel & " - " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
            ' Only the listed connection and timeout phrases lead to another pass. Any other
            ' message, such as a null-reference or file error, ends the run here. The check uses
            ' the budget left after this attempt's own decrement; on a first, non-retry failure it
            ' is normally 3.
            If syncRetryLeft > 0 And (ex.Message.Contains("Unable to connect to the remote server") Or ex.Message.Contains("The operation has timed out") Or ex.Message.Contains("The remote name could not be resolved") Or ex.Message.Contains("Timeout expired") Or ex.Message.Contains("The underlying connection was closed")) Then
                ' The next pass runs inside this Catch on the same thread and keeps the current
                ' syncStep. Control returns here only when that pass and any it starts have
                ' finished, and then continues after End Try.
                databaseSync3x(Nothing, True)
            End If
        End Try

        ' Only the outermost, non-retry call shows these notices and resets the shared state. That
        ' includes a call whose pass ended in the Catch, but not one that left through Exit Sub.
        If retry = False Then
            ' These permission tests run after the whole pass, including Sync Perm at step 72 when
            ' it was reached.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) Then
                If WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.BMOPOS Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.BMOHRM Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.WELSALIX_Clinic Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.BMOIMS_Stadium Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.WELSALIX_Query Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.BMOIMS_BreathAnalyzer Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.WELSALIXBuds Then
                Else
                    MsgBox("Voucher online, speed will be affected by broadband speed.")

                End If
            End If

            ' The serial notice uses the same module test as the voucher notice above, with its
            ' own permission check.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                If WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.BMOPOS Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.BMOHRM Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.WELSALIX_Clinic Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.BMOIMS_Stadium Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.WELSALIX_Query Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.BMOIMS_BreathAnalyzer Or
                WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.WELSALIXBuds Then
                Else
                    MsgBox("Item serial online, speed will be affected by broadband speed.")
                End If
            End If

            ' The refill comes after any nested retry passes have returned. The next fresh call
            ' therefore starts with a full budget, whatever the retries used up.
            syncRetryLeft = 3
            ' tLabel goes back to the idle "Sync" text, the same value the failed permission sync
            ' sets before it exits.
            tLabel = "Sync"
        End If
    End Sub


End Module
