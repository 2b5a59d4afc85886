''' <summary>
''' Reads and writes rows of the bank_reconciliation table through the nested bank_reconciliation
''' record, whose fields mirror the table's columns. getBankReconLastMonth finds the most recent
''' earlier reconciliation for a GL account and returns only its reconuuid, which getBankRecon can
''' then load in full. saveBankRecon inserts a new row and updateBankRecon rewrites an existing one
''' by reconuuid. Each method opens and closes its own connection, so they share no state beyond the
''' database. Inserts set offline to '1' and updates set it to '2', while the last-month lookup
''' skips rows whose offline is '3'.
''' </summary>
Public Class clsBankRecon
    Public Class bank_reconciliation
        Public reconuuid As String
        Public companyid As Integer
        Public statement_date As Date
        Public fromdate As Date
        Public todate As Date
        Public glaccuuid As String
        Public account_amount As Double
        Public actual_amount As Double
        Public system_amount As Double
        Public datecreation As Date
        Public insertby As Integer
        Public dateupdate As Date
        Public updateby As Integer
    End Class

    ''' <summary>
    ''' The comparison is strict, so a statement dated on currentDate itself is excluded and one
    ''' dated the day before qualifies. Sorting by statement_date descending with top(1) picks the
    ''' latest such row. Returns "" when the account has no earlier reconciliation.
    ''' </summary>
    Function getBankReconLastMonth(ByVal glaccuuid As String, ByVal currentDate As Date) As String
        Dim sql = "select top(1) reconuuid, account_amount, actual_amount, system_amount from bank_reconciliation where statement_date < '" & currentDate.ToString("yyyy-MM-dd") & "' and (offline is null or offline != '3') and glaccuuid = @glaccuuid order by statement_date desc "
        sql = ixlavel.tsql_mysql.t_my_select(sql)

        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter
        da = getAdp(sql)
        ' A Nothing account becomes "", so it matches only rows whose glaccuuid is an empty
        ' string.
        da.SelectCommand.Parameters.AddWithValue("@glaccuuid", If(glaccuuid, ""))
        da.Fill(dt)

        If dt.Rows.Count > 0 Then
            Return dt(0)("reconuuid")
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Returns a new, empty record when no row matches reconuuid, so callers get default field
    ''' values rather than Nothing. Each row read overwrites every field, so if several rows
    ''' matched, the last one read would win.
    ''' </summary>
    Public Function getBankRecon(ByVal reconuuid As String) As bank_reconciliation
        Dim cmd = getCmd()


        Dim sql As String = "select b.reconuuid, b.companyid, b.statement_date, b.fromdate, b.todate, b.glaccuuid, b.account_amount, b.actual_amount, b.system_amount, b.datecreation, b.insertby FROM bank_reconciliation b LEFT JOIN glacc g ON g.glaccuuid = b.glaccuuid where b.reconuuid = @reconuuid"

        cmd.Connection.Open()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@reconuuid", If(reconuuid, ""))

        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim ret As New bank_reconciliation

        Do While (dr.Read)
            ret.reconuuid = dr("reconuuid")
            ret.companyid = dr("companyid")
            ret.statement_date = dr("statement_date")
            ret.fromdate = dr("fromdate")
            ret.todate = dr("todate")
            ret.glaccuuid = dr("glaccuuid")
            ' Going through ToString and Val turns a NULL amount into 0, because DBNull's text is
            ' empty and Val of an empty string is 0.
            ret.account_amount = Val(dr("account_amount").ToString)
            ret.actual_amount = Val(dr("actual_amount").ToString)
            ret.system_amount = Val(dr("system_amount").ToString)
            ' A NULL creation date falls back to the current time.
            If IsDBNull(dr("datecreation")) Then
                ret.datecreation = Now()
            Else
                ret.datecreation = dr("datecreation")
            End If
            ret.insertby = dr("insertby")
        Loop

        cmd.Connection.Close()

        Return ret
    End Function

    ''' <summary>
    ''' datecreation is always set to the current time, so br.datecreation is ignored. dateupdate
    ''' and updateby are left unset, and offline is written as '1'.
    ''' </summary>
    Public Function saveBankRecon(ByVal br As bank_reconciliation)
        Dim sql As String = _
        "Insert into bank_reconciliation (reconuuid, companyid, statement_date, fromdate, todate, glaccuuid, account_amount, actual_amount, system_amount, datecreation, insertby, offline) values (@reconuuid,'" & br.companyid & "','" & br.statement_date.ToString("yyyy-MM-dd HH:mm:ss") & "','" & br.fromdate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & br.todate.ToString("yyyy-MM-dd HH:mm:ss") & "',@glaccuuid,'" & br.account_amount & "','" & br.actual_amount & "','" & br.system_amount & "','" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & br.insertby & "', '1')"

        Dim cmd = getCmd()


        cmd.Connection.Open()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@reconuuid", If(br.reconuuid, ""))
        cmd.Parameters.AddWithValue("@glaccuuid", If(br.glaccuuid, ""))


        cmd.ExecuteNonQuery()


        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Matches by reconuuid. If no row matches, nothing changes and no error is raised, because the
    ''' affected-row count is ignored. companyid, insertby and datecreation are not touched.
    ''' updateby is taken from currentAdminID, not br.updateby, and dateupdate is the current time.
    ''' </summary>
    Public Function updateBankRecon(ByVal br As bank_reconciliation)
        Dim cmd = getCmd()


        Dim sql As String = "UPDATE bank_reconciliation set " + _
                            "statement_date ='" & br.statement_date.ToString("yyyy-MM-dd HH:mm:ss") & "', " + _
                            "fromdate = '" & br.fromdate.ToString("yyyy-MM-dd HH:mm:ss") & "', " + _
                            "todate ='" & br.todate.ToString("yyyy-MM-dd HH:mm:ss") & "', " + _
                            "glaccuuid = @glaccuuid, " + _
                            "account_amount = '" & br.account_amount.ToString & "', " + _
                            "actual_amount = '" & br.actual_amount.ToString & "', " + _
                            "system_amount ='" & br.system_amount.ToString & "', " + _
                            "dateupdate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', " + _
                            "updateby = @updateby, " + _
                            "offline = '2' where reconuuid = @reconuuid"

        cmd.Connection.Open()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@glaccuuid", If(br.glaccuuid, ""))
        cmd.Parameters.AddWithValue("@updateby", If(WELSALIX3x.currentAdminID, ""))
        cmd.Parameters.AddWithValue("@reconuuid", If(br.reconuuid, ""))


        cmd.ExecuteNonQuery()


        cmd.Connection.Close()


    End Function

End Class
