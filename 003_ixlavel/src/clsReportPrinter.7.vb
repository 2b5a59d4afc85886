' Builds the collected-payments section of a Z report as text lines of the form type|
' count|amount, with a final Total Collected line. The two functions differ only in which date
' bounds the period: the payment-history insert date or the sale's transaction date. Each opens a
' command from db and runs one grouped query. It then reads the rows and closes the reader and the
' connection before appending the total. When WELSALIXAdmin3x.varZReportVirtualInCollected is
' False, the SQL folds Redeem into Cash, and rows typed Prepaid Credit or Redeem go into the
' caller's dictionary instead of the text and the total.
Imports System.Data.SqlClient
Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Groups payments whose pos_payment_hist.insertdate lies between dFrom and dTo inclusive.
    ''' strWhere is pasted verbatim into the inner query right after the date test, so it must be
    ''' empty or begin with AND. virture_payment_type must be non-null whenever the flag is False.
    ''' </summary>
    Public Function prepareZreportStringCollectedInsertDate(ByVal dFrom As String, ByVal dTo As String, _
                                             ByVal strWhere As String, _
                                             ByRef virture_payment_type As Dictionary(Of String, String)) As String
        Dim result As String = ""
        Dim cmd As SqlCommand = db.getCmd()
        Dim rs As SqlDataReader
        cmd.Connection.Open()
        ' Gives the query up to 600 seconds before the command times out.
        cmd.CommandTimeout = 600

        Dim totalPayment As Double

        Dim strWhereVirtualCollected As String = ""
        ' With the flag True this stays empty, so the CASE folds only third-party vouchers and
        ' coupons into Cash; with it False, Redeem is folded too.
        If WELSALIXAdmin3x.varZReportVirtualInCollected = False Then
            strWhereVirtualCollected = "OR pphist.payment_type_name = 'Redeem'"
        End If

        Dim payType As String
        Dim amt As Double
        Dim card_type As String
        Dim no As String
        ' The inner query ph keeps this company's non-void sales in range and renames the payment
        ' type. The outer query joins it back by pos_payment_hist_uuid and groups by type and card
        ' type. paidamount is net of the card service charge: a 100.00 payment with 2.00
        ' cc_service_amount counts as 98.00. Payment_type 5 and 9 rows use redeem_value and
        ' prepaid_value instead. Type 1 rows count only when the matching pos_payment amount is
        ' nonzero.
        cmd.CommandText = "SELECT max(ph.posuuid) AS posuuid," & _
            "ph.payment_type," & _
            "SUM(case pphist.payment_type when '5' then redeem_value when '9' then prepaid_value else ph.amount end) AS paidamount," & _
            "SUM(ph.bank_charges) AS bank_charges," & _
            "SUM(case pphist.payment_type when '5' then redeem_value when '9' then prepaid_value else ph.paidamount end) AS total_paidamount," & _
            "ph.card_type AS card_type,count(ph.posuuid) AS noReceipt " & _
        "FROM pos_payment_hist pphist " & _
        "left join pos_payment ppay " & _
        "on pphist.posuuid = ppay.posuuid " & _
        "left JOIN (" & _
            "select " & _
            "CASE " & _
                " WHEN pphist.payment_type_name = '3rd Party Voucher' " & _
                    vbTab & "OR pphist.payment_type_name = 'Coupon' " & _
                    vbTab & strWhereVirtualCollected & " " & _
                vbTab & "THEN 'Cash' ELSE pphist.payment_type_name " & _
                "END AS payment_type, (pphist.paidamount - pphist.cc_service_amount) as amount, " & _
            "(pphist.cc_service_amount) AS bank_charges, " & _
            "(pphist.paidamount) AS paidamount" & vbTab & ", " & _
            "pphist.card_type AS card_type, " & _
            "pos_payment_hist_uuid, " & _
            "p.posuuid " & _
            "FROM pos_payment_hist pphist " & _
            "LEFT JOIN pos p " & _
        "ON pphist.posuuid = p.posuuid " & _
        "WHERE " & _
            "( p.void = 0 OR p.void IS NULL OR p.void = '' ) AND " & _
            "p.companyid = @companyid and " & _
            "pphist.insertdate >= @dFrom and pphist.insertdate <= @dTo " & _
            strWhere & _
        ") ph " & _
            "on ph.pos_payment_hist_uuid = pphist.pos_payment_hist_uuid " & _
        "where  pphist.insertdate >= @dFrom " & _
            "and pphist.insertdate <= @dTo " & _
            "and ph.posuuid is not null " & _
            "and (pphist.payment_type != 1 or (pphist.payment_type = 1 and ppay.amount != 0)) " & _
    "Group by ph.payment_type,ph.card_type"
        ' Null arguments become empty strings, so AddWithValue is never handed Nothing.
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@dFrom", If(dFrom, ""))
        cmd.Parameters.AddWithValue("@dTo", If(dTo, ""))
        rs = cmd.ExecuteReader
        totalPayment = 0
        While rs.Read
            payType = rs("payment_type").ToString()
            no = rs("noReceipt").ToString
            amt = rs("paidamount")
            card_type = rs("card_type").ToString()
            ' Dictionary.Add throws if a key arrives twice, as it would for one type grouped under
            ' two card types. The stored value is count|amount, for example 4|250.
            If WELSALIXAdmin3x.varZReportVirtualInCollected = False AndAlso (payType = "Prepaid Credit" Or payType = "Redeem") Then
                virture_payment_type.Add(payType, no.ToString() + "|" + amt.ToString)
            Else
                ' A non-empty card type is appended in brackets, so Card with Visa prints as Card
                ' (Visa).
                If Not (card_type = "") Then
                    payType = payType & " (" & card_type & ")"
                End If
                ' amt is rounded to two decimals as text, read back with Val and formatted with
                ' regional settings. 3 receipts of 1234.5 print as Card (Visa)| 3|1,234.50 under a
                ' US setup.
                result = result & payType & "| " & no & "|" & FormatNumber(Val(amt.ToString("0.00")), , , , ).ToString & vbCrLf
                ' Only printed rows add to the total; rows sent to the dictionary do not.
                totalPayment = Val(amt) + totalPayment
            End If

        End While
        rs.Close()
        cmd.Connection.Close()
        ' The empty count field keeps the total line at three pipe-separated fields like the rows
        ' above it.
        result = result & "Total Collected||" & FormatNumber(Val(totalPayment.ToString("0.00")), , , , ).ToString & vbCrLf

        Return result
    End Function

    ''' <summary>
    ''' Works like the insert-date version, but the range is tested on pos.transdate, both inside ph
    ''' and in the outer filter. The outer query also starts from pos, reaching payment history
    ''' through the sale.
    ''' </summary>
    Public Function prepareZreportStringCollectedReceiptDate(ByVal dFrom As String, ByVal dTo As String, _
                                             ByVal strWhere As String, _
                                             ByRef virture_payment_type As Dictionary(Of String, String)) As String
        Dim result As String = ""
        Dim cmd As SqlCommand = db.getCmd()
        Dim rs As SqlDataReader
        cmd.Connection.Open()
        cmd.CommandTimeout = 600

        Dim totalPayment As Double

        Dim strWhereVirtualCollected As String = ""
        ' Decides, as above, whether Redeem is folded into Cash inside the SQL.
        If WELSALIXAdmin3x.varZReportVirtualInCollected = False Then
            strWhereVirtualCollected = "OR pphist.payment_type_name = 'Redeem'"
        End If

        Dim payType As String
        Dim amt As Double
        Dim card_type As String
        Dim no As String
        ' Only the driving table and the date column differ from the insert-date query; the CASE,
        ' the net-amount sums and the type 1 rule are the same.
        cmd.CommandText = "SELECT max(ph.posuuid) AS posuuid,ph.payment_type," & _
            "SUM(case pphist.payment_type when '5' then redeem_value when '9' then prepaid_value else ph.amount end) AS paidamount," & _
            "SUM(ph.bank_charges) AS bank_charges," & _
            "SUM(case pphist.payment_type when '5' then redeem_value when '9' then prepaid_value else ph.paidamount end) AS total_paidamount," & _
            "ph.card_type AS card_type,count(ph.posuuid) AS noReceipt " & _
        "FROM pos p " & _
        "left join pos_payment_hist pphist " & _
        "on pphist.posuuid = p.posuuid " & _
        "left join pos_payment ppay " & _
        "on pphist.posuuid = ppay.posuuid " & _
        "left JOIN (" & _
            "select " & _
            "CASE " & _
                " WHEN pphist.payment_type_name = '3rd Party Voucher' " & _
                    vbTab & "OR pphist.payment_type_name = 'Coupon' " & _
                    vbTab & strWhereVirtualCollected & " " & _
                vbTab & "THEN 'Cash' ELSE pphist.payment_type_name " & _
                "END AS payment_type, (pphist.paidamount - pphist.cc_service_amount) as amount, " & _
            "(pphist.cc_service_amount) AS bank_charges, " & _
            "(pphist.paidamount) AS paidamount" & vbTab & ", " & _
            "pphist.card_type AS card_type, " & _
            "pos_payment_hist_uuid, " & _
            "p.posuuid " & _
            "FROM pos p " & _
            "left join pos_payment_hist pphist " & _
        "on pphist.posuuid = p.posuuid " & _
        "WHERE " & _
            "( p.void = 0 OR p.void IS NULL OR p.void = '' ) AND " & _
            "p.companyid = @companyid and " & _
            "p.transdate >= @dFrom and p.transdate <= @dTo " & _
            strWhere & _
        ") ph " & _
            "on ph.pos_payment_hist_uuid = pphist.pos_payment_hist_uuid " & _
        "where  p.transdate >= @dFrom " & _
            "and p.transdate <= @dTo " & _
            "and ph.posuuid is not null " & _
            "and (pphist.payment_type != 1 or (pphist.payment_type = 1 and ppay.amount != 0)) " & _
    "Group by ph.payment_type,ph.card_type"
        ' Null arguments become empty strings here as well.
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@dFrom", If(dFrom, ""))
        cmd.Parameters.AddWithValue("@dTo", If(dTo, ""))
        rs = cmd.ExecuteReader
        totalPayment = 0
        While rs.Read
            payType = rs("payment_type").ToString()
            no = rs("noReceipt").ToString
            amt = rs("paidamount")
            card_type = rs("card_type").ToString()
            ' Uses the same diversion rule as above; a repeated key makes Add throw.
            If WELSALIXAdmin3x.varZReportVirtualInCollected = False AndAlso (payType = "Prepaid Credit" Or payType = "Redeem") Then
                virture_payment_type.Add(payType, no.ToString() + "|" + amt.ToString)
            Else
                If Not (card_type = "") Then
                    payType = payType & " (" & card_type & ")"
                End If
                ' Uses the same two-decimal rounding and regional formatting as the insert-date
                ' version.
                result = result & payType & "| " & no & "|" & FormatNumber(Val(amt.ToString("0.00")), , , , ).ToString & vbCrLf
                totalPayment = Val(amt) + totalPayment
            End If

        End While
        rs.Close()
        cmd.Connection.Close()

        ' The total covers only the printed rows, leaving out any diverted virtual payments.
        result = result & "Total Collected||" & FormatNumber(Val(totalPayment.ToString("0.00")), , , , ).ToString & vbCrLf

        Return result
    End Function


End Class
