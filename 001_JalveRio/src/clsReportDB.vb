' Turns a report name, normally the name stored in a DevExpress report's Tag, into the data that
' report binds to. get_report_conn supplies the names offered for selection, setReportDataSource
' reads the Tag and hands it to getReportDataSource, and that method picks a fetch routine by
' exact name and forwards only the extra arguments that routine uses. getDataTableSQL follows the
' same name matching but returns query text instead of data, and only for some names.
' getChartofAcc_DS and getContactSpent_DB each build a two-table DataSet joined by a DataRelation
' so that a report can nest child rows under their parent.
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters
Imports JalveRio.ixlavel
Imports DevExpress.XtraRichEdit.API.Native

Partial Public Class clsReportDB

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Returns the 62 report names, in a fixed order, as plain strings. A name is only useful if it
    ''' matches a Case label in getReportDataSource letter for letter, including spaces. The
    ''' dispatcher also accepts names that are not in this list, such as "Account Code Simple",
    ''' which can still be reached by setting a report's Tag directly.
    ''' </summary>
    Function get_report_conn() As ArrayList
        Dim values As New ArrayList

        values.Add("Admin Employee")
        values.Add("Account Code")
        values.Add("Account Type")
        values.Add("Aging Report")
        values.Add("Bank Recon List")
        values.Add("Cash Sales Data Set Single")
        values.Add("Cash Sales Detail List")
        values.Add("Cash Sales List")
        values.Add("Chart of Account")
        values.Add("Contact Spent")
        values.Add("Contact Terms")
        values.Add("Credit Note")
        values.Add("Customer Items")
        values.Add("Customer Prepaid Credit")
        values.Add("General Ledger")
        values.Add("GST 03")
        values.Add("Ingredients Report")
        values.Add("Invoice Data Set Single")
        values.Add("Invoice Detail List")
        values.Add("Invoice List")
        values.Add("Item Option List")
        values.Add("Item Price List")
        values.Add("Item Serial List")
        values.Add("Item Sticker")
        values.Add("Item Unit")
        values.Add("Inventory Item Transactions")
        values.Add("Opto Job Sheet Data Set Single")
        values.Add("Journal Voucher List")
        values.Add("Kitchen Data Set Single")
        values.Add("Locker Out Slip")
        values.Add("Member Consignment Data Set Single")
        values.Add("Official Receipt List")
        values.Add("Official Receipt Single")
        values.Add("Online Order QR")
        values.Add("Opto JobSheet Single")
        values.Add("Pet Job Sheet")
        values.Add("POS Item Delete Record")
        values.Add("POS Payment History")
        values.Add("Purchase Order Data Set Single")
        values.Add("Payment Voucher Data Set Single")
        values.Add("Payment Voucher Without Invoice Data Set Single")
        values.Add("Queue Number")
        values.Add("Queue Number History")
        values.Add("Quotation Data Set Single")
        values.Add("Quotation List")
        values.Add("Receipt Details")
        values.Add("Receipt List")
        values.Add("Receipt List With Opening")
        values.Add("Receipt Report")
        values.Add("Reference")
        values.Add("Shipping Method")
        values.Add("Tax Code List")
        values.Add("Unpaid Invoice List")
        values.Add("Utilities Bill")
        values.Add("Utilities Bill List")
        values.Add("Vendor Aging Report")
        values.Add("Vendor Bill")
        values.Add("Vendor List")
        values.Add("Vendor Product List")
        values.Add("Vehicle List")
        values.Add("Vehicle Documents")
        values.Add("Vendor Payment Voucher")

        Return values
    End Function
    ''' <summary>
    ''' The report's Tag, an Object, is converted to a String and used as the report name. A Tag
    ''' that matches no case leaves DataSource set to Nothing. ByRef is not needed for this, because
    ''' the method only assigns a property on the report it was given.
    ''' </summary>
    Sub setReportDataSource(ByRef rpt As DevExpress.XtraReports.UI.XtraReport, ByVal qwhere As String, Optional ByVal extraWhereParam As String = "", Optional ByVal dateFromTo As DataTable = Nothing, Optional ByVal dummy As String = "")
        rpt.DataSource = getReportDataSource(rpt.Tag, qwhere, extraWhereParam, dateFromTo, dummy)
    End Sub
    ''' <summary>
    ''' Has no declared return type, so it returns Object: a DataTable or a DataSet depending on the
    ''' helper chosen. The meaning of whereQ depends on the case; for "Contact Spent" it is a
    ''' customer uuid rather than a condition. The arguments extraWhereParam, dateFromTo and dummy
    ''' are forwarded only by the cases that use them and are ignored by all others.
    ''' </summary>
    Function getReportDataSource(ByVal report_conn As String, ByVal whereQ As String, Optional ByVal extraWhereParam As String = "", Optional ByVal dateFromTo As DataTable = Nothing, Optional ByVal dummy As String = "")
        Select Case report_conn
            Case "Admin Employee"
                Return getAdmin_DB(whereQ)

            Case "Account Code"
                Return getAccountCode_DB(whereQ)

            Case "Account Code Simple"
                Return getAccountCodeSimple_DB(whereQ)

            Case "Account Type"
                Return getAccountType_DB(whereQ)

            Case "Aging Report"
                ' extraWhereParam is packed as "start date||day interval||show sums". When it is
                ' empty, the default is the current time, an interval of 5 and False.
                If extraWhereParam = "" Then
                    extraWhereParam = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "||5||false"
                End If
                ' A value such as "<date>||30||true" splits into three parts, giving an interval
                ' of 30 and displaysum True. Text with fewer than two "||" separators makes
                ' params(1) or params(2) throw an IndexOutOfRangeException.
                Dim params() As String = Split(extraWhereParam, "||")
                ' Relies on implicit String-to-Date conversion, so text that cannot be parsed as a
                ' date throws an InvalidCastException here.
                Dim sdate As Date = params(0)
                ' Val reads leading digits and stops at the first other character, so "30d" gives
                ' 30 and "abc" gives 0, with no error.
                Dim dateInterval As Integer = Val(params(1))
                ' Only text that converts to a Boolean, such as "true" or "False", is accepted;
                ' any other text throws an InvalidCastException.
                Dim displaysum As Boolean = params(2)
                Return getAgingReport_DB(whereQ, sdate, dateInterval, displaysum)

            Case "AR Return List"
                Return getARReturnList_DB(whereQ)

            Case "AR Return Single"
                Return getARReturnDataSetSingle_DS(whereQ)

            Case "Bank Recon List"
                Return getBankReconList_DB(whereQ)

            Case "Cash Sales Data Set Single"
                Return getCashSalesDataSet_Single_DS(whereQ)

            Case "Cash Sales Detail List"
                ' The cash book binds the lines as the data set's member "cashsalesdetail".
                Dim dsCsDtl As New DataSet
                ' The table keeps the name the helper gave it, and the DataSet exposes it under
                ' that name, so the report can only find it if that name stays "cashsalesdetail".
                dsCsDtl.Tables.Add(getCashSalesDetailList_DB(whereQ))
                Return dsCsDtl

            Case "Cash Sales List"
                Return getCashSalesList_DB(whereQ)

            Case "Chart of Account"
                Return getChartofAcc_DS(whereQ)

            Case "Contact Spent"
                Return getContactSpent_DB(whereQ)

            Case "Contact Terms"
                Return getContactTerms_DB(whereQ)

            Case "Credit Note"
                Return getCreditNote_DB(whereQ)

            Case "Credit Note Data Set Single"

            Case "Credit Note Detail"
                Return getCreditNoteDtl_DB(whereQ)

            Case "Credit Note AP"
                Return getCreditNoteAP_DB(whereQ)

            Case "Credit Note AP Data Set Single"
                Return getCreditNoteAPDataSet_Single_DS(whereQ)

            Case "Credit Note AP Detail"
                Return getCreditNoteAPDtl_DB(whereQ)

            Case "Customer Items"
                Return getCustomerItems_DB(whereQ)

            Case "Customer Prepaid Credit"
                ' The second argument is passed as Nothing, so this report never forwards a date
                ' range even when dateFromTo is supplied.
                Return getCustomerPrepaidCredit_DB(whereQ, Nothing)

            Case "Debit Note"
                Return getDebitNote_DB(whereQ)

            Case "Debit Note AP"
                Return getDebitNoteAP_DB(whereQ)

            Case "Debit Note AP Data Set Single"
                Return getDebitNoteAPDataSet_Single_DS(whereQ)

            Case "Delivery Order"
                Return getDeliveryOrder_DB(whereQ)

            Case "Delivery Order Detail"
                Return getDeliveryOrderDtl_DB(whereQ)

            Case "General Ledger"
                ' Shares a helper with "General Ledger Group"; only the last flag differs, False
                ' here and True there.
                Return getGeneralLedger_DB(whereQ, dateFromTo, False)

            Case "General Ledger Group"
                Return getGeneralLedger_DB(whereQ, dateFromTo, True)

            Case "GST 03"
                Return getGST03_DB(whereQ, dateFromTo)

            Case "Ingredients Report"
                Return getIngredientsReport_DB(whereQ, dateFromTo)

            Case "Invoice Data Set Single"
                Return getInvoiceDataSet_Single_DS(whereQ, dateFromTo)

            Case "Invoice Detail List"
                Return getInvoiceDetailList_DB(whereQ, extraWhereParam, dateFromTo)

            Case "Invoice List"
                Return getInvoiceList_DB(whereQ)

            Case "Item List"
                Return getItemList_DB(whereQ)

            Case "Item Option List"
                Return getItemOptionList_DB(whereQ)

            Case "Item Price List"
                Return getItemPrice_DB(whereQ)

            Case "Item Serial List"
                Return getItemSerial_DB(whereQ)

            Case "Item Sticker"
                ' Reuses the receipt-details query and passes extraWhereParam as its second
                ' argument. The date table is Nothing and the trailing string is empty, so
                ' stickers are not limited by date.
                Return getReceiptDetails_DB(whereQ, extraWhereParam, Nothing, "")

            Case "Item Unit"
                Return getUnit_DB(whereQ)

            Case "Inventory Item Transactions"
                ' The expected format is "from||to". The default sets both ends to the same
                ' moment, which gives a window of zero length rather than an open range.
                If extraWhereParam = "" Then
                    extraWhereParam = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "||" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                End If

                ' Text without "||" leaves only one element, and reading element 1 then throws an
                ' IndexOutOfRangeException.
                Dim extraWhereParamArr() As String = Split(extraWhereParam, "||")
                Dim extraWhereParamArr2 As String = extraWhereParamArr(0)
                Dim extraWhereParamArr3 As String = extraWhereParamArr(1)

                ' whereQ is not passed on here; the two date strings alone are the filter.
                Return getInventoryItemTransactions_DB(extraWhereParamArr2, extraWhereParamArr3)

            Case "Journal Voucher List"
                Return getJournalVoucherList_DB(whereQ)

            Case "Locker In Slip"
                Return getLockerInSlip_DB(whereQ)

            Case "Locker Out Slip"
                Return getLockerOutSlip_DB(whereQ)

            Case "Member Consignment Data Set Single"
                Return getMemberConsignmentDataSet_Single_DS(whereQ)

            Case "Member Consignment Detail List"
                Return getMemberConsignmentDetailList_DB(whereQ)

            Case "Official Receipt List"
                Return getOfficialReceiptList_DB(whereQ)

            Case "Official Receipt Single"
                Return getOfficialReceiptDataSet_Single_DS(whereQ)

            Case "Online Order QR"
                Return getOnlineOrderQR(whereQ, extraWhereParam)

            Case "Opto JobSheet Single"
                Return getJobSheetDataSet_Single_DS(whereQ)

            Case "Pet Job Sheet"
                Return getPetJobSheet_DB(whereQ)

            Case "PO List"
                Return getPO_DB(whereQ)

            Case "POS Item Delete Record"
                Return getPOSItemDeleteRecord_DB(whereQ, dateFromTo)

            Case "POS Payment History"
                Return getPOSPaymentHist_DB(whereQ, dateFromTo)

            Case "Purchase Order Data Set Single"
                Return getPurchaseOrderDataSet_Single_DS(whereQ)

            Case "Payment Voucher Data Set Single"
                Return getPaymentVoucherDataSet_Single_DS(whereQ)

            Case "Payment Voucher Without Invoice Data Set Single"
                Return getPaymentVoucherWithoutInvoiceDataSet_Single_DS(whereQ)

            Case "Queue Number"
                Return getQnumber_DB(whereQ)

            Case "Queue Number History"
                Return getQnumberHist_DB(whereQ, dateFromTo)

            Case "Quotation Data Set Single"
                Return getQuotationDataSet_Single_DS(whereQ)

            Case "Quotation List"
                Return getQuotation_DB(whereQ)

            Case "Receipt Details"
                ' "Receipt Details" and "Receipt Report" make the same call with the same
                ' arguments, so they return the same data.
                Return getReceiptDetails_DB(whereQ, "", dateFromTo, dummy)

            Case "Receipt List"
                Return getReceiptList_DB(whereQ, dateFromTo)

            Case "Receipt List With Opening"
                Return getReceiptListWithOpening_DB(whereQ, dateFromTo)

            Case "Receipt Report"
                Return getReceiptDetails_DB(whereQ, "", dateFromTo, dummy)

            Case "Reference"
                Return getGLRef_DB(whereQ)

            Case "Shipping Method"
                Return getShippingMethod_DB(whereQ)

            Case "Tax Code List"
                Return getTaxCodeList_DB(whereQ)

            Case "Unpaid Invoice List"
                Return getUnpaidInvoiceList_DB(whereQ)

            Case "Utilities Bill"
                Return getUtilitiesBill_Single_DS(whereQ)

            Case "Utilities Bill List"
                ' The list binds the bills as the data set's member "utilities_entry".
                Dim dsUt As New DataSet
                dsUt.Tables.Add(getUtilitiesBillList_DS(whereQ))
                Return dsUt

            Case "Vendor Aging Report"
                Return getVendorAgingReport_DS(whereQ)

            Case "Vendor Bill List"
                Return getVendorBillList_DB(whereQ)

            Case "Vendor Bill Single"
                Return getVendorBill_Single_DS(whereQ)

            Case "Vendor List"
                Return getVendorList_DB(whereQ)

            Case "Vendor Product List"
                Return getVendorProductList_DB(whereQ)

            Case "Vehicle List"
                Return getVehicleList_DB(whereQ)

            Case "Vehicle Documents"
                Return getVehicleDocuments_DB(whereQ)

            Case "Vendor Payment Voucher"
                Return getVendorPaymentVoucher_DB(whereQ)

            ' Any name without a matching case, including Nothing, drops out of the Select to the
            ' final Return Nothing.
            Case Else

        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns only the query text and runs nothing. It covers fewer names than
    ''' getReportDataSource, and any other name returns Nothing. The helpers' optional parts are
    ''' passed as empty strings, except for "Item Sticker", which forwards extraWhereParam; "Invoice
    ''' Detail List" ignores it and passes "".
    ''' </summary>
    Function getDataTableSQL(ByVal report_conn As String, ByVal whereQ As String, Optional ByVal extraWhereParam As String = "") As String
        Select Case report_conn
            Case "Admin Employee"
                Return getAdmin_SQL(whereQ)

            Case "Account Code"
                Return getAccountCode_SQL(whereQ)

            Case "Account Code Simple"
                Return getAccountCodeSimple_SQL(whereQ)

            Case "Account Type"
                Return getAccountType_SQL(whereQ)

            Case "Bank Recon List"
                Return getBankReconList_SQL(whereQ)

            Case "Contact Spent"
                Return getContactSpent_SQL(whereQ)

            Case "Contact Terms"
                Return getContactTerms_SQL(whereQ)

            Case "Credit Note"
                Return getCreditNote_SQL(whereQ)

            Case "Credit Note Detail"
                Return getCreditNoteDtl_SQL(whereQ)

            Case "General Ledger"
                Return getGeneralLedger_SQL(whereQ)

            Case "Invoice Detail List"
                Return getInvoiceDetailList_SQL(whereQ, "")

            Case "Invoice List"
                Return getInvoiceList_SQL(whereQ)

            Case "Item List"
                Return getItemList_SQL(whereQ)

            Case "Item Option List"
                Return getItemOptionList_SQL(whereQ)

            Case "Item Price List"
                Return getItemPrice_SQL(whereQ)

            Case "Item Serial List"
                Return getItemSerial_SQL(whereQ)

            Case "Item Sticker"
                Return getReceiptDetails_SQL(whereQ, extraWhereParam, "", "")

            Case "Item Unit"
                Return getUnit_SQL(whereQ)

            Case "Journal Voucher List"
                Return getJournalVoucherList_SQL(whereQ)

            Case "Locker Out Slip"
                Return getLockerOutSlip_SQL(whereQ, "")

            Case "Official Receipt List"
                Return getOfficialReceiptList_SQL(whereQ)

            Case "Pet Job Sheet"
                Return getPetJobSheet_SQL(whereQ)

            Case "Quotation List"
                Return getQuotation_SQL(whereQ)

            Case "Receipt Details"
                Return getReceiptDetails_SQL(whereQ, "", "", "")

            Case "Receipt List"
                Return getReceiptList_SQL(whereQ, "", "")

            Case "Receipt Report"
                Return getReceiptDetails_SQL(whereQ, "", "", "")

            Case "Reference"
                Return getGLRef_SQL(whereQ)

            Case "Shipping Method"
                Return getShippingMethod_SQL(whereQ)

            Case "Tax Code List"
                Return getTaxCodeList_SQL(whereQ)

            Case "Unpaid Invoice List"
                Return getUnpaidInvoiceList_SQL(whereQ)

            Case "Vehicle List"
                Return getVehicleList_SQL(whereQ)

            Case "Vehicle Documents"
                Return getVehicleDocuments_SQL(whereQ)

            Case "Vendor Payment Voucher"
                Return getVendorPaymentVoucher_SQL(whereQ)

            Case Else

        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Both queries receive the same whereQ, so any condition passed in must be valid against both
    ''' the account-type query and the account-code query.
    ''' </summary>
    Private Function getChartofAcc_DS(ByVal whereQ As String) As DataSet
        Dim qselect As String
        qselect = getAccountType_SQL(whereQ)
        ' The adapter returned by getAdp is used only for this Fill. Fill opens a closed
        ' connection and closes it again once it finishes.
        Dim adp As SqlDataAdapter = getAdp(qselect)
        ' The names "AccountType" and "AccountCode" become the DataSet member names that the
        ' report binds to.
        Dim dt_acctype As New DataTable("AccountType")
        adp.Fill(dt_acctype)


        ' The same variable is given a new adapter for the second query, so the first adapter is
        ' no longer referenced after this point.
        qselect = getAccountCode_SQL(whereQ)
        adp = getAdp(qselect)
        Dim dt_acc As New DataTable("AccountCode")
        adp.Fill(dt_acc)

        Dim ds As New DataSet
        ds.Tables.Add(dt_acctype)
        ds.Tables.Add(dt_acc)
        ' By default this relation adds a unique constraint on the parent acctypeid and a foreign
        ' key on the child. Adding it therefore throws if two type rows share an acctypeid, or if
        ' an account code points to an acctypeid that the type query did not return, for example
        ' because whereQ filtered that type out.
        Dim rel As New DataRelation("acc_type_code", _
                                    dt_acctype.Columns("acctypeid"), _
                                    dt_acc.Columns("acctypeid"))
        ds.Relations.Add(rel)

        Return ds
    End Function
    ''' <summary>
    ''' The customer rows come first and the spending rows second, and the relation links them on
    ''' customeruuid. Both result sets are filtered by the same uuid, so normally there is one
    ''' parent row and any number of child rows.
    ''' </summary>
    Private Function getContactSpent_DB(ByVal customeruuid As String) As DataSet
        ' The name of this table comes from getCustomer_DB, and the table must include a
        ' customeruuid column; otherwise Columns returns Nothing and creating the relation fails.
        Dim dt As DataTable = getCustomer_DB(customeruuid)

        Dim qselect As String = getContactSpent_SQL(customeruuid)
        Dim adp As SqlDataAdapter = getAdp(qselect)
        ' The name "customer_spent" is the member a report uses to reach the child rows, alongside
        ' the relation name "customer_customer_spent".
        Dim dt_spent As New DataTable("customer_spent")
        adp.Fill(dt_spent)

        Dim ds As New DataSet
        ds.Tables.Add(dt)
        ds.Tables.Add(dt_spent)
        ' The constraints that come with the relation make the Add throw if the customer table
        ' holds the same uuid twice, or if spending rows carry a uuid that has no customer row.
        Dim rel As New DataRelation("customer_customer_spent", _
                                    dt.Columns("customeruuid"), _
                                    dt_spent.Columns("customeruuid"))
        ds.Relations.Add(rel)

        Return ds
    End Function
    ''' <summary>
    ''' The uuid is placed inside a quoted SQL literal, not a parameter. For example, ab'c becomes
    ''' 'ab''c', because every single quote is doubled before it is inserted.
    ''' </summary>
    Private Function getContactSpent_SQL(ByVal customeruuid As String) As String
        ' Rows whose offline value is '3' are left out. The "offline is null" branch is needed
        ' because "!=" against NULL is never true, so without it rows with no offline value would
        ' be dropped as well.
        Dim q As String = _
"select customeruuid, customer_spent_town, customer_spent_amount, customer_spent_outlet, customer_spent_payment_type, customer_spent_date from " & _
"customer_spent where customeruuid = '" & Replace(customeruuid, "'", "''") & "' and (offline != '3' or offline is null);"
        Return q
    End Function
End Class
