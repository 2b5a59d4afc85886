' Inventory helpers that remove stock and read item, cost, serial and batch data from the SQL
' database. Each method gets its own command from getCmd, opens its connection, runs one or more
' queries, and closes the connection before its normal return. Values such as companyid and
' locuuid are concatenated into the SQL, while item and reference keys are bound as parameters.
' deductItemQty checks stock, deactivates serials through the web API or the local tables, then
' writes a transaction row and passes the quantity to the on-hand cache. getBalanceuuid picks the
' balance row to consume according to the batch mode read by getItemBatchFifo.
Imports DevExpress.XtraPrinting
Imports ixlavel
Partial Public Class clsInventory3x

    ''' <summary>
    ''' Expects a negative qty and returns -2 when it is not. It returns -1 when the physical check
    ''' finds too little stock, and 0 otherwise. transactionuuid_ receives the GUID of the inserted
    ''' transaction row. For example, qty -3 with 5 on hand deactivates the given serials, inserts a
    ''' row with itemqty -3 and returns 0.
    ''' </summary>
    Public Function deductItemQty(ByVal itemuuid As String, ByVal unituuid As String, ByVal qty As Double, ByVal serialuuid() As String, Optional desc As String = "ADJUSTMENT", Optional ByRef transactionuuid_ As String = "", Optional ByRef cost As Double = 0.0, Optional ByVal refuuid As String = "", Optional refuuid1 As String = "", Optional ByVal vendoruuid As String = "") As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        deductItemQty = 0

        ' Zero or positive quantities are rejected before anything is written.
        If qty >= 0 Then
            cmd.Connection.Close()
            Return -2
        End If

        Dim itemqty As Integer
        Dim deductqty As Integer
        Dim physicalCheck As Boolean
        Dim datetimenow As DateTime = Now
        ' One timestamp is shared by the barcode updates and the transaction row, so they carry
        ' the same date.
        Dim curDate As String = datetimenow.ToString("yyyy-MM-dd HH:mm:ss")
        physicalCheck = isPhysicalCheck(itemuuid)
        ' Items without a physical check skip both the stock comparison and the serial handling,
        ' and go straight to the transaction insert.
        If physicalCheck = True Then
            itemqty = getOnHand(itemuuid)
            ' CInt rounds to the nearest integer, with halves going to even, so -2.5 becomes -2
            ' before the sign is flipped.
            deductqty = CInt(qty)
            If deductqty < 0 Then
                deductqty = deductqty * -1
            End If
            ' With 2 on hand and qty -3, the comparison 2 >= 3 fails and the method returns -1
            ' without writing any rows.
            If itemqty >= deductqty Then
                Dim _isSerialControl As Boolean
                Dim _isSerialControlOnline As Boolean
                _isSerialControl = isSerialControl(itemuuid)
                _isSerialControlOnline = isSerialControlOnline(itemuuid)
                If _isSerialControl = True Then
                    ' When both flags allow it, each serial is sent to the remote service in its
                    ' own POST. In that case the local barcode and balance tables are not changed
                    ' here.
                    If online = True And _isSerialControlOnline = True Then
                        For Each suuid As String In serialuuid
                            Dim myWebRequest As System.Net.WebRequest
                            Dim myWebResponse As System.Net.WebResponse
                            Dim strResp As String
                            Dim myByte() As Byte
                            Dim myStream As System.IO.Stream
                            Dim reader As System.IO.StreamReader
                            Dim myUri As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/set_serial_deactive.php")

                            myWebRequest = System.Net.HttpWebRequest.Create(myUri)
                            myWebRequest.ContentType = "application/x-www-form-urlencoded"
                            myWebRequest.Method = "POST"
                            myByte = System.Text.ASCIIEncoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&suuid=" & suuid)
                            myWebRequest.ContentLength = myByte.Length
                            myStream = myWebRequest.GetRequestStream
                            myStream.Write(myByte, 0, myByte.Length)
                            ' Closing the request stream completes the body before GetResponse. An
                            ' error on close only shows a message box, and the loop goes on.
                            Try
                                myStream.Close()
                            Catch exp As Exception
                                MsgBox(exp.Message)
                            End Try
                            myWebResponse = myWebRequest.GetResponse
                            reader = New System.IO.StreamReader(myWebResponse.GetResponseStream())
                            strResp = Strip(reader.ReadToEnd.Trim).Trim
                        Next
                    Else
                        ' The local path skips entries that are Nothing.
                        For Each suuid As String In serialuuid
                            If suuid IsNot Nothing Then
                                ' Clearing the parameters for each serial matters because the
                                ' previous iteration may have added @balanceuuid, and adding it
                                ' again would give a duplicate parameter.
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@suuid", suuid)
                                ' The barcode row is marked deactive, its dtluuid and customeruuid
                                ' are cleared, status_2 is tagged 'adjustment' and offline is set
                                ' to '2'.
                                cmd.CommandText = "update inventory_barcode set offline='2', status='deactive', dtluuid='',  updated_date='" & curDate & "', customeruuid='', status_2 = 'adjustment' where serialuuid=@suuid" & " and companyid=" & companyid
                                cmd.ExecuteNonQuery()
                                cmd.CommandText = "select balanceuuid from inventory_barcode where serialuuid = @suuid;"
                                Dim balanceuuid As String = ""
                                ' When no barcode row exists, ExecuteScalar gives Nothing. VB
                                ' compares Nothing as equal to "", so the balance decrement below
                                ' is skipped.
                                Try
                                    balanceuuid = cmd.ExecuteScalar
                                Catch ex As Exception
                                End Try
                                If balanceuuid <> "" Then
                                    cmd.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                                    ' A serial stands for one unit, so its balance row drops by
                                    ' exactly 1 for each serial.
                                    cmd.CommandText = "update inventoryitem_balance set balance = balance - 1, offline = '2' where balanceuuid = @balanceuuid;"
                                    cmd.ExecuteNonQuery()
                                End If
                            End If
                        Next
                    End If
                End If
            Else
                cmd.Connection.Close()
                Return -1
            End If
        End If

        ' The row is written for every item that passes the earlier checks. itemqty keeps the
        ' negative sign of qty, and the customeruuid column gets the current admin UUID.
        Dim Uuid As String = System.Guid.NewGuid.ToString
        cmd.Parameters.Clear()
        cmd.CommandText = "INSERT INTO inventoryitem_transaction(transactionuuid,transactiondate,locuuid,itemuuid,itemqty,companyid,itemprice,description,refuuid,refuuid1,customeruuid,vendoruuid,offline) " & " Values ('" & Uuid & "','" & curDate & "','" & locuuid & "',@itemuuid," & qty.ToString & "," & companyid & ",'" & Val(cost.ToString).ToString & "',@desc,@refuuid,@refuuid1,'" & WELSALIX3x.currentAdminUUID & "',@vendoruuid,1)"
        ' If(x, "") turns a Nothing argument into an empty string before it is bound.
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@desc", If(desc, ""))
        cmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        cmd.Parameters.AddWithValue("@refuuid1", If(refuuid1, ""))
        cmd.Parameters.AddWithValue("@vendoruuid", If(vendoruuid, ""))

        cmd.ExecuteNonQuery()

        transactionuuid_ = Uuid
        ' An upper bound of 1 gives two elements. Only index 0 is filled; index 1 keeps the
        ' structure defaults.
        Dim tmpData(1) As ixlavel.onHandCacheList
        tmpData(0).itemuuid = itemuuid
        ' The cache receives the same negative quantity that was written to the transaction row.
        tmpData(0).qty = qty
        tmpData(0).location = WELSALIX3x.locuuid

        invItem_dll.updateOnHandCache(tmpData)
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Reads the cost for the item at the current location, or from a row flagged allbranch, and
    ''' ignores rows whose offline flag is '3'. A query error leaves oCost as "".
    ''' </summary>
    Public Function getItemFixCost(ByVal itemuuid As String) As Double
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(cost,0) from itemprice where companyid=" & companyid & " and itemuuid=@itemuuid and (locuuid='" & locuuid & "' or allbranch = '1') and (offline is null or offline != '3');"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim oCost As String = ""
        Try
            oCost = cmd.ExecuteScalar
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return oCost
    End Function

    ''' <summary>
    ''' Tries the online serial service first when the item uses online serial control and both
    ''' online and internet are set. If no serialuuid comes back, it looks up an active serial in
    ''' the local barcode table. On no match it returns "".
    ''' </summary>
    Public Function getSerialUUID_via_Serialno(ByVal serialno As String, ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim serialuuid As String = ""

        If isSerialControlOnline(itemuuid) = True AndAlso (online = True And internet = True) Then
            Dim myWebRequest As System.Net.WebRequest
            Dim myWebResponse As System.Net.WebResponse
            Dim strResp As String
            Dim myByte() As Byte
            Dim myStream As System.IO.Stream
            Dim reader As System.IO.StreamReader
            Dim myUri As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/get_item_serialuuid_via_serialno.php")

            myWebRequest = System.Net.HttpWebRequest.Create(myUri)
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"

            myByte = System.Text.ASCIIEncoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&serialno=" & serialno & "&itemuuid=" & itemuuid)
            myWebRequest.ContentLength = myByte.Length
            myStream = myWebRequest.GetRequestStream
            myStream.Write(myByte, 0, myByte.Length)

            Try
                myStream.Close()
            Catch exp As Exception
                MsgBox(exp.Message)
            End Try

            myWebResponse = myWebRequest.GetResponse
            reader = New System.IO.StreamReader(myWebResponse.GetResponseStream())
            strResp = Strip(reader.ReadToEnd.Trim).Trim

            ' The response is split into records on "(^|^)", and the first "~~" field of each
            ' record is a serialuuid. When several records are present, the last non-empty one
            ' wins. For example, "abc~~x(^|^)" gives "abc".
            Dim re() As String = Split(strResp, "(^|^)")
            For Each str As String In re
                If str = "" Then
                Else
                    ' An expiry message shows a warning and stops parsing, so serialuuid stays ""
                    ' and the local lookup runs.
                    If str = "Your account expired." Then
                        MsgBox("Your online account expired, please do not use serial online.")
                        Exit For
                    Else
                        Dim ar() As String = Split(str, "~~")
                        serialuuid = ar(0)
                    End If
                End If
            Next
        End If

        If serialuuid = "" Then
            cmd.CommandText = "Select COALESCE(serialuuid,'') From inventory_barcode where companyid=" & companyid & " and serial=@serialno and status = 'active';"
            cmd.Parameters.AddWithValue("@serialno", If(serialno, ""))
            Try
                ' With no matching row, ExecuteScalar returns Nothing and ToString throws. The
                ' exception is swallowed, so serialuuid stays "".
                serialuuid = cmd.ExecuteScalar.ToString
            Catch ex As Exception
            End Try
        End If
        cmd.Connection.Close()

        Return serialuuid
    End Function

    ''' <summary>
    ''' Returns the item's mfgcode, with a null code turned into "" by COALESCE.
    ''' </summary>
    Public Function getMfgCode(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(mfgcode,'') From inventoryitem where companyid=" & companyid & " and itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim mfgCode As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return mfgCode
    End Function

    ''' <summary>
    ''' Only a stored value of 1 gives True. A missing row makes ExecuteScalar return Nothing, which
    ''' converts to 0 and gives False.
    ''' </summary>
    Public Function getmfg_expiry_ctrl(ByVal itemuuid As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(mfg_expiry_ctrl,0) as mfg_expiry_ctrl From inventoryitem where companyid=" & companyid & " and itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim mfg_expiry_ctrl As Integer = cmd.ExecuteScalar
        Dim con As Boolean = False
        If mfg_expiry_ctrl = 1 Then
            con = True
        Else
            con = False
        End If
        cmd.Connection.Close()
        Return con
    End Function

    ''' <summary>
    ''' Reports whether custom expiry control is on (stored value 1). shelfLife receives the item's
    ''' shelf_life, or 0 when it is null.
    ''' </summary>
    Public Function getcustom_expiry_ctrl(ByVal itemuuid As String, ByRef shelfLife As Integer) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(custom_expiry_ctrl,0) as custom_expiry_ctrl From inventoryitem where companyid=" & companyid & " and itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim custom_expiry_ctrl As Integer = cmd.ExecuteScalar
        Dim con As Boolean = False
        If custom_expiry_ctrl = 1 Then
            con = True
        Else
            con = False
        End If
        ' The second query reuses the @itemuuid parameter that is already bound.
        cmd.CommandText = "Select COALESCE(shelf_life,0) as shelf_life From inventoryitem where companyid=" & companyid & " and itemuuid=@itemuuid"
        shelfLife = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return con
    End Function

    ''' <summary>
    ''' Returns the item's itemcode, with a null code turned into "" by COALESCE.
    ''' </summary>
    Public Function getItemCode(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(itemcode,'') From inventoryitem where companyid=" & companyid & " and itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim itemcode As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return itemcode
    End Function

    ''' <summary>
    ''' Returns the itemcode of the item joined to the given price row. The WHERE on ip.priceuuid
    ''' keeps only rows that matched the join.
    ''' </summary>
    Public Function getItemNameViaPriceuuid(ByVal priceuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "select itemcode from inventoryitem ii left join itemprice ip on ip.itemuuid = ii.itemuuid  where ip.priceuuid = @priceuuid"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
        Dim itemname As String = cmd.ExecuteScalar
        cmd.Connection.Close()

        Return itemname
    End Function

    ''' <summary>
    ''' Returns the item's batch mode text, which getBalanceuuid compares against its known modes. A
    ''' null value or a missing row gives "".
    ''' </summary>
    Public Function getItemBatchFifo(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select batch From inventoryitem where companyid=" & companyid & " and itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim itembatchfifo As String = ""
        Try
            itembatchfifo = cmd.ExecuteScalar.ToString
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return itembatchfifo
    End Function

    ''' <summary>
    ''' Val reads the leading number of the stored text. A missing row, a null value or a row with
    ''' offline '3' gives 0.
    ''' </summary>
    Public Function getBalanceQty(ByVal balanceuuid As String) As Double
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(b.balance,'0') From inventoryitem_balance b where b.balanceuuid=@balanceuuid and (b.offline is null or b.offline != '3');"
        cmd.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
        Dim qty As Double = 0.0
        Dim result As Object = cmd.ExecuteScalar
        If result IsNot Nothing AndAlso Not IsDBNull(result) Then
            Dim resu As String = result.ToString
            qty = Val(resu)
        End If
        cmd.Connection.Close()
        Return qty
    End Function

    ''' <summary>
    ''' Sums itemqty over every transaction sharing refuuid, so deductions of -3 and -2 give -5.
    ''' With no rows, SUM returns null, ToString gives "" and Val gives 0.
    ''' </summary>
    Public Function getTransactionQty(ByVal refuuid As String) As Double
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select sum(itemqty) From inventoryitem_transaction where refuuid=@refuuid"
        cmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        Dim qty As Double = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()
        Return qty
    End Function

    ''' <summary>
    ''' Chooses one balance row for the item at WELSALIX3x.locuuid and returns its balanceuuid. It
    ''' also passes back that row's balance and vendoruuid through the ByRef arguments.
    ''' </summary>
    Public Function getBalanceuuid(ByVal itemuuid As String, ByRef balanceqty As Double, ByRef vendoruuid As String, Optional ByVal serialuuid As String = "") As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim balanceuuid As String = ""
        ' Without a serial, the batch mode sets the order. "Auto Lifo" takes the newest positive
        ' row first. "Manual Select" uses the row chosen in a dialog. All other modes take the
        ' oldest positive row.
        If serialuuid = "" Then
            Dim batch As String = getItemBatchFifo(itemuuid)
            If batch = "Auto Fifo" Then
                cmd.CommandText = "Select top(1) b.balanceuuid, b.initialqty, b.balance, b.balance_usage, b.receiveuuid, b.vendoruuid From inventoryitem_balance b where b.balance >0 and b.itemuuid=@itemuuid and b.locuuid=@locuuid and (b.offline is null or b.offline != '3') order by b.datereceive ASC"
                cmd.CommandText = t_my_select(cmd.CommandText)
            ElseIf batch = "Auto Lifo" Then
                cmd.CommandText = "Select top(1) b.balanceuuid, b.initialqty, b.balance, b.balance_usage, b.receiveuuid, b.vendoruuid From inventoryitem_balance b where b.balance >0 and b.itemuuid=@itemuuid and b.locuuid=@locuuid and (b.offline is null or b.offline != '3') order by b.datereceive DESC"
                cmd.CommandText = t_my_select(cmd.CommandText)
            ElseIf batch = "Manual Select" Then
                ' The dialog's balanceuuid becomes a filter. If it does not match a positive row,
                ' no row is read and the fallbacks below run.
                frmBatchSelect.itemuuid = itemuuid
                frmBatchSelect.ShowDialog()
                balanceuuid = frmBatchSelect.balanceuuid
                cmd.CommandText = "Select top(1) b.balanceuuid, b.initialqty, b.balance, b.balance_usage, b.receiveuuid, b.vendoruuid From inventoryitem_balance b where b.balance >0 and b.itemuuid=@itemuuid and b.locuuid=@locuuid and b.balanceuuid = @balanceuuid and (b.offline is null or b.offline != '3');"
                cmd.CommandText = t_my_select(cmd.CommandText)
            ElseIf batch = "Ignore" Then
                cmd.CommandText = "Select top(1) b.balanceuuid, b.initialqty, b.balance, b.balance_usage, b.receiveuuid, b.vendoruuid From inventoryitem_balance b where b.balance >0 and b.itemuuid=@itemuuid and b.locuuid=@locuuid and (b.offline is null or b.offline != '3') order by b.datereceive ASC"
                cmd.CommandText = t_my_select(cmd.CommandText)
            Else
                cmd.CommandText = "Select top(1) b.balanceuuid, b.initialqty, b.balance, b.balance_usage, b.receiveuuid, b.vendoruuid From inventoryitem_balance b where b.balance >0 and b.itemuuid=@itemuuid and b.locuuid=@locuuid and (b.offline is null or b.offline != '3') order by b.datereceive ASC"
                cmd.CommandText = t_my_select(cmd.CommandText)
            End If
        Else
            ' With a serial, the balance row is found through the barcode table, and balance is
            ' reported as '1' because one serial is one unit. This query has no location filter.
            Dim sql As String = ""
            sql = "select balanceuuid from inventory_barcode where serialuuid = @serialuuid;"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@serialuuid", serialuuid)
            balanceuuid = cmd.ExecuteScalar
            cmd.Parameters.Clear()
            cmd.CommandText = "Select top(1) b.balanceuuid, b.initialqty, '1' as balance, b.balance_usage, b.receiveuuid, b.vendoruuid From inventoryitem_balance b where b.balance >0 and b.itemuuid=@itemuuid and balanceuuid = @balanceuuid and (b.offline is null or b.offline != '3') order by b.datereceive ASC"
            cmd.CommandText = t_my_select(cmd.CommandText)
        End If
        ' The parameters are bound after the SQL is chosen. All three are bound even where the
        ' query uses fewer, and the fallback queries reuse them.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@itemuuid", Convert.ToString(itemuuid))
        cmd.Parameters.AddWithValue("@locuuid", Convert.ToString(WELSALIX3x.locuuid))
        cmd.Parameters.AddWithValue("@balanceuuid", Convert.ToString(balanceuuid))

        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
        ' SingleRow limits the read to one row. balanceqty is converted from the text of the
        ' balance column.
        While reader.Read
            balanceuuid = reader("balanceuuid").ToString
            balanceqty = reader("balance").ToString
            vendoruuid = reader("vendoruuid").ToString
        End While
        reader.Close()
        ' In the serial path, balanceuuid already holds the barcode value, so this fallback runs
        ' only when that value was empty. It takes the oldest row at zero or below.
        If balanceuuid = "" Then
            cmd.CommandText = "Select top(1) b.balanceuuid, b.initialqty, b.balance, b.balance_usage, b.receiveuuid, b.vendoruuid From inventoryitem_balance b where b.balance <=0 and b.itemuuid=@itemuuid and b.locuuid=@locuuid and (b.offline is null or b.offline != '3') order by b.datereceive ASC"
            cmd.CommandText = t_my_select(cmd.CommandText)
            reader = cmd.ExecuteReader(CommandBehavior.SingleRow)
            While reader.Read
                balanceuuid = reader("balanceuuid").ToString
                balanceqty = reader("balance").ToString
                vendoruuid = reader("vendoruuid").ToString
            End While
            reader.Close()
        End If
        ' As a last resort, receiveItem is called with zero quantities, empty strings and
        ' Date.MinValue dates. The query then looks for a row whose balance is exactly 0.
        If balanceuuid = "" Then
            receiveItem(itemuuid, WELSALIX3x.locuuid, 0, 0, "", Date.MinValue, Date.MinValue, "", "", "", "", Date.MinValue, 0, "", "", "", "", Date.MinValue, "", "", Date.MinValue, "", "", Date.MinValue, "")
            cmd.CommandText = "Select top(1) b.balanceuuid, b.initialqty, b.balance, b.balance_usage, b.receiveuuid, b.vendoruuid From inventoryitem_balance b where b.balance =0 and b.itemuuid=@itemuuid and b.locuuid=@locuuid and (b.offline is null or b.offline != '3') order by b.datereceive ASC"
            cmd.CommandText = t_my_select(cmd.CommandText)
            reader = cmd.ExecuteReader(CommandBehavior.SingleRow)
            While reader.Read
                balanceuuid = reader("balanceuuid").ToString
                balanceqty = reader("balance").ToString
                vendoruuid = reader("vendoruuid").ToString
            End While
            reader.Close()
        End If

        ' Returns "" when none of the lookups found a row. In that case balanceqty and vendoruuid
        ' keep the values the caller passed in.
        cmd.Connection.Close()
        Return balanceuuid
    End Function

End Class
