' Holds, as one shared string, the VALUES list of a multi-row SQL insert that seeds a table of
' sync steps, one parenthesised tuple per step. Each tuple has eight values in the same order: two
' integers, a quoted display label, a quoted routine name in camelCase or snake_case, then NULL,
' NULL, 0 and NULL. The string has no INSERT keyword or column list, so it cannot run as a
' statement on its own. The field is Shared and neither Const nor ReadOnly, so it is built once
' when the class's shared fields are set up, and any code may reassign it.
Partial Public Class clsSQLceUpdate
    ''' <summary>
    ''' The first integer starts 1, 2, 8 and then stays five above the second, which rises from 1 to
    ''' 380. For example, (9, 4) gives 9 - 4 = 5, and the last tuple, (385, 380), keeps the same
    ''' gap. Labels repeat, such as 'Upload Cash Sales' in tuples 22 and 23, so tell rows apart by
    ''' routine name or number. Every tuple but the last ends with a comma, so a new tuple appended
    ''' at the end needs one first. No literal contains an apostrophe; a label that has one must
    ''' double it ('') to keep the SQL quotes balanced.
    ''' </summary>
    Public Shared insertSyncDB As String = "(1, 1, 'Upload Employee Workday Pattern', 'uploadEmployeeWorkdayPattern', NULL, NULL, 0, NULL)," & _
                                            "(2, 2, 'Upload Admin', 'uploadAdmin', NULL, NULL, 0, NULL)," & _
                                            "(8, 3, 'Import Admin', 'ImportAdmin', NULL, NULL, 0, NULL)," & _
                                            "(9, 4, 'Updating Infomation', 'uploadPosTerminalInfo', NULL, NULL, 0, NULL)," & _
                                            "(10, 5, 'Import Adjustment', 'importAdjustment', NULL, NULL, 0, NULL)," & _
                                            "(11, 6, 'Import Ingredients Details', 'importIngreDtlMulti', NULL, NULL, 0, NULL)," & _
                                            "(12, 7, 'Upload Ingredients Details', 'uploadIngreDtl', NULL, NULL, 0, NULL)," & _
                                            "(13, 8, 'Import Ingredients', 'importIngreMulti', NULL, NULL, 0, NULL)," & _
                                            "(14, 9, 'Upload Ingredients', 'uploadIngre', NULL, NULL, 0, NULL)," & _
                                            "(15, 10, 'Import Customer Group Matrix Payment', 'importCustomerGroupMatrixPaymentMulti', NULL, NULL, 0, NULL)," & _
                                            "(16, 11, 'Upload Customer Group Matrix Payment', 'uploadCustomerGroupMatrixPayment', NULL, NULL, 0, NULL)," & _
                                            "(17, 12, 'Import Stock Value', 'importStockValueMulti', NULL, NULL, 0, NULL)," & _
                                            "(18, 13, 'Upload Stock Value', 'uploadStockValue', NULL, NULL, 0, NULL)," & _
                                            "(19, 14, 'Import Pet Job Sheet', 'importPetJobSheetMulti', NULL, NULL, 0, NULL)," & _
                                            "(20, 15, 'Upload Pet Job Sheet', 'uploadPetJobSheet', NULL, NULL, 0, NULL)," & _
                                            "(21, 16, 'Import Cash Sales', 'importCashSalesMulti', NULL, NULL, 0, NULL)," & _
                                            "(22, 17, 'Upload Cash Sales', 'uploadCashSales', NULL, NULL, 0, NULL)," & _
                                            "(23, 18, 'Upload Cash Sales', 'uploadCashSalesDetail', NULL, NULL, 0, NULL)," & _
                                            "(24, 19, 'Import Special Account Type', 'importAccTypeSpecial', NULL, NULL, 0, NULL)," & _
                                            "(25, 20, 'Upload LZDB Sync Data', 'uploadDontSyncLZDB', NULL, NULL, 0, NULL)," & _
                                            "(26, 21, 'Upload Affiliate Upline', 'uploadAffiliateUpline', NULL, NULL, 0, NULL)," & _
                                            "(27, 22, 'Import Affiliate Upline', 'importAffiliateUpline', NULL, NULL, 0, NULL)," & _
                                            "(28, 23, 'Upload Option Category', 'uploadItemGroupCategory', NULL, NULL, 0, NULL)," & _
                                            "(29, 24, 'Import Option Category', 'importItemGroupCategory', NULL, NULL, 0, NULL)," & _
                                            "(30, 25, 'Upload Customer Education', 'uploadCustomerEducation', NULL, NULL, 0, NULL)," & _
                                            "(31, 26, 'Import Customer Education', 'importCustomerEducation', NULL, NULL, 0, NULL)," & _
                                            "(32, 27, 'Upload Configuration', 'uploadConfigurations_branch', NULL, NULL, 0, NULL)," & _
                                            "(33, 28, 'Import Configuration', 'importConfSetting_branch', NULL, NULL, 0, NULL)," & _
                                            "(34, 29, 'Import Quotation', 'importQuotationMulti', NULL, NULL, 0, NULL)," & _
                                            "(35, 30, 'Upload Quotation', 'uploadQuotation', NULL, NULL, 0, NULL)," & _
                                            "(36, 31, 'Upload Quotation', 'uploadQuotationDetail', NULL, NULL, 0, NULL)," & _
                                            "(37, 32, 'Upload Quotation Header', 'uploadQuotationHeader', NULL, NULL, 0, NULL)," & _
                                            "(38, 33, 'Import Quotation Header', 'importQuotationHeader', NULL, NULL, 0, NULL)," & _
                                            "(39, 34, 'Upload Quotation Status', 'uploadQuotationStatus', NULL, NULL, 0, NULL)," & _
                                            "(40, 35, 'Import Quotation Status', 'importQuotationStatus', NULL, NULL, 0, NULL)," & _
                                            "(41, 36, 'Upload Inventory Location', 'uploadInventoryLocation', NULL, NULL, 0, NULL)," & _
                                            "(42, 37, 'Upload Location Time Slot', 'uploadInventoryLocationTimeSlot', NULL, NULL, 0, NULL)," & _
                                            "(43, 38, 'Import Location Time Slot', 'importInventoryLocationTimeSlot', NULL, NULL, 0, NULL)," & _
                                            "(44, 39, 'Upload Locker Trans', 'uploadCustomerLockerTrans', NULL, NULL, 0, NULL)," & _
                                            "(45, 40, 'Import Locker Trans', 'importCustomerLockerTrans', NULL, NULL, 0, NULL)," & _
                                            "(46, 41, 'Import Serial', 'importInventoryBarcodeMulti', NULL, NULL, 0, NULL)," & _
                                            "(47, 42, 'Upload Serial', 'uploadInventoryBarcode', NULL, NULL, 0, NULL)," & _
                                            "(48, 43, 'Import Inventory Receive', 'importInvReceiveMulti', NULL, NULL, 0, NULL)," & _
                                            "(49, 44, 'Upload Inventory Receive', 'uploadInvReceive', NULL, NULL, 0, NULL)," & _
                                            "(50, 45, 'Import Stock Request', 'importStockRequestMulti', NULL, NULL, 0, NULL)," & _
                                            "(51, 46, 'Upload Stock Request', 'uploadStockRequest', NULL, NULL, 0, NULL)," & _
                                            "(52, 47, 'Upload Stock Request', 'uploadStockRequestDtl', NULL, NULL, 0, NULL)," & _
                                            "(53, 48, 'Import Stock Issue', 'importStockIssueMulti', NULL, NULL, 0, NULL)," & _
                                            "(54, 49, 'Upload Stock Issue', 'uploadStockIssue', NULL, NULL, 0, NULL)," & _
                                            "(55, 50, 'Upload Stock Issue', 'uploadStockIssueDtl', NULL, NULL, 0, NULL)," & _
                                            "(56, 51, 'Upload Stock Issue', 'uploadStockIssueDtlMatrix', NULL, NULL, 0, NULL)," & _
                                            "(57, 52, 'uploadContactHistoryClient', 'Upload Service Task Client', NULL, NULL, 0, NULL)," & _
                                            "(58, 53, 'Import Service Task Client', 'importContactHistoryClient', NULL, NULL, 0, NULL)," & _
                                            "(59, 54, 'Upload Service Task Collector', 'uploadContactHistoryCollector', NULL, NULL, 0, NULL)," & _
                                            "(60, 55, 'Import Service Task Collector', 'importContactHistoryCollector', NULL, NULL, 0, NULL)," & _
                                            "(61, 56, 'Upload Doc Goods Exchange', 'uploadDocGoodsExchange', NULL, NULL, 0, NULL)," & _
                                            "(62, 57, 'Import Doc Goods Exchange', 'importDocGoodsExchange', NULL, NULL, 0, NULL)," & _
                                            "(63, 58, 'Upload Item Cost Type', 'uploadItemCostType', NULL, NULL, 0, NULL)," & _
                                            "(64, 59, 'Import Item Cost Type', 'importItemCostType', NULL, NULL, 0, NULL)," & _
                                            "(65, 60, 'Import Bank Reconciliation', 'importBankReconMulti', NULL, NULL, 0, NULL)," & _
                                            "(66, 61, 'Upload Bank Reconciliation', 'uploadBankReconciliation', NULL, NULL, 0, NULL)," & _
                                            "(67, 62, 'Upload Bank Recon Detail', 'uploadBankReconDetail', NULL, NULL, 0, NULL)," & _
                                            "(68, 63, 'Import PO', 'importPOMulti', NULL, NULL, 0, NULL)," & _
                                            "(69, 64, 'Upload PO', 'uploadpo', NULL, NULL, 0, NULL)," & _
                                            "(70, 65, 'Upload PO Detail', 'uploadpodetail', NULL, NULL, 0, NULL)," & _
                                            "(71, 66, 'Upload Admin Group', 'uploadAdminGroup', NULL, NULL, 0, NULL)," & _
                                            "(72, 67, 'Import Admin Group', 'importAdminGroup', NULL, NULL, 0, NULL)," & _
                                            "(73, 68, 'Upload Admin Group Matrix', 'uploadAdminGroupMatrix', NULL, NULL, 0, NULL)," & _
                                            "(74, 69, 'Import Admin Group Matrix', 'importAdminGroupMatrix', NULL, NULL, 0, NULL)," & _
                                            "(75, 70, 'Upload GLAcc Tax Code', 'uploadTaxCodeGLAcc', NULL, NULL, 0, NULL)," & _
                                            "(76, 71, 'Import GLAcc Tax Code', 'importTaxCodeGLAcc', NULL, NULL, 0, NULL)," & _
                                            "(77, 72, 'Upload Journal Entry', 'uploadJournalEntry', NULL, NULL, 0, NULL)," & _
                                            "(78, 73, 'Import Journal Entry', 'importJournalEntry', NULL, NULL, 0, NULL)," & _
                                            "(79, 74, 'Upload Attendance', 'uploadAttendance', NULL, NULL, 0, NULL)," & _
                                            "(80, 75, 'Upload Attendance type', 'uploadAttendanceType', NULL, NULL, 0, NULL)," & _
                                            "(81, 76, 'Import attendance type', 'ImportAttendanceType', NULL, NULL, 0, NULL)," & _
                                            "(82, 77, 'Upload Remark Templates', 'uploadRemarkTemplates', NULL, NULL, 0, NULL)," & _
                                            "(83, 78, 'Import Remark Templates', 'importRemarkTemplates', NULL, NULL, 0, NULL)," & _
                                            "(84, 79, 'Upload HRM Pay Roll', 'uploadHrmPayroll', NULL, NULL, 0, NULL)," & _
                                            "(85, 80, 'Import HRM Pay Roll', 'importHrmPayroll', NULL, NULL, 0, NULL)," & _
                                            "(86, 81, 'Upload HRM Pay Roll Detail', 'uploadHrmPayrollDetail', NULL, NULL, 0, NULL)," & _
                                            "(87, 82, 'Import HRM Pay Roll Detail', 'importHrmPayrollDetail', NULL, NULL, 0, NULL)," & _
                                            "(88, 83, 'Upload Category Branch', 'uploadItemCategoryBranch', NULL, NULL, 0, NULL)," & _
                                            "(89, 84, 'Import Category Branch', 'importItemCategoryBranch', NULL, NULL, 0, NULL)," & _
                                            "(90, 85, 'Upload Job Sheet Ext', 'uploadJobSheetOptoExt', NULL, NULL, 0, NULL)," & _
                                            "(91, 86, 'Import Job Sheet Ext', 'importJobSheetOptoExt', NULL, NULL, 0, NULL)," & _
                                            "(92, 87, 'Import Petty Cash Notes Preset', 'importPettyCashNotesPreset', NULL, NULL, 0, NULL)," & _
                                            "(93, 88, 'Upload Petty Cash Notes', 'uploadPettyCashNotes', NULL, NULL, 0, NULL)," & _
                                            "(94, 89, 'Import Petty Cash Notes', 'importPettyCashNotes', NULL, NULL, 0, NULL)," & _
                                            "(95, 90, 'Upload Vendor Bill', 'uploadVendorBill', NULL, NULL, 0, NULL)," & _
                                            "(96, 91, 'Import Vendor Bill', 'importVendorBill', NULL, NULL, 0, NULL)," & _
                                            "(97, 92, 'Upload Vendor Bill Detail', 'uploadVendorBillDetail', NULL, NULL, 0, NULL)," & _
                                            "(98, 93, 'Import Vendor Bill Detail', 'importVendorBillDetail', NULL, NULL, 0, NULL)," & _
                                            "(99, 94, 'Upload Vendor Bill Voucher', 'uploadVendorBillVoucher', NULL, NULL, 0, NULL)," & _
                                            "(100, 95, 'Import Vendor Bill Voucher', 'importVendorBillVoucher', NULL, NULL, 0, NULL)," & _
                                            "(101, 96, 'Upload Vendor Bill Voucher Detail', 'uploadVendorBillVoucherDetail', NULL, NULL, 0, NULL)," & _
                                            "(102, 97, 'Import Vendor Bill Voucher Detail', 'importVendorBillVoucherDetail', NULL, NULL, 0, NULL)," & _
                                            "(103, 98, 'Upload Recurrence Item', 'uploadRecurrenceItem', NULL, NULL, 0, NULL)," & _
                                            "(104, 99, 'Import Recurrence Item', 'importRecurrenceItem', NULL, NULL, 0, NULL)," & _
                                            "(105, 100, 'Upload Recurrence Status', 'uploadRecurrenceStatus', NULL, NULL, 0, NULL)," & _
                                            "(106, 101, 'Import Recurrence Status', 'importRecurrenceStatus', NULL, NULL, 0, NULL)," & _
                                            "(107, 102, 'Upload Other Payment Types', 'uploadPosPaymentTypeOther', NULL, NULL, 0, NULL)," & _
                                            "(108, 103, 'Import Other Payment Types', 'importPosPaymentTypeOther', NULL, NULL, 0, NULL)," & _
                                            "(109, 104, 'Upload Pos Payment Voucher', 'uploadPosPayment3Voucher', NULL, NULL, 0, NULL)," & _
                                            "(110, 105, 'Import Pos Payment Voucher', 'importPosPayment3Voucher', NULL, NULL, 0, NULL)," & _
                                            "(111, 106, 'Upload Petty Cash Type', 'uploadPettyCashCustomType', NULL, NULL, 0, NULL)," & _
                                            "(112, 107, 'Import Petty Cash Type', 'importPettyCashCustomType', NULL, NULL, 0, NULL)," & _
                                            "(113, 108, 'Upload Room', 'uploadPosPaymentRoom', NULL, NULL, 0, NULL)," & _
                                            "(114, 109, 'Import Room', 'importPosPaymentRoom', NULL, NULL, 0, NULL)," & _
                                            "(115, 110, 'Upload Contact History Task Member', 'uploadContactHistoryTaskMember', NULL, NULL, 0, NULL)," & _
                                            "(116, 111, 'Import Contact History Task Member', 'importContactHistoryTaskMember', NULL, NULL, 0, NULL)," & _
                                            "(117, 112, 'upload Task Type', 'uploadTaskType', NULL, NULL, 0, NULL)," & _
                                            "(118, 113, 'Import Task Type', 'importTaskType', NULL, NULL, 0, NULL)," & _
                                            "(119, 114, 'Upload Customer Terms', 'uploadcustomerterms', NULL, NULL, 0, NULL)," & _
                                            "(120, 115, 'Import Customer Terms', 'importcustomerterms', NULL, NULL, 0, NULL)," & _
                                            "(121, 116, 'Upload Customer FingerPrint', 'uploadcustomer_fp', NULL, NULL, 0, NULL)," & _
                                            "(122, 117, 'Import Customer FingerPrint', 'importcustomer_fp', NULL, NULL, 0, NULL)," & _
                                            "(123, 118, 'Upload Vehicle', 'uploadvehicle', NULL, NULL, 0, NULL)," & _
                                            "(124, 119, 'Import Vehicle', 'importvehicle', NULL, NULL, 0, NULL)," & _
                                            "(125, 120, 'Upload CRM My Calls Source', 'uploadcrm_my_calls_source', NULL, NULL, 0, NULL)," & _
                                            "(126, 121, 'Import CRM My Calls Source', 'importcrm_my_calls_source', NULL, NULL, 0, NULL)," & _
                                            "(127, 122, 'Upload Pos Payment Cvoucher', 'uploadpos_payment_cvoucher', NULL, NULL, 0, NULL)," & _
                                            "(128, 123, 'Import Pos Payment Cvoucher', 'importpos_payment_cvoucher', NULL, NULL, 0, NULL)," & _
                                            "(129, 124, 'Upload Customer Address', 'uploadcustomer_address', NULL, NULL, 0, NULL)," & _
                                            "(130, 125, 'Import Customer Address', 'importcustomer_address', NULL, NULL, 0, NULL)," & _
                                            "(131, 126, 'Import PosStatus', 'importPostatus', NULL, NULL, 0, NULL)," & _
                                            "(132, 127, 'Upload Vendor CreditMemoDtl', 'uploadvendor_creditmemodtl', NULL, NULL, 0, NULL)," & _
                                            "(133, 128, 'Import Vendor CreditMemoDtl', 'importvendor_creditmemodtl', NULL, NULL, 0, NULL)," & _
                                            "(134, 129, 'Upload Vendor CreditMemo', 'uploadvendor_creditmemo', NULL, NULL, 0, NULL)," & _
                                            "(135, 130, 'Import Vendor CreditMemo', 'importvendor_creditmemo', NULL, NULL, 0, NULL)," & _
                                            "(136, 131, 'Upload CreditMemoInvItem AP', 'uploadcreditmemoinvitem_ap', NULL, NULL, 0, NULL)," & _
                                            "(137, 132, 'Import CreditMemoInvItem AP', 'importcreditmemoinvitem_ap', NULL, NULL, 0, NULL)," & _
                                            "(138, 133, 'Upload CreditMemoInv AP', 'uploadcreditmemoinv_ap', NULL, NULL, 0, NULL)," & _
                                            "(139, 134, 'Import CreditMemoInv AP', 'importcreditmemoinv_ap', NULL, NULL, 0, NULL)," & _
                                            "(140, 135, 'Upload CreditMemoInv', 'uploadcreditmemoinv', NULL, NULL, 0, NULL)," & _
                                            "(141, 136, 'Import CreditMemoInv', 'importcreditmemoinv', NULL, NULL, 0, NULL)," & _
                                            "(142, 137, 'Upload CreditMemoDtl Serial', 'uploadcreditmemodtl_serial', NULL, NULL, 0, NULL)," & _
                                            "(143, 138, 'Import CreditMemoDtl Serial', 'importcreditmemodtl_serial', NULL, NULL, 0, NULL)," & _
                                            "(144, 139, 'Upload CreditMemoDtl', 'uploadcreditmemodtl', NULL, NULL, 0, NULL)," & _
                                            "(145, 140, 'Import CreditMemoDtl', 'importcreditmemodtl', NULL, NULL, 0, NULL)," & _
                                            "(146, 141, 'Upload CreditMemo AP', 'uploadcreditmemo_ap', NULL, NULL, 0, NULL)," & _
                                            "(147, 142, 'Import CreditMemo AP', 'importcreditmemo_ap', NULL, NULL, 0, NULL)," & _
                                            "(148, 143, 'Upload CreditMemo', 'uploadcreditmemo', NULL, NULL, 0, NULL)," & _
                                            "(149, 144, 'Import CreditMemo', 'importcreditmemo', NULL, NULL, 0, NULL)," & _
                                            "(150, 145, 'Upload Ar Debitnote', 'uploadardebitnote', NULL, NULL, 0, NULL)," & _
                                            "(151, 146, 'Import Ar Debitnote', 'importardebitnote', NULL, NULL, 0, NULL)," & _
                                            "(152, 147, 'Upload Ap Debitnote', 'uploadApdebitnote', NULL, NULL, 0, NULL)," & _
                                            "(153, 148, 'Import AP Debitnote', 'importApdebitnote', NULL, NULL, 0, NULL)," & _
                                            "(154, 149, 'Upload Customer Vehicle', 'uploadcustomer_vehicle', NULL, NULL, 0, NULL)," & _
                                            "(155, 150, 'Import Customer Vehicle', 'importCustomer_vehicle', NULL, NULL, 0, NULL)," & _
                                            "(156, 151, 'Upload Official Receipt Detail', 'uploadofficialreceiptdetail', NULL, NULL, 0, NULL)," & _
                                            "(157, 152, 'Import Official Receipt Detail', 'importofficialreceiptdetail', NULL, NULL, 0, NULL)," & _
                                            "(158, 153, 'Upload Official Receipt', 'uploadofficialreceipt', NULL, NULL, 0, NULL)," & _
                                            "(159, 154, 'Import Official Receipt', 'importofficialreceipt', NULL, NULL, 0, NULL)," & _
                                            "(160, 155, 'Upload Invoice', 'uploadinvoice', NULL, NULL, 0, NULL)," & _
                                            "(161, 156, 'Import Invoice', 'importinvoice', NULL, NULL, 0, NULL)," & _
                                            "(162, 157, 'Upload Invoice Detail', 'uploadinvoicedetail', NULL, NULL, 0, NULL)," & _
                                            "(163, 158, 'Import Invoice Detail', 'importinvoicedetail', NULL, NULL, 0, NULL)," & _
                                            "(164, 159, 'Upload Vehicle Doc', 'uploadvehicle_doc', NULL, NULL, 0, NULL)," & _
                                            "(165, 160, 'Import Vehicle Doc', 'importvehicle_doc', NULL, NULL, 0, NULL)," & _
                                            "(166, 161, 'Upload Shipping Method', 'uploadShippingMethod', NULL, NULL, 0, NULL)," & _
                                            "(167, 162, 'Import Shipping Method', 'importShippingMethod', NULL, NULL, 0, NULL)," & _
                                            "(168, 163, 'Upload Contact History Task', 'uploadContactHistoryTask', NULL, NULL, 0, NULL)," & _
                                            "(169, 164, 'Import Contact History Task', 'importContactHistoryTask', NULL, NULL, 0, NULL)," & _
                                            "(170, 165, 'Upload Contact History ServiceBy', 'uploadContactHistoryServiceBy', NULL, NULL, 0, NULL)," & _
                                            "(171, 166, 'Import Contact History ServiceBy', 'importContactHistoryServiceBy', NULL, NULL, 0, NULL)," & _
                                            "(172, 167, 'Upload Pos Header', 'uploadPosHeader', NULL, NULL, 0, NULL)," & _
                                            "(173, 168, 'Import Pos Header', 'importPosHeader', NULL, NULL, 0, NULL)," & _
                                            "(174, 169, 'Import Tax Code', 'importTaxCode', NULL, NULL, 0, NULL)," & _
                                            "(175, 170, 'Upload Customer Voucher', 'uploadCustomerVoucher', NULL, NULL, 0, NULL)," & _
                                            "(176, 171, 'Import Customer Voucher', 'importCustomerVoucher', NULL, NULL, 0, NULL)," & _
                                            "(177, 172, 'Upload POS Payment CC Type', 'uploadPosPaymentCCType', NULL, NULL, 0, NULL)," & _
                                            "(178, 173, 'Import POS Payment CC Type', 'importPosPaymentCCType', NULL, NULL, 0, NULL)," & _
                                            "(179, 174, 'Upload POS Payment CC Bank', 'uploadPosPaymentCCBank', NULL, NULL, 0, NULL)," & _
                                            "(180, 175, 'Import POS Payment CC Bank', 'importPosPaymentCCBank', NULL, NULL, 0, NULL)," & _
                                            "(181, 176, 'Upload Ticket', 'uploadTicket', NULL, NULL, 0, NULL)," & _
                                            "(182, 177, 'Import Ticket', 'importTicket', NULL, NULL, 0, NULL)," & _
                                            "(183, 178, 'Upload POS Progress Status', 'uploadPOSProgressStatus', NULL, NULL, 0, NULL)," & _
                                            "(184, 179, 'Import POS Progress Status', 'importPOSProgressStatus', NULL, NULL, 0, NULL)," & _
                                            "(185, 180, 'Upload Contact History Status', 'uploadContactHistoryStatus', NULL, NULL, 0, NULL)," & _
                                            "(186, 181, 'Import Contact History Status', 'importContactHistoryStatus', NULL, NULL, 0, NULL)," & _
                                            "(187, 182, 'Upload CRM Case Member', 'uploadCRMCaseMember', NULL, NULL, 0, NULL)," & _
                                            "(188, 183, 'Import CRM Case Member', 'importCRMCaseMember', NULL, NULL, 0, NULL)," & _
                                            "(189, 184, 'Import Account Type', 'importAccType', NULL, NULL, 0, NULL)," & _
                                            "(190, 185, 'Upload CRM Case PIC', 'uploadCRMCasePIC', NULL, NULL, 0, NULL)," & _
                                            "(191, 186, 'Import CRM Case PIC', 'importCRMCasePIC', NULL, NULL, 0, NULL)," & _
                                            "(192, 187, 'Upload CRM Case History', 'uploadCRMCaseHistory', NULL, NULL, 0, NULL)," & _
                                            "(193, 188, 'Import CRM Case History', 'importCRMCaseHistory', NULL, NULL, 0, NULL)," & _
                                            "(194, 189, 'Upload CRM Case', 'uploadCRMCase', NULL, NULL, 0, NULL)," & _
                                            "(195, 190, 'Import CRM Case', 'importCRMCase', NULL, NULL, 0, NULL)," & _
                                            "(196, 191, 'Upload Customer Group Matrix', 'uploadCustomerGroupMatrix', NULL, NULL, 0, NULL)," & _
                                            "(197, 192, 'Import Customer Group Matrix', 'importCustomerGroupMatrix', NULL, NULL, 0, NULL)," & _
                                            "(198, 193, 'Upload Customer Assignto', 'uploadContactAssignto', NULL, NULL, 0, NULL)," & _
                                            "(199, 194, 'Import Customer Assignto', 'importContactAssignto', NULL, NULL, 0, NULL)," & _
                                            "(200, 195, 'Upload Customer Family Relation', 'uploadCustomerFamilyRelation', NULL, NULL, 0, NULL)," & _
                                            "(201, 196, 'Import Customer Family Relation', 'importCustomerFamilyRelation', NULL, NULL, 0, NULL)," & _
                                            "(202, 197, 'Upload Customer Family', 'uploadCustomerFamily', NULL, NULL, 0, NULL)," & _
                                            "(203, 198, 'Import Customer Family', 'importCustomerFamily', NULL, NULL, 0, NULL)," & _
                                            "(204, 199, 'Upload Inventory Item Balance', 'uploadInventoryitemBalance', NULL, NULL, 0, NULL)," & _
                                            "(205, 200, 'Upload Contact Relation', 'uploadContactRelation', NULL, NULL, 0, NULL)," & _
                                            "(206, 201, 'Import Contact Relation', 'importContactRelation', NULL, NULL, 0, NULL)," & _
                                            "(207, 202, 'Upload Customer Group', 'uploadCustomerGroup', NULL, NULL, 0, NULL)," & _
                                            "(208, 203, 'Import Customer Group', 'importCustomerGroup', NULL, NULL, 0, NULL)," & _
                                            "(209, 204, 'Upload Vendor Terms', 'uploadVendorTerms', NULL, NULL, 0, NULL)," & _
                                            "(210, 205, 'Import Vendor Terms', 'importVendorTerms', NULL, NULL, 0, NULL)," & _
                                            "(211, 206, 'Upload Vendor Order Contacts', 'uploadVendorOrderContacts', NULL, NULL, 0, NULL)," & _
                                            "(212, 207, 'Import Vendor Order Contacts', 'importVendorOrderContacts', NULL, NULL, 0, NULL)," & _
                                            "(213, 208, 'Upload Vendor Contacts', 'uploadVendorContacts', NULL, NULL, 0, NULL)," & _
                                            "(214, 209, 'Import Vendor Contacts', 'importVendorContacts', NULL, NULL, 0, NULL)," & _
                                            "(215, 210, 'Upload Vendor Item', 'uploadVendorItem', NULL, NULL, 0, NULL)," & _
                                            "(216, 211, 'Import Vendor Item', 'importVendorItem', NULL, NULL, 0, NULL)," & _
                                            "(217, 212, 'Upload Vendor', 'uploadVendor', NULL, NULL, 0, NULL)," & _
                                            "(218, 213, 'Import Vendor', 'importVendor', NULL, NULL, 0, NULL)," & _
                                            "(219, 214, 'Upload Contact History', 'uploadContactHistory', NULL, NULL, 0, NULL)," & _
                                            "(220, 215, 'import Contact Hist temp', 'importContactHistory_temp', NULL, NULL, 0, NULL)," & _
                                            "(221, 216, 'Import Contact History', 'importContactHistory', NULL, NULL, 0, NULL)," & _
                                            "(222, 217, 'Upload AC Notice', 'uploadAcNotice', NULL, NULL, 0, NULL)," & _
                                            "(223, 218, 'Import AC Notice', 'importAcNotice', NULL, NULL, 0, NULL)," & _
                                            "(224, 219, 'Upload Leave Type Burn Schedule', 'uploadLeaveTypeBurnSchedule', NULL, NULL, 0, NULL)," & _
                                            "(225, 220, 'Import Leave Type Burn Schedule', 'importLeaveTypeBurnSchedule', NULL, NULL, 0, NULL)," & _
                                            "(226, 221, 'Upload Employee Workday Pattern Time', 'uploadEmployeeWorkdayPatternTime', NULL, NULL, 0, NULL)," & _
                                            "(227, 222, 'Import Employee Workday Pattern', 'importEmployeeWorkdayPattern', NULL, NULL, 0, NULL)," & _
                                            "(228, 223, 'Import Employee Workday Pattern Time', 'importEmployeeWorkdayPatternTime', NULL, NULL, 0, NULL)," & _
                                            "(229, 224, 'Import Event Status', 'importEventStatus', NULL, NULL, 0, NULL)," & _
                                            "(230, 225, 'Import Event Calendar Type', 'importEventCalendarType', NULL, NULL, 0, NULL)," & _
                                            "(231, 226, 'Upload Pos Layout', 'uploadPosLayout', NULL, NULL, 0, NULL)," & _
                                            "(232, 227, 'Import Pos Layout', 'importPosLayout', NULL, NULL, 0, NULL)," & _
                                            "(233, 228, 'Upload Doc Service By', 'uploadDocServiceBy', NULL, NULL, 0, NULL)," & _
                                            "(234, 229, 'Import Doc Service By', 'importDocServiceBy', NULL, NULL, 0, NULL)," & _
                                            "(235, 230, 'Upload Job Sheet', 'uploadJobSheetOpto', NULL, NULL, 0, NULL)," & _
                                            "(236, 231, 'Import Job Sheet', 'importJobSheetOpto', NULL, NULL, 0, NULL)," & _
                                            "(237, 232, 'Upload Leave Type', 'uploadLeaveType', NULL, NULL, 0, NULL)," & _
                                            "(238, 233, 'Import Leave Type', 'importLeaveType', NULL, NULL, 0, NULL)," & _
                                            "(239, 234, 'Import Leave Status', 'importLeaveStatus', NULL, NULL, 0, NULL)," & _
                                            "(240, 235, 'Upload Leave Permission', 'uploadLeavePermission', NULL, NULL, 0, NULL)," & _
                                            "(241, 236, 'Import Leave Permission', 'importLeavePermission', NULL, NULL, 0, NULL)," & _
                                            "(242, 237, 'Upload Leave Matrix', 'uploadLeaveMatrix', NULL, NULL, 0, NULL)," & _
                                            "(243, 238, 'Import Leave Matrix', 'importLeaveMatrix', NULL, NULL, 0, NULL)," & _
                                            "(244, 239, 'Import Leave Day Type', 'importLeaveDaytype', NULL, NULL, 0, NULL)," & _
                                            "(245, 240, 'Upload Leave Approval Type', 'uploadLeaveApprovalType', NULL, NULL, 0, NULL)," & _
                                            "(246, 241, 'Import Leave Approval Type', 'importLeaveApprovalType', NULL, NULL, 0, NULL)," & _
                                            "(247, 242, 'Upload Leave Approval Setting', 'uploadLeaveApprovalSetting', NULL, NULL, 0, NULL)," & _
                                            "(248, 243, 'Import Leave Approval Setting', 'importLeaveApprovalSetting', NULL, NULL, 0, NULL)," & _
                                            "(249, 244, 'Upload Leave Approval History', 'uploadLeaveApprovalHistory', NULL, NULL, 0, NULL)," & _
                                            "(250, 245, 'Import Leave Approval History', 'importLeaveApprovalHistory', NULL, NULL, 0, NULL)," & _
                                            "(251, 246, 'Upload Leave Apply History', 'uploadLeaveApplyHistory', NULL, NULL, 0, NULL)," & _
                                            "(252, 247, 'Import Leave Apply History', 'importLeaveApplyHistory', NULL, NULL, 0, NULL)," & _
                                            "(253, 248, 'Upload Pos Ext', 'uploadPosExt', NULL, NULL, 0, NULL)," & _
                                            "(254, 249, 'Import Pos Ext', 'importPosExt', NULL, NULL, 0, NULL)," & _
                                            "(255, 250, 'Upload Pos Attach', 'uploadPosAttach', NULL, NULL, 0, NULL)," & _
                                            "(256, 251, 'Import Pos Attach', 'importPosAttach', NULL, NULL, 0, NULL)," & _
                                            "(257, 252, 'Upload Customer Locker', 'uploadCustomerLocker', NULL, NULL, 0, NULL)," & _
                                            "(258, 253, 'Import Customer Locker', 'importCustomerLocker', NULL, NULL, 0, NULL)," & _
                                            "(259, 254, 'Upload Publisher', 'uploadPublisher', NULL, NULL, 0, NULL)," & _
                                            "(260, 255, 'Import Publisher', 'importPublisher', NULL, NULL, 0, NULL)," & _
                                            "(261, 256, 'Import Company Properties', 'importCompanyProp', NULL, NULL, 0, NULL)," & _
                                            "(262, 257, 'Import Inventory Properties', 'importInventoryProperties', NULL, NULL, 0, NULL)," & _
                                            "(263, 258, 'Import Inventory Properties Details', 'importInventoryPropertiesDetails', NULL, NULL, 0, NULL)," & _
                                            "(264, 259, 'Upload Inventory Properties Book', 'uploadInventoryPropertiesBook', NULL, NULL, 0, NULL)," & _
                                            "(265, 260, 'Import Inventory Properties Book', 'importInventoryPropertiesBook', NULL, NULL, 0, NULL)," & _
                                            "(266, 261, 'Import Marc Code Lang', 'importMarcCodeLang', NULL, NULL, 0, NULL)," & _
                                            "(267, 262, 'Upload Affiliate Model Detail', 'uploadAffiliateModelDetail', NULL, NULL, 0, NULL)," & _
                                            "(268, 263, 'Import Affiliate Model Detail', 'importAffiliateModelDetail', NULL, NULL, 0, NULL)," & _
                                            "(269, 264, 'Upload Affiliate Model', 'uploadAffiliateModel', NULL, NULL, 0, NULL)," & _
                                            "(270, 265, 'Import Affiliate Model', 'importAffiliateModel', NULL, NULL, 0, NULL)," & _
                                            "(271, 266, 'Upload Affiliate Comm Request', 'uploadAffiliateCommissionHistory', NULL, NULL, 0, NULL)," & _
                                            "(272, 267, 'Import Affiliate Comm Request', 'importAffiliateCommissionHistory', NULL, NULL, 0, NULL)," & _
                                            "(273, 268, 'Upload Affiliate Comm Request', 'uploadAffiliateCommRequest', NULL, NULL, 0, NULL)," & _
                                            "(274, 269, 'Import Affiliate Comm Request', 'importAffiliateCommRequest', NULL, NULL, 0, NULL)," & _
                                            "(275, 270, 'Sync Contact', 'syncContact', NULL, NULL, 0, NULL)," & _
                                            "(276, 271, 'Upload Customer Credit Trans', 'uploadCustomerCreditTrans', NULL, NULL, 0, NULL)," & _
                                            "(277, 272, 'Import Customer Credit Trans', 'importCustomerCreditTrans', NULL, NULL, 0, NULL)," & _
                                            "(278, 273, 'Upload Customer Credit Trans', 'uploadCustCreditTransCompany', NULL, NULL, 0, NULL)," & _
                                            "(279, 274, 'Import Customer Credit Trans', 'importCustCreditTransCompany', NULL, NULL, 0, NULL)," & _
                                            "(280, 275, 'Import Credit Balance', 'importCreditBalance', NULL, NULL, 0, NULL)," & _
                                            "(281, 276, 'Upload Employee Type', 'uploadEmployeeType', NULL, NULL, 0, NULL)," & _
                                            "(282, 277, 'Import Employee Type', 'importEmployeeType', NULL, NULL, 0, NULL)," & _
                                            "(283, 278, 'Upload Department', 'uploadDepartment', NULL, NULL, 0, NULL)," & _
                                            "(284, 279, 'Import Department', 'importDepartment', NULL, NULL, 0, NULL)," & _
                                            "(285, 280, 'Upload Section', 'uploadSection', NULL, NULL, 0, NULL)," & _
                                            "(286, 281, 'Import Section', 'importSection', NULL, NULL, 0, NULL)," & _
                                            "(287, 282, 'Upload Doc PIM', 'uploadDocPIM', NULL, NULL, 0, NULL)," & _
                                            "(288, 283, 'Import Doc PIM', 'importDocPIM', NULL, NULL, 0, NULL)," & _
                                            "(289, 284, 'Upload Doc Event', 'uploadDocEvent', NULL, NULL, 0, NULL)," & _
                                            "(290, 285, 'Import Doc Event', 'importDocEvent', NULL, NULL, 0, NULL)," & _
                                            "(291, 286, 'Upload Event Apply', 'uploadEventApply', NULL, NULL, 0, NULL)," & _
                                            "(292, 287, 'Import Event Apply', 'importEventApply', NULL, NULL, 0, NULL)," & _
                                            "(293, 288, 'Upload Event Category', 'uploadEventCategory', NULL, NULL, 0, NULL)," & _
                                            "(294, 289, 'Import Event Category', 'importEventCategory', NULL, NULL, 0, NULL)," & _
                                            "(295, 290, 'Upload Event Attendance', 'uploadEventsAttendance', NULL, NULL, 0, NULL)," & _
                                            "(296, 291, 'Import Event Attendance', 'importEventsAttendance', NULL, NULL, 0, NULL)," & _
                                            "(297, 292, 'Upload Events', 'uploadEvents', NULL, NULL, 0, NULL)," & _
                                            "(298, 293, 'Import Events', 'importEvents', NULL, NULL, 0, NULL)," & _
                                            "(299, 294, 'Import Convertion Table', 'importAConvertion', NULL, NULL, 0, NULL)," & _
                                            "(300, 295, 'Upload Attendance Location', 'uploadAttendanceLocation', NULL, NULL, 0, NULL)," & _
                                            "(301, 296, 'Import Attendance Location', 'importAttendanceLocation', NULL, NULL, 0, NULL)," & _
                                            "(302, 297, 'Upload Barcode Set', 'uploadABarcodeSetting', NULL, NULL, 0, NULL)," & _
                                            "(303, 298, 'Import Barcode Set', 'importABarcodeSetting', NULL, NULL, 0, NULL)," & _
                                            "(304, 299, 'Sync Info', 'syncCompanyInfo', NULL, NULL, 0, NULL)," & _
                                            "(305, 300, 'Set Serial', 'register_companyid', NULL, NULL, 0, NULL)," & _
                                            "(306, 301, 'Get Comp Module', 'getCompanyModule', NULL, NULL, 0, NULL)," & _
                                            "(307, 302, 'Upload Perm', 'uploadPermission', NULL, NULL, 0, NULL)," & _
                                            "(308, 303, 'Sync Perm', 'syncPermission', NULL, NULL, 0, NULL)," & _
                                            "(309, 304, 'Set Branch', 'setCompanyBranch', NULL, NULL, 0, NULL)," & _
                                            "(310, 305, 'Get Branch', 'getCompanyBranch', NULL, NULL, 0, NULL)," & _
                                            "(311, 306, 'Set Credit Limit', 'setCreditLimit', NULL, NULL, 0, NULL)," & _
                                            "(312, 307, 'Import Credit Limit', 'importContactCredit', NULL, NULL, 0, NULL)," & _
                                            "(313, 308, 'Upload Currencies', 'uploadCurrencies', NULL, NULL, 0, NULL)," & _
                                            "(314, 309, 'Import Currencies', 'importCurrencies', NULL, NULL, 0, NULL)," & _
                                            "(315, 310, 'Import Group Permission', 'importGroupPerm', NULL, NULL, 0, NULL)," & _
                                            "(316, 311, 'Import Menu Function', 'importMenuFunction', NULL, NULL, 0, NULL)," & _
                                            "(317, 312, 'Import Membership Status', 'importMemberStatus', NULL, NULL, 0, NULL)," & _
                                            "(318, 313, 'Import Membership Category', 'syncMemberCategory', NULL, NULL, 0, NULL)," & _
                                            "(319, 314, 'Export Adjustment', 'ExportAdjustment', NULL, NULL, 0, NULL)," & _
                                            "(320, 315, 'Import Adjustment', 'importAdjustmentMulti', NULL, NULL, 0, NULL)," & _
                                            "(321, 316, 'Import Inventory Item Balance', 'importInventoryitemBalance', NULL, NULL, 0, NULL)," & _
                                            "(322, 317, 'Export Item', 'uploadItem', NULL, NULL, 0, NULL)," & _
                                            "(323, 318, 'Upload Conf Setting', 'uploadConfigurations', NULL, NULL, 0, NULL)," & _
                                            "(324, 319, 'Import Conf Setting', 'importConfSetting', NULL, NULL, 0, NULL)," & _
                                            "(325, 320, 'Import Admin Menu', 'importAdminMenu', NULL, NULL, 0, NULL)," & _
                                            "(326, 321, 'Import Module Menu', 'getModule_admin_menu', NULL, NULL, 0, NULL)," & _
                                            "(327, 322, 'Import Module subMenu', 'getModule_admin_submenu', NULL, NULL, 0, NULL)," & _
                                            "(328, 323, 'Import Module subsubMenu', 'getModule_admin_subsubmenu', NULL, NULL, 0, NULL)," & _
                                            "(329, 324, 'Import Full Admin', 'importAdmin_full', NULL, NULL, 0, NULL)," & _
                                            "(330, 325, 'Import Location', 'importLocation', NULL, NULL, 0, NULL)," & _
                                            "(331, 326, 'Upload Item Type', 'upload_itemtype', NULL, NULL, 0, NULL)," & _
                                            "(332, 327, 'Import Item Type', 'importItemType', NULL, NULL, 0, NULL)," & _
                                            "(333, 328, 'Import Category', 'importCategory', NULL, NULL, 0, NULL)," & _
                                            "(334, 329, 'Import Item Batch', 'importItemBatch', NULL, NULL, 0, NULL)," & _
                                            "(335, 330, 'upload receive', 'uploadReceive', NULL, NULL, 0, NULL)," & _
                                            "(336, 331, 'Delete member Price', 'deletemember_price', NULL, NULL, 0, NULL)," & _
                                            "(337, 332, 'Import Price Batch', 'importPriceBatch', NULL, NULL, 0, NULL)," & _
                                            "(338, 333, 'Import Composite', 'importCompositeItem', NULL, NULL, 0, NULL)," & _
                                            "(339, 334, 'Import Payment Type', 'importPaymentType', NULL, NULL, 0, NULL)," & _
                                            "(340, 335, 'Import Full Payment Type', 'ImportPaymentType_table', NULL, NULL, 0, NULL)," & _
                                            "(341, 336, 'Upload Unit', 'uploadUnit', NULL, NULL, 0, NULL)," & _
                                            "(342, 337, 'Sync Unit', 'importUnit', NULL, NULL, 0, NULL)," & _
                                            "(343, 338, 'Import Item Unit', 'importItemUnit', NULL, NULL, 0, NULL)," & _
                                            "(344, 339, 'upload serial status', 'uploadSerialStatus', NULL, NULL, 0, NULL)," & _
                                            "(345, 340, 'Sync voucher', 'importVoucherCategory', NULL, NULL, 0, NULL)," & _
                                            "(346, 341, 'Sync serial', 'importItemSerial', NULL, NULL, 0, NULL)," & _
                                            "(347, 342, 'Sync GL Account', 'syncGLAcc', NULL, NULL, 0, NULL)," & _
                                            "(348, 343, 'Sync Receipt', 'syncReceipt', NULL, NULL, 0, NULL)," & _
                                            "(349, 344, 'Sync Date', 'setlastSync', NULL, NULL, 0, NULL)," & _
                                            "(350, 345, 'Sync On Hand', 'syncOnHand', NULL, NULL, 0, NULL)," & _
                                            "(351, 346, 'Sync Prepaid Cat', 'syncOnlinePrepaidCategoryReloadOnly', NULL, NULL, 0, NULL)," & _
                                            "(352, 347, 'Sync Prepaid Item', 'syncOnlineItemPINOnly', NULL, NULL, 0, NULL)," & _
                                            "(353, 348, 'Sync Item Group', 'uploaditem_group', NULL, NULL, 0, NULL)," & _
                                            "(354, 349, 'Sync Item Group Item', 'uploaditem_group_item', NULL, NULL, 0, NULL)," & _
                                            "(355, 350, 'Sync Option Data', 'uploaddoc_option', NULL, NULL, 0, NULL)," & _
                                            "(356, 351, 'Import Option Data', 'importItemGroupOption', NULL, NULL, 0, NULL)," & _
                                            "(357, 352, 'Import Doc Option', 'importdoc_option', NULL, NULL, 0, NULL)," & _
                                            "(358, 353, 'Import Option Item', 'importItemGroupOption_item', NULL, NULL, 0, NULL)," & _
                                            "(359, 354, 'Sync Adjustment', 'getAdjustmentReason', NULL, NULL, 0, NULL)," & _
                                            "(360, 355, 'Upload Item Set', 'upload_item_set', NULL, NULL, 0, NULL)," & _
                                            "(361, 356, 'Get Item Set', 'Import_item_set', NULL, NULL, 0, NULL)," & _
                                            "(362, 357, 'Upload Item Set Item', 'uploaditem_set_item', NULL, NULL, 0, NULL)," & _
                                            "(363, 358, 'Get Item Set Item', 'Import_item_set_item', NULL, NULL, 0, NULL)," & _
                                            "(364, 359, 'Get Income List', 'getIncomeList', NULL, NULL, 0, NULL)," & _
                                            "(365, 360, 'Upload Finger Print', 'uploadFingerPrint', NULL, NULL, 0, NULL)," & _
                                            "(366, 361, 'Import Finger Print', 'importFingerPrint', NULL, NULL, 0, NULL)," & _
                                            "(367, 362, 'Sync Petty Cash', 'syncPettyCashGL', NULL, NULL, 0, NULL)," & _
                                            "(368, 363, 'Sync Petty Cash', 'uploadGLTaxDtl', NULL, NULL, 0, NULL)," & _
                                            "(369, 364, 'Sync Petty Cash', 'importPettyCashGL', NULL, NULL, 0, NULL)," & _
                                            "(370, 365, 'Sync General Ledger', 'importGeneralLedgerMulti', NULL, NULL, 0, NULL)," & _
                                            "(371, 366, 'Upload image local', 'uploadImgLocal', NULL, NULL, 0, NULL)," & _
                                            "(372, 367, 'Import image local', 'ImportImageLocal', NULL, NULL, 0, NULL)," & _
                                            "(373, 368, 'Upload image local attch', 'uploadImgLocal_attch', NULL, NULL, 0, NULL)," & _
                                            "(374, 369, 'Import image local attch', 'ImportImageLocal_attch', NULL, NULL, 0, NULL)," & _
                                            "(375, 370, 'Import Pay Alert Type', 'importPayAlertType', NULL, NULL, 0, NULL)," & _
                                            "(376, 371, 'Import Recurrence Action', 'importRecurrenceAction', NULL, NULL, 0, NULL)," & _
                                            "(377, 372, 'Import schedule pay date', 'importSchedulePayDate', NULL, NULL, 0, NULL)," & _
                                            "(378, 373, 'Upload Utilities Type', 'uploadUtilitiesType', NULL, NULL, 0, NULL)," & _
                                            "(379, 374, 'Import Utilities Type', 'importUtilitiesType', NULL, NULL, 0, NULL)," & _
                                            "(380, 375, 'Import Utilities Entry', 'importUtilitiesEntryMulti', NULL, NULL, 0, NULL)," & _
                                            "(381, 376, 'Upload Utilities Entry', 'uploadUtilitiesEntry', NULL, NULL, 0, NULL)," & _
                                            "(382, 377, 'Import Delivery Order', 'importDeliveryOrderMulti', NULL, NULL, 0, NULL)," & _
                                            "(383, 378, 'Upload Delivery Order', 'uploadDeliveryOrder', NULL, NULL, 0, NULL)," & _
                                            "(384, 379, 'Import Lazada Product', 'importLazadaProduct', NULL, NULL, 0, NULL)," & _
                                            "(385, 380, 'Import Inventory Item Adjustments', 'importInventoryitemAdjust', NULL, NULL, 0, NULL"


End Class
