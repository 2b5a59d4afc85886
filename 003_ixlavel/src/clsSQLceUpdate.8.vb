' Checks and adjusts the database schema. Index and primary-key checks read the sqlceIndexes
' dictionary. cacheFieldLength fills sqlceFieldLength from INFORMATION_SCHEMA.COLUMNS so that
' isFieldLengthSame and isColumnNullable can answer without a query, and until it has run both of
' them return False. alterTable removes a column's default before it changes the column's type.
' getConfigPara reads one configuration value, and updateUnitName rewrites unit names in
' a_convertion.
Partial Public Class clsSQLceUpdate
    Public Function isIndexExists(indexName As String) As Boolean
        If sqlceIndexes.ContainsKey(indexName) = False Then
            Return False
        Else
            Return True
        End If
    End Function
    Public Function isPrimaryKeyExists(indexName As String) As Boolean
        isPrimaryKeyExists = False
        For Each key_value As KeyValuePair(Of String, String) In sqlceIndexes
            ' The match is a case-insensitive substring of the key, so "pk_items" also matches a
            ' stored "PK_Items_Old", while isIndexExists needs the exact key.
            If key_value.Key.ToLower.Contains(indexName.ToLower) Then
                isPrimaryKeyExists = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' data type for int (4) is "int"
    ''' default not null is " NOT NULL"
    ''' </summary>
    Public Sub alterTable(tableName As String, columnName As String, dataType As String, Optional isNullable As String = "")
        Dim tbl As New DataTable
        Dim str As String = ""
        Dim adp As SqlClient.SqlDataAdapter
        Dim cmd As SqlClient.SqlCommand
        Dim dfname As String
        str = "select data_type from Information_SCHEMA.columns where table_name = @tableName and column_name = @columnName;"
        adp = db.getAdp(str)
        adp.SelectCommand.Parameters.AddWithValue("@tableName", tableName)
        adp.SelectCommand.Parameters.AddWithValue("@columnName", columnName)
        adp.Fill(tbl)
        ' A column that is not found returns no rows, so nothing is altered.
        If tbl.Rows.Count > 0 Then
            ' The alter runs when the stored type differs from dataType or when any isNullable
            ' text is passed. For example, an existing "int" with dataType "int" and an empty
            ' isNullable is skipped. The comparison is case-sensitive.
            If tbl.Rows(0).Item("data_type").ToString <> dataType Or isNullable <> "" Then 'if not same then alter else pass
                cmd = db.getCmd
                cmd.Connection.Open()
                ' In client-server mode the default constraint's name is looked up and dropped by
                ' name. Otherwise the DROP DEFAULT form is used.
                If bmoadmin3x.varSystemDatabaseType = "clientserver" Then
                    cmd.CommandText = "SELECT dc.name DefaultName FROM sys.default_constraints dc INNER JOIN sys.columns sc ON dc.parent_object_id = sc.object_id AND dc.parent_column_id = sc.column_id where OBJECT_NAME(dc.parent_object_id) = @tableName and sc.name = @columnName;"
                    cmd.Parameters.AddWithValue("@tableName", tableName)
                    cmd.Parameters.AddWithValue("@columnName", columnName)
                    dfname = ""
                    Try
                        ' With no matching row ExecuteScalar gives Nothing, which VB compares
                        ' equal to "", so no constraint drop is attempted. A failed lookup also
                        ' leaves dfname empty.
                        dfname = cmd.ExecuteScalar()
                    Catch ex As Exception
                    End Try
                    ' The parameters are cleared because the later statements reuse this command
                    ' with names concatenated into the text.
                    cmd.Parameters.Clear()
                    If dfname <> "" Then
                        cmd.CommandText = "ALTER TABLE [dbo].[" & tableName & "] DROP CONSTRAINT [" & dfname & "]"
                        cmd.ExecuteNonQuery()
                    End If
                Else
                    cmd.CommandText = "ALTER TABLE " & tableName & " ALTER COLUMN " & columnName & " DROP DEFAULT;"
                    cmd.ExecuteNonQuery()
                End If
                'step 2 alter column
                cmd.CommandText = "ALTER TABLE " & tableName & " ALTER COLUMN " & columnName & " " & dataType & " " & isNullable & ";"
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()
            End If
        End If
    End Sub
    Public Function cacheFieldLength() As Boolean
        cacheFieldLength = False
        Dim cmd As SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader
        Dim key As String
        cmd = db.getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT TABLE_NAME, COLUMN_NAME, DATA_TYPE, COALESCE(CHARACTER_MAXIMUM_LENGTH,0) as CHARACTER_MAXIMUM_LENGTH, IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS"
        dtr = cmd.ExecuteReader()
        While dtr.Read()
            ' Keys are table_column and values are type_length_nullable, for example
            ' "nvarchar_50_YES". COALESCE stores 0 as the length of columns without a character
            ' length. Only the first row per key is kept.
            key = dtr("TABLE_NAME") & "_" & dtr("COLUMN_NAME")
            If sqlceFieldLength.ContainsKey(key) = False Then
                sqlceFieldLength.Add(key, dtr("DATA_TYPE").ToString.ToLower & "_" & dtr("CHARACTER_MAXIMUM_LENGTH").ToString & "_" & dtr("IS_NULLABLE").ToString)
            End If
        End While
        dtr.Close()
        cmd.Connection.Close()
    End Function
    Public Function isFieldLengthSame(tablename As String, columnname As String, CharLen As Integer) As Boolean
        Dim reval As Boolean
        Dim key As String
        Dim arr As String()
        reval = False
        key = tablename & "_" & columnname
        If sqlceFieldLength.ContainsKey(key) Then
            ' Index 1 is the length and index 2 the nullability flag, as stored by
            ' cacheFieldLength. For "nvarchar_50_YES" with CharLen 50, Val gives 50 and the result
            ' is True.
            arr = sqlceFieldLength(key).Split("_")
            If Val(arr(1)) = CharLen Then
                Return True
            End If
        End If
        Return reval
    End Function
    Public Function isColumnNullable(tablename As String, columnname As String) As Boolean
        Dim reval As Boolean
        Dim key As String
        Dim arr As String()
        reval = False
        key = tablename & "_" & columnname
        If sqlceFieldLength.ContainsKey(key) Then
            arr = sqlceFieldLength(key).Split("_")
            ' The flag must equal "YES" exactly, as INFORMATION_SCHEMA reports it.
            If arr(2) = "YES" Then
                Return True
            End If
        End If
        Return reval
    End Function
    Public Function getConfigPara(confKey As String) As String
        Dim str As String
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()
        ' COALESCE turns a NULL value into "". A missing key makes ExecuteScalar return Nothing,
        ' which is mapped to "" below, and a failed query also ends as "".
        cmd.CommandText = "SELECT COALESCE(configuration_value,'') FROM configuration WHERE configuration_key = @confKey"
        cmd.Parameters.AddWithValue("@confKey", confKey)
        str = ""
        Try
            str = cmd.ExecuteScalar()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        If str Is Nothing Then
            str = ""
        End If
        Return str
    End Function
    Sub updateUnitName()
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()
        ' Two statements are needed because 'gr' may appear in either unit column.
        cmd.CommandText = "Update a_convertion set unitname1 = 'gm' where unitname1 = 'gr'"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "Update a_convertion set unitname2 = 'gm' where unitname2 = 'gr'"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
End Class
