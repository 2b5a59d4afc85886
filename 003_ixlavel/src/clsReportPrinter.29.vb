Imports System.Data.SqlClient

Partial Public Class clsReportPrinter
    Dim category_cls As Category
    Dim db_lz As dbComm

    ''' <summary>
    ''' The kind of report or printout a prepare* method builds.
    ''' </summary>
    Public Enum rptType_selection
        normal
        email
        summarycat
        summarycust
        item_sales
        payment_type
        z_report
        zReport_csv
        zreport_printing
        zRepPrint
        daily_sales_summary
        dailySummary_exclude_tax_srvc
        dailySummary_include_tax_srvc_taxcode
        contact_prepaid_history
        contact_prepaid_history_selected
        Credit_note
        cusLockerDetail
        frmReportOption_receiveAdjustReport
        frmReportOption_salesWithTaxCodeType
        item_received_report
        item_sales_qty_ByClass
        item_sales_report_summary
        ItemSalesDebtor_Report
        lockerContentByLockerNo
        payment_type_item_sales_by_date
        prt_contact_list
        quotation1
        quotation2
        receiveItemReport
        Redeem_history
        RPT_PettyCashReport
        rptA4_ParentTask
        rptA4_ServiceRecord
        rptType_AdjSlip
        selection_ContactLocker
        selection_ContactLockerRecPrinterA4
        SERVICE_HISTORY_TASK
        serviceRecord
        Stock_Request
        stockIssue
        StockIssueReceiveNote
        StockRequest
    End Enum

    ''' <summary>
    ''' Which receipts a report takes by payment state. The order is the one the program's own
    ''' report printer uses, because its values are passed in here by number.
    ''' </summary>
    Public Enum paid_selection
        all
        paid
        unpaid
    End Enum

    ''' <summary>
    ''' The sections of a receipt to print.
    ''' </summary>
    Public Structure receiptContent
        Public Logo As Boolean
        Public Header As Boolean
        Public TransInfo As Boolean
        Public ItemDetails As Boolean
        Public PaymentInfo As Boolean
        Public Footer As Boolean
    End Structure

    Public Sub New(ByVal db_ As dbComm, ByVal welsalix3x_ As WelsalixOnline, ByVal admin_ As clsAdmin3x, ByVal pettycash_ As PettyCash, _
                   ByVal contacts_ As Contacts, ByVal category_ As Category, ByVal db_lz_ As dbComm)
        db = db_
        welsalix3x = welsalix3x_
        bmo3x = welsalix3x_
        WELSALIXAdmin3x = admin_
        BMOAdmin3x = admin_
        pettycash = pettycash_
        contacts_cls = contacts_
        category_cls = category_
        db_lz = db_lz_
    End Sub

    ''' <summary>
    ''' The name given to a terminal number in terminal_list, or the number itself when it has
    ''' none.
    ''' </summary>
    Private Function getTerminalName(ByVal terminalNo As String) As String
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select COALESCE(terminal_name,'') from terminal_list where terminal_number = @terminal_number"
        cmd.Parameters.AddWithValue("@terminal_number", If(terminalNo, ""))
        Dim r As Object = Nothing
        Try
            r = cmd.ExecuteScalar()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        If r Is Nothing OrElse IsDBNull(r) OrElse r.ToString = "" Then Return terminalNo
        Return r.ToString
    End Function

    ''' <summary>
    ''' The extra (receipt-level) discount on the receipts opened by one staff member, under the
    ''' same filter as the report (strWhere uses the aliases p and ppay).
    ''' </summary>
    Private Function getOpenedByExtraDiscount(ByVal strWhere As String, ByVal personid As String) As Double
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(sum(ppay.discount), 0) From pos p Left Join pos_payment ppay On p.posuuid = ppay.posuuid" & _
            " Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
            strWhere & " and p.personid = @personid"
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        cmd.Parameters.AddWithValue("@personid", If(personid, ""))
        Dim r As Object = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If r Is Nothing OrElse IsDBNull(r) Then Return 0
        Return Val(r.ToString)
    End Function
End Class
