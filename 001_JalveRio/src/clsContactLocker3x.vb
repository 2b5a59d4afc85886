''' <summary>
''' Keeps customer locker records in the customer_locker table and logs each removal in
''' customer_locker_trans, using parameterized SQL run through adapters and commands from getAdp and
''' getCmd. insertCustLocker creates a row keyed by a new GUID with offline '1'. selectCustLocker
''' reads a row back with its item code. removeCustLocker subtracts quantity and amount, sets
''' offline to 2 and writes a log row. removeLockerVoidReceipt applies a full removal to every row
''' tied to one receipt, while checkItemInLocker and populateLockerNoCbo answer lookups for forms.
''' </summary>
Public Class clsContactLocker3x

    Private img_path As String
    ''' <summary>
    ''' Appends "\locker" to the given folder and creates it when absent; Directory.CreateDirectory
    ''' also creates any missing parent folders.
    ''' </summary>
    Public Sub New(ByVal imgpath As String)
        img_path = imgpath + "\locker"
        If Not IO.Directory.Exists(img_path) Then
            IO.Directory.CreateDirectory(img_path)
        End If
    End Sub

    ''' <summary>
    ''' Counts the locker rows that link this reference to this item, leaving out rows whose offline
    ''' value is '3'. A Nothing refuuid or itemuuid is sent as an empty string, so it matches only
    ''' rows that store empty values.
    ''' </summary>
    Public Function checkItemInLocker(ByVal lockerInfo As custLocker) As Boolean
        Dim query As String = "select count(lockeruuid) from customer_locker where refuuid = @refuuid and itemuuid = @itemuuid and (offline is null or offline != '3')"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
        adp.SelectCommand.Parameters.AddWithValue("@refuuid", If(lockerInfo.refuuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(lockerInfo.itemuuid, ""))
        Dim dtb As New DataTable
        adp.Fill(dtb)
        ' A COUNT query returns one row, so this test normally passes and the count alone decides
        ' the result. For example, a count of 2 returns True and a count of 0 returns False.
        If dtb.Rows.Count > 0 Then
            Dim count As Double = Val(dtb(0)(0))
            If count > 0 Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Loads each distinct non-empty locker number in sorted order, then inserts a blank row at the
    ''' top. Index 0 therefore means no locker is chosen.
    ''' </summary>
    Public Sub populateLockerNoCbo(ByRef cboModel As ComboBox)
        Dim dtb As New DataTable
        Dim query As String = ""
        query = "select locker_no from customer_locker where locker_no != '' group by locker_no Order by locker_no;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
        adp.Fill(dtb)

        'for first value
        Dim drow As DataRow = dtb.NewRow
        drow("locker_no") = "" 'display text
        dtb.Rows.InsertAt(drow, 0)

        cboModel.DataSource = dtb
        cboModel.DisplayMember = "locker_no" 'display text
        cboModel.ValueMember = "locker_no"
        ' Selects the blank first entry, so the combo starts without a locker number.
        cboModel.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Reads every locker row whose refuuid equals the voided receipt's posuuid. Each row is fully
    ''' removed through removeCustLocker, and the receipt number goes into the log remark.
    ''' </summary>
    Public Sub removeLockerVoidReceipt(posuuid As String, ByVal receiptNo As String, ByVal adminuuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim query As String = ""


        query = "select lockeruuid, qty, coalesce(amount, 0) as amount from customer_locker where refuuid = @posuuid;"
        cmd.CommandText = query
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While dr.Read
            ' The row's own qty is passed as both outQty and oriQty, so removeCustLocker takes its
            ' full-removal branch and sets date_end. With qty 3 and amount 15, the row drops to 0
            ' and 0, and the log records 3 and 15.
            removeCustLocker(dr.Item("lockeruuid").ToString, CDbl(dr.Item("qty").ToString), CDbl(dr.Item("qty").ToString), "Locker removed for voided receipt " & receiptNo, adminuuid, CDbl(dr.Item("amount").ToString))
        End While
        ' The reader has to be closed before the connection that it reads from.
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Plain data holder for one locker row, with dates kept as strings. insertCustLocker reads
    ''' only some of these fields, and selectCustLocker fills only some of them, leaving refuuid,
    ''' serialno and insert_by unset, among others.
    ''' </summary>
    Public Class custLocker
        Public lockerid As Integer
        Public lockeruuid As String
        Public customeruuid As String
        Public itemuuid As String
        Public itemcode As String
        Public refuuid As String
        Public serialuuid As String
        Public qty As Double
        Public serialno As String
        Public date_start As String
        Public remark As String
        Public date_expiry As String
        Public date_end As String
        Public insert_by As Integer
        Public adminuuid As String
        Public locker_no As String
        Public amount As Double
        Public imgPath As String
    End Class

    ''' <summary>
    ''' Returns the newly generated lockeruuid so that callers can later select or remove the row.
    ''' </summary>
    Public Function insertCustLocker(ByVal lockerInfo As custLocker) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim temp_uuid As Guid = Guid.NewGuid
        Dim querys As String = ""
        Dim uuid As String = temp_uuid.ToString
        querys = "INSERT INTO customer_locker (lockeruuid, companyid,customeruuid, itemuuid, refuuid, serialuuid, serialno, date_start, remark, date_expiry, insert_by, adminuuid, qty, locker_no, amount, imgPath, offline)" + _
                                   " Values (@lockeruuid, @companyid, @customeruuid, @itemuuid, @refuuid, @serialuuid, @serialno, @date_start, @remark," & _
                                            " @date_expiry, @insert_by, @adminuuid, @qty, @locker_no, @amount, @imgPath, '1')"
        cmd.CommandText = querys
        cmd.Parameters.AddWithValue("@lockeruuid", uuid)
        ' The company comes from the shared WELSALIX3x.companyid, not from lockerInfo.
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@customeruuid", If(lockerInfo.customeruuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(lockerInfo.itemuuid, ""))
        cmd.Parameters.AddWithValue("@refuuid", If(lockerInfo.refuuid, ""))
        cmd.Parameters.AddWithValue("@serialuuid", If(lockerInfo.serialuuid, ""))
        cmd.Parameters.AddWithValue("@serialno", If(lockerInfo.serialno, ""))
        cmd.Parameters.AddWithValue("@date_start", If(lockerInfo.date_start, ""))
        cmd.Parameters.AddWithValue("@remark", If(lockerInfo.remark, ""))
        cmd.Parameters.AddWithValue("@date_expiry", If(lockerInfo.date_expiry, ""))
        cmd.Parameters.AddWithValue("@insert_by", lockerInfo.insert_by)
        cmd.Parameters.AddWithValue("@adminuuid", If(lockerInfo.adminuuid, ""))
        cmd.Parameters.AddWithValue("@qty", lockerInfo.qty)
        cmd.Parameters.AddWithValue("@locker_no", If(lockerInfo.locker_no, ""))
        cmd.Parameters.AddWithValue("@amount", lockerInfo.amount)
        cmd.Parameters.AddWithValue("@imgPath", If(lockerInfo.imgPath, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return uuid
    End Function

    ''' <summary>
    ''' The left join keeps locker rows that have no matching inventory item; itemcode then reads as
    ''' an empty string. The coalesce calls turn a null amount into 0 before CDbl and a null imgPath
    ''' into an empty string.
    ''' </summary>
    Public Function selectCustLocker(ByVal lockeruuid As String) As custLocker
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select cl.lockeruuid, cl.companyid, cl.customeruuid, cl.itemuuid, " & _
                                        "cl.refuuid, cl.serialuuid, cl.serialno, cl.date_start," & _
                                        "cl.remark, cl.date_expiry, cl.date_end, cl.insert_by," & _
                                        "cl.adminuuid, cl.qty, i.itemcode, cl.locker_no, coalesce(cl.imgPath, '') as imgPath, coalesce(amount, 0) as amount From customer_locker cl" & _
                                        " left Join inventoryitem i On cl.itemuuid = i.itemuuid Where cl.lockeruuid=@lockeruuid"
        cmd.Parameters.AddWithValue("@lockeruuid", If(lockeruuid, ""))
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' Only the first matching row is read.
        reader.Read()

        Dim lockerInfo As New custLocker

        lockerInfo.lockeruuid = reader("lockeruuid").ToString
        lockerInfo.customeruuid = reader("customeruuid").ToString
        lockerInfo.itemuuid = reader("itemuuid").ToString
        lockerInfo.itemcode = reader("itemcode").ToString
        lockerInfo.date_start = reader("date_start").ToString
        lockerInfo.remark = reader("remark").ToString
        lockerInfo.qty = CDbl(reader("qty").ToString)
        lockerInfo.date_end = reader("date_end").ToString
        lockerInfo.locker_no = reader("locker_no").ToString
        lockerInfo.amount = CDbl(reader("amount").ToString)
        lockerInfo.imgPath = reader("imgPath").ToString
        reader.Close()
        cmd.Connection.Close()

        Return lockerInfo
    End Function

    ''' <summary>
    ''' Removes outQty and amount from a locker row and returns the uuid of the log row written to
    ''' customer_locker_trans. The caller supplies oriQty, which is not read from the database.
    ''' </summary>
    Public Function removeCustLocker(ByVal lockeruuid As String, ByVal outQty As Double, ByVal oriQty As Double, ByVal remark As String, ByVal adminuuid As String, ByVal amount As Double) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' A partial removal leaves date_end unchanged. For example, outQty 2 against oriQty 5 only
        ' lowers qty, while outQty 5 against oriQty 5 also stamps date_end with the current time,
        ' seconds set to zero.
        If outQty < oriQty Then
            cmd.CommandText = "Update customer_locker set qty = qty - @outQty, amount = amount - @amount, offline=2 Where lockeruuid=@lockeruuid"
        Else
            cmd.CommandText = "Update customer_locker set qty = qty - @outQty, amount = amount - @amount, date_end='" & Now.ToString("yyyy-MM-dd HH:mm:00") & "', offline=2 Where lockeruuid=@lockeruuid"
        End If
        cmd.Parameters.AddWithValue("@outQty", outQty)
        cmd.Parameters.AddWithValue("@amount", amount)
        cmd.Parameters.AddWithValue("@lockeruuid", If(lockeruuid, ""))
        cmd.ExecuteNonQuery()

        Dim uuid As String
        Dim temp_uuid As Guid = Guid.NewGuid()

        uuid = temp_uuid.ToString

        ' The same command is reused, so @outQty, @amount and @lockeruuid keep the values added
        ' for the update. Only the new parameters are added after this, which is why the update
        ' has to run first.
        cmd.CommandText = "insert into customer_locker_trans(lockertransuuid, companyid, lockeruuid, qty, date_created, remark, adminuuid, amount, offline) " +
                "values(@lockertransuuid, @companyid, @lockeruuid, @outQty, '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @remark, @adminuuid, @amount, '1');"
        cmd.Parameters.AddWithValue("@lockertransuuid", uuid)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@remark", If(remark, ""))
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return uuid
    End Function
End Class
