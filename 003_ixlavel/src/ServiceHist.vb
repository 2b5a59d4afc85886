' Builds service record group numbers from configuration values, and stores and reads call history
' rows in crm_call_hist. A group number is a prefix, an optional task type and a zero-padded
' counter, all held as config parameters; getServiceRecGrpNO only reads the counter and
' setServiceRecGrpNO advances it, so a caller wanting a fresh number reads first and then
' advances. insert_CRM_call_hist creates a row under a new GUID with offline=1,
' update_CRM_call_hist completes it by that GUID and sets offline=2, and getCDR reads rows back
' joined to the admin table.
Imports System.Data.SqlClient
Public Class ServiceHist
    Dim db As dbComm
    Dim str_func As New String_func
    Sub New(ByVal db_ As dbComm)
        db = db_
    End Sub
    
    ''' <summary>
    ''' Example: prefix "SG", taskType "A" and counter "0041" give "SGA0041" when
    ''' SRVC_GRP_NO_APPEND_TYPE is "True", else "SG0041". The comparison is exact, so "true" or "1"
    ''' also drops the type.
    ''' </summary>
    Function getServiceRecGrpNO(taskType As String) As String
        Dim prefix, No, No2, result As String

        prefix = db.getConfigPara("SRVC_GRP_PREFIX")
        Dim SRVC_GRP_NO_APPEND_TYPE As String
        No = db.getConfigPara("SRVC_GRP_NO")
        SRVC_GRP_NO_APPEND_TYPE = db.getConfigPara("SRVC_GRP_NO_APPEND_TYPE")
        If SRVC_GRP_NO_APPEND_TYPE <> "True" Then
            taskType = ""
        End If
        result = prefix & taskType & No

        Return result

    End Function
    ''' <summary>
    ''' Adds one to SRVC_GRP_NO while keeping its width, using a format of as many zeros as the
    ''' current length: "0041" becomes "0042", and "9999" becomes "10000" because zero placeholders
    ''' set a minimum width. Val reads a non-numeric value as 0, so "abc" becomes "001", and an
    ''' empty value becomes "1".
    ''' </summary>
    Sub setServiceRecGrpNO()
        Dim prefix, No, No2, result As String

        prefix = db.getConfigPara("SRVC_GRP_PREFIX")
        No = db.getConfigPara("SRVC_GRP_NO")

        Dim zerostr As String
        Dim zerolen As Integer = No.Length
        zerostr = ""
        For i = 0 To zerolen - 1
            zerostr = zerostr & "0"
        Next
        No2 = (Val(No) + 1).ToString(zerostr)
        db.setConfigPara("SRVC_GRP_NO", No2)

    End Sub

    ''' <summary>
    ''' Inserts a call row and returns a freshly generated GUID, the key update_CRM_call_hist later
    ''' matches on; any call_uuid already in callhist is ignored. Parameters are declared with SQL
    ''' types and sizes first, then filled by name.
    ''' </summary>
    Public Function insert_CRM_call_hist(ByVal callhist As crm_call_hist) As String
        Dim sc As SqlCommand = db.getCmd
        sc.Connection.Open()
        sc.CommandText = "INSERT INTO crm_call_hist (companyid, call_uuid,customeruuid,call_date,dest_no,adminuuid,admin_id,call_start,call_end,call_duration,call_status,avoip_account,remark,status,created_on,updated_on, dialled_no, src_no, call_type, offline) values (@companyid, @call_uuid, @customeruuid, @call_date, @dest_no, @adminuuid, @admin_id, @call_start, @call_end, @call_duration, @call_status, @avoip_account, @remark, @status, @created_on, @updated_on, @dialled_no, @src_no, @call_type, @offline)"
        sc.Parameters.Clear()
        tsql_mysql.t_my_param(sc, "@companyid", SqlDbType.Int)
        tsql_mysql.t_my_param(sc, "@call_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sc, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sc, "@call_date", SqlDbType.DateTime)
        tsql_mysql.t_my_param(sc, "@dest_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(sc, "@dialled_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(sc, "@adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sc, "@admin_id", SqlDbType.Int)
        tsql_mysql.t_my_param(sc, "@call_start", SqlDbType.DateTime)
        tsql_mysql.t_my_param(sc, "@call_end", SqlDbType.DateTime)
        tsql_mysql.t_my_param(sc, "@call_duration", SqlDbType.Float)
        tsql_mysql.t_my_param(sc, "@call_status", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(sc, "@avoip_account", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(sc, "@remark", SqlDbType.NText)
        tsql_mysql.t_my_param(sc, "@status", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(sc, "@created_on", SqlDbType.DateTime)
        tsql_mysql.t_my_param(sc, "@updated_on", SqlDbType.DateTime)
        tsql_mysql.t_my_param(sc, "@src_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(sc, "@call_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(sc, "@offline", SqlDbType.Int)
        Dim callhist_id As String = Guid.NewGuid.ToString
        sc.Parameters.Item("@companyid").Value = callhist.companyid
        sc.Parameters.Item("@call_uuid").Value = callhist_id
        ' A missing customer id is stored as an empty string rather than left unset.
        If callhist.customeruuid Is Nothing Then

            sc.Parameters.Item("@customeruuid").Value = ""
        Else
            sc.Parameters.Item("@customeruuid").Value = callhist.customeruuid

        End If

        ' Dates go in as formatted text that SqlClient converts for the DateTime parameter, so
        ' these lose fractions of a second while call_start and call_end keep theirs.
        sc.Parameters.Item("@call_date").Value = callhist.call_date.ToString("yyyy-MM-dd HH:mm:ss")
        sc.Parameters.Item("@dest_no").Value = callhist.dest_no
        sc.Parameters.Item("@dialled_no").Value = callhist.dialled_no
        sc.Parameters.Item("@adminuuid").Value = callhist.adminuuid
        sc.Parameters.Item("@admin_id").Value = callhist.admin_id
        sc.Parameters.Item("@call_start").Value = callhist.call_start
        sc.Parameters.Item("@call_end").Value = callhist.call_end

        sc.Parameters.Item("@call_duration").Value = callhist.call_duration
        sc.Parameters.Item("@call_status").Value = callhist.call_status
        sc.Parameters.Item("@avoip_account").Value = callhist.avoip_account
        sc.Parameters.Item("@remark").Value = callhist.remark
        sc.Parameters.Item("@status").Value = callhist.status
        sc.Parameters.Item("@created_on").Value = callhist.created_on.ToString("yyyy-MM-dd HH:mm:ss")
        sc.Parameters.Item("@updated_on").Value = callhist.updated_on.ToString("yyyy-MM-dd HH:mm:ss")
        sc.Parameters.Item("@src_no").Value = callhist.src_no
        sc.Parameters.Item("@call_type").Value = callhist.call_type
        sc.Parameters.Item("@offline").Value = 1

        sc.ExecuteNonQuery()
        sc.Connection.Close()
        Return callhist_id
    End Function
    ''' <summary>
    ''' Completes a call found by call_uuid: end time, duration, status, update time and dialled
    ''' number are always written, while remark and custom_remark are written only when non-empty,
    ''' so blank values keep the stored text. An empty call_uuid returns at once without a query.
    ''' </summary>
    Public Function update_CRM_call_hist(ByVal callhist As crm_call_hist) As String
        If callhist.call_uuid.ToString = "" Then Return callhist.call_uuid
        Dim sc As SqlCommand = db.getCmd
        sc.Connection.Open()
        sc.Parameters.Clear()
        Dim remarks As String = ""
        ' In Visual Basic a Nothing string equals "", so a Nothing remark is skipped too.
        If callhist.remark <> "" Then
            remarks &= " , remark = @remark "
            sc.Parameters.AddWithValue("@remark", callhist.remark)
        End If
        If callhist.custom_remark <> "" Then
            remarks &= " , custom_remark = @custom_remark "
            sc.Parameters.AddWithValue("@custom_remark", callhist.custom_remark)
        End If
        ' The optional SET clauses built above are placed before WHERE; their parameters are
        ' already on the command, which is why Parameters.Clear had to run before them.
        sc.CommandText = "UPDATE crm_call_hist set call_end = '" & callhist.call_end.ToString("yyyy-MM-dd HH:mm:ss") & "',call_duration='" & callhist.call_duration & "',call_status=@call_status, updated_on='" & callhist.updated_on.ToString("yyyy-MM-dd HH:mm:ss") & "', dialled_no = @dialled_no, offline=2 " & remarks & " where call_uuid=@call_uuid;"
        sc.Parameters.AddWithValue("@call_status", If(callhist.call_status, ""))
        sc.Parameters.AddWithValue("@dialled_no", If(callhist.dialled_no, ""))
        sc.Parameters.AddWithValue("@call_uuid", If(callhist.call_uuid, ""))
        sc.ExecuteNonQuery()
        sc.Connection.Close()
        Return callhist.call_uuid
    End Function

    ''' <summary>
    ''' Returns call rows, newest call_start first, for one customer, or for all when customeruuid
    ''' is empty or Nothing. The inner join keeps only calls whose adminuuid matches an admin row
    ''' and supplies admin_username.
    ''' </summary>
    Function getCDR(ByVal customeruuid As String) As ArrayList

        Dim sc As SqlCommand = db.getCmd
        sc.Connection.Open()
        Dim sdr As SqlDataReader
        Dim cond As String = ""
        sc.Parameters.Clear()

        If customeruuid <> "" Then
            cond = " where c.customeruuid = @customeruuid "
            sc.Parameters.AddWithValue("@customeruuid", customeruuid)
        Else
            cond = ""
        End If

        sc.CommandText = "Select c.companyid, c.call_uuid, c.call_date, c.dest_no, c.adminuuid,c.admin_id, c.call_start, c.call_end, c.call_duration, c.call_status, c.avoip_account, c.remark, c.status, c.created_on, c.updated_on, a.username, c.customeruuid From crm_call_hist c Inner Join admin a On c.adminuuid = a.adminuuid " & cond & " order by c.call_start desc"

        sdr = sc.ExecuteReader

        Dim dealerArr As New ArrayList

        While sdr.Read
            Dim call_hist As New crm_call_hist
            call_hist.companyid = sdr("companyid")
            call_hist.call_uuid = sdr("call_uuid")
            call_hist.customeruuid = sdr("customeruuid")
            call_hist.call_date = sdr("call_date")
            call_hist.dest_no = sdr("dest_no")

            call_hist.adminuuid = sdr("adminuuid")
            call_hist.admin_id = sdr("admin_id")
            call_hist.admin_username = sdr("username")

            call_hist.call_start = sdr("call_start")
            call_hist.call_end = sdr("call_end")
            call_hist.call_duration = sdr("call_duration")
            call_hist.call_status = sdr("call_status")
            call_hist.avoip_account = sdr("avoip_account")
            ' Only remark goes through ToString, so a NULL remark becomes an empty string; the
            ' other columns are assigned directly.
            call_hist.remark = sdr("remark").ToString

            dealerArr.Add(call_hist)
        End While

        sdr.Close()

        sc.Connection.Close()
        Return dealerArr
    End Function
 
End Class
