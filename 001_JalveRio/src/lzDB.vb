' Builds SQL Server connection strings and commands for five databases reached through one login,
' creates three of them when absent, and records which tables, columns and indexes welsalix_lz_db
' and aipos hold. checkTable then compares each enum member against that snapshot to create the
' table, add missing columns, change types or defaults, and add indexes. The upload methods read
' rows still flagged offline, send them in batches of twenty to web endpoints, and then reset or
' delete those rows through updateOfflineValue. init must run first, and cacheFieldLength must run
' before the checks that compare column types and defaults.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Ionic.Zip
Imports ixlavel
Public Class lzDB

    ''' <summary>
    ''' Connection string for the main catalog, named by serverDB on a server and welsalix_offline
    ''' on LocalDB. Only BMOdbCmd and BMOdbAdp are built on it.
    ''' </summary>
    Private _WELSALIX_db_loc As String
    ''' <summary>
    ''' Read by getlzcmd and getlzadp at each call. After a full init it names the welsalix_lz_db
    ''' catalog. On a server, if init stops at the first failed open, it keeps the string without a
    ''' catalog.
    ''' </summary>
    Public _lz_db_loc As String
    Private _WELSALIX_archi_db_loc As String
    Private _Acc_db_loc As String
    Private _AIPOS_db_loc As String
    ''' <summary>
    ''' An empty serverIP makes the constructor skip init. A value containing LOCALDB in any case
    ''' selects the LocalDB strings, which leave out serverPort.
    ''' </summary>
    Public settingFolder, serverDB, serverIP, serverPort, serverUser, serverPass As String
    ''' <summary>
    ''' Keys are table names from welsalix_lz_db and every value is "1", so only key presence is
    ''' tested. The dictionary has no comparer, so lookups are case-sensitive. Only init fills it,
    ''' and only by adding, so a table dropped later stays listed until a new instance is made.
    ''' </summary>
    Public lzdbTables As New Dictionary(Of String, String)
    ''' <summary>
    ''' Keys join table and column with an underscore. For example, column hide of table qnumber is
    ''' stored as "qnumber_hide", and isExistColumn builds the same form.
    ''' </summary>
    Private lzdbTableColumns As New Dictionary(Of String, String)
    ''' <summary>
    ''' Holds index names from the whole database, not per table. An index of the same name on any
    ''' table counts as present for isIndexExists.
    ''' </summary>
    Private lzdbIndexes As New Dictionary(Of String, String)
    ''' <summary>
    ''' Filled only by cacheFieldLength. Each value is "datatype_length_default", which
    ''' isDefaultSame and isDataTypeSame split on "_".
    ''' </summary>
    Private lzdbFieldLength As New Dictionary(Of String, String)
    ''' <summary>
    ''' The aipos dictionaries mirror the four lz ones but are filled from the aipos catalog.
    ''' checkTable is given aiposTables and CREATEINDEX reads aiposIndexes.
    ''' </summary>
    Public aiposTables As New Dictionary(Of String, String)
    Private aiposTableColumns As New Dictionary(Of String, String)
    Private aiposIndexes As New Dictionary(Of String, String)
    Private aiposFieldLength As New Dictionary(Of String, String)

    ''' <summary>
    ''' init assigns these. LzdbCmd, aiposCmd and WELSALIXArchiCmd end with closed connections on
    ''' their catalog-qualified strings. isTableStructureIntact always adds columns through LzdbCmd.
    ''' </summary>
    Public BMOdbCmd, LzdbCmd, aiposCmd, WELSALIXArchiCmd, AccDBCmd As SqlCommand
    Public BMOdbAdp, LzdbAdp, aiposAdp, WELSALIXArchiAdp, AccDBAdp As SqlDataAdapter
    Public db_collate As String = ""

    ''' <summary>
    ''' Member names must equal the real table names because isTableExists compares
    ''' tableName.ToString with the table keys. A member with no Case in createTable makes
    ''' checkTable do nothing for a missing table.
    ''' </summary>
    Public Enum lzdbtable
        attributes
        welsalix_inventoryitem
        cust_sales
        dont_sync
        email_hist
        email_hist_customer
        frm_setting
        generalledger_deleted
        ipay88
        jobsheet
        lazada_key
        prod_skus
        products
        qcall
        qnumber
        qnumber_hist
        qnumber_hist_deleted
        qnumber_hist_discarded
        qnumber_hist_online
        qsett
        qstatus
        receiptless_customer_info
        report
        report_category
        report_range
        report_sent_hist
        SMTP
        stock_count_temp
        terminal_list
        updatedTable
        video
    End Enum
    ''' <summary>
    ''' For these members isTableStructureIntact, CREATEINDEX and createTable issue no SQL.
    ''' checkTable still opens and closes the connection it is given.
    ''' </summary>
    Public Enum archivedbtable
        attributes
        welsalix_inventoryitem
        cust_sales
        email_hist
        email_hist_customer
        lazada_key
        prod_skus
        products
        SMTP
        updatedTable
    End Enum
    ''' <summary>
    ''' The aipos tables get no column checks. They are only created and indexed by createTable and
    ''' CREATEINDEX.
    ''' </summary>
    Public Enum aipos
        cust_search
        cust_search_dist
        cust_search_mode
    End Enum
    ''' <summary>
    ''' lzDBConn is ByRef, and only its sqlceloc and sqlServerloc are written.
    ''' </summary>
    Public Sub New(_settingFolder As String, _serverIP As String, _serverPort As String, _serverUser As String, _serverPass As String, _serverDB As String, ByRef lzDBConn As dbComm)
        settingFolder = _settingFolder
        serverIP = _serverIP
        serverPort = _serverPort
        serverUser = _serverUser
        serverPass = _serverPass
        serverDB = _serverDB

        ' Returning here leaves every connection string Nothing and every dictionary empty, and
        ' leaves lzDBConn unchanged, so the getter methods then build connections with no
        ' connection string.
        If serverIP = "" Then
            Return
        End If

        ' init may set varDatabaseConnectSuccessful to False and return early. The lines below
        ' still run and copy whatever _lz_db_loc holds at that point.
        init()
        ' This is read after init, so for a server it is the welsalix_lz_db-qualified string that
        ' init rebuilt.
        lzDBConn.sqlceloc = _lz_db_loc
        lzDBConn.sqlServerloc = _lz_db_loc
    End Sub
    ''' <summary>
    ''' Each call builds a new, unopened connection with empty command text. The caller sets
    ''' CommandText, opens, and closes it, and nothing is shared with aiposCmd.
    ''' </summary>
    Public Function getAIPOScmd() As SqlCommand
        Dim conn As New SqlConnection(_AIPOS_db_loc)
        Dim MssqlDbcommand = New SqlCommand("", conn)
        Return MssqlDbcommand
    End Function
    ''' <summary>
    ''' The adapter owns its connection. Fill opens it and closes it again when it was closed
    ''' beforehand, so callers do not open it.
    ''' </summary>
    Public Function getAIPOSadp() As SqlDataAdapter
        Dim conn As New SqlConnection(_AIPOS_db_loc)
        Dim MssqlDbadp = New SqlDataAdapter("", conn)
        Return MssqlDbadp
    End Function
    ''' <summary>
    ''' updateOfflineValue, the upload methods, cacheFieldLength, alterDefault and alterTable all
    ''' use this fresh-connection pattern on _lz_db_loc. They stay independent of LzdbCmd and of any
    ''' open reader.
    ''' </summary>
    Public Function getlzcmd() As SqlCommand
        Dim conn As New SqlConnection(_lz_db_loc)
        Dim MssqlDbcommand = New SqlCommand("", conn)
        Return MssqlDbcommand
    End Function
    Public Function getlzadp() As SqlDataAdapter
        Dim conn As New SqlConnection(_lz_db_loc)
        Dim MssqlDbadp = New SqlDataAdapter("", conn)
        Return MssqlDbadp
    End Function
    Public Function getAcccmd() As SqlCommand
        Dim conn As New SqlConnection(_Acc_db_loc)
        Dim MssqlDbcommand = New SqlCommand("", conn)
        Return MssqlDbcommand
    End Function

    ''' <summary>
    ''' Steps run in a fixed order. First the strings are built, then each of three databases is
    ''' created if absent and its string is requalified, then the adapters are built on the final
    ''' strings, and last the schema is snapshotted. Moving the adapter lines above the
    ''' requalification would point them at the login's default database.
    ''' </summary>
    Public Sub init()
        If serverIP.ToUpper.Contains("LOCALDB") Then
            _WELSALIX_db_loc = "Data Source=" & serverIP & ";Initial Catalog=welsalix_offline;User Id=" & serverUser & ";Password=" & serverPass & ";"
            _lz_db_loc = "Data Source=" & serverIP & ";Initial Catalog=welsalix_lz_db;User Id=" & serverUser & ";Password=" & serverPass & ";"
            _WELSALIX_archi_db_loc = "Data Source=" & serverIP & ";Initial Catalog=welsalix_archi1;User Id=" & serverUser & ";Password=" & serverPass & ";"
            _Acc_db_loc = "Data Source=" & serverIP & ";Initial Catalog=accdb;User Id=" & serverUser & ";Password=" & serverPass & ";"
            _AIPOS_db_loc = "Data Source=" & serverIP & ";Initial Catalog=aipos;User Id=" & serverUser & ";Password=" & serverPass & ";"
        Else
            ' On a server only the main and accdb strings name a catalog. The lz, archi and aipos
            ' strings omit Initial Catalog so they can open before those databases exist, in the
            ' login's default database, where the sysdatabases check and CREATE DATABASE run.
            _WELSALIX_db_loc = "Data Source=" & serverIP & "," & serverPort & ";Initial Catalog=" & serverDB & ";User Id=" & serverUser & ";Password=" & serverPass & ";"
            _lz_db_loc = "Data Source=" & serverIP & "," & serverPort & ";User Id=" & serverUser & ";Password=" & serverPass & ";"
            _WELSALIX_archi_db_loc = "Data Source=" & serverIP & "," & serverPort & ";User Id=" & serverUser & ";Password=" & serverPass & ";"
            _Acc_db_loc = "Data Source=" & serverIP & "," & serverPort & ";Initial Catalog=accdb;User Id=" & serverUser & ";Password=" & serverPass & ";"
            _AIPOS_db_loc = "Data Source=" & serverIP & "," & serverPort & ";User Id=" & serverUser & ";Password=" & serverPass & ";"
        End If

        ' Set on every init that gets this far, for callers to append to string comparisons.
        db_collate = "COLLATE DATABASE_DEFAULT"

        ' BMOdbCmd is only constructed here and is not opened.
        Dim conn As New SqlConnection(_WELSALIX_db_loc)
        BMOdbCmd = New SqlCommand("", conn)
        Dim LzDB_conn As New SqlConnection(_lz_db_loc)
        LzdbCmd = New SqlCommand("", LzDB_conn)
        ' A failed open records the failure and leaves init. aiposCmd, the archive and acc
        ' commands, all adapters and the dictionaries are then not set by this call.
        Try
            LzdbCmd.Connection.Open()
        Catch ex As Exception
            varDatabaseConnectSuccessful = False
            Exit Sub
        End Try
        ' The timeout is 600 seconds, which gives CREATE DATABASE time on a slow server.
        LzdbCmd.CommandTimeout = 600
        LzdbCmd.CommandText = "select count(name) from sys.sysdatabases where name='welsalix_lz_db';"
        ' ExecuteScalar returns an Object that late binding converts to Integer. The result is 0
        ' when the database is absent and 1 when it exists.
        Dim dbCount As Integer = LzdbCmd.ExecuteScalar
        If dbCount = 0 Then
            LzdbCmd.CommandText = "create database welsalix_lz_db;"
            LzdbCmd.ExecuteNonQuery()
        End If

        ' The LocalDB string already names welsalix_lz_db, so only a server needs the rebuild.
        If Not serverIP.ToUpper.Contains("LOCALDB") Then
            _lz_db_loc = "Data Source=" & serverIP & "," & serverPort & ";Initial Catalog=welsalix_lz_db;User Id=" & serverUser & ";Password=" & serverPass & ";"
        End If

        ' The command is rebuilt on the catalog-qualified string so later work runs inside
        ' welsalix_lz_db, not the login's default database. Close on a connection that was never
        ' opened does nothing.
        LzDB_conn = New SqlConnection(_lz_db_loc)
        LzdbCmd = New SqlCommand("", LzDB_conn)
        LzdbCmd.Connection.Close()

        Dim aipos_conn As New SqlConnection(_AIPOS_db_loc)
        aiposCmd = New SqlCommand("", aipos_conn)
        ' Same create-if-absent sequence as for welsalix_lz_db, with the same early exit on a
        ' failed open.
        Try
            aiposCmd.Connection.Open()
        Catch ex As Exception
            varDatabaseConnectSuccessful = False
            Exit Sub
        End Try
        aiposCmd.CommandTimeout = 600
        aiposCmd.CommandText = "select count(name) from sys.sysdatabases where name='aipos';"
        Dim dbCount2 As Integer = aiposCmd.ExecuteScalar
        If dbCount2 = 0 Then
            aiposCmd.CommandText = "create database aipos;"
            aiposCmd.ExecuteNonQuery()
        End If

        If Not serverIP.ToUpper.Contains("LOCALDB") Then
            _AIPOS_db_loc = "Data Source=" & serverIP & "," & serverPort & ";Initial Catalog=aipos;User Id=" & serverUser & ";Password=" & serverPass & ";"
        End If
        aipos_conn = New SqlConnection(_AIPOS_db_loc)
        aiposCmd = New SqlCommand("", aipos_conn)
        aiposCmd.Connection.Close()


        Dim welsalixArchi_conn As New SqlConnection(_WELSALIX_archi_db_loc)
        WELSALIXArchiCmd = New SqlCommand("", welsalixArchi_conn)
        ' This open has no Try, so a failure throws out of init and out of the constructor, unlike
        ' the two steps above.
        WELSALIXArchiCmd.Connection.Open()
        WELSALIXArchiCmd.CommandTimeout = 600
        WELSALIXArchiCmd.CommandText = "select count(name) from sys.sysdatabases where name='welsalix_archi1';"
        Dim dbCount1 As Integer = WELSALIXArchiCmd.ExecuteScalar
        If dbCount1 = 0 Then
            WELSALIXArchiCmd.CommandText = "create database welsalix_archi1;"
            WELSALIXArchiCmd.ExecuteNonQuery()
        End If

        If Not serverIP.ToUpper.Contains("LOCALDB") Then
            _WELSALIX_archi_db_loc = "Data Source=" & serverIP & "," & serverPort & ";Initial Catalog=welsalix_archi1;User Id=" & serverUser & ";Password=" & serverPass & ";"
        End If
        welsalixArchi_conn = New SqlConnection(_WELSALIX_archi_db_loc)
        WELSALIXArchiCmd = New SqlCommand("", welsalixArchi_conn)
        WELSALIXArchiCmd.Connection.Close()


        Dim accdb_conn As New SqlConnection(_Acc_db_loc)
        AccDBCmd = New SqlCommand("", accdb_conn)
        ' These adapters take the final strings, so Fill runs inside the qualified catalogs. Each
        ' adapter opens and closes its own connection.
        BMOdbAdp = New SqlDataAdapter("", _WELSALIX_db_loc)
        LzdbAdp = New SqlDataAdapter("", _lz_db_loc)
        WELSALIXArchiAdp = New SqlDataAdapter("", _WELSALIX_archi_db_loc)
        AccDBAdp = New SqlDataAdapter("", _Acc_db_loc)
        aiposAdp = New SqlDataAdapter("", _AIPOS_db_loc)


        'init lzdb tables
        Dim lzDB_dt As New DataTable
        Dim lzDB_dt2 As New DataTable
        Dim lzDB_cmd As String = ""


        ' This is a snapshot of welsalix_lz_db at this moment. createTable and addColumn do not
        ' update these dictionaries, so anything created later in the same run is not seen until
        ' init runs again.
        lzDB_cmd = "select table_name, column_name from Information_SCHEMA.columns"
        ' INFORMATION_SCHEMA.COLUMNS lists one row per column, so a table name appears once for
        ' every column it has.
        LzdbAdp.SelectCommand.CommandText = lzDB_cmd
        LzdbAdp.Fill(lzDB_dt)
        ' Unnamed heap entries are excluded, so only named indexes are recorded.
        lzDB_cmd = "select name from sys.INDEXES where name is not null;"
        LzdbAdp.SelectCommand.CommandText = lzDB_cmd
        LzdbAdp.Fill(lzDB_dt2)

        If lzDB_dt.Rows.Count > 0 Then
            Dim result As String = ""

            ' The TryGetValue guard keeps Add from throwing on the repeated table names. It also
            ' lets init run again on the same instance without duplicate-key errors.
            For Each dr As DataRow In lzDB_dt.Rows
                If lzdbTables.TryGetValue(dr.Item("table_name"), result) = False Then
                    lzdbTables.Add(dr.Item("table_name"), "1")
                End If

                If lzdbTableColumns.TryGetValue(dr.Item("table_name") & "_" & dr.Item("column_name"), result) = False Then
                    lzdbTableColumns.Add(dr.Item("table_name") & "_" & dr.Item("column_name"), "1")
                End If
            Next
        End If
        If lzDB_dt2.Rows.Count > 0 Then
            Dim result As String = ""

            For Each dr As DataRow In lzDB_dt2.Rows
                If lzdbIndexes.TryGetValue(dr.Item("name"), result) = False Then
                    lzdbIndexes.Add(dr.Item("name"), "1")
                End If
            Next
        End If

        'aipos tables
        lzDB_cmd = "select table_name, column_name from Information_SCHEMA.columns"
        aiposAdp.SelectCommand.CommandText = lzDB_cmd
        ' Columns are cleared as well as rows so Fill builds a fresh schema from the aipos result
        ' instead of merging into the lz table.
        lzDB_dt.Rows.Clear()
        lzDB_dt.Columns.Clear()
        aiposAdp.Fill(lzDB_dt)
        lzDB_cmd = "select name from sys.INDEXES where name is not null;"
        aiposAdp.SelectCommand.CommandText = lzDB_cmd
        lzDB_dt2.Rows.Clear()
        lzDB_dt2.Columns.Clear()
        aiposAdp.Fill(lzDB_dt2)

        If lzDB_dt.Rows.Count > 0 Then
            Dim result As String = ""

            For Each dr As DataRow In lzDB_dt.Rows
                If aiposTables.TryGetValue(dr.Item("table_name"), result) = False Then
                    aiposTables.Add(dr.Item("table_name"), "1")
                End If

                If aiposTableColumns.TryGetValue(dr.Item("table_name") & "_" & dr.Item("column_name"), result) = False Then
                    aiposTableColumns.Add(dr.Item("table_name") & "_" & dr.Item("column_name"), "1")
                End If
            Next
        End If
        If lzDB_dt2.Rows.Count > 0 Then
            Dim result As String = ""

            For Each dr As DataRow In lzDB_dt2.Rows
                If aiposIndexes.TryGetValue(dr.Item("name"), result) = False Then
                    aiposIndexes.Add(dr.Item("name"), "1")
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Both parameters are untyped, so tableName arrives boxed and db_counter is changed through
    ''' late binding. Each column check adds one to db_counter whether or not anything changes. A
    ''' qnumber call therefore adds 10, qnumber_hist 19, and qsett 6.
    ''' </summary>
    Public Sub isTableStructureIntact(ByVal tableName, ByRef db_counter)
        Dim isExist As Boolean = False

        'checked archive db
        If tableName.GetType.ToString.Contains("archivedbtable") Then
            Select Case tableName
            End Select
            Exit Sub
        End If

        'checked lz db
        If tableName.GetType.ToString.Contains("lzdbtable") Then
            ' Select Case compares the underlying integers, so the type test above is what stops
            ' an archivedbtable value from matching an lzdbtable case with the same number.
            Select Case tableName

                Case lzdbtable.dont_sync
                    'check column - created date to default
                    db_counter += 1
                    ' isDefaultSame reads lzdbFieldLength. If cacheFieldLength has not run, it
                    ' returns False and alterDefault is issued on every call.
                    If Not isDefaultSame("dont_sync", "created_date", "getdate()") Then
                        alterDefault("dont_sync", "created_date", "getdate()")
                    End If

                Case lzdbtable.email_hist
                    'check column - subject
                    db_counter += 1
                    ' The check reads the snapshot taken in init. A column added earlier in the
                    ' same run is not in lzdbTableColumns, so the ALTER is attempted again and its
                    ' error is swallowed inside addColumn.
                    isExist = isExistColumn(lzdbTableColumns, "subject", "email_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "subject", "email_hist", "nvarchar(255)")
                    End If

                Case lzdbtable.qnumber
                    'check column - reset everyday
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "reset_everyday", "qnumber")
                    If Not isExist Then
                        ' The default clause is appended after the data type, giving ALTER TABLE
                        ' qnumber ADD reset_everyday bit default 0;.
                        addColumn(LzdbCmd, "reset_everyday", "qnumber", "bit", "default 0")
                    End If

                    'check column - send number
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "send_number", "qnumber")
                    If Not isExist Then
                        addColumn(LzdbCmd, "send_number", "qnumber", "bit", "default 0")
                    End If

                    'check column - collect phone
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "collect_phone", "qnumber")
                    If Not isExist Then
                        addColumn(LzdbCmd, "collect_phone", "qnumber", "bit", "default 0")
                    End If

                    'check column - send sms
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "send_sms", "qnumber")
                    If Not isExist Then
                        addColumn(LzdbCmd, "send_sms", "qnumber", "int", "default -1")
                    End If
                    ' The cache predates the add. For a send_sms column just created, the key is
                    ' missing, isDataTypeSame returns False and alterTable runs, but alterTable
                    ' reads the live type int and makes no change.
                    If Not isDataTypeSame("qnumber", "send_sms", "int") Then
                        alterTable("qnumber", "send_sms", "int")
                    End If

                    'check column - qnouuid
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "qnouuid", "qnumber")
                    If Not isExist Then
                        ' Existing rows get a generated value only when the column is first added
                        ' here. Rows inserted later are not filled by this method.
                        addColumn(LzdbCmd, "qnouuid", "qnumber", "nvarchar(40)")

                        With LzdbCmd
                            ' addColumn closed LzdbCmd's connection on its way out, so it is
                            ' reopened for the backfill and closed again afterwards.
                            .Connection.Open()
                            .CommandText = "update qnumber set qnouuid = newid() where qnouuid is null"
                            ' This update goes through t_my_insert, while every other statement in
                            ' this file goes through tsql_mysql.t_my.
                            .CommandText = ixlavel.tsql_mysql.t_my_insert(.CommandText)
                            .ExecuteNonQuery()
                            .Connection.Close()
                        End With
                    End If

                    'check column - estimate_serve_time
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "estimate_serve_time", "qnumber")
                    If Not isExist Then
                        addColumn(LzdbCmd, "estimate_serve_time", "qnumber", "int")
                    End If

                    'check column - print_copy
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "print_copy", "qnumber")
                    If Not isExist Then
                        addColumn(LzdbCmd, "print_copy", "qnumber", "int")
                    End If

                    'check column - sms_template
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "sms_template", "qnumber")
                    If Not isExist Then
                        ' The default text contains square brackets, so the variant is used that
                        ' keeps the default text out of tsql_mysql.t_my.
                        addColumnDefaultSquareBracket(LzdbCmd, "sms_template", "qnumber", "nvarchar(255)", "default 'Your turn for [1] is approaching after [2] queue. Your No: [3].'")
                    End If

                    'check column - hide
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "hide", "qnumber")
                    If Not isExist Then
                        addColumn(LzdbCmd, "hide", "qnumber", "bit")
                    End If

                    'check column - counter_type
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "counter_type", "qnumber")
                    If Not isExist Then
                        addColumn(LzdbCmd, "counter_type", "qnumber", "nvarchar(50)")
                    End If

                Case lzdbtable.qnumber_hist
                    'check column - serving
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "serving", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "serving", "qnumber_hist", "bit", "default 0")
                    End If

                    'check column - display
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "display", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "display", "qnumber_hist", "bit", "default 0")
                    End If

                    'check column - status
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "status", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "status", "qnumber_hist", "nvarchar(255)")
                    End If

                    'check column - statusid
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "statusid", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "statusid", "qnumber_hist", "int")
                    End If

                    'check column - qno_hist_uuid
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "qno_hist_uuid", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "qno_hist_uuid", "qnumber_hist", "nvarchar(40)")
                    End If

                    'check column - qnouuid
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "qnouuid", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "qnouuid", "qnumber_hist", "nvarchar(40)")
                    End If

                    'check column - phone
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "phone", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "phone", "qnumber_hist", "nvarchar(100)")
                    End If

                    'check column - possible_serve_date
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "possible_serve_date", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "possible_serve_date", "qnumber_hist", "datetime")
                    End If

                    'check column - served_delta_time
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "served_delta_time", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "served_delta_time", "qnumber_hist", "int")
                    End If

                    'check column - served_done_date
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "served_done_date", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "served_done_date", "qnumber_hist", "datetime")
                    End If

                    'check column - cust_name
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "cust_name", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "cust_name", "qnumber_hist", "nvarchar(100)")
                    End If

                    'check column - cust_email
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "cust_email", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "cust_email", "qnumber_hist", "nvarchar(100)")
                    End If

                    'check column - appointment_date
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "appointment_date", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "appointment_date", "qnumber_hist", "datetime")
                    End If
                    ' alterTable compares the live type and changes the column only when it
                    ' differs from datetime.
                    If Not isDataTypeSame("qnumber_hist", "appointment_date", "datetime") Then
                        alterTable("qnumber_hist", "appointment_date", "datetime")
                    End If

                    'check column - remark
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "remark", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "remark", "qnumber_hist", "nvarchar(200)")
                    End If

                    'check column - source
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "source", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "source", "qnumber_hist", "int")
                    End If

                    'check column - online_create_date
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "online_create_date", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "online_create_date", "qnumber_hist", "datetime")
                    End If

                    'check column - serve_by_adminuuid
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "serve_by_adminuuid", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "serve_by_adminuuid", "qnumber_hist", "nvarchar(40)")
                    End If

                    'check column - offline
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "offline", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "offline", "qnumber_hist", "int", "default 1")
                    End If

                    'check column - status_change_date
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "status_change_date", "qnumber_hist")
                    If Not isExist Then
                        addColumn(LzdbCmd, "status_change_date", "qnumber_hist", "datetime")
                    End If

                ' The three history copies get only this one column check. Their other columns
                ' come from their CREATE statements.
                Case lzdbtable.qnumber_hist_deleted
                    'check column - status_change_date
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "status_change_date", "qnumber_hist_deleted")
                    If Not isExist Then
                        addColumn(LzdbCmd, "status_change_date", "qnumber_hist_deleted", "datetime")
                    End If

                Case lzdbtable.qnumber_hist_discarded
                    'check column - status_change_date
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "status_change_date", "qnumber_hist_discarded")
                    If Not isExist Then
                        addColumn(LzdbCmd, "status_change_date", "qnumber_hist_discarded", "datetime")
                    End If

                Case lzdbtable.qnumber_hist_online
                    'check column - status_change_date
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "status_change_date", "qnumber_hist_online")
                    If Not isExist Then
                        addColumn(LzdbCmd, "status_change_date", "qnumber_hist_online", "datetime")
                    End If

                Case lzdbtable.qsett
                    'check column - receiptQType
                    db_counter += 1
                    ' Keys are case-sensitive, so the lookup is for qsett_receiptQtype in exactly
                    ' this casing, the same casing addColumn and createTable use.
                    isExist = isExistColumn(lzdbTableColumns, "receiptQtype", "qsett")
                    If Not isExist Then
                        addColumn(LzdbCmd, "receiptQtype", "qsett", "nvarchar(255)")
                    End If

                    'check column - receiptQenable
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "receiptQenable", "qsett")
                    If Not isExist Then
                        addColumn(LzdbCmd, "receiptQenable", "qsett", "bit", "default 0")
                    End If

                    'check column - receiptQPrint
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "receiptQPrint", "qsett")
                    If Not isExist Then
                        addColumn(LzdbCmd, "receiptQPrint", "qsett", "nvarchar(255)")
                    End If

                    'check column - manualInsPrint
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "manualInsPrint", "qsett")
                    If Not isExist Then
                        addColumn(LzdbCmd, "manualInsPrint", "qsett", "bit", "default 0")
                    End If

                    'check column - prev_online_req
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "prev_online_req", "qsett")
                    If Not isExist Then
                        addColumn(LzdbCmd, "prev_online_req", "qsett", "datetime")
                    End If

                    'check column - qbmo_online
                    db_counter += 1
                    isExist = isExistColumn(lzdbTableColumns, "qbmo_online", "qsett")
                    If Not isExist Then
                        addColumn(LzdbCmd, "qbmo_online", "qsett", "int", "default 0")
                    End If

            End Select
            Exit Sub
        End If

        'checked aipos db
        If tableName.GetType.ToString.Contains("aipos") Then
            ' The aipos block has no cases, so aipos values only pass through here.
            Select Case tableName

            End Select
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The dictionary is the snapshot from init, and indexes created by CREATEINDEX are not added
    ''' to it.
    ''' </summary>
    Public Function isIndexExists(indexDic As Dictionary(Of String, String), indexName As String) As Boolean

        If indexDic.ContainsKey(indexName) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' dbConn must be a command whose connection is closed on entry, because it is opened at once.
    ''' checkTable passes the same command that createTable or addColumn has just closed.
    ''' </summary>
    Public Sub CREATEINDEX(ByVal dbConn, ByVal tableName)
        dbConn.Connection.Open()

        If tableName.GetType.ToString.Contains("archivedbtable") Then
            GoTo LAST_LOOP
        End If

        If tableName.GetType.ToString.Contains("lzdbtable") Then

            Select Case tableName

                Case lzdbtable.welsalix_inventoryitem
                    'check column - inventory table
                    If isIndexExists(lzdbIndexes, "itemuuid_idx") = False Then
                        ' A unique index fails to build while duplicate itemuuid values exist.
                        ' With no Try here, that exception leaves the method before the Close at
                        ' LAST_LOOP.
                        dbConn.CommandText = "CREATE UNIQUE INDEX [itemuuid_idx] ON [welsalix_inventoryitem] ([itemuuid])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

                    If isIndexExists(lzdbIndexes, "comp_mfg") = False Then
                        dbConn.CommandText = "CREATE INDEX [comp_mfg] ON [welsalix_inventoryitem] ([companyid], [mfgcode])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

                Case lzdbtable.dont_sync
                    If isIndexExists(lzdbIndexes, "dontsync") = False Then
                        dbConn.CommandText = "CREATE INDEX [dontsync] ON [dont_sync] ([uuid_not_sync], [tablename], [fieldname])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

                ' lazada_key has an explicit empty case, so it gets no index.
                Case lzdbtable.lazada_key

                Case lzdbtable.qnumber_hist
                    If isIndexExists(lzdbIndexes, "display_idx") = False Then
                        dbConn.CommandText = "CREATE INDEX [display_idx] ON [qnumber_hist] ([display])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

                Case lzdbtable.qnumber_hist_deleted
                    If isIndexExists(lzdbIndexes, "display_deleted_idx") = False Then
                        dbConn.CommandText = "CREATE INDEX [display_deleted_idx] ON [qnumber_hist_deleted] ([display])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

                Case lzdbtable.qnumber_hist_discarded
                    If isIndexExists(lzdbIndexes, "display_discarded_idx") = False Then
                        dbConn.CommandText = "CREATE INDEX [display_discarded_idx] ON [qnumber_hist_discarded] ([display])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

                Case lzdbtable.qnumber_hist_online
                    If isIndexExists(lzdbIndexes, "display_online_idx") = False Then
                        dbConn.CommandText = "CREATE INDEX [display_online_idx] ON [qnumber_hist_online] ([display])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

            End Select

            GoTo LAST_LOOP
        End If

        If tableName.GetType.ToString.Contains("aipos") Then
            Select Case tableName

                Case aipos.cust_search
                    ' The aipos indexes are checked against aiposIndexes, so dbConn must be the
                    ' aipos command for these names to match the database they are built in.
                    If isIndexExists(aiposIndexes, "answ") = False Then
                        dbConn.CommandText = "CREATE INDEX [answ] ON [cust_search] ([answer])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

                    If isIndexExists(aiposIndexes, "characteristic") = False Then
                        dbConn.CommandText = "CREATE INDEX [characteristic] ON [cust_search] ([all_number], [all_letter], [got_space], [start_with_letter], [number_and_dash], [possible_phone], [text_length], [start_with_receipt_prefix], [start_with_invoice_prefix])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If

                    If isIndexExists(aiposIndexes, "s_t") = False Then
                        dbConn.CommandText = "CREATE INDEX [s_t] ON [cust_search] ([search_text])"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                    End If
            End Select

            GoTo LAST_LOOP
        End If

