' Stores receipt data in the database, totals a customer's payments and outstanding debt for
' credit checks, serializes receipt-number updates, and prints an empty document. Each database
' method gets a command from getCmd, opens its connection, binds every value as a string with
' Nothing turned into "", runs the statement and closes the connection. A "_dummy" suffix, passed
' as text or set by a Boolean flag, sends reads and writes to the matching suffixed tables.
' limitExceeded relies on getDebitSum, and updateTransNoThread coordinates through the shared
' pos_cls.receiptNoUpdateLock flag.
Imports System.Drawing.Printing
Partial Public Class clsReceipt3x

    Private Sub saveToPOS_dtl_ext(ByVal dummystr_s As String, ByVal companyid_s As String, ByVal posdtluuid_ As String, ByVal adminuuid_s As String, ByVal priceuuid_s As String, ByVal tax_type_s As String, ByVal tax_amount_s As String, ByVal tax_code_s As String, ByVal complete_date_s As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", If(companyid_s, ""))
        cmd.Parameters.AddWithValue("@posdtluuid", If(posdtluuid_, ""))
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid_s, ""))
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid_s, ""))
        cmd.Parameters.AddWithValue("@tax_type", If(tax_type_s, ""))
        cmd.Parameters.AddWithValue("@tax_amount", If(tax_amount_s, ""))
        cmd.Parameters.AddWithValue("@tax_code", If(tax_code_s, ""))
        cmd.Parameters.AddWithValue("@complete_date", If(complete_date_s, ""))
        ' The suffix is joined directly onto the table name, so "_dummy" writes to
        ' pos_detail_ext_dummy and "" writes to pos_detail_ext.
        cmd.CommandText = "Insert into pos_detail_ext" + dummystr_s + "(companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date) values (@companyid,@posdtluuid,@adminuuid,@priceuuid,@tax_type,@tax_amount,@tax_code,@complete_date)"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Fills placeholders in a query text by plain string replacement. The longer placeholder must
    ''' be replaced first, because "receiptpayment.payment_type" is a prefix of
    ''' "receiptpayment.payment_type_name". In the other order, a payment type of 7 would turn the
    ''' name placeholder into "7_name".
    ''' </summary>
    Private Function saveOfflineNThirdPartyVoucher(ByVal querystring As String, ByVal payment_type As String, ByVal payment_type_name As String) As String
        querystring = querystring.Replace("receiptpayment.payment_type_name", payment_type_name)
        querystring = querystring.Replace("receiptpayment.payment_type", payment_type)
        ' One GUID is generated per call, so every occurrence of the placeholder receives the same
        ' value.
        Dim guid_s = Guid.NewGuid.ToString
        querystring = querystring.Replace("System.Guid.NewGuid.ToString", guid_s)
        Return querystring
    End Function
    ''' <summary>
    ''' Makes up to 11 attempts (ci runs from 0 to 10) to take the shared lock flag. Between
    ''' attempts it sleeps 500 to 1499 ms, depending on the current millisecond. If the flag never
    ''' clears, it returns without calling updateTransNo.
    ''' </summary>
    Public Sub updateTransNoThread(ByVal posuuid As String, ByVal currentReceiptNo As String, dummy As Boolean)
        Dim ci As Integer = 0

        While ci <= 10

            If pos_cls.receiptNoUpdateLock = False Then
                pos_cls.receiptNoUpdateLock = True
                updateTransNo(posuuid, currentReceiptNo, dummy)
                ' The flag is cleared only after updateTransNo returns normally.
                pos_cls.receiptNoUpdateLock = False
                Exit While
            Else
                System.Threading.Thread.Sleep(500 + DateTime.Now.Millisecond)

            End If
            ci += 1


        End While
    End Sub
    Public Sub saveDoc_Option(ByVal docUUID As String, ByVal option_str As String, Optional ByVal dummy As Boolean = False)
        Dim dummystr_s As String = ""
        If dummy = True Then
            dummystr_s = "_dummy"
        End If
        ' An empty option string returns before the delete, so the document's existing options are
        ' kept.
        If option_str = "" Then
            Exit Sub
        End If
        ' Options are replaced, not merged: all rows for the document are deleted before the new
        ' set is inserted.
        deleteDoc_Option(docUUID, dummy)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        ' The string holds "|~|"-separated item-group uuids, and each one becomes one inserted
        ' row.
        Dim option_str_arr = Split(option_str, "|~|")
        For Each itemgroupuuid_ In option_str_arr
            Dim option_name As String = ""
            Dim option_price As String = "0"
            ' Dictionary values have the form "name~~price". A uuid missing from the dictionary is
            ' still saved, with an empty name and a price of "0".
            If pos_cls.dic_item_group_uuid_group_name_price.ContainsKey(itemgroupuuid_) = True Then
                Dim grp_nm_prc() As String = Split(pos_cls.dic_item_group_uuid_group_name_price(itemgroupuuid_), "~~")
                option_name = grp_nm_prc(0)
                option_price = grp_nm_prc(1)
            End If
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_op_uuid", Guid.NewGuid.ToString)
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@docuuid", If(docUUID, ""))
            cmd.Parameters.AddWithValue("@itemgroupuuid", If(itemgroupuuid_, ""))
            cmd.Parameters.AddWithValue("@option_name", If(option_name, ""))
            cmd.Parameters.AddWithValue("@option_price", If(option_price, ""))
            ' Every row written here is marked offline=1.
            cmd.CommandText = "INSERT INTO doc_option" & dummystr_s & " (doc_op_uuid, companyid, docuuid, itemgroupuuid, option_name, option_price, offline) values (@doc_op_uuid,@companyid,@docuuid,@itemgroupuuid,@option_name,@option_price,1)"
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Deletes all option rows of the document, limited to the current company.
    ''' </summary>
    Public Sub deleteDoc_Option(ByVal docUUID As String, Optional ByVal dummy As Boolean = False)
        Dim dummystr_s As String = ""
        If dummy = True Then
            dummystr_s = "_dummy"
        End If
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@docuuid", If(docUUID, ""))
        cmd.CommandText = "delete from doc_option" & dummystr_s & " where companyid=@companyid and docuuid=@docuuid"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    Public Function getReceiptSum(ByVal customeruuid As String) As Double
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        ' Filtering on c.customeruuid discards rows that have no matching customer. The void test
        ' keeps rows where void is null. COALESCE returns 0 when no payment matches.
        cmd.CommandText = "Select COALESCE(sum (paid.amount),0) as ttl From pos Left Join customer c On pos.customeruuid = c.customeruuid Left Join pos_payment paid On pos.posuuid = paid.posuuid Left Join pos_payment_type ptype On paid.payment_type = ptype.payment_type_id Where c.customeruuid=@customeruuid and (pos.void != '1' or pos.void is null);"
        Dim ttl_amt As Double = 0
        Try
            ' Any failure is swallowed and leaves the total at 0.
            ttl_amt = CDbl(cmd.ExecuteScalar())
        Catch ex As Exception
        End Try

        cmd.Connection.Close()
        Return ttl_amt
    End Function
    ''' <summary>
    ''' Adds up paidamount minus amount over underpaid payments only, so the result is zero or
    ''' negative. Type 7 is counted across all companies and branches, while types 9 and 1 are
    ''' counted only for the current company and branch.
    ''' </summary>
    Public Function getDebitSum(ByVal customeruuid As String) As Double
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.CommandText = "Select COALESCE(sum (paid.paidamount-paid.amount),0) as ttldebt From pos Left Join pos_payment paid On pos.posuuid = paid.posuuid Left Join pos_payment_type ptype On paid.payment_type = ptype.payment_type_id Where pos.customeruuid=@customeruuid and paid.payment_type=7 and (pos.void != '1' or pos.void is null) and paid.paidamount < paid.amount;"
        Dim ttl_amt As Double = 0
        Try
            ttl_amt = CDbl(cmd.ExecuteScalar())
        Catch ex As Exception
        End Try

        ' The parameters are not cleared, so @customeruuid from the first query is reused by the
        ' next two.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        cmd.CommandText = "Select COALESCE(sum (paid.paidamount-paid.amount),0) as ttldebt From pos Left Join pos_payment paid On pos.posuuid = paid.posuuid Left Join pos_payment_type ptype On paid.payment_type = ptype.payment_type_id Where pos.companyid = @companyid And pos.branchuuid = @branchuuid and pos.customeruuid=@customeruuid and paid.payment_type=9 and (pos.void != '1' or pos.void is null) and paid.paidamount < paid.amount;"
        Try
            ' A failing query adds nothing, and the running total stays as it was.
            ttl_amt += Val(cmd.ExecuteScalar())
        Catch ex As Exception
        End Try
        cmd.CommandText = "Select COALESCE(sum (paid.paidamount-paid.amount),0) as ttldebt From pos Left Join pos_payment paid On pos.posuuid = paid.posuuid Left Join pos_payment_type ptype On paid.payment_type = ptype.payment_type_id Where paid.paidamount < paid.amount and pos.companyid = @companyid And pos.branchuuid = @branchuuid and pos.customeruuid=@customeruuid and paid.payment_type=1 and (pos.void != '1' or pos.void is null);"
        Try
            ttl_amt += Val(cmd.ExecuteScalar())
        Catch ex As Exception
        End Try


        cmd.Connection.Close()
        Return ttl_amt
    End Function
    ''' <summary>
    ''' A limit of -1 means the customer has no limit, so it is never exceeded.
    ''' </summary>
    Public Function limitExceeded(ByVal customeruuid As String, ByVal value_to_buy As Double, ByVal tendered As Double) As Boolean
        Dim limit As Double = WELSALIX3x.getCreditLimit(customeruuid)
        If limit = -1 Then
            Return False
        End If
        Dim debit As Double = getDebitSum(customeruuid)
        ' debit is zero or negative, so the sign flip turns it into a positive owed amount.
        ' Example: debit -200, purchase 150, tendered 50 gives -(-200 - 150 + 50) = 300. Against a
        ' limit of 250, this returns True.
        Dim currentDebt = -1 * (debit - value_to_buy + tendered)
        If limit < currentDebt Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function printEmpty() As Boolean
        ' Replaces the class-level reader with one over an empty string before a new PrintDocument
        ' is sent to print.
        peekableReader = New clsPeakableStream("")
        printDoc = New PrintDocument()
        printDoc.Print()
        Return True
    End Function
End Class
