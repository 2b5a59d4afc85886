' Records petty-cash movements as rows in the generalledger table and reports the running balance
' of those rows. The cash-in and cash-out account ids come from configuration rows whose key
' starts with TRANS_PTCASH_IN or TRANS_PTCASH_OUT, for the current company and branch. The insert
' and total methods re-read both ids before each use, so configuration changes made after
' construction still apply. Each insert adds one row with a fresh GUID as gluuid and returns that
' GUID. Money in goes to cr and money out goes to dr, so cr minus dr is the balance.
' getTotalPettyCash adds newer ledger rows to a subtotal stored in petty_cash_cache and writes the
' new sum back, keyed by the in/out account pair.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class PettyCash
    ''' <summary>
    ''' Cash-in and cash-out GL account ids, set in the constructor and overwritten at the start of
    ''' every insert and total method, so they always reflect the configuration at the time of the
    ''' call.
    ''' </summary>
    Dim defaultPettyCashGLuuid As String
    Dim defaultPettyCashOutGLuuid As String
    Dim config_branch As Boolean
    Dim companyid As String
    Dim apikey As String
    Dim branchid As String
    Dim currentBranchUUID As String
    Dim varCurrency As String
    Dim sqlceloc As String
    Dim sqlServerloc As String
    Dim currentAdminID As String
    Dim currentAdminUUID As String
    Dim terminalNo As String

    Dim db As dbComm

    ''' <summary>
    ''' Copies the session values into fields and then resolves both default accounts, so the
    ''' connection source and company, branch and terminal values must be valid before construction
    ''' finishes.
    ''' </summary>
    Sub New(db_ As dbComm, currentAdminID_str As String, companyid_str As String, _
            varAPIKey As String, branchid_str As String, varCurrency_str As String, _
            sqlceloc_str As String, sqlServerloc_str As String, _
            currentBranchUUID_str As String, branch_config As Boolean, _
            terminalNo_str As Integer)

        db = db_

        companyid = companyid_str
        currentBranchUUID = currentBranchUUID_str
        config_branch = branch_config
        ' The terminal number arrives as an Integer and is stored as its string form, which is
        ' then bound as @terminalNo against CON.defaultPTCashAcc.
        terminalNo = terminalNo_str
        apikey = varAPIKey
        branchid = branchid_str
        varCurrency = varCurrency_str
        currentAdminID = currentAdminID_str
        sqlceloc = sqlceloc_str
        sqlServerloc = sqlServerloc_str
        defaultPettyCashGLuuid = getDefaultPettyCashAccuuid()
        defaultPettyCashOutGLuuid = getDefaultPettyCashOutAccuuid()
    End Sub

    ''' <summary>
    ''' Flags the rows rather than deleting them by setting offline to 3 on every ledger row of this
    ''' company with the given refuuid. getTotalPettyCash and getPettyCashPOSuuid do not filter on
    ''' offline, so flagged rows still count in their sums.
    ''' </summary>
    Sub deletePettyCashEntry(refuuid As String)
        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()
        posCon.CommandText = "update generalledger set offline =3 where refuuid=@refuuid and companyid=@companyid;"
        posCon.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.ExecuteNonQuery()
        posCon.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns every cash-out account id configured for the branch as a one-column table, with no
    ''' terminal condition. A configuration value that matches no glacc row appears as an empty
    ''' string because of the left join and COALESCE.
    ''' </summary>
    Function getAllPettyCashOutAccuuid(Optional filterTerminalStr As String = "") As DataTable
        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()
        posCon.CommandText = "Select COALESCE(G.glaccuuid,'') as glaccuuid From configuration CON " + _
                "Left Join glacc G On convert(nvarchar(40), CON.configuration_value) = G.glaccuuid " + _
                "WHERE configuration_key like 'TRANS_PTCASH_OUT%' AND CON.companyid = @companyid " + _
                "and CON.branchuuid=@branchuuid;"
        posCon.CommandText = tsql_mysql.t_my_select(posCon.CommandText)
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))

        Dim defAcc As String = ""

        Dim mySReader As SqlDataReader = posCon.ExecuteReader()
        Dim myTable As New DataTable
        myTable.Load(mySReader)
        Return myTable
    End Function

    ''' <summary>
    ''' Same query as getAllPettyCashOutAccuuid but over the TRANS_PTCASH_IN keys, so it lists every
    ''' cash-in account id of the branch.
    ''' </summary>
    Function getAllPettyCashInAccuuid(Optional filterTerminalStr As String = "") As DataTable
        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()
        posCon.CommandText = "Select COALESCE(G.glaccuuid,'') as glaccuuid From configuration CON " + _
                "Left Join glacc G On convert(nvarchar(40), CON.configuration_value) = G.glaccuuid " + _
                "WHERE configuration_key like 'TRANS_PTCASH_IN%' AND CON.companyid = @companyid " + _
                "and CON.branchuuid=@branchuuid;"
        posCon.CommandText = tsql_mysql.t_my_select(posCon.CommandText)
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))

        Dim defAcc As String = ""

        Dim mySReader As SqlDataReader = posCon.ExecuteReader()
        Dim myTable As New DataTable
        myTable.Load(mySReader)
        Return myTable

    End Function

    ''' <summary>
    ''' Without a filter, the terminal condition limits the rows to this terminal and only the first
    ''' account id is returned. With a filter, the caller's clause replaces the terminal condition,
    ''' and all matching ids are joined with commas, for example "A,B".
    ''' </summary>
    Function getDefaultPettyCashAccuuid(Optional filterTerminalStr As String = "") As String
        Dim defaultTerminal As String = " and CON.defaultPTCashAcc=@terminalNo "
        If filterTerminalStr <> "" Then
            ' The filter is spliced into the SQL as a whole clause after p.terminal_no is renamed
            ' to CON.defaultPTCashAcc, so it must carry its own leading "and". @terminalNo is
            ' still bound, but it only has an effect if the clause uses it.
            defaultTerminal = filterTerminalStr.Replace("p.terminal_no", "CON.defaultPTCashAcc")
        End If

        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()
        posCon.CommandText = "Select COALESCE(G.glaccuuid,'') as glaccuuid From configuration CON " + _
                "Left Join glacc G On convert(nvarchar(40), CON.configuration_value) = G.glaccuuid " + _
                "WHERE configuration_key like 'TRANS_PTCASH_IN%' AND CON.companyid = @companyid " + _
                defaultTerminal + _
                " and CON.branchuuid=@branchuuid;"
        posCon.CommandText = tsql_mysql.t_my_select(posCon.CommandText)
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))
        posCon.Parameters.AddWithValue("@terminalNo", If(terminalNo, ""))

        Dim defAcc As String = ""

        Dim mySReader As SqlDataReader = posCon.ExecuteReader()
        While mySReader.Read
            ' An empty first value leaves defAcc empty, so the next row replaces it instead of
            ' being appended. For example, rows "", "B" give "B" rather than ",B".
            If defAcc = "" Then
                defAcc = mySReader("glaccuuid").ToString
                If filterTerminalStr <> "" Then
                Else
                    ' In the single-terminal case the first row wins, so any further configured
                    ' rows for the same terminal are ignored.
                    Exit While
                End If
            Else
                defAcc = defAcc + "," + mySReader("glaccuuid").ToString
            End If
        End While
        mySReader.Close()
        posCon.Connection.Close()
        Return defAcc
    End Function


    ''' <summary>
    ''' Mirror of getDefaultPettyCashAccuuid over the TRANS_PTCASH_OUT keys, with the same first-row
    ''' and comma-join rules.
    ''' </summary>
    Function getDefaultPettyCashOutAccuuid(Optional filterTerminalStr As String = "") As String
        Dim defaultTerminal As String = " and CON.defaultPTCashAcc=@terminalNo "
        If filterTerminalStr <> "" Then
            defaultTerminal = filterTerminalStr.Replace("p.terminal_no", "CON.defaultPTCashAcc")
        End If

        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()
        posCon.CommandText = "Select COALESCE(G.glaccuuid,'') as glaccuuid From configuration CON " + _
                "Left Join glacc G On convert(nvarchar(40), CON.configuration_value) = G.glaccuuid " + _
                "WHERE configuration_key like 'TRANS_PTCASH_OUT%' AND CON.companyid = @companyid " + _
                defaultTerminal + _
                " and CON.branchuuid=@branchuuid;"
        posCon.CommandText = tsql_mysql.t_my_select(posCon.CommandText)
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))
        posCon.Parameters.AddWithValue("@terminalNo", If(terminalNo, ""))


        Dim defAcc As String = ""


        Dim mySReader As SqlDataReader = posCon.ExecuteReader()
        While mySReader.Read
            If defAcc = "" Then
                defAcc = mySReader("glaccuuid").ToString
                If filterTerminalStr <> "" Then
                Else
                    Exit While
                End If
            Else
                defAcc = defAcc + "," + mySReader("glaccuuid").ToString
            End If
        End While
        mySReader.Close()
        posCon.Connection.Close()
        Return defAcc
    End Function

    ''' <summary>
    ''' Books money received at the point of sale. The amount goes to cr with dr '0' on the cash-in
    ''' account, under journal type SJ with specialID '1' and offline 1. The customer id is stored
    ''' in vendoruuid, and the new gluuid is returned.
    ''' </summary>
    Function insertPettyCashGLedger(posuuid As String, transno As String, receiveAmount As String, customeruuid As String, Optional posdate As String = "") As String
        defaultPettyCashGLuuid = getDefaultPettyCashAccuuid()
        defaultPettyCashOutGLuuid = getDefaultPettyCashOutAccuuid()

        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()


        ' With no date given, the server's current time with milliseconds removed is spliced in as
        ' SQL text. Otherwise the caller's string is bound as a parameter. The same expression
        ' fills both refdate and inserton.
        If posdate = "" Then
            posdate = "DATEADD(ms,-DATEPART(ms,GETDATE()),GETDATE())"
        Else
            posCon.Parameters.AddWithValue("@posdate", posdate)
            posdate = "@posdate"
        End If

        Dim g As Guid = Guid.NewGuid()
        Dim dbuuid As String = g.ToString()

        posCon.CommandText = "INSERT INTO generalledger (companyid,refuuid,refno,refdate,dr,cr, " + _
            "glaccuuid,description,journaltype,insertby,inserton,vendoruuid,gluuid,specialID,offline) " + _
            "VALUES(@companyid,@refuuid,@refno," + _
            posdate + ",'0',@amount,@glaccuuid,'Receive from P.O.S','SJ',@insertby," + _
            posdate + ",@vendoruuid,@gluuid,'1',1)"
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@refuuid", If(posuuid, ""))
        posCon.Parameters.AddWithValue("@refno", If(transno, ""))
        ' The amount is bound as a string, so the database does the numeric conversion and rejects
        ' text it cannot convert.
        posCon.Parameters.AddWithValue("@amount", If(receiveAmount, ""))
        posCon.Parameters.AddWithValue("@glaccuuid", If(defaultPettyCashGLuuid, ""))
        posCon.Parameters.AddWithValue("@insertby", If(currentAdminID, ""))
        posCon.Parameters.AddWithValue("@vendoruuid", If(customeruuid, ""))
        posCon.Parameters.AddWithValue("@gluuid", dbuuid)

        posCon.ExecuteNonQuery()
        posCon.Connection.Close()
        Return dbuuid
    End Function

    ''' <summary>
    ''' Books cash taken out. The amount goes to dr with cr '0' on the cash-out account, so it
    ''' lowers the cr-minus-dr balance. The description is prefixed with "Cash Out from P.O.S - ",
    ''' and vendoruuid is left empty.
    ''' </summary>
    Function insertPettyCashOutGLedger(outAmount As String, description As String, refuuid As String, Optional cashoutdate As String = "", Optional custom_type As String = "", Optional transno As String = "") As String
        defaultPettyCashGLuuid = getDefaultPettyCashAccuuid()
        defaultPettyCashOutGLuuid = getDefaultPettyCashOutAccuuid()

        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()


        If cashoutdate = "" Then
            cashoutdate = "DATEADD(ms,-DATEPART(ms,GETDATE()),GETDATE())"
        Else
            posCon.Parameters.AddWithValue("@cashoutdate", cashoutdate)
            cashoutdate = "@cashoutdate"
        End If

        Dim g As Guid = Guid.NewGuid()
        Dim dbuuid As String = g.ToString()

        ' A blank reference falls back to the row's own gluuid, which lets deletePettyCashEntry
        ' and getPettyCashPOSuuid address the row through the returned id.
        If refuuid = "" Then
            refuuid = dbuuid
        End If

        posCon.CommandText = "INSERT INTO generalledger (companyid,refuuid,refno,refdate,dr,cr, glaccuuid,description,journaltype,insertby,inserton,vendoruuid,custom_type,gluuid,specialID,offline) " + _
            "VALUES(@companyid,@refuuid,@refno," + _
        cashoutdate + ",@amount,'0',@glaccuuid,@description,'SJ',@insertby," + _
        cashoutdate + ",'',@custom_type,@gluuid,'1',1)"
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        posCon.Parameters.AddWithValue("@refno", If(transno, ""))
        posCon.Parameters.AddWithValue("@amount", If(outAmount, ""))
        posCon.Parameters.AddWithValue("@glaccuuid", If(defaultPettyCashOutGLuuid, ""))
        posCon.Parameters.AddWithValue("@description", "Cash Out from P.O.S - " + description)
        posCon.Parameters.AddWithValue("@insertby", If(currentAdminID, ""))
        posCon.Parameters.AddWithValue("@custom_type", If(custom_type, ""))
        posCon.Parameters.AddWithValue("@gluuid", dbuuid)

        posCon.ExecuteNonQuery()
        posCon.Connection.Close()
        Return dbuuid
    End Function

    ''' <summary>
    ''' Books cash put in by hand. The amount goes to cr on the cash-in account with a "Cash In
    ''' Manually - " description. Unlike the other inserts, no specialID is written.
    ''' </summary>
    Function insertPettyCashInGLedger(outAmount As String, description As String, refuuid As String, Optional cashindate As String = "", Optional customType As String = "", Optional transno As String = "") As String
        defaultPettyCashGLuuid = getDefaultPettyCashAccuuid()
        defaultPettyCashOutGLuuid = getDefaultPettyCashOutAccuuid()

        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()


        If cashindate = "" Then
            cashindate = "DATEADD(ms,-DATEPART(ms,GETDATE()),GETDATE())"
        Else
            posCon.Parameters.AddWithValue("@cashindate", cashindate)
            cashindate = "@cashindate"
        End If

        Dim g As Guid = Guid.NewGuid()
        Dim dbuuid As String = g.ToString()

        If refuuid = "" Then
            refuuid = dbuuid
        End If

        ' The refuuid column is written as the literal empty string here, so these rows cannot be
        ' reached by reference through deletePettyCashEntry or getPettyCashPOSuuid.
        posCon.CommandText = "INSERT INTO generalledger (companyid,refuuid,refno,refdate,dr,cr, glaccuuid,description,journaltype,insertby," +
            "inserton,vendoruuid,custom_type,gluuid,offline) " + _
            "VALUES(@companyid,'',@refno," + _
            cashindate + ",'0',@amount,@glaccuuid,@description," +
            "'SJ',@insertby," + cashindate + ",'',@custom_type,@gluuid,1)"
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@refno", If(transno, ""))
        posCon.Parameters.AddWithValue("@amount", If(outAmount, ""))
        posCon.Parameters.AddWithValue("@glaccuuid", If(defaultPettyCashGLuuid, ""))
        posCon.Parameters.AddWithValue("@description", "Cash In Manually - " + description)
        posCon.Parameters.AddWithValue("@insertby", If(currentAdminID, ""))
        posCon.Parameters.AddWithValue("@custom_type", If(customType, ""))
        posCon.Parameters.AddWithValue("@gluuid", dbuuid)


        posCon.ExecuteNonQuery()
        posCon.Connection.Close()
        Return dbuuid
    End Function

    ''' <summary>
    ''' Balance of the cash-in and cash-out accounts together. It reads the cached subtotal and its
    ''' date, sums cr minus dr only for ledger rows inserted after that date, and adds the two. For
    ''' example, a cache of 100 and new rows with cr 50 and dr 20 return 130, and 130 is stored
    ''' together with the newest inserton.
    ''' </summary>
    Function getTotalPettyCash(datefrom As String, dateto As String) As Double
        defaultPettyCashGLuuid = getDefaultPettyCashAccuuid()
        defaultPettyCashOutGLuuid = getDefaultPettyCashOutAccuuid()

        'Cache function
        Dim caches() As String = getTotalPettyCashCache(defaultPettyCashGLuuid, defaultPettyCashOutGLuuid)
        Dim total As String = ""
        Dim totalSql As String = "Select COALESCE(sum(gl.cr-gl.dr),0) as total, convert(nvarchar(50), max(inserton), 20) as inserton From generalledger gl where (gl.glaccuuid=@inGL or gl.glaccuuid=@outGL) and gl.inserton > @cacheDate;"

        ' No Open call is made for this command because SqlDataAdapter.Fill opens a closed
        ' connection itself and closes it again afterwards.
        totalSql = tsql_mysql.t_my_select(totalSql)

        Dim totalCmd As SqlCommand = db.getCmd()
        totalCmd.Parameters.Clear()
        totalCmd.CommandText = totalSql
        totalCmd.Parameters.AddWithValue("@inGL", If(defaultPettyCashGLuuid, ""))
        totalCmd.Parameters.AddWithValue("@outGL", If(defaultPettyCashOutGLuuid, ""))
        totalCmd.Parameters.AddWithValue("@cacheDate", If(caches(1), ""))
        Dim sqlDa As SqlDataAdapter = New SqlDataAdapter(totalCmd)
        Dim tb_table As DataTable = New DataTable
        sqlDa.Fill(tb_table)
        If tb_table.Rows.Count > 0 Then
            ' When no row is newer than the cache date, MAX(inserton) is null and reads as "", so
            ' the cache is left as is and the stored total is returned unchanged.
            If tb_table.Rows(0)("inserton").ToString <> "" Then
                updateTotalPettyCashCache(defaultPettyCashGLuuid, defaultPettyCashOutGLuuid, Val(tb_table.Rows(0)("total").ToString) + Val(caches(0)), tb_table.Rows(0)("inserton").ToString)
            End If
            Return Val(tb_table.Rows(0)("total").ToString) + Val(caches(0))
        Else
            Return Val(caches(0))
        End If
    End Function

    ''' <summary>
    ''' Returns {total, date} for the in/out account pair. When no cache row exists, it returns "0"
    ''' and a fixed early date, so the first call sums the whole ledger history of both accounts.
    ''' </summary>
    Function getTotalPettyCashCache(defaultPettyCashGLuuid As String, defaultPettyCashOutGLuuid As String) As String()
        Dim total As String = ""
        Dim totalSql As String = "select petty_cash_cache_total, convert(nvarchar(50), petty_cash_cache_date, 20) as petty_cash_cache_date from petty_cash_cache where petty_cash_cache_cash_in_gl = @inGL and petty_cash_cache_cash_out_gl = @outGL;"
        totalSql = tsql_mysql.t_my_select(totalSql)

        Dim cacheCmd As SqlCommand = db.getCmd()
        cacheCmd.Parameters.Clear()
        cacheCmd.CommandText = totalSql
        cacheCmd.Parameters.AddWithValue("@inGL", If(defaultPettyCashGLuuid, ""))
        cacheCmd.Parameters.AddWithValue("@outGL", If(defaultPettyCashOutGLuuid, ""))
        Dim sqlDa As SqlDataAdapter = New SqlDataAdapter(cacheCmd)
        Dim tb_table As DataTable = New DataTable
        sqlDa.Fill(tb_table)
        If tb_table.Rows.Count > 0 Then
            Return New String() {tb_table.Rows(0)("petty_cash_cache_total").ToString, tb_table.Rows(0)("petty_cash_cache_date").ToString}
        End If
        Return New String() {"0", "2010-01-01 00:00:00"}
    End Function

    Sub updateTotalPettyCashCache(defaultPettyCashGLuuid As String, defaultPettyCashOutGLuuid As String, total As Double, inserton As String)
        Dim cacheSql As String = "select count(petty_cash_cache_total) as record_count from petty_cash_cache where petty_cash_cache_cash_in_gl = @inGL and petty_cash_cache_cash_out_gl = @outGL;"
        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()
        posCon.Parameters.AddWithValue("@inGL", If(defaultPettyCashGLuuid, ""))
        posCon.Parameters.AddWithValue("@outGL", If(defaultPettyCashOutGLuuid, ""))
        posCon.Parameters.AddWithValue("@total", total.ToString)
        posCon.Parameters.AddWithValue("@inserton", If(inserton, ""))
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.CommandText = cacheSql
        Dim recordCount As Integer = 0
        ' If the count query throws, recordCount stays 0 and the insert branch runs.
        Try
            recordCount = posCon.ExecuteScalar()
        Catch ex As Exception

        End Try

        If recordCount > 0 Then
            cacheSql = "update petty_cash_cache set petty_cash_cache_total = @total, petty_cash_cache_date = @inserton, offline = '2' where petty_cash_cache_cash_in_gl = @inGL and petty_cash_cache_cash_out_gl = @outGL;"
        Else
            cacheSql = "insert into petty_cash_cache(petty_cash_cache_cash_in_gl, petty_cash_cache_cash_out_gl, petty_cash_cache_total, petty_cash_cache_date, companyid, offline) values(@inGL, @outGL, @total, @inserton, @companyid, '1');"
        End If
        posCon.CommandText = cacheSql
        posCon.ExecuteNonQuery()
        posCon.Connection.Close()
    End Sub

    ''' <summary>
    ''' Net cr minus dr over every ledger row of this company carrying the given refuuid. For
    ''' example, one receipt row with cr 50 gives 50. COALESCE makes the result 0 when no rows
    ''' match.
    ''' </summary>
    Function getPettyCashPOSuuid(posuuid As String) As Double
        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()
        Dim total = ""

        posCon.CommandText = "Select COALESCE(sum(gl.cr-gl.dr),0) as total From generalledger gl where companyid=@companyid and gl.refuuid=@refuuid"
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@refuuid", If(posuuid, ""))
        total = posCon.ExecuteScalar()

        posCon.Connection.Close()

        Return Val(total)
    End Function

    ''' <summary>
    ''' Returns the cash-in account for this branch and terminal as its code and description joined
    ''' by " - ". If no configuration row matches, ExecuteScalar returns Nothing and the method
    ''' returns "".
    ''' </summary>
    Function getDefaultPettyCashAccName() As String
        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        Dim defAcc As String = ""

        Dim display As String = ""
        display = "GLacc + ' - ' + accdesc"

        posCon.Parameters.Clear()
        posCon.CommandText = "Select " + display + " as pettycashacc From configuration CON " + _
            "Left Join glacc G On CONVERT(NVARCHAR(50), CON.configuration_value) = G.glaccuuid " + _
            "WHERE configuration_key like 'TRANS_PTCASH_IN%' AND CON.companyid = @companyid " + _
            "and CON.branchuuid=@branchuuid and CON.defaultPTCashAcc = @terminalNo;"
        posCon.CommandText = tsql_mysql.t_my_select(posCon.CommandText)
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))
        posCon.Parameters.AddWithValue("@terminalNo", If(terminalNo, ""))

        defAcc = posCon.ExecuteScalar()

        posCon.Connection.Close()
        If defAcc = Nothing Then
            Return ""
        End If
        Return defAcc

    End Function

    ''' <summary>
    ''' Same as getDefaultPettyCashAccName but for the cash-out account, read from the
    ''' TRANS_PTCASH_OUT keys.
    ''' </summary>
    Function getDefaultPettyCashOutAccName() As String
        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        Dim defAcc As String = ""

        Dim display As String = ""
        display = "GLacc + ' - ' + accdesc"

        posCon.Parameters.Clear()
        posCon.CommandText = "Select " + display + " as pettycashacc From configuration CON " + _
            "Left Join glacc G On CONVERT(NVARCHAR(50), CON.configuration_value) = G.glaccuuid " + _
            "WHERE configuration_key like 'TRANS_PTCASH_OUT%' AND CON.companyid = @companyid " + _
            "and CON.branchuuid=@branchuuid and CON.defaultPTCashAcc = @terminalNo;"
        posCon.CommandText = tsql_mysql.t_my_select(posCon.CommandText)
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        posCon.Parameters.AddWithValue("@branchuuid", If(currentBranchUUID, ""))
        posCon.Parameters.AddWithValue("@terminalNo", If(terminalNo, ""))

        defAcc = posCon.ExecuteScalar()

        posCon.Connection.Close()
        If defAcc = Nothing Then
            Return ""
        End If
        Return defAcc

    End Function

    ''' <summary>
    ''' Reads one configuration value by exact key, scoped to the company only and not to the
    ''' branch. A missing key, a null value or a query error all yield "".
    ''' </summary>
    Public Function getConfigPara(confKey As String) As String
        Dim posCon As SqlCommand = db.getCmd()
        posCon.Connection.Open()
        posCon.Parameters.Clear()
        posCon.CommandText = "SELECT COALESCE(configuration_value,'') FROM configuration WHERE configuration_key = @confKey AND companyid = @companyid"
        posCon.Parameters.AddWithValue("@confKey", If(confKey, ""))
        posCon.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim con_para As String = ""
        Try
            con_para = posCon.ExecuteScalar()
        Catch ex As Exception
        End Try
        posCon.Connection.Close()
        If con_para Is Nothing Then
            con_para = ""
        End If

        Return con_para
    End Function
End Class