' Every path ends here, including values whose type matches none of the blocks, so the connection
' opened at the top is closed.
LAST_LOOP:
        dbConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' The result is a boxed Boolean, and callers assign it straight to a Boolean. The key uses the
    ''' same table_column form that init builds.
    ''' </summary>
    Public Function isExistColumn(ByVal tableColumnDic As Dictionary(Of String, String), ByVal columname As String, ByVal tablename As String) As Object

        If tableColumnDic.ContainsKey(tablename & "_" & columname) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Any error from the ALTER, such as the column already existing, is swallowed, and the
    ''' connection is still closed. Because the method opens the connection, the command must arrive
    ''' closed.
    ''' </summary>
    Public Sub addColumn(ByVal dbConn, ByVal columname, ByVal tablename, ByVal datatype, Optional ByVal default_str = "")
        dbConn.Connection.Open()
        Try
            ' With no default the text is, for example, ALTER TABLE qnumber ADD hide bit ; and the
            ' spare space is harmless. The statement then passes through tsql_mysql.t_my.
            dbConn.CommandText = "ALTER TABLE " & tablename & " ADD " & columname & " " & datatype & " " & default_str & ";"
            dbConn.CommandText = tsql_mysql.t_my(dbConn.CommandText)
            dbConn.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        dbConn.Connection.Close()
    End Sub

    Public Sub addColumnDefaultSquareBracket(ByVal dbConn, ByVal columname, ByVal tablename, ByVal datatype, Optional ByVal default_str = "")
        dbConn.Connection.Open()
        Try
            dbConn.CommandText = "ALTER TABLE " & tablename & " ADD " & columname & " " & datatype & " " & default_str & ";"
            ' The default is swapped for a fixed token before tsql_mysql.t_my and restored after
            ' it, so t_my never sees the bracketed text. The same token trick is used in the
            ' qnumber CREATE.
            dbConn.CommandText = dbConn.CommandText.ToString.Replace(default_str, "default_string_have_square_bracket")
            dbConn.CommandText = tsql_mysql.t_my(dbConn.CommandText)
            dbConn.CommandText = dbConn.CommandText.ToString.Replace("default_string_have_square_bracket", default_str)
            dbConn.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        dbConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' This is the per-table entry point. An existing table gets column checks and a missing one is
    ''' created, and either way indexes are checked. tablesDic must be lzdbTables or aiposTables to
    ''' match the enum, while column checks always go through LzdbCmd.
    ''' </summary>
    Public Sub checkTable(ByVal dbConn, ByVal tablesDic, ByVal tableName, ByRef db_counter)
        If isTableExists(tablesDic, tableName, db_counter) = True Then
            isTableStructureIntact(tableName, db_counter)
        Else
            createTable(dbConn, tableName, db_counter)
        End If

        ' The index step runs after creation, so a table made on this call gets its indexes in the
        ' same call.
        CREATEINDEX(dbConn, tableName)
    End Sub

    ''' <summary>
    ''' ToString on an enum gives the member name, so lzdbtable.qnumber_hist looks up qnumber_hist.
    ''' The counter rises by one whichever way the check goes.
    ''' </summary>
    Public Function isTableExists(ByVal tableDic As Object, ByVal tableName As Object, ByRef db_counter As Integer) As Boolean

        Dim tableName_string As String = tableName.ToString

        If Not tableDic.ContainsKey(tableName_string) Then
            db_counter += 1
            Return False
        Else
            db_counter += 1
        End If

        Return True
    End Function

    ''' <summary>
    ''' A table created here skips isTableStructureIntact, so each CREATE statement carries the
    ''' columns those checks would otherwise add. A new column should go into both places.
    ''' </summary>
    Public Sub createTable(ByVal dbConn, ByVal tableName, ByRef db_counter)
        dbConn.Connection.Open()
        ' Errors from any CREATE are shown in a message box instead of being thrown, and the
        ' connection is then closed below. The GoTo statements stay inside this Try block.
        Try
            If tableName.GetType.ToString.Contains("archivedbtable") Then

                GoTo LAST_LOOP
            End If

            If tableName.GetType.ToString.Contains("lzdbtable") Then

                Select Case tableName

                    Case lzdbtable.attributes
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [attributes] ([item_id] nvarchar(255),[short_description] ntext,[name] nvarchar(255),[description] ntext,[warranty_type] nvarchar(255),[brand] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.welsalix_inventoryitem
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [welsalix_inventoryitem] ([itemid] int, [companyid] int, [itemuuid] nvarchar(255), [itemcode] nvarchar(225), [itemdesc] nvarchar(3000), [vendorid] int, [standard_price] numeric(14, 4) DEFAULT 0.0000, [salesgl] nvarchar(40), [purchasegl] nvarchar(40), [salesdiscountgl] nvarchar(40), [purchasediscountgl] nvarchar(40), [cogsgl] nvarchar(40), [usageunituuid] nvarchar(40), [priceunituuid] nvarchar(40), [usageqty] numeric(14, 4) DEFAULT 1.0000, [compositeitem] tinyint, [forsetused] nvarchar(1), [inventory] nvarchar(40), [typenote] nvarchar(255), [category] int, [categoryuuid] nvarchar(255), [datecreation] datetime, [datedelete] datetime, [dateupdate] datetime, [insertby] int, [updateby] int, [reorderlevel] int, [physicalcheck] tinyint, [sellable] tinyint DEFAULT 1, [consignment] tinyint, [asset] tinyint, [pos_sequence] int, [serial_ctrl] int, [on_demand] tinyint, [force_remark] tinyint, [API] nvarchar(255), [mfgcode] nvarchar(100), [inv_imagepath] nvarchar(255), [inv_imagepath2] nvarchar(255), [inv_imagepath3] nvarchar(255), [inv_imagepath4] nvarchar(255), [inv_imagepath5] nvarchar(255), [inv_imagepath6] nvarchar(255), [inv_imagepath7] nvarchar(255), [inv_imagepath8] nvarchar(255), [inv_imagepath9] nvarchar(255), [inv_imagepath10] nvarchar(255), [usageqty2] nvarchar(100), [usageqty3] nvarchar(100), [usageqty4] nvarchar(100), [usageqty5] nvarchar(100), [usage2unituuid] nvarchar(100), [usage3unituuid] nvarchar(100), [usage4unituuid] nvarchar(100), [usage5unituuid] nvarchar(100), [date_start] datetime, [date_end] datetime, [status] nvarchar(25) DEFAULT 'Active', [display] tinyint, [affiliate_model] nvarchar(40), [last_po_date] datetime, [last_po_no] nvarchar(30), [propertiesid] int DEFAULT 5, [album_info_id] bigint, [service_charge] numeric(19, 2) DEFAULT 0.00, [service_charge_by] nvarchar(50), [service_charge_enable] nvarchar(1), [item_keyword] nvarchar(30), [item_highlight] nvarchar(1), [item_hot] nvarchar(1), [item_new] nvarchar(1), [partial_delivery] tinyint, [force_serial_inv] tinyint, [force_serial_cs] tinyint, [realtimepack] tinyint, [unpack] tinyint, [offline] int DEFAULT 0, [weight_kg] numeric(12, 2), [redeemable] int DEFAULT 0, [tax_type] nvarchar(20), [tax_enabled] tinyint, [tax_amount] numeric(8, 2), [activate_member] int, [membership_cat_uuid] nvarchar(40), [mfg_expiry_ctrl] int DEFAULT 0, [custom_expiry_ctrl] int DEFAULT 0, [must_change_price] tinyint DEFAULT 0, [batch] nvarchar(40), [serial_ctrl_online] tinyint DEFAULT 0, [tax_code] nvarchar(50) DEFAULT '', [custom_expiry_on_the_fly] int DEFAULT 0, [tax_gluuid] nvarchar(40) DEFAULT '', [item_btn_colour] nvarchar(50) DEFAULT '', [nickname] nvarchar(255) DEFAULT '', [customer_check] int DEFAULT 0, [qty_by_time] int DEFAULT 0, [add_to_locker] int DEFAULT 0, [max_commission] float DEFAULT 100, [must_change_qty] tinyint DEFAULT 0, [auto_pettycash_out] int DEFAULT 0, [disc_qty_limit] float DEFAULT -1, [qty_limit] float DEFAULT -1, [non_profit] int DEFAULT 0, [auto_hide] int DEFAULT 0, [options_limit] int DEFAULT 0, [must_service_by] int DEFAULT 0, [tourism_tax_enabled] int DEFAULT 0, [tourism_tax_type] nvarchar(50) DEFAULT '', [tourism_tax_amount] float DEFAULT 0, [tourism_tax_gluuid] nvarchar(40) DEFAULT '', [add_to_locker_days] int DEFAULT 0)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.cust_sales
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [cust_sales] ([cust_sales_uuid] nvarchar(40) NOT NULL PRIMARY KEY, [customeruuid] nvarchar(40), [sales_value] float, [companyid] int, [membership_category_uuid] nvarchar(40), [month] int, [year] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.dont_sync
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [dont_sync] ([typeid] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [companyid] int, [type_name] nvarchar(255), [uuid_not_sync] nvarchar(255), [created_date] datetime default getdate(), [tablename] nvarchar(255), [fieldname] nvarchar(255), [offline] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.email_hist
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [email_hist] ([email_hist_uuid] nvarchar(40), [toemail] nvarchar(255), [customeruuid] nvarchar(255), [content] ntext, [attachment1] nvarchar(255), [attachment2] nvarchar(255), [attachment3] nvarchar(255), [attachment4] nvarchar(255), [date_created] datetime DEFAULT getdate(), [date_sent] datetime, [adminuuid] nvarchar(40), [ccemail] ntext, [bccemail] ntext, [subject] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.email_hist_customer
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [email_hist_customer] ([e_c_uuid] nvarchar(40) NOT NULL PRIMARY KEY, [email_hist_uuid] nvarchar(40), [customeruuid] nvarchar(40), [email_address] nvarchar(255), [status] nvarchar(255),[sent_date] datetime, [cumname] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.frm_setting
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [frm_setting] ([frm_name] nvarchar(50), [windows_state] int, [frm_width] int, [frm_height] int, [spliter1] int,[spliter2] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.generalledger_deleted
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [generalledger_deleted] ([glid] int,[gluuid] nvarchar(40) default '',[companyid] bigint DEFAULT NULL NULL,[refuuid] nchar(40) DEFAULT NULL,[refno] nvarchar(255) DEFAULT NULL NULL,[reftype] nvarchar(100) DEFAULT NULL NULL,[refno2] nvarchar(255) DEFAULT NULL NULL,[refdate] datetime DEFAULT NULL NULL,[dr] numeric(12,4) DEFAULT 0.0000 NULL,[cr] numeric(12,4) DEFAULT 0.0000 NULL,[balance] numeric(12,4) DEFAULT NULL NULL,[glaccuuid] nchar(40) DEFAULT NULL NULL,[custom_type] nvarchar(100) NULL,[description] ntext  NULL,[qty] numeric(12,2) DEFAULT 0.00 NULL,[uprice] numeric(12,4) DEFAULT 0.0000 NULL,[journaltype] nvarchar(255)  NULL,[ispaid] nvarchar(10)  NULL,[paidamount] numeric(14,4) DEFAULT 0.0000 NULL,[customeruuid] nchar(40) DEFAULT NULL NULL,[vendoruuid] nchar(40) DEFAULT NULL NULL,[itemuuid] nchar(40) DEFAULT NULL NULL,[cashbook] nvarchar(10)  NULL,[datedue] datetime DEFAULT NULL NULL,[reconuuid] nchar(40) DEFAULT NULL NULL,[reconcile] tinyint DEFAULT 0 NULL,[reconcileby] bigint DEFAULT NULL NULL,[reconcileon] datetime DEFAULT NULL NULL,[close_status] nvarchar(10) DEFAULT 0 NULL,[closedate] datetime DEFAULT NULL NULL,[insertby] nvarchar(50) DEFAULT NULL NULL,[inserton] datetime DEFAULT NULL NULL,[updateby] nvarchar(50) DEFAULT NULL NULL,[updateon] datetime DEFAULT NULL NULL,[parent_glid] nvarchar(40) DEFAULT NULL NULL,[parent_gluuid] nvarchar(40) DEFAULT NULL NULL,[specialID] int DEFAULT NULL NULL,[offline] int DEFAULT 0 NULL)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.ipay88
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [ipay88] ([ipay88_id] int, [ipay88_uuid] nvarchar(40), [companyid] int, [ipay88_transno] nvarchar(255), [ipay88_refno] nvarchar(255), [ipay88_request] ntext, [ipay88_response] ntext, [ipay88_requery_request] ntext, [ipay88_requery_response] ntext, [created_on] datetime DEFAULT getdate(), [offline] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.jobsheet
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [jobsheet] ([jobsheetuuid] nvarchar(40) NOT NULL PRIMARY KEY, [jobsheetno] nvarchar(255), [companyid] int, [created_date] datetime DEFAULT getdate(), [jobsheetdate] datetime, [adminuuid] nvarchar(40), [data] ntext, [refuuid] nvarchar(40), [customeruuid] nvarchar(255), [imagefilename] nvarchar(255), [vehicleuuid] nvarchar(40), [offline] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.lazada_key
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [lazada_key] ([keyid] int NOT NULL IDENTITY PRIMARY KEY, [companyid] int, [access_token] nvarchar(255), [auth_code] nvarchar(255) NOT NULL, [date_creation] datetime DEFAULT getdate(), [app_key] nvarchar(255), [app_secret] nvarchar(255), [country] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.prod_skus
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [prod_skus] ([item_id] nvarchar(255), [Status] nvarchar(255), [quantity] float DEFAULT 0, [product_weight] float DEFAULT 0, [images_url1] nvarchar(255), [images_url2] nvarchar(255), [images_url3] nvarchar(255), [images_url4] nvarchar(255), [images_url5] nvarchar(255), [images_url6] nvarchar(255), [images_url7] nvarchar(255), [images_url8] nvarchar(255), [SellerSku] nvarchar(255), [ShopSku] nvarchar(255), [Url] nvarchar(255), [package_width] nvarchar(255), [special_to_time] nvarchar(255), [special_from_time] nvarchar(255), [package_height] nvarchar(255), [special_price] float, [price] float, [package_length] nvarchar(255), [package_weight] nvarchar(255), [Available] float, [SkuId] float, [special_to_date] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.products
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [products] ([item_id] nvarchar(255), [primary_category] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.qcall
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [qcall] ( [callid] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [qno_hist_id] int, [action] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.qnumber
                        db_counter += 1
                        ' The bracketed default is written as a token, and the real text is put
                        ' back after tsql_mysql.t_my, as in addColumnDefaultSquareBracket.
                        dbConn.CommandText = "CREATE TABLE [qnumber] ([qnoid] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [qnouuid] nvarchar(40), [description] nvarchar(255), [sort_order] int, [prefix] nvarchar(255), [startno] int, [format] nvarchar(255), [layout] ntext, [companyid] int, [btntext] nvarchar(255), [currentno] int, [currentno_format] nvarchar(255), [servingno] int, [servingno_format] nvarchar(255), [serving_datetime] datetime, [font_size] int DEFAULT 20, [reset_everyday] bit, [send_number] bit, [collect_phone] bit, [send_sms] int default '-1', [estimate_serve_time] int, [print_copy] int, [hide] bit, [counter_type] nvarchar(50), [sms_template] nvarchar(255) default 'have_square_bracket')"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.commandText = dbConn.commandText.ToString.Replace("have_square_bracket", "Your turn for [1] is approaching after [2] queue. Your No: [3].")
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.qnumber_hist
                        db_counter += 1
                        ' The four history tables share one column layout. They differ in the
                        ' tail: this one ends with serve_by_adminuuid and offline default 1, the
                        ' deleted copy has offline default 1, the discarded copy has offline with
                        ' no default, and the online copy has no offline column.
                        dbConn.CommandText = "CREATE TABLE [qnumber_hist] ([qno_hist_id] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [qno_hist_uuid] nvarchar(40), [qnoid] int, [qno] int, [qno_format] nvarchar(255), [prefix] nvarchar(255), [customeruuid] nvarchar(40), [create_date] datetime DEFAULT getdate(), [served_date] datetime, [possible_serve_date] datetime, [served_delta_time] int, [serve_done] bit DEFAULT 0, [served_done_date] datetime, [next_serve_no] int, [transuuid] nvarchar(40), [serve_by_adminid] int, [serve_by_counter] int, [companyid] nvarchar(255), [served_by] nvarchar(255), [serving] bit DEFAULT 0, [display] bit DEFAULT 0, [status] nvarchar(255), [statusid] int, [status_change_date] datetime, [qnouuid] nvarchar(40), [phone] nvarchar(100), [cust_name] nvarchar(100), [cust_email] nvarchar(100), [appointment_date] datetime, [remark] nvarchar(200), [source] int, [online_create_date] datetime, [serve_by_adminuuid] nvarchar(40), [offline] int default 1)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.qnumber_hist_deleted
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [qnumber_hist_deleted] ([qno_hist_id] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [qno_hist_uuid] nvarchar(40), [qnoid] int, [qno] int, [qno_format] nvarchar(255), [prefix] nvarchar(255), [customeruuid] nvarchar(40), [create_date] datetime DEFAULT getdate(), [served_date] datetime, [possible_serve_date] datetime, [served_delta_time] int, [serve_done] bit DEFAULT 0, [served_done_date] datetime, [next_serve_no] int, [transuuid] nvarchar(40), [serve_by_adminid] int, [serve_by_counter] int, [companyid] nvarchar(255), [served_by] nvarchar(255), [serving] bit DEFAULT 0, [display] bit DEFAULT 0, [status] nvarchar(255), [statusid] int, [status_change_date] datetime, [qnouuid] nvarchar(40), [phone] nvarchar(100), [cust_name] nvarchar(100), [cust_email] nvarchar(100), [appointment_date] datetime, [remark] nvarchar(200), [source] int, [online_create_date] datetime, [offline] int default 1)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.qnumber_hist_discarded
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [qnumber_hist_discarded] ([qno_hist_id] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [qno_hist_uuid] nvarchar(40), [qnoid] int, [qno] int, [qno_format] nvarchar(255), [prefix] nvarchar(255), [customeruuid] nvarchar(40), [create_date] datetime DEFAULT getdate(), [served_date] datetime, [possible_serve_date] datetime, [served_delta_time] int, [serve_done] bit DEFAULT 0, [served_done_date] datetime, [next_serve_no] int, [transuuid] nvarchar(40), [serve_by_adminid] int, [serve_by_counter] int, [companyid] nvarchar(255), [served_by] nvarchar(255), [serving] bit DEFAULT 0, [display] bit DEFAULT 0, [status] nvarchar(255), [statusid] int, [status_change_date] datetime, [qnouuid] nvarchar(40), [phone] nvarchar(100), [cust_name] nvarchar(100), [cust_email] nvarchar(100), [appointment_date] datetime, [remark] nvarchar(200), [source] int, [online_create_date] datetime, [offline] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.qnumber_hist_online
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [qnumber_hist_online] ([qno_hist_id] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [qno_hist_uuid] nvarchar(40), [qnoid] int, [qno] int, [qno_format] nvarchar(255), [prefix] nvarchar(255), [customeruuid] nvarchar(40), [create_date] datetime DEFAULT getdate(), [served_date] datetime, [possible_serve_date] datetime, [served_delta_time] int, [serve_done] bit DEFAULT 0, [served_done_date] datetime, [next_serve_no] int, [transuuid] nvarchar(40), [serve_by_adminid] int, [serve_by_counter] int, [companyid] nvarchar(255), [served_by] nvarchar(255), [serving] bit DEFAULT 0, [display] bit DEFAULT 0, [status] nvarchar(255), [statusid] int, [status_change_date] datetime, [qnouuid] nvarchar(40), [phone] nvarchar(100), [cust_name] nvarchar(100), [cust_email] nvarchar(100), [appointment_date] datetime, [remark] nvarchar(200), [source] int, [online_create_date] datetime)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.qsett
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [qsett] ([qnosettid] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [background] nvarchar(255), [maxwindow] bit, [refreshrate] int, [counterno] int, [selected_qnoid] int, [qnoip] nvarchar(255), [qnoport] int, [ipclient] bit DEFAULT 0, [receiptQtype] nvarchar(255), [receiptQenable] bit DEFAULT 0, [receiptQPrint] nvarchar(255), [manualInsPrint] bit DEFAULT 0, [prev_online_req] datetime, [qbmo_online] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.qstatus
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [qstatus] ([qstatusid] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [qstatus] nvarchar(255), [qstatuscolor] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.receiptless_customer_info
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [receiptless_customer_info] ([receiptlessid] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [receipt_uuid] nvarchar(40), [companyid] int, [phone] nvarchar(20), [document_uuid] nvarchar(40), [created_on] datetime, [ip_address] nvarchar(50), [synced] int, [synced_on] datetime, [synced_ip] nvarchar(50))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.report
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [report] ([reportuuid] nvarchar(40), [reportname] nvarchar(255), [reportcatuuid] nvarchar(40), [email] bit, [schedule] bit, [local] bit, [rptrangeuuid] nvarchar(40), [sendtime] int, [localpath] nvarchar(255),[toemail] nvarchar(255),[ccemail] nvarchar(255),[sendschedule] nvarchar(255),[last_send_date] datetime)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.report_category
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [report_category] ([reportcatuuid] nvarchar(40) NOT NULL PRIMARY KEY, [category] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.report_range
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [report_range] ([rptrangeuuid] nvarchar(40), [rptrange] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.report_sent_hist
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [report_sent_hist] ([reporthistuuid] nvarchar(40), [reportuuid] nvarchar(40), [sentdate] datetime DEFAULT getdate())"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.SMTP
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [SMTP] ([smtphost] nchar(255), [smtpport] int, [ssl] int, [username] nvarchar(255), [password] nvarchar(255), [create_date] datetime DEFAULT getdate(), [created_by] nvarchar(40), [smtpuuid] nvarchar(40) NOT NULL PRIMARY KEY, [def] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.stock_count_temp
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [stock_count_temp] ([stock_count_tempuuid] nvarchar(40), [usercode] nvarchar(255), [adminuuid] nvarchar(255), [mfgcode] nvarchar(255), [inserton] datetime)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.terminal_list
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [terminal_list] ([terminal_listuuid] nvarchar(40),[terminal_name] nvarchar(255),[terminal_number] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.updatedTable
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [updatedTable] ([auto] int NOT NULL IDENTITY PRIMARY KEY, [updateDate] datetime DEFAULT getdate(), [tableName] nvarchar(255), [operation] nvarchar(255), [remark] nvarchar(255))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case lzdbtable.video
                        dbConn.commandText = "CREATE TABLE [video] ([videoName] nvarchar(50), [uploadBy] nvarchar(50), [filepath] ntext, [based64] ntext, [scheduleStart] datetime, [scheduleOff] datetime, [sequence] int, [enable] bit, [created_date] datetime DEFAULT getdate(), [companyid] int, [videouuid] nvarchar(40) NOT NULL PRIMARY KEY, [offline] int)"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                End Select

                GoTo LAST_LOOP
            End If

            If tableName.GetType.ToString.Contains("aipos") Then

                Select Case tableName

                    Case aipos.cust_search
                        db_counter += 1
                        ' The columns here are the ones the answ, characteristic and s_t indexes
                        ' in CREATEINDEX are built on, so renaming any of them needs the index
                        ' text changed too.
                        dbConn.CommandText = "CREATE TABLE [cust_search] ([cust_searchID] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [search_text] nvarchar(255), [complete_search_text] nvarchar(255), [all_number] int, [all_letter] int, [got_space] int, [start_with_letter] nvarchar(255), [number_and_dash] int, [possible_phone] int, [possible_admin_username] int, [text_length] int, [start_with_receipt_prefix] int, [start_with_invoice_prefix] int, [score] float, [guess] nvarchar(255), [answer] nvarchar(30), [possibility] float, [created_date] datetime DEFAULT getdate(), [control_name] nvarchar(50))"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case aipos.cust_search_dist
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [cust_search_dist] ([cust_search_dist_id] int, [answer] nvarchar(30), [dist_count] int, [created_date] datetime DEFAULT getdate())"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()

                    Case aipos.cust_search_mode
                        db_counter += 1
                        dbConn.CommandText = "CREATE TABLE [cust_search_mode] ([cust_search_mode_id] int NOT NULL IDENTITY(1,1) PRIMARY KEY, [answer] nvarchar(30), [text_len] int, [text_count] int, [last_update] datetime DEFAULT getdate())"
                        dbConn.commandText = tsql_mysql.t_my(dbConn.commandText)
                        dbConn.ExecuteNonQuery()
                End Select

                GoTo LAST_LOOP
            End If


LAST_LOOP:
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        dbConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' tLabel is ByRef and ends as its original text followed by a newline and the number of the
    ''' last row read. Rows are marked after they are queued, through updateOfflineValue.
    ''' </summary>
    Public Sub uploadDontSyncLZDB(ByRef tLabel As String)

        'sync dont sync from lzdb
        Dim cmdLZDB As SqlCommand = getlzcmd()
        cmdLZDB.Connection.Open()

        Dim lzDR As SqlDataReader
        Dim vForDontSync As String
        Dim Ccounter As Integer
        Dim TEMPvForDontSync, DONT_SYNC_UPLOAD_URL As String
        Dim TEMPcounter, UPLOAD_MAX As Integer

        ' The path is appended directly, so varWELSALIXLink must already end with "/". Building
        ' the Uri throws if the result is not a valid URI.
        DONT_SYNC_UPLOAD_URL = WELSALIXAdmin3x.varWELSALIXLink & "APIv2/set_dont_sync.php"
        Dim uploadUri As New Uri(DONT_SYNC_UPLOAD_URL)

        ' Rows whose offline flag is NULL or anything other than '0' count as pending.
        cmdLZDB.CommandText = "select * from dont_sync where (offline != '0' or offline is null);"
        lzDR = cmdLZDB.ExecuteReader
        Dim unitSynced As String = ""
        Ccounter = 1
        TEMPvForDontSync = tLabel
        vForDontSync = ""
        UPLOAD_MAX = 20
        TEMPcounter = 0
        Dim uploadedRowsuuid As String = ""
        Dim uploadedCount As Integer = 0

        While lzDR.Read
            ' The counter is shown before it is incremented, so after three rows the label reads
            ' the original text, a newline, and 3.
            tLabel = TEMPvForDontSync & vbNewLine & Ccounter 'for label show count
            Ccounter = Ccounter + 1

            Dim created_date As String
            Try
                Dim vrefdate As DateTime
                ' For a NULL date, ToString gives an empty string, TryParse fails and leaves
                ' DateTime.MinValue, and the value sent is 0001-01-01 00:00:00. The Catch does not
                ' cover that case.
                DateTime.TryParse(lzDR("created_date").ToString, vrefdate)
                created_date = vrefdate.ToString("yyyy-MM-dd HH:mm:ss")

            Catch ex As Exception
                created_date = ""
            End Try

            ' Records are joined with "(^|^)", and the fields inside a record with "~~", each as
            ' name=value, led by the API key.
            If vForDontSync <> "" Then
                vForDontSync = vForDontSync & "(^|^)"
            End If

            vForDontSync = vForDontSync & "key=" & WELSALIXAdmin3x.varAPIKey &
                "~~typeid=" & lzDR("typeid").ToString &
                "~~companyid=" & lzDR("companyid").ToString &
                "~~type_name=" & lzDR("type_name").ToString &
                "~~uuid_not_sync=" & lzDR("uuid_not_sync").ToString &
                "~~created_date=" & created_date &
                "~~tablename=" & lzDR("tablename").ToString &
                "~~fieldname=" & lzDR("fieldname").ToString &
                "~~offline=" & lzDR("offline").ToString
            TEMPcounter = TEMPcounter + 1

            ' Every 20th row sends the batch and starts a new one. The remainder goes after the
            ' loop.
            If TEMPcounter = UPLOAD_MAX Then
                WELSALIX3x.uploadGZippedData(uploadUri, vForDontSync)
                vForDontSync = ""
                TEMPcounter = 0
            End If

            ' updateOfflineValue opens its own connection, so it can run SQL while this reader
            ' still holds cmdLZDB's connection.
            updateOfflineValue(uploadedRowsuuid, uploadedCount, "dont_sync", "uuid_not_sync", lzDR("uuid_not_sync").ToString, False)
        End While
        ' The reader is closed before the leftover upload and the final flush.
        lzDR.Close()
        cmdLZDB.Connection.Close()

        If vForDontSync <> "" Then
            WELSALIX3x.uploadGZippedData(uploadUri, vForDontSync)
        End If

        ' An empty row key with leftOver True only flushes whatever is still collected.
        updateOfflineValue(uploadedRowsuuid, uploadedCount, "dont_sync", "uuid_not_sync", "", True)

    End Sub

    ''' <summary>
    ''' Uploads generalledger_deleted rows flagged '1', '2' or '3' to the ledger endpoint, then
    ''' removes every uploaded row from the table.
    ''' </summary>
    Public Sub syncPettyCashGLDelete(ByRef tLabel As String)
        'sync deleted general ledger from lzdb
        Dim cmdLZDB As SqlCommand = getlzcmd()
        cmdLZDB.Connection.Open()
        ' refdate is datetime, so coalesce with '' turns a NULL into 1900-01-01, which the
        ' formatting below sends as 1900-01-01 00:00:00. The select uses this command's
        ' connection, which stays open until the final delete.
        cmdLZDB.CommandText = "Select coalesce(companyid,'') as companyid, refuuid, coalesce(refno,'') as refno, coalesce(refno2,'') as refno2, coalesce(refdate,'') as refdate, coalesce(dr,'') as dr, coalesce(cr,'') as cr, coalesce(balance,0) as balance, coalesce(glaccuuid,'') as glaccuuid, coalesce(description,'') as description, coalesce(qty,'') as qty,coalesce(uprice,'') as uprice ,coalesce(journaltype,'') as journaltype,coalesce(ispaid,'') as ispaid,coalesce(paidamount,'') as paidamount,coalesce(customeruuid,'') as customeruuid,coalesce(vendoruuid,'') as vendoruuid,coalesce(itemuuid,'') as itemuuid, coalesce(cashbook,'') as cashbook,coalesce(datedue,'') as datedue,coalesce(reconuuid,'') as reconuuid,coalesce(reconcile,'')  as reconcile,coalesce(reconcileby,'') as reconcileby, coalesce(reconcileon,'')  as reconcileon,coalesce(close_status,'')  as close_status,coalesce(closedate,'')  as closedate,coalesce(insertby,'')  as insertby,coalesce(inserton,'') as inserton,coalesce(updateby,'') as updateby,coalesce(updateon,'') as updateon,coalesce(custom_type,'') as custom_type,coalesce(glid,'') as glid, coalesce(gluuid,'') as gluuid, coalesce(parent_glid,'') as parent_glid, coalesce(parent_gluuid,'') as parent_gluuid, coalesce(reftype,'') as reftype, offline  From generalledger_deleted where offline = '1' or offline = '2' or offline = '3';"
        Dim dr As SqlDataReader = cmdLZDB.ExecuteReader

        Dim uploadUri As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "APIv2/set_general_ledger.php")
        Dim counter As Integer = 1
        Dim TEMPvForSync As String = tLabel
        Dim vForSync As String = ""
        Dim UPLOAD_MAX As Integer = 20
        Dim TEMPcounter As Integer = 0
        Dim refuuidUploaded As String = ""
        Dim refuuidCounter As Integer = 0

        While dr.Read
            tLabel = TEMPvForSync & vbNewLine & counter
            counter = counter + 1
            Dim reqbalance As String
            Dim customeruuid As String
            Dim itemuuid As String
            Dim refno As String

            'convert date
            Dim refdate As String
            If dr("refdate").ToString <> "" Then
                Dim vrefdate As DateTime
                DateTime.TryParse(dr("refdate").ToString, vrefdate)
                refdate = vrefdate.ToString("yyyy-MM-dd HH:mm:ss")
            Else
                refdate = ""
            End If

            refno = dr("refno").ToString
            ' Any value containing ull or ULL, such as the text NULL or null, is sent as empty.
            ' The same rule is used for customeruuid, itemuuid and balance.
            If refno.Contains("ull") Or refno.Contains("ULL") Then
                refno = ""
            End If

            customeruuid = dr("customeruuid").ToString
            If customeruuid.Contains("ull") Or customeruuid.Contains("ULL") Then
                customeruuid = ""
            End If

            itemuuid = dr("itemuuid").ToString
            If itemuuid.Contains("ull") Or itemuuid.Contains("ULL") Then
                itemuuid = ""
            End If

            reqbalance = dr("balance").ToString
            If reqbalance.Contains("ull") Or reqbalance.Contains("ULL") Then
                reqbalance = ""
            End If

            If vForSync <> "" Then
                vForSync = vForSync & "(^|^)"
            End If

            ' Single quotes are stripped from most fields. inserton is sent the formatted refdate,
            ' and every record is sent with offline=3 whatever its stored flag.
            vForSync &= "key=" & WELSALIXAdmin3x.varAPIKey &
                "~~refuuid=" & dr("refuuid").ToString.Replace("'", "") &
                "~~refno=" & refno &
                "~~refdate=" & refdate &
                "~~dr=" & dr("dr").ToString.Replace("'", "") &
                "~~cr=" & dr("cr").ToString.Replace("'", "") &
                "~~balance=" & reqbalance &
                "~~glaccuuid=" & dr("glaccuuid").ToString.Replace("'", "") &
                "~~description=" & dr("description").ToString.Replace("'", "") &
                "~~qty=" & dr("qty").ToString.Replace("'", "") &
                "~~uprice=" & dr("uprice").ToString.Replace("'", "") &
                "~~journaltype=" & dr("journaltype").ToString.Replace("'", "") &
                "~~customeruuid=" & customeruuid &
                "~~itemuuid=" & itemuuid &
                "~~insertby=" & dr("insertby").ToString.Replace("'", "") &
                "~~inserton=" & refdate &
                "~~custom_type=" & dr("custom_type").ToString.Replace("'", "") &
                "~~glid=" & dr("glid").ToString.Replace("'", "") &
                "~~gluuid=" & dr("gluuid").ToString.Replace("'", "") &
                "~~parent_glid=" & dr("parent_glid").ToString.Replace("'", "") &
                "~~parent_gluuid=" & dr("parent_gluuid").ToString.Replace("'", "") &
                "~~reftype=" & dr("reftype").ToString.Replace("'", "") &
                "~~offline=3"

            TEMPcounter = TEMPcounter + 1

            If TEMPcounter = UPLOAD_MAX Then
                WELSALIX3x.uploadGZippedData(uploadUri, vForSync)
                vForSync = ""
                TEMPcounter = 0
            End If
            ' Rows are tracked by gluuid. A row with an empty gluuid is not collected, so its flag
            ' is left unchanged.
            updateOfflineValue(refuuidUploaded, refuuidCounter, "generalledger_deleted", "gluuid", dr("gluuid").ToString, False)
        End While
        ' The reader must be closed before the delete below can run on the same connection.
        dr.Close()

        If vForSync <> "" Then
            WELSALIX3x.uploadGZippedData(uploadUri, vForSync)
        End If
        updateOfflineValue(refuuidUploaded, refuuidCounter, "generalledger_deleted", "gluuid", "", True)

        ' The final flush has just set rows flagged '1' or '2' to '0', and this delete removes
        ' them. Rows flagged '3' were already deleted in updateOfflineValue, so all tracked
        ' uploaded rows leave the table.
        cmdLZDB.CommandText = "delete from generalledger_deleted where (offline = '0');"
        cmdLZDB.ExecuteNonQuery()

        cmdLZDB.Connection.Close()
    End Sub

    ''' <summary>
    ''' Collects the row keys in the caller's ByRef variables and writes them back to the table in
    ''' groups of 100. Each key is quoted and has its quotes doubled, so a key such as a'b is stored
    ''' as 'a''b'.
    ''' </summary>
    Public Sub updateOfflineValue(ByRef uploadedRowsuuid As String, ByRef uploadedCount As Integer, currentTable As String, currentColumn As String, currentRowuuid As String, leftOver As Boolean)

        If currentRowuuid <> "" Then
            If uploadedRowsuuid = "" Then
                uploadedRowsuuid = "'" & currentRowuuid.Replace("'", "''") & "'"
            Else
                uploadedRowsuuid = uploadedRowsuuid & ",'" & currentRowuuid.Replace("'", "''") & "'"
            End If
            uploadedCount = uploadedCount + 1
        End If

        ' The caller's upload check runs before this call, so at row 100 the fifth batch of 20 is
        ' already sent when rows 1 to 100 are updated. With 250 rows the writes happen at 100, at
        ' 200, and for the last 50 on the leftOver call.
        If (uploadedCount = 100 Or leftOver = True) AndAlso uploadedRowsuuid <> "" Then
            Dim uploadedOfflineCmd As SqlCommand = getlzcmd()
            uploadedOfflineCmd.Connection.Open()
            Dim commandStr As String = ""

            ' Only flags '1' and '2' are reset to '0'. A NULL or any other value is left as it is.
            commandStr = "update " & currentTable & " set offline = '0' where " & currentColumn & " in (" & uploadedRowsuuid & ") and (offline = '1' or offline = '2');"
            uploadedOfflineCmd.CommandText = commandStr
            uploadedOfflineCmd.ExecuteNonQuery()

            ' Rows flagged '3' are removed instead of being reset.
            commandStr = "delete from " & currentTable & " where " & currentColumn & " in (" & uploadedRowsuuid & ") and (offline = '3');"
            uploadedOfflineCmd.CommandText = commandStr
            uploadedOfflineCmd.ExecuteNonQuery()

            uploadedOfflineCmd.Connection.Close()

            uploadedRowsuuid = ""
            uploadedCount = 0

        End If

    End Sub

    ''' <summary>
    ''' Snapshots type, length and default for every column of the current lz catalog, so it needs
    ''' init to have qualified _lz_db_loc first. The function returns False; a failure surfaces as
    ''' an exception.
    ''' </summary>
    Public Function cacheFieldLength() As Boolean
        '''''''''lzdb tables
        cacheFieldLength = False
        Dim lzDB_cmd As SqlCommand = getlzcmd()
        lzDB_cmd.Connection.Open()

        lzDB_cmd.CommandText = "SELECT TABLE_NAME, COLUMN_NAME, DATA_TYPE, COALESCE(CHARACTER_MAXIMUM_LENGTH,0) as CHARACTER_MAXIMUM_LENGTH, COLUMN_DEFAULT FROM INFORMATION_SCHEMA.COLUMNS"
        Dim lzDB_dr As SqlDataReader = lzDB_cmd.ExecuteReader

        While lzDB_dr.Read
            Dim rowName As String = lzDB_dr("TABLE_NAME") & "_" & lzDB_dr("COLUMN_NAME")
            If lzdbFieldLength.ContainsKey(rowName) = False Then
                ' A default stored by SQL Server as (getdate()) gives, for example,
                ' datetime_0_(getdate()) for dont_sync_created_date. Length is 0 for types that
                ' have none, and only the first row per key is kept.
                lzdbFieldLength.Add(rowName, lzDB_dr("DATA_TYPE").ToString.ToLower & "_" & lzDB_dr("CHARACTER_MAXIMUM_LENGTH").ToString & "_" & lzDB_dr("COLUMN_DEFAULT").ToString)
            End If
        End While

        lzDB_dr.Close()
        lzDB_cmd.Connection.Close()

    End Function
    ''' <summary>
    ''' Fills aiposFieldLength the same way from the aipos catalog. isDefaultSame and isDataTypeSame
    ''' read only lzdbFieldLength, so this call does not affect them.
    ''' </summary>
    Public Function cacheFieldLength_aipos() As Boolean
        '''''''''aipos tables
        cacheFieldLength_aipos = False
        Dim lzDB_cmd As SqlCommand = getAIPOScmd()
        lzDB_cmd.Connection.Open()

        lzDB_cmd.CommandText = "SELECT TABLE_NAME, COLUMN_NAME, DATA_TYPE, COALESCE(CHARACTER_MAXIMUM_LENGTH,0) as CHARACTER_MAXIMUM_LENGTH, COLUMN_DEFAULT FROM INFORMATION_SCHEMA.COLUMNS"
        Dim lzDB_dr As SqlDataReader = lzDB_cmd.ExecuteReader

        While lzDB_dr.Read
            Dim rowName As String = lzDB_dr("TABLE_NAME") & "_" & lzDB_dr("COLUMN_NAME")
            If aiposFieldLength.ContainsKey(rowName) = False Then
                aiposFieldLength.Add(rowName, lzDB_dr("DATA_TYPE").ToString.ToLower & "_" & lzDB_dr("CHARACTER_MAXIMUM_LENGTH").ToString & "_" & lzDB_dr("COLUMN_DEFAULT").ToString)
            End If
        End While

        lzDB_dr.Close()
        lzDB_cmd.Connection.Close()

    End Function

    ''' <summary>
    ''' Returns False when the column is not cached. For dont_sync_created_date, the third part
    ''' (getdate()) contains getdate(), so the result is True.
    ''' </summary>
    Public Function isDefaultSame(tablename As String, columnname As String, defaultStr As String) As Boolean
        Dim result As Boolean = False

        Dim rowName As String = tablename & "_" & columnname
        If lzdbFieldLength.ContainsKey(rowName) Then
            Dim rowResult As String = lzdbFieldLength.Item(rowName)
            Dim rowResultSplit() As String = rowResult.Split("_")

            ' The split is on every underscore, so a default containing "_" is cut, and only its
            ' text before the first underscore is tested here.
            If rowResultSplit(2).Contains(defaultStr) Then
                Return True
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Errors are not caught here and reach the caller. For example, adding a second default to a
    ''' column that already has one raises an error.
    ''' </summary>
    Public Sub alterDefault(tableName As String, columnName As String, defaultStr As String)
        Dim lzCmd As SqlCommand = getlzcmd()
        lzCmd.Connection.Open()
        ' ADD DEFAULT ... FOR is the SQL Server form and is used only when varSystemDatabaseType
        ' is clientserver. Other values get the ALTER COLUMN ... SET DEFAULT form.
        If WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" Then
            lzCmd.CommandText = "ALTER TABLE " & tableName & " ADD DEFAULT " & defaultStr & " FOR " & columnName & ";"
        Else
            lzCmd.CommandText = "ALTER TABLE " & tableName & " ALTER COLUMN " & columnName & " SET DEFAULT " & defaultStr & ";"
        End If

        lzCmd.ExecuteNonQuery()
        lzCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Compares the first part of the cached value with the lowercased type. For example, int_0_...
    ''' matches "int". A column missing from the cache returns False.
    ''' </summary>
    Public Function isDataTypeSame(tablename As String, columnname As String, datatype As String) As Boolean
        Dim result As Boolean = False

        Dim rowName As String = tablename & "_" & columnname
        If lzdbFieldLength.ContainsKey(rowName) Then
            Dim rowResult As String = lzdbFieldLength.Item(rowName)
            Dim rowResultSplit() As String = rowResult.Split("_")

            If rowResultSplit(0) = datatype.ToLower Then
                Return True
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Reads the live type, so it works even when the cache predates a column just added. When it
    ''' changes the column, it first drops the column's default and does not put it back, so the
    ''' column ends with no default.
    ''' </summary>
    Public Sub alterTable(tableName As String, columnName As String, dataType As String, Optional isNullable As String = "")
        Dim checkDatatype As DataTable = New DataTable
        Dim checkDatatypeStr As String = ""

        checkDatatypeStr = "select data_type from Information_SCHEMA.columns where table_name = @table_name and column_name = @column_name;"

        Dim lzDB_adp As SqlDataAdapter = getlzadp()
        lzDB_adp.SelectCommand.CommandText = checkDatatypeStr
        lzDB_adp.SelectCommand.Parameters.AddWithValue("@table_name", tableName)
        lzDB_adp.SelectCommand.Parameters.AddWithValue("@column_name", columnName)
        lzDB_adp.Fill(checkDatatype)

        If checkDatatype.Rows.Count > 0 Then
            ' The comparison is case-sensitive against INFORMATION_SCHEMA's lowercase names, so
            ' callers pass lowercase types. A non-empty isNullable forces the change even when the
            ' type matches.
            If checkDatatype.Rows(0)("data_type").ToString <> dataType Or isNullable <> "" Then
                Dim lzCmd As SqlCommand = getlzcmd()
                lzCmd.Connection.Open()

                If WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" Then
                    ' SQL Server will not alter a column that a default constraint depends on, so
                    ' the constraint name is looked up and dropped first.
                    lzCmd.CommandText = "SELECT dc.name DefaultName FROM sys.default_constraints dc INNER JOIN sys.columns sc ON dc.parent_object_id = sc.object_id AND dc.parent_column_id = sc.column_id where OBJECT_NAME(dc.parent_object_id) = @table_name and sc.name = @column_name;"
                    lzCmd.Parameters.AddWithValue("@table_name", tableName)
                    lzCmd.Parameters.AddWithValue("@column_name", columnName)

                    Dim defaultname As String = ""
                    Try
                        defaultname = lzCmd.ExecuteScalar
                    Catch ex As Exception
                    End Try
                    lzCmd.Parameters.Clear()
                    ' ExecuteScalar gives Nothing when there is no constraint. In Visual Basic,
                    ' Nothing compares equal to an empty string, so no DROP runs in that case.
                    If defaultname <> "" Then
                        lzCmd.CommandText = "ALTER TABLE [dbo].[" & tableName & "] DROP CONSTRAINT [" & defaultname & "]"
                        lzCmd.ExecuteNonQuery()
                    End If

                Else
                    lzCmd.CommandText = "ALTER TABLE " & tableName & " ALTER COLUMN " & columnName & " DROP DEFAULT;"
                    lzCmd.ExecuteNonQuery()
                End If

                ' Example: for send_sms stored as nvarchar, this runs ALTER TABLE qnumber ALTER
                ' COLUMN send_sms int ;.
                lzCmd.CommandText = "ALTER TABLE " & tableName & " ALTER COLUMN " & columnName & " " & dataType & " " & isNullable & ";"
                lzCmd.ExecuteNonQuery()
                lzCmd.Connection.Close()
            End If
        End If
    End Sub

End Class
