' Stands in for Microsoft SQL Server: its catalogs (one SQLite file each), logins, system views, admin statements and error numbers.
Imports System.Data.SQLite
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Module Catalogs
    Public DataDir As String
    Private ReadOnly sOffline As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly sSystem As String() = {"master", "tempdb", "model", "msdb"}
    Private Const UserTables As String = "type = 'table' AND {0}name NOT LIKE 'sqlite!_%' ESCAPE '!' AND {0}name NOT LIKE '!_!_%' ESCAPE '!'"

    <Extension>
    Public Sub Execute(ByVal c As SQLiteConnection, ByVal sql As String)
        Using cmd As New SQLiteCommand(sql, c)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Extension>
    Public Function Scalar(ByVal c As SQLiteConnection, ByVal sql As String, ParamArray args As Object()) As Object
        Using cmd As New SQLiteCommand(sql, c)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@" & i, args(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function FileOf(ByVal db As String) As String
        Return Path.Combine(DataDir, db.ToLowerInvariant() & ".db")
    End Function

    ''' <summary>The catalog's name as stored; a catalog that a login or USE names is created on first use.</summary>
    Public Function Resolve(ByVal db As String) As String
        If Not Regex.IsMatch(db, "^[\w\-\$ ]+$") Then Throw New TsqlException(911, "Database '" & db & "' does not exist. Make sure that the name is entered correctly.")
        Return db.ToLowerInvariant()
    End Function

    Public Function IsOffline(ByVal db As String) As Boolean
        SyncLock sOffline
            Return sOffline.Contains(db)
        End SyncLock
    End Function

    ''' <summary>Opens a catalog's file for a session: WAL, busy wait, the T-SQL functions and the system views.</summary>
    Public Function Open(ByVal db As String, ByVal session As Session) As SQLiteConnection
        Dim c As New SQLiteConnection("Data Source=" & FileOf(db) & ";Pooling=False;")
        c.Flags = c.Flags Or SQLiteConnectionFlags.NoVerifyTypeAffinity Or SQLiteConnectionFlags.NoVerifyTextAffinity
        c.Open()
        c.Execute("PRAGMA busy_timeout = 30000")
        c.Execute("PRAGMA journal_mode = WAL")
        c.Execute("CREATE TABLE IF NOT EXISTS __identity (tbl TEXT COLLATE NOCASE PRIMARY KEY, col TEXT)")
        If db = "master" Then c.Execute("CREATE TABLE IF NOT EXISTS __logins (name TEXT COLLATE NOCASE PRIMARY KEY, password TEXT, default_db TEXT)")
        If session Is Nothing Then Return c
        Tsql.Bind(c, session)
        Dim cols = "FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m." & String.Format(UserTables, "m.")
        Dim q = "'" & db.Replace("'", "''") & "'"
        For Each v In {
            "information_schema_tables AS SELECT " & q & " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM main.sqlite_master WHERE " & String.Format(UserTables, ""),
            "information_schema_columns AS SELECT " & q & " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, m.name AS TABLE_NAME, p.name AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, tsql_coldefault(p.dflt_value) AS COLUMN_DEFAULT, CASE WHEN p.""notnull"" OR p.pk > 0 THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, tsql_typename(p.type) AS DATA_TYPE, tsql_typelen(p.type) AS CHARACTER_MAXIMUM_LENGTH " & cols,
            "information_schema_indexes AS SELECT tbl_name AS TABLE_NAME, substr(name, length(tbl_name) + 2) AS INDEX_NAME FROM main.sqlite_master WHERE type = 'index' AND sql IS NOT NULL",
            "sys_indexes AS SELECT substr(i.name, length(i.tbl_name) + 2) AS name, t.rowid AS object_id, i.rowid AS index_id, CASE WHEN i.sql LIKE 'CREATE UNIQUE%' THEN 1 ELSE 0 END AS is_unique, 0 AS is_primary_key FROM main.sqlite_master i JOIN main.sqlite_master t ON t.type = 'table' AND t.name = i.tbl_name WHERE i.type = 'index' AND i.sql IS NOT NULL",
            "sys_tables AS SELECT name, rowid AS object_id, 'U' AS type, 'USER_TABLE' AS type_desc FROM main.sqlite_master WHERE " & String.Format(UserTables, ""),
            "sys_objects AS SELECT name, object_id, type, type_desc FROM sys_tables",
            "sys_columns AS SELECT m.rowid AS object_id, p.name AS name, p.cid + 1 AS column_id " & cols,
            "sys_default_constraints AS SELECT 'DF_' || m.name || '_' || p.name AS name, m.rowid AS parent_object_id, p.cid + 1 AS parent_column_id, tsql_coldefault(p.dflt_value) AS definition " & cols & " AND p.dflt_value IS NOT NULL",
            "sys_dm_exec_requests AS SELECT 0 AS session_id, 0.0 AS percent_complete, '' AS command WHERE 0"}
            c.Execute("CREATE TEMP VIEW " & v)
        Next
        Return c
    End Function

    ''' <summary>Refreshes the system views whose rows live outside the catalog (databases, logins).</summary>
    Public Sub FillViews(ByVal views As HashSet(Of String), ByVal c As SQLiteConnection)
        For Each v In views
            Select Case v.ToLowerInvariant()
                Case "sys_databases", "sys_sysdatabases"
                    c.Execute("DROP TABLE IF EXISTS temp." & v)
                    c.Execute("CREATE TEMP TABLE " & v & " (name TEXT COLLATE NOCASE, database_id INTEGER, dbid INTEGER, state INTEGER, state_desc TEXT, filename TEXT)")
                    Dim names = sSystem.Concat(Directory.GetFiles(DataDir, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f))).Distinct().ToList()
                    For i = 0 To names.Count - 1
                        Dim off = IsOffline(names(i))
                        c.Scalar("INSERT INTO temp." & v & " VALUES (@0, @1, @1, @2, @3, @4)", names(i), i + 1, If(off, 6, 0), If(off, "OFFLINE", "ONLINE"), FileOf(names(i)))
                    Next
                Case "syslogins", "sys_syslogins", "sys_sql_logins", "sys_server_principals"
                    c.Execute("DROP TABLE IF EXISTS temp." & v)
                    c.Execute("CREATE TEMP TABLE " & v & " (name TEXT COLLATE NOCASE, loginname TEXT COLLATE NOCASE, dbname TEXT)")
                    Using m = Open("master", Nothing), cmd As New SQLiteCommand("SELECT name, default_db FROM __logins", m), rd = cmd.ExecuteReader()
                        While rd.Read()
                            c.Scalar("INSERT INTO temp." & v & " VALUES (@0, @0, @1)", rd.GetString(0), If(rd.IsDBNull(1), "master", rd.GetString(1)))
                        End While
                    End Using
            End Select
        Next
    End Sub

    ''' <summary>SQL logins: a known login must give its password; a new name is taken on as a login at its first connection.
    ''' Returns the login's default database.</summary>
    Public Function CheckLogin(ByVal user As String, ByVal password As String) As String
        If user = "" Then Throw New TsqlException(18456, "Login failed for user ''.", 14)
        Using m = Open("master", Nothing)
            Dim pw = m.Scalar("SELECT password FROM __logins WHERE name = @0", user)
            If pw Is Nothing Then
                m.Scalar("INSERT INTO __logins (name, password) VALUES (@0, @1)", user, password)
            ElseIf CStr(pw) <> password Then
                Throw New TsqlException(18456, "Login failed for user '" & user & "'.", 14)
            End If
            Dim db = m.Scalar("SELECT default_db FROM __logins WHERE name = @0", user)
            Return If(Tsql.IsNull(db), "master", CStr(db))
        End Using
    End Function

    ''' <summary>The server-level statements: CREATE/ALTER/DROP DATABASE, CREATE LOGIN, BACKUP, RESTORE.</summary>
    Public Function Admin(ByVal tr As Translator, ByVal s As TSqlStatement, ByVal params As Dictionary(Of String, Object), ByVal session As Session) As Boolean
        If TypeOf s Is CreateDatabaseStatement Then
            Dim db = Resolve(DirectCast(s, CreateDatabaseStatement).DatabaseName.Value)
            If File.Exists(FileOf(db)) OrElse sSystem.Contains(db) Then Throw New TsqlException(1801, "Database '" & db & "' already exists. Choose a different database name.")
            Open(db, Nothing).Dispose()
            Return True
        End If
        If TypeOf s Is AlterDatabaseSetStatement OrElse TypeOf s Is AlterDatabaseStatement Then
            Dim a = TryCast(s, AlterDatabaseStatement)
            Dim db = Resolve(If(a.DatabaseName Is Nothing, session.CurrentDb, a.DatabaseName.Value))
            If Not File.Exists(FileOf(db)) AndAlso Not sSystem.Contains(db) Then Throw New TsqlException(5011, "User does not have permission to alter database '" & db & "', the database does not exist, or the database is not in a state that allows access checks.", 14)
            Dim text = tr.Emit(s).ToUpperInvariant()
            SyncLock sOffline
                If Regex.IsMatch(text, "\bOFFLINE\b") Then sOffline.Add(db)
                If Regex.IsMatch(text, "\bONLINE\b") Then sOffline.Remove(db)
            End SyncLock
            Return True
        End If
        If TypeOf s Is DropDatabaseStatement Then
            For Each d In DirectCast(s, DropDatabaseStatement).Databases
                Dim db = Resolve(d.Value)
                If Not File.Exists(FileOf(db)) Then Throw New TsqlException(3701, "Cannot drop the database '" & db & "', because it does not exist or you do not have permission.")
                SQLiteConnection.ClearAllPools()
                File.Delete(FileOf(db))
            Next
            Return True
        End If
        If TypeOf s Is CreateLoginStatement Then
            Dim l = DirectCast(s, CreateLoginStatement)
            Dim src = TryCast(l.Source, PasswordCreateLoginSource)
            Dim pw = If(src Is Nothing OrElse src.Password Is Nothing, "", Translator.ValueText(src.Password, params))
            Dim defDb = If(src Is Nothing, Nothing, src.Options.OfType(Of IdentifierPrincipalOption)().Where(Function(o) o.OptionKind = PrincipalOptionKind.DefaultDatabase).Select(Function(o) o.Identifier.Value).FirstOrDefault())
            Using m = Open("master", Nothing)
                If m.Scalar("SELECT count(*) FROM __logins WHERE name = @0", l.Name.Value).ToString() <> "0" Then Throw New TsqlException(15025, "The server principal '" & l.Name.Value & "' already exists.")
                m.Scalar("INSERT INTO __logins VALUES (@0, @1, @2)", l.Name.Value, pw, defDb)
            End Using
            Return True
        End If
        If TypeOf s Is BackupDatabaseStatement Then
            Dim b = DirectCast(s, BackupDatabaseStatement)
            Dim db = Resolve(Translator.ValueText(b.DatabaseName, params))
            Dim target = DevicePath(b.Devices, params)
            If File.Exists(target) Then File.Delete(target)
            Using c = Open(db, Nothing)
                c.Scalar("VACUUM INTO @0", target)
            End Using
            Return True
        End If
        If TypeOf s Is RestoreStatement Then
            Dim r = DirectCast(s, RestoreStatement)
            Dim db = Resolve(Translator.ValueText(r.DatabaseName, params))
            Dim source = DevicePath(r.Devices, params)
            If Not File.Exists(source) Then Throw New TsqlException(3201, "Cannot open backup device '" & source & "'. Operating system error 2(The system cannot find the file specified.).")
            Using src As New SQLiteConnection("Data Source=" & source & ";Read Only=True;Pooling=False;"), dst = Open(db, Nothing)
                src.Open()
                src.BackupDatabase(dst, "main", "main", -1, Nothing, 0)
            End Using
            Return True
        End If
        Return False
    End Function

    Private Function DevicePath(ByVal devices As IList(Of DeviceInfo), ByVal params As Dictionary(Of String, Object)) As String
        Dim p = Translator.ValueText(devices(0).PhysicalDevice, params).Replace("\"c, "/"c)
        Dim dir = Path.GetDirectoryName(Path.GetFullPath(p))
        If Not Directory.Exists(dir) Then Throw New TsqlException(3201, "Cannot open backup device '" & p & "'. Operating system error 3(The system cannot find the path specified.).")
        Return Path.GetFullPath(p)
    End Function

    ''' <summary>A parameter value in the form SQLite stores it: dates as text, bits as 0/1.</summary>
    Public Function ToStored(ByVal v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is Date Then Return Tsql.DateText(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Decimal Then Return CDbl(v)
        Return v
    End Function

    ''' <summary>SQL Server's number and wording for an error the code may show or test.</summary>
    Public Function ToTsql(ByVal ex As Exception, ByVal db As String) As TsqlException
        If TypeOf ex Is TsqlException Then Return DirectCast(ex, TsqlException)
        If TsqlFunction.LastError IsNot Nothing Then Return TsqlFunction.LastError
        Dim msg = ex.Message.Replace("__rebuild_", "")
        Dim m As Match
        m = Regex.Match(msg, "no such table: (?:\w+\.)?(\S+)")
        If m.Success Then Return New TsqlException(208, "Invalid object name '" & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "no such column: (?:\S+\.)?(\S+)")
        If m.Success Then Return New TsqlException(207, "Invalid column name '" & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "ambiguous column name: (?:\S+\.)?(\S+)")
        If m.Success Then Return New TsqlException(209, "Ambiguous column name '" & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "UNIQUE constraint failed: (\w+)\.")
        If m.Success Then Return New TsqlException(2627, "Violation of PRIMARY KEY constraint 'PK_" & m.Groups(1).Value & "'. Cannot insert duplicate key in object 'dbo." & m.Groups(1).Value & "'.", 14)
        m = Regex.Match(msg, "NOT NULL constraint failed: (\w+)\.(\w+)")
        If m.Success Then Return New TsqlException(515, "Cannot insert the value NULL into column '" & m.Groups(2).Value & "', table '" & db & ".dbo." & m.Groups(1).Value & "'; column does not allow nulls. INSERT fails.")
        m = Regex.Match(msg, "table ""?(\w+)""? already exists")
        If m.Success Then Return New TsqlException(2714, "There is already an object named '" & m.Groups(1).Value & "' in the database.")
        m = Regex.Match(msg, "index ""?(\w+)\.(\w+)""? already exists")
        If m.Success Then Return New TsqlException(1913, "The operation failed because an index or statistics with name '" & m.Groups(2).Value & "' already exists on table '" & m.Groups(1).Value & "'.")
        m = Regex.Match(msg, "table (\w+) has no column named (\S+)")
        If m.Success Then Return New TsqlException(207, "Invalid column name '" & m.Groups(2).Value & "'.")
        m = Regex.Match(msg, "duplicate column name: (\w+)")
        If m.Success Then Return New TsqlException(2705, "Column names in each table must be unique. Column name '" & m.Groups(1).Value & "' specified more than once.")
        m = Regex.Match(msg, "no such index: (\S+)")
        If m.Success Then Return New TsqlException(3701, "Cannot drop the index '" & m.Groups(1).Value & "', because it does not exist or you do not have permission.", 11)
        m = Regex.Match(msg, "no such function: (\w+)")
        If m.Success Then Return New TsqlException(195, "'" & m.Groups(1).Value & "' is not a recognized built-in function name.", 15)
        If msg.Contains("Insufficient parameters") Then Return New TsqlException(137, "Must declare the scalar variable.", 15)
        m = Regex.Match(msg, "near ""([^""]*)"": syntax error")
        If m.Success Then Return New TsqlException(102, "Incorrect syntax near '" & m.Groups(1).Value & "'.", 15)
        If msg.Contains("database is locked") Then Return New TsqlException(1222, "Lock request time out period exceeded.")
        Return New TsqlException(50000, msg)
    End Function
End Module
