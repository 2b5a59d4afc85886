' Reads and writes the single schema version kept in table a_ver, lists base tables, drops
' indexes, and checks tables and column types against the cached dictionaries sqlceTables,
' sqlceFieldLength and sqlceIndexes. The existence and type checks read only those caches, so the
' caches must be filled first. Each database method opens the connection of the command from db,
' runs its statement and closes it again.
Partial Public Class clsSQLceUpdate
    ''Variables
    ''End of variables 

    Public Function getSQLIndexes() As Dictionary(Of String, String)
        Return sqlceIndexes
    End Function
    Public Function getDatabaseVersion_db() As Integer
        Dim dbver As Integer = 1
        Dim db_counter As Integer = 1
        ' The check uses only the sqlceTables cache, so a missing a_ver returns version 1 without
        ' querying the database.
        Dim isexist As Boolean = isTableExists(sqltable.a_ver, db_counter)
        If isexist = False Then
            Return 1
        End If

        ' Adds the column before the select below runs against it, so new rows default to version
        ' 1.
        If CBool(isExistColumn("version", "a_ver")) = False Then
            addColumn("version", "a_ver", "int", " default 1")
        End If

        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "select top(1) version from a_ver"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        ' An empty table makes ExecuteScalar return Nothing, which CInt turns into 0.
        dbver = CInt(cmd.ExecuteScalar())
        cmd.Connection.Close()
        Return dbver
    End Function
    Public Function getDatabaseVersion_db(ByVal curentdbver As Integer) As Boolean
        Dim dbver As Integer = 1
        dbver = getDatabaseVersion_db()

        ' For example, 5 against a stored 3 gives True, and 3 against 3 gives False.
        If curentdbver > dbver Then
            Return True
        End If

        Return False
    End Function
    Public Sub setDatabaseVersion(ByVal dbver As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()


        Dim strSQL = "select version from a_ver"
        cmd.CommandText = strSQL
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        ' The reader only tells whether a row exists. It is closed before the next command runs,
        ' because an open reader blocks further commands on the same connection.
        Dim readresult = reader.Read
        reader.Close()

        If readresult = True Then
            ' With no WHERE clause, every row gets the new version.
            cmd.CommandText = "update a_ver set version = @version"
        Else
            cmd.CommandText = "insert into a_ver (version) values (@version)"
        End If
        cmd.Parameters.AddWithValue("@version", dbver)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    Public Sub clearSQLIndexes()
        sqlceIndexes.Clear()
    End Sub
    Public Sub setSQLIndexes(ByVal temp As Dictionary(Of String, String))
        ' Stores the caller's dictionary reference, so later changes to temp show up here.
        sqlceIndexes = temp
    End Sub
    Public Function listTableName() As Dictionary(Of String, String)
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.CommandText = "select table_name from information_schema.tables where TABLE_TYPE <> 'VIEW'"
        cmd.Connection.Open()
        Dim reader As SqlClient.SqlDataReader
        Dim table_list As New Dictionary(Of String, String)
        reader = cmd.ExecuteReader
        While reader.Read
            Dim tablename As String = reader("table_name").ToString
            table_list.Add(tablename, tablename)
        End While
        reader.Close()
        cmd.Connection.Close()
        Return table_list
    End Function
    Public Function isTableExists(ByVal tableName As sqltable, ByRef db_counter As Integer) As Boolean
        Dim temp As String = tableName.ToString
        If sqlceTables.ContainsKey(temp) = False Then
            ' The counter goes up in both branches.
            db_counter = db_counter + 1
            Return False
        Else
            db_counter = db_counter + 1
            Return True
        End If
    End Function
    Public Function isDataTypeSame(ByVal tablename As String, ByVal columnname As String, ByVal datatype As String) As Boolean
        Dim istypesame As Boolean = False
        Dim searchstr = tablename + "_" + columnname
        If sqlceFieldLength.ContainsKey(searchstr) Then
            Dim tmp = sqlceFieldLength(searchstr)
            ' A cached value such as "nvarchar_50" splits into its type part "nvarchar", which
            ' matches a datatype of "NVARCHAR" once that is lowered.
            Dim fieldLength() = tmp.Split("_"c)
            If fieldLength(0) = datatype.ToLower Then
                Return True
            End If
        End If

        Return istypesame
    End Function
    Public Sub dropIndex(ByVal tablename As String, ByVal indexname As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()
        ' Doubling "]" keeps each name inside its brackets, so "a]b" becomes [a]]b].
        cmd.CommandText = "DROP INDEX [" + tablename.Replace("]", "]]") + "].[" + indexname.Replace("]", "]]") + "] "
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
End Class
