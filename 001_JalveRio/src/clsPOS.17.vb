' Records and reverses what a point-of-sale sale does to a customer's prepaid credit and to the
' redemption and commission history, using SQL Server commands from getCmd. The deduct methods
' scan the sale's DataTable for negative-priced rows of the prepaid or redemption item. For each
' match they write a balance change and a history row keyed by posuuid. The reverse methods read
' back what that posuuid recorded and post the opposite amount, and recordAffiliateTrans spreads
' redemption and coupon offsets across lines before computing commissions. Each database method
' opens its command's connection itself and closes it before returning, and the two prepaid
' methods then try an online upload.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Data.SqlServerCe
Imports ixlavel_ms_sql.WELSALIXAdmin
Imports ixlavel_ms_sql.WELSALIX3x
Imports WinSCP
Imports System.Data.SQLite
Imports System.Web.HttpUtility
Imports System.Web

Partial Public Class clsPOS

    ''' <summary>
    ''' A negative-priced prepaid-item row means credit paid part of the sale. Each such row lowers
    ''' credit_balance_decimal by its price and logs a DEDUCT row whose priceuuid and refuuid are
    ''' the posuuid, which is how reverseDeductCustomerCreditBalance later finds it.
    ''' </summary>
    Sub deductCustomerCreditBalance(posuuid As String, customeruuid As String, ByRef POStbl As DataTable)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        ' Null arguments become empty strings so every parameter has a value, and these parameters
        ' are shared by all statements in the loop.
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        ' Starts empty and is set to each matching row's item just before that row's history
        ' insert.
        cmd.Parameters.AddWithValue("@itemuuid", "")

        Dim row As DataRow
        For x = 0 To POStbl.Rows.Count - 1
            row = POStbl.Rows(x)

            Dim itemuuid As String = row("itemuuid")

            If row("price") < 0 And itemuuid = dic_prepaid_item Then

                Dim current_credit_balance As Double = 0.0
                Dim deduct_credit_balance As Double = 0.0
                ' Company credit is touched only when prepaid credit reset is enabled; otherwise
                ' both amounts stay 0 and no company entry is written.
                If WELSALIXAdmin3x.varPrepaidCreditsResetEnable = True Then
                    current_credit_balance = Val(contact_dll.getCompanyCreditBalance(customeruuid))
                    deduct_credit_balance = row("price") * -1
                    ' Caps the company deduction at what the company balance holds: a row priced
                    ' -30 against a company balance of 20 deducts 20.
                    If deduct_credit_balance > current_credit_balance Then
                        deduct_credit_balance = current_credit_balance
                    End If
                End If
                Dim query_company_credit As String = ""
                Dim transactionuuid_company As String = ""
                ' A zero or negative company balance leaves the capped deduction at 0 or fails the
                ' check, so the company entry is skipped and transactionuuid_company stays empty
                ' in the DEDUCT row.
                If current_credit_balance > 0 And deduct_credit_balance > 0 And current_credit_balance >= deduct_credit_balance Then
                    ' Appended to the customer UPDATE below so both balances change in one
                    ' statement; a deduction of 20 adds -20 here.
                    query_company_credit = ", credit_balance_company = credit_balance_company + '" & (deduct_credit_balance * -1).ToString & "' "
                    transactionuuid_company = Guid.NewGuid.ToString
                    cmd.CommandText = "insert into cust_credit_trans_company(transactionuuid, companyid, customeruuid, posuuid, credit, insertdate, offline) values('" & transactionuuid_company & "', @companyid, @customeruuid, @posuuid, '" & (deduct_credit_balance * -1).ToString & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                    cmd.ExecuteNonQuery()
                End If
                ' The row price is negative, so adding it lowers the balance; a price of -30 takes
                ' 30 off the customer's credit.
                cmd.CommandText = "update customer set credit_balance_decimal = credit_balance_decimal + '" & row("price") & "' " & query_company_credit & " where customeruuid = @customeruuid;"
                cmd.ExecuteNonQuery()

                Dim transactionuuid As String = Guid.NewGuid.ToString
                cmd.Parameters("@itemuuid").Value = row("itemuuid").ToString
                ' priceuuid and refuuid both take the posuuid, and price and credit both hold the
                ' negative row price, so summing credit per sale gives the net prepaid amount
                ' used.
                cmd.CommandText = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate, transtype, company_transactionuuid, offline, refuuid) values('" & transactionuuid & "', @companyid, @customeruuid, @itemuuid, " & "@posuuid, 'MYR', '1', '" & row("price") & "', " & "'" & row("price") & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', 'DEDUCT', '" & transactionuuid_company & "', " & "'1', @posuuid);"
                cmd.ExecuteNonQuery()
            End If
        Next

        ' The connection is closed before the upload, and any upload error is caught and ignored
        ' so the local ledger rows stand either way.
        cmd.Connection.Close()
        Try
            If WELSALIXAdmin3x.varPrepaidCtrlOnline And internet Then
                WELSALIX3x.uploadCustomerCreditTrans(tLabel)
            End If
        Catch ex As Exception

        End Try

        Exit Sub

    End Sub

    ''' <summary>
    ''' Undoes a sale's prepaid use by summing credit in both ledgers for the posuuid and posting
    ''' the opposite amounts. Its own REVERSE rows carry the same priceuuid with positive credit, so
    ''' after one reversal the sums net to 0 and a repeat call writes nothing.
    ''' </summary>
    Sub reverseDeductCustomerCreditBalance(posuuid As String, customeruuid As String)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim query As String = ""
        query = "select sum(credit) from cust_credit_trans where priceuuid = @posuuid;"
        cmd.CommandText = query
        Dim current_credit As Double = 0
        ' With no matching rows the sum is DBNull, the conversion throws, and the catch leaves the
        ' total at 0, which means no reversal.
        Try
            current_credit = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        query = "select sum(credit) from cust_credit_trans_company where posuuid = @posuuid;"
        cmd.CommandText = query
        Dim current_credit_company As Double = 0
        Try
            current_credit_company = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        ' Only a negative net credit is reversed: a sum of -30 becomes +30 added back to
        ' credit_balance_decimal.
        If current_credit < 0 Then 'Reverse
            Dim transactionuuid_company As String = ""
            ' When the company sum is 0 or positive, no company row is written and the update
            ' below adds 0 to credit_balance_company.
            If current_credit_company < 0 Then
                current_credit_company = current_credit_company * -1

                transactionuuid_company = Guid.NewGuid.ToString
                query = "insert into cust_credit_trans_company(transactionuuid, companyid, customeruuid, posuuid, credit, insertdate, offline) values('" & transactionuuid_company & "', @companyid, @customeruuid, @posuuid, '" & (current_credit_company).ToString & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                cmd.CommandText = query
                cmd.ExecuteNonQuery()
            End If
            current_credit = current_credit * -1
            query = "update customer set credit_balance_decimal = credit_balance_decimal + '" & current_credit.ToString & "', credit_balance_company = credit_balance_company + '" & (current_credit_company).ToString & "' where customeruuid = @customeruuid;"
            cmd.CommandText = query
            cmd.ExecuteNonQuery()

            Dim transactionuuid As String = Guid.NewGuid.ToString

            ' The REVERSE row has an empty itemuuid and price 0 but the positive credit, so later
            ' sums for this posuuid cancel out.
            query = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate, company_transactionuuid, transtype, offline) " & _
            "values('" & transactionuuid & "', @companyid, @customeruuid, '', " & _
            "@posuuid, 'MYR', '1', '0', " & _
            "'" & current_credit.ToString & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & transactionuuid_company & "', " & _
            "'REVERSE', '1');"
            cmd.CommandText = query
            cmd.ExecuteNonQuery()
        End If

        cmd.Connection.Close()
        Try
            If WELSALIXAdmin3x.varPrepaidCtrlOnline And internet Then
                WELSALIX3x.uploadCustomerCreditTrans(tLabel)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reads only the newest redemption-item history row for the sale, ordered by date_obtain. If
    ''' its amount_given is negative, inserts a 'SYSTEM REVERSE' buyer row carrying the positive
    ''' amount in price, amount_given, amt and paidamount. That row has an empty itemuuid, so this
    ''' lookup does not match it.
    ''' </summary>
    Sub reverseDeductCustomerRedeemBalance(posuuid As String, customeruuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim query As String = ""
        query = "select top(1) amount_given from affiliate_commission_history where refuuid = '" & posuuid & "' and itemuuid = '" & dic_redemption_item & "' order by date_obtain desc;"

        ' The query text passes through t_my_select before it is run on the SqlCommand.
        query = ixlavel.tsql_mysql.t_my_select(query)

        cmd.CommandText = query
        Dim current_credit As Double = 0
        ' No matching row, a null amount or a failed query all leave current_credit at 0, so
        ' nothing is reversed.
        Try
            current_credit = cmd.ExecuteScalar()
        Catch ex As Exception
            current_credit = 0.0
        End Try

        If current_credit < 0 Then 'Reverse
            current_credit = current_credit * -1

            Dim key As String = Guid.NewGuid.ToString
            ' The lookup above uses no parameters; they are added only for the insert.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            query = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, commission, commission_type, comm_source, quantity, price, amount_given, date_obtain, level, calc, amt, refuuid, status, paidamount, remark, offline) " & _
            "values('" & key & "', @companyid, @customeruuid, '', '0', '', 'buyer', '1', " & _
            "'" & (current_credit).ToString & "', '" & _
            (current_credit).ToString & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1', '0', '" & _
            (current_credit).ToString & "', " & _
            "@posuuid, 'Paid', '" & (current_credit).ToString & "', 'SYSTEM REVERSE', '1');"
            cmd.CommandText = query
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Sums qty × price over the sale rows. A row is skipped only when its serial is non-empty and
    ''' voucher3x_cls reports it as a voucher serial. Rows 2 × 5.00 and a voucher-serial row 1 ×
    ''' 10.00 give 10.00. Negative prepaid or redemption rows are included and lower the total.
    ''' </summary>
    Function getGrandTotalItemOnly(ByRef postbl As DataTable) As Double
        Dim total As Double = 0
        Dim row As DataRow
        For x = 0 To postbl.Rows.Count - 1
            row = postbl.Rows(x)
            If row("serial") <> "" Then
                If voucher3x_cls.isVoucherViaSerialno(row("serial")) Then Continue For
                total = total + (row("qty") * row("price"))
            Else
                total = total + (row("qty") * row("price"))
            End If
        Next
        Return total
    End Function

    ''' <summary>
    ''' Matching rows stay in the table with qty 0 and empty serial fields, so totals such as
    ''' getGrandTotalItemOnly count them as 0.
    ''' </summary>
    Sub clearItemQty(itemuuid As String, ByRef postbl As DataTable)
        Dim row As DataRow
        For x = 0 To postbl.Rows.Count - 1
            row = postbl.Rows(x)
            If row("itemuuid") = itemuuid Then
                row("qty") = 0
                row("serial") = ""
                row("serialuuid") = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one buyer commission row for each sale line whose item has an affiliate model and
    ''' whose value stays positive. Redemption payments and the coupon amount are first used up
    ''' against line values in row order.
    ''' </summary>
    Sub recordAffiliateTrans(customeruuid As String, posuuid As String, ByRef POStbl As DataTable, POSItemList As String)

        If dic_customeruuid_disable_collect_redeem.ContainsKey(customeruuid) Then Exit Sub

        If WELSALIXAdmin3x.varRedeemDisabledExpiredMembership Then
            ' Parses the first ten characters of the membership end date, with a fallback string
            ' for parseDateTime. An end date before today stops all earning when this setting is
            ' on.
            Dim validTo As Date = parseDateTime(contact_dll.getMemberActivateTo(customeruuid).Substring(0, 10), "1949-01-01 00:00:01")
            If DateDiff(DateInterval.Day, Date.Now, validTo) < 0 Then
                Exit Sub
            End If
        End If

        Dim itemuuid_redemption As String = dic_redemption_item


        Dim total_offset_ignore As Decimal = 0
        'check total redemption cash pay
        For x = 0 To POStbl.Rows.Count - 1
            Dim row As DataRow = POStbl.Rows(x)

            ' Any redemption row either cancels earning for the whole sale or adds its price to
            ' the running offset, depending on the setting.
            If row("itemuuid") = itemuuid_redemption Then
                If WELSALIXAdmin3x.varRedeemNotEarnedWithRedeemPay Then
                    Exit Sub
                Else
                    total_offset_ignore = total_offset_ignore + row("price")
                End If
            End If
        Next

        'for coupon offset
        total_offset_ignore = total_offset_ignore + Val(frmPOS25x.tsLblCoupon.Text)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dic_item_affiliatemodel As New Dictionary(Of String, String)
        ' Left joins keep items without a model, and coalesce turns gaps into '' or 0. POSItemList
        ' is placed directly inside IN (...), so it must already be a quoted, comma-separated
        ' list.
        cmd.CommandText = "Select coalesce(affiliate_model, '') as affiliate_model, coalesce(am.commission_type, '') as commission_type, coalesce(amd.commission, 0) as commission, itemuuid from inventoryitem i left join affiliate_model am on am.model_uuid = i.affiliate_model left join affiliate_model_detail amd on amd.model_uuid = am.model_uuid Where itemuuid in (" & POSItemList & ");"
        Dim reader As SqlDataReader = cmd.ExecuteReader
        Do While reader.Read
            ' Only the first row returned for an item is kept, so one commission value is used per
            ' item.
            If Not dic_item_affiliatemodel.ContainsKey(reader.Item("itemuuid").ToString) Then
                ' Packed as model,type,commission and split on commas below, so none of the three
                ' values may contain a comma.
                dic_item_affiliatemodel.Add(reader.Item("itemuuid").ToString, reader.Item("affiliate_model").ToString & "," & reader.Item("commission_type").ToString & "," & reader.Item("commission").ToString)
            End If

        Loop
        reader.Close()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", "")
        cmd.Parameters.AddWithValue("@posdetailuuid", "")

        Dim query As String = ""
        For x = 0 To POStbl.Rows.Count - 1
            Dim row As DataRow = POStbl.Rows(x)

            Dim itemuuid As String = row("itemuuid")
            Dim qty As Object = row("qty")

            Dim priceformatted As String = ""
            Dim trailingAmt As String = ""

            Dim grandtotal As Double = frmPOS25x.posReceipt.grandTotal
            Dim extraDiscPercent As Double = frmPOS25x.posReceipt.extraDisc
            ' With this setting the unit price is the line amount divided by qty, so earlier item
            ' discounts are reflected.
            If WELSALIXAdmin3x.varRewardPointAfterItemDiscount Then
                priceformatted = row("amount") / qty
            Else
                priceformatted = row("price")
            End If

            If extraDiscPercent > 0 And WELSALIXAdmin3x.varRewardPointAfterItemDiscount = True Then
                ' Takes the extra discount in proportion to this price's share of the grand total:
                ' price 20, grand total 100 and extraDisc 10 remove 2, leaving 18.
                Dim calcPercentExtraDisc As Double = priceformatted / grandtotal * extraDiscPercent
                priceformatted = (Val(priceformatted) - calcPercentExtraDisc).ToString(WELSALIXAdmin3x.setDecimal)
            End If

            Dim priceuuid As String = row("priceuuid")

            If itemuuid <> itemuuid_redemption Then

                ' The negative offset is consumed line by line. With an offset of -15 and a line
                ' of 2 × 10 = 20, the price becomes (20 - 15) / 2 = 2.5 and the offset clears. A
                ' line worth 10 instead gets price 0 and passes -5 on to the next lines.
                If priceformatted * qty > total_offset_ignore * -1 Then
                    priceformatted = ((priceformatted * qty) + total_offset_ignore) / qty
                    total_offset_ignore = 0
                Else
                    total_offset_ignore = total_offset_ignore + (priceformatted * qty)
                    priceformatted = 0
                End If

            End If

            If dic_item_affiliatemodel.ContainsKey(itemuuid) Then
                Dim splitter() As String = dic_item_affiliatemodel(itemuuid).Split(",")
                Dim affiliatemodel_uuid As String = splitter(0)
                Dim commission_type As String = splitter(1)
                Dim commission As String = splitter(2)

                ' No commission is written when no model is assigned or the offsets leave the line
                ' at zero.
                If affiliatemodel_uuid <> "" And Val(priceformatted) > 0 Then
                    Dim key As String = Guid.NewGuid.ToString()

                    Dim customerid As String = getCustomerID(customeruuid)

                    Dim level As String = commission_type
                    Dim commission_value As Object = If(commission = "", 0, commission)
                    Dim calc As Double = 0
                    ' Amount and Point give a fixed value per unit, Percentage takes a percent of
                    ' the line value, and Point Ratio multiplies the line value by the ratio.
                    ' Percentage 5 on price 18 and qty 2 gives 1.8 before rounding. Any other type
                    ' leaves calc at 0.
                    If level = "Amount" Then
                        calc = Val(commission_value) * Val(qty)
                    ElseIf level = "Percentage" Then
                        calc = Val(priceformatted) * Val(qty) * Val(commission_value) / 100
                    ElseIf level = "Point" Then
                        calc = Val(commission_value) * Val(qty)
                    ElseIf level = "Point Ratio" Then
                        calc = Val(Val(priceformatted) * Val(qty)) * Val(commission_value)
                    End If
                    ' Rounded with the configured affiliate rounding method and setting before it
                    ' is stored.
                    calc = roundup(calc, WELSALIXAdmin3x.varAffiliateRoundUpMethod, WELSALIXAdmin3x.varAffiliateRoundUp)

                    cmd.Parameters("@itemuuid").Value = itemuuid
                    cmd.Parameters("@posdetailuuid").Value = row("posdetailuuid").ToString
                    ' The row stores the adjusted unit price as price and the line value as amt.
                    ' calc goes into amount_given and paidamount, refuuid links the sale, and
                    ' refuuid2 links the sale detail row.
                    query = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, commission, commission_type, comm_source, quantity, price, amount_given, date_obtain, level, calc, amt, refuuid, status, paidamount, refuuid2, offline) " & _
                    "values('" & key & "', @companyid, @customeruuid, @itemuuid, " & _
                    "'" & commission_value & "', '" & level & "', 'buyer', '" & qty & "', " & _
                    "'" & priceformatted & "', '" & calc & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1', " & _
                    "'" & commission_value & "', '" & (priceformatted * qty).ToString & "', @posuuid, 'Paid', " & _
                    "'" & calc & "', @posdetailuuid, '1');"

                    cmd.CommandText = query
                    cmd.ExecuteNonQuery()

                End If
            End If

        Next
        cmd.Connection.Close()
    End Sub

    Function getCustomerID(customeruuid As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' Sets the customer's member_status to the non-active status ID supplied by contact_dll and
    ''' sets offline to '2'.
    ''' </summary>
    Sub deactivateExpiredMember(customeruuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim query As String = ""
        Dim nonActiveStatusID As String = contact_dll.getMemberNonActiveStatusID()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@member_status", If(nonActiveStatusID, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        query = "update customer set member_status = @member_status, offline = '2' where customeruuid = @customeruuid;"
        cmd.CommandText = query
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' For each negative redemption-item row, logs a buyer history row with refuuid set to the
    ''' posuuid. Price and paidamount hold the negative price, and amount_given is price ×
    ''' varRedeemRatio. Price -10 with ratio 1 records -10, and reverseDeductCustomerRedeemBalance
    ''' reads that negative amount_given back.
    ''' </summary>
    Sub deductCustomerRedeemBalance(customeruuid As String, posuuid As String, ByRef POStbl As DataTable)
        Dim itemuuid_redemption As String = dic_redemption_item

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", "")
        Dim query As String = ""
        For x = 0 To POStbl.Rows.Count - 1
            Dim row As DataRow = POStbl.Rows(x)

            Dim itemuuid As String = row("itemuuid")
            Dim qty As Object = row("qty")
            Dim price As String = row("price")
            Dim priceuuid As String = row("priceuuid").ToString

            If row("price") < 0 And itemuuid = itemuuid_redemption Then
                Dim key As String = Guid.NewGuid.ToString()
                Dim customerid As String = getCustomerID(customeruuid)

                cmd.Parameters("@itemuuid").Value = If(itemuuid, "")
                ' amt holds price × qty, so a qty of 2 at -10 records -20 there while amount_given
                ' reflects only the unit price.
                query = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, commission, commission_type, comm_source, quantity, price, amount_given, date_obtain, level, calc, amt, refuuid, status, paidamount, offline) " & _
                "values('" & key & "', @companyid, @customeruuid, @itemuuid, " & "'0', '', 'buyer', '" & qty & "', " & _
                "'" & price & "', '" & (Val(price) * WELSALIXAdmin3x.varRedeemRatio).ToString & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1', " & _
                "'0', '" & (price * qty).ToString & "', @posuuid, 'Paid', " & _
                "'" & price & "', '1');"

                cmd.CommandText = query
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub

End Class
