' Schema helpers: one checks a cached "table_column" key set for a known column, one adds a column
' with ALTER TABLE after passing the statement through tsql_mysql.t_my, and one probes whether a
' table can be read, with each database helper opening and closing its own connection from
' db.getCmd.
Option Strict Off
Imports System.Data.SqlClient

Partial Public Class clsSQLceUpdate

    Function isExistColumn(ByVal columname As String, ByVal tablename As String)
        ' The key joins table and column with an underscore, e.g. table "orders" and column
        ' "price" give "orders_price".
        If sqlceTableColumns.ContainsKey(tablename & "_" & columname) = False Then
            Return False
        End If
        Return True
    End Function

    Sub addColumn(ByVal columname As String, ByVal tablename As String, ByVal datatype As String, Optional ByVal default_str As String = "")
        Dim sql As SqlCommand = db.getCmd
        sql.Connection.Open()
        sql.CommandTimeout = 600
        ' default_str is appended directly after datatype, so it needs its own leading space, e.g.
        ' " DEFAULT 0".
        Dim sqlQuery As String = "ALTER TABLE " & tablename & " ADD [" & columname & "] " & datatype & default_str & ";"
        sqlQuery = tsql_mysql.t_my(sqlQuery)
        sql.CommandText = sqlQuery
        sql.ExecuteNonQuery()
        sql.Connection.Close()
    End Sub

    Function databaseErrorCheck(ByVal tablename As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        ' The connection opens outside the Try, so a failure to connect propagates instead of
        ' returning False.
        cmd.Connection.Open()
        Try
            cmd.CommandText = "SELECT TOP(1) * from " & tablename & ";"
            ' Any exception while reading one value, such as a missing table, makes the function
            ' return False.
            Dim b As Object = cmd.ExecuteScalar
            cmd.Connection.Close()
            Return True
        Catch ex As Exception
            cmd.Connection.Close()
            Return False
        End Try
    End Function

End Class
