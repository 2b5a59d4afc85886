Public Class GenerateSQL
    ''' <summary>
    ''' Joins every column name with ", " in table order, so columns Id and Name give "Id, Name". A
    ''' table with no columns yields an empty string, and the length check places separators only
    ''' between names.
    ''' </summary>
    Public Shared Function BuildAllFieldsSQL(table As DataTable) As String
        Dim sql As String = ""

        For Each column As DataColumn In table.Columns
            If (sql.Length > 0) Then
                sql += ", "
            End If
            sql += column.ColumnName
        Next

        Return sql
    End Function

    Public Shared Function BuildInsertSQL(table As DataTable) As String
        Dim insertSql As New System.Text.StringBuilder("INSERT INTO " & table.TableName & " (")
        Dim valueSql As New System.Text.StringBuilder("VALUES (")
        Dim first As Boolean = True
        Dim identityColumn As Boolean = False
        Dim identityType As String = ""

        For Each column As DataColumn In table.Columns
            ' The identity column's .NET type picks the SQL type for the scope_identity() cast.
            ' Unlisted types such as Int32 fall to int, and if several columns are AutoIncrement,
            ' the last one seen decides the type.
            If column.AutoIncrement Then
                identityColumn = True
                Select Case column.DataType.Name
                    Case "Int16"
                        identityType = "smallint"
                    Case "SByte"
                        identityType = "tinyint"
                    Case "Int64"
                        identityType = "bigint"
                    Case "Decimal"
                        identityType = "decimal"
                    Case Else
                        identityType = "int"
                End Select
            Else
                ' A flag is used instead of position because skipped AutoIncrement columns may
                ' come first, and the separator must go only between appended names.
                If first Then
                    first = False
                Else
                    insertSql.Append(", ")
                    valueSql.Append(", ")
                End If

                insertSql.Append(column.ColumnName)
                valueSql.Append("@")
                valueSql.Append(column.ColumnName)
            End If
        Next

        insertSql.Append(") ")
        insertSql.Append(valueSql.ToString())
        insertSql.Append(")")

        ' A table T with Id (AutoIncrement Int32) and Name yields "INSERT INTO T (Name) VALUES
        ' (@Name); SELECT CAST(scope_identity() AS int)". ExecuteScalar then receives the new key.
        If identityColumn Then
            insertSql.Append("; SELECT CAST(scope_identity() AS ")
            insertSql.Append(identityType)
            insertSql.Append(")")
        End If

        Return insertSql.ToString()
    End Function

    ''' <summary>
    ''' SourceColumn and the Current version are also set, so the parameter can map back to the
    ''' row's column if the command is handed to a data adapter.
    ''' </summary>
    Public Shared Sub InsertParameter(command As System.Data.SqlClient.SqlCommand, parameterName As String, sourceColumn As String, value As Object)
        Dim parameter As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter(parameterName, value)
        parameter.Direction = ParameterDirection.Input
        parameter.ParameterName = parameterName
        parameter.SourceColumn = sourceColumn
        parameter.SourceVersion = DataRowVersion.Current
        command.Parameters.Add(parameter)
    End Sub

    Public Shared Function CreateInsertCommand(row As DataRow) As System.Data.SqlClient.SqlCommand
        Dim table As DataTable = row.Table
        Dim insertSql As String = BuildInsertSQL(table)
        Dim command As New System.Data.SqlClient.SqlCommand(insertSql)
        command.CommandType = CommandType.Text

        For Each column As DataColumn In table.Columns
            If Not column.AutoIncrement Then
                Dim parameterName As String = "@" & column.ColumnName
                InsertParameter(command, parameterName, column.ColumnName, row(column.ColumnName))
            End If
        Next

        Return command
    End Function


    ''' <summary>
    ''' Writes each non-AutoIncrement value inline as a quoted string rather than as a parameter,
    ''' and appends no identity select. Every value, numbers included, is quoted, and a DBNull
    ''' becomes '' because its ToString is empty.
    ''' </summary>
    Public Shared Function BuildInsertSQL(table As DataTable, row As DataRow) As String
        Dim insertSql As New System.Text.StringBuilder("INSERT INTO " & table.TableName & " (")
        Dim valueSql As New System.Text.StringBuilder("VALUES (")
        Dim first As Boolean = True
        Dim identityColumn As Boolean = False
        Dim identityType As String = ""

        For Each column As DataColumn In table.Columns
            If column.AutoIncrement Then
                identityColumn = True
                Select Case column.DataType.Name
                    Case "Int16"
                        identityType = "smallint"
                    Case "SByte"
                        identityType = "tinyint"
                    Case "Int64"
                        identityType = "bigint"
                    Case "Decimal"
                        identityType = "decimal"
                    Case Else
                        identityType = "int"
                End Select
            Else
                If first Then
                    first = False
                Else
                    insertSql.Append(", ")
                    valueSql.Append(", ")
                End If

                insertSql.Append(column.ColumnName)
                valueSql.Append("'")
                ' A value of O'Neil is written as 'O''Neil'.
                valueSql.Append(row(column.ColumnName).ToString().Replace("'", "''"))
                valueSql.Append("'")
            End If
        Next

        insertSql.Append(") ")
        insertSql.Append(valueSql.ToString())
        insertSql.Append(")")

        Return insertSql.ToString()
    End Function
    ''' <summary>
    ''' Sets every column except the key, each bracketed and given a quoted literal, and selects the
    ''' row by primarykey_column_name.
    ''' </summary>
    Public Shared Function BuildUpdateSQL(row As DataRow, primarykey_column_name As String, offline As Boolean) As String
        Dim insertSql As New System.Text.StringBuilder("UPDATE " & row.Table.TableName & " SET ")
        Dim valueSql As New System.Text.StringBuilder("")
        Dim first As Boolean = True
        Dim identityColumn As Boolean = False
        Dim identityType As String = ""
        Dim primaryKeyValue As String = ""

        For Each column As DataColumn In row.Table.Columns
            ' The key is kept out of SET and saved for WHERE. If no column has that name, the
            ' WHERE compares against an empty string.
            If column.ColumnName = primarykey_column_name Then
                primaryKeyValue = row(column.ColumnName).ToString
                Continue For
            End If
            If first Then
                first = False
            Else
                insertSql.Append(", ")
                valueSql.Append(", ")
            End If
            insertSql.Append("[" & column.ColumnName & "]")
            insertSql.Append("='")
            ' A DBNull or missing date is replaced by the current local time, written as
            ' yyyy-MM-dd HH:mm:ss.
            If column.DataType Is GetType(Date) Then
                Dim currentdate As Date
                If IsDBNull(row(column.ColumnName)) Or row(column.ColumnName) Is Nothing Then
                    currentdate = Date.Now
                Else
                    currentdate = row(column.ColumnName)
                End If
                Dim cleandate As String = currentdate.ToString("yyyy-MM-dd HH:mm:ss")
                insertSql.Append(cleandate)

            ElseIf column.DataType Is GetType(Boolean) Then
                ' The value's text is searched for "true", so both False and DBNull give '0'.
                If row(column.ColumnName).ToString.ToLower.Contains("true") Then
                    insertSql.Append("1")
                Else
                    insertSql.Append("0")
                End If
            ElseIf column.DataType Is GetType(Double) Or column.DataType Is GetType(Integer) Or column.DataType Is GetType(Single) Or column.DataType Is GetType(Decimal) Then
                If row(column.ColumnName).ToString = "" Then
                    insertSql.Append("0")
                Else
                    insertSql.Append(row(column.ColumnName).ToString)
                End If
            Else
                insertSql.Append(row(column.ColumnName).ToString.Replace("'", "''"))
            End If
            insertSql.Append("'")

        Next
        ' The UPDATE always sets offline = 2, whatever the offline argument is. With Id as key and
        ' Name, the result is "UPDATE T SET [Name]='Bob', offline =2  where Id='7'".
        insertSql.Append(", offline =2 ")
        insertSql.Append(" where " & primarykey_column_name & "='" & primaryKeyValue.Replace("'", "''") & "'")

        Return insertSql.ToString()
    End Function

    ''' <summary>
    ''' Inserts every column, key included, as quoted literals. A prefixdata entry whose key equals
    ''' a column name overrides that column's value, and entries naming no column are appended as
    ''' extra columns.
    ''' </summary>
    Public Shared Function BuildInsertSQL(row As DataRow, primarykey_column_name As String, prefixdata As Dictionary(Of String, String), generateuuid As Boolean, offline As Boolean) As String
        Dim insertSql As New System.Text.StringBuilder("INSERT INTO " & row.Table.TableName & " (")
        Dim valueSql As New System.Text.StringBuilder("VALUES (")
        Dim first As Boolean = True
        Dim identityColumn As Boolean = False
        Dim identityType As String = ""

        For Each column As DataColumn In row.Table.Columns
            If first Then
                first = False
            Else
                insertSql.Append(", ")
                valueSql.Append(", ")
            End If
            insertSql.Append("[" & column.ColumnName & "]")
            valueSql.Append("'")
            Dim added_prefixcolumn As Boolean = False
            ' A match writes the override and skips all of the type handling below.
            For Each item In prefixdata
                If item.Key = column.ColumnName Then
                    valueSql.Append(item.Value.Replace("'", "''"))
                    added_prefixcolumn = True
                    Exit For
                End If
            Next
            If added_prefixcolumn = False Then
                If column.ColumnName = primarykey_column_name Then
                    Dim pkvalue As String = row(column.ColumnName).ToString
                    ' An empty key is replaced by a new GUID string when generateuuid is set and
                    ' the column's DataType.Name differs from the literal "int". A key that is
                    ' already present is kept.
                    If pkvalue = "" And generateuuid = True Then
                        If column.DataType.Name <> "int" Then
                            pkvalue = Guid.NewGuid.ToString
                        End If
                    End If

                    valueSql.Append(pkvalue.Replace("'", "''"))
                ElseIf column.DataType Is GetType(Date) Then
                    Dim currentdate As Date
                    If IsDBNull(row(column.ColumnName)) Or row(column.ColumnName) Is Nothing Then
                        currentdate = Date.Now
                    Else
                        currentdate = row(column.ColumnName)
                    End If
                    Dim cleandate As String = currentdate.ToString("yyyy-MM-dd HH:mm:ss")
                    valueSql.Append(cleandate)
                ElseIf column.DataType Is GetType(Boolean) Then
                    If row(column.ColumnName).ToString.ToLower.Contains("true") Then
                        valueSql.Append("1")
                    Else
                        valueSql.Append("0")
                    End If
                ElseIf column.DataType Is GetType(Double) Or column.DataType Is GetType(Integer) Or column.DataType Is GetType(Single) Or column.DataType Is GetType(Decimal) Then
                    If row(column.ColumnName).ToString = "" Then
                        valueSql.Append("0")
                    Else
                        valueSql.Append(row(column.ColumnName).ToString)
                    End If
                Else
                    valueSql.Append(row(column.ColumnName).ToString.Replace("'", "''"))
                End If
            End If
            valueSql.Append("'")

        Next
        ' Adds each prefixdata entry that matched no column. For example, companyid=5 on a table
        ' without that column appends ",companyid" and ",'5'". Any table with columns leaves first
        ' False, so each extra is preceded by a comma.
        For Each item In prefixdata
            Dim column_added_already As Boolean = False
            For Each column As DataColumn In row.Table.Columns
                If column.ColumnName = item.Key Then
                    column_added_already = True
                    Exit For
                End If
            Next
            If column_added_already = False Then
                If first = False Then
                    insertSql.Append(",")
                    valueSql.Append(",'")
                End If
                insertSql.Append(item.Key)
                valueSql.Append(item.Value.Replace("'", "''") & "'")
            End If
        Next

        ' Inserts mark offline with an unquoted 1, whereas BuildUpdateSQL writes 2 and an offline
        ' delete writes 3.
        If offline = True Then
            insertSql.Append(", offline")
            valueSql.Append(", 1")
        End If
        insertSql.Append(") ")
        insertSql.Append(valueSql.ToString())
        insertSql.Append(")")

        Return insertSql.ToString()
    End Function

    ''' <summary>
    ''' Returns an empty string, meaning no statement, when no key name is given or the row's key is
    ''' empty (DBNull included). An offline value of 0 gives a real DELETE, and any other value
    ''' keeps the row but sets offline = 3.
    ''' </summary>
    Public Shared Function BuildDeleteSQL(row As DataRow, primarykey_column_name As String, offline As Integer) As String
        If primarykey_column_name = "" Then
            Return ""
        End If
        If row(primarykey_column_name).ToString = "" Then
            Return ""
        End If
        If offline = 0 Then
            Return "Delete from " & row.Table.TableName & " where " & primarykey_column_name & "='" & row(primarykey_column_name).ToString.Replace("'", "''") & "'"
        Else
            Return "UPDATE " & row.Table.TableName & " SET offline = 3 where " & primarykey_column_name & "='" & row(primarykey_column_name).ToString.Replace("'", "''") & "'"
        End If

    End Function


    ''' <summary>
    ''' sqlcmd is a late-bound Object, so it must expose Connection, CommandText, ExecuteScalar and
    ''' ExecuteNonQuery. The one command is reused, with its CommandText overwritten for each
    ''' statement. Only the existence probe uses targetTableName; the generated statements use the
    ''' DataTable's own TableName.
    ''' </summary>
    Public Shared Function syncDatatable_database(table As DataTable, targetTableName As String, sqlcmd As Object, prefixdata As Dictionary(Of String, String), primarykey_column_name As String, offline As Boolean) As Boolean
        ' Exits with the default False before touching the connection.
        If table Is Nothing Then Exit Function
        Dim pk_value As String = ""
        If table.Rows.Count > 0 Then
            sqlcmd.Connection.Open()
        End If
        Dim query As String = ""

        ' Deleted rows are skipped because reading their current field values throws.
        For Each dr As DataRow In table.Rows
            If dr.RowState = DataRowState.Deleted Then
                Continue For
            End If
            pk_value = dr(primarykey_column_name).ToString
            Dim result As String = ""
            ' An empty key skips the probe, so result stays empty and the row goes to the insert
            ' path.
            If pk_value <> "" Then
                sqlcmd.CommandText = "select top(1)" & primarykey_column_name & " from " & targetTableName & " where " & primarykey_column_name & "='" & pk_value.Replace("'", "''") & "'"
                Dim scalar As Object = sqlcmd.ExecuteScalar
                ' ExecuteScalar returns Nothing when no row matches, so a non-empty result means
                ' the key already exists.
                If scalar IsNot Nothing Then
                    result = scalar.ToString
                End If
            End If
            If result <> "" Then
                ' The Boolean offline is passed on but does not change the UPDATE text.
                query = BuildUpdateSQL(dr, primarykey_column_name, offline)

                sqlcmd.CommandText() = query
                sqlcmd.ExecuteNonQuery()
            Else
                ' generateuuid is True, so an empty key may get a GUID, and offline True tags the
                ' new row with offline 1.
                query = BuildInsertSQL(dr, primarykey_column_name, prefixdata, True, offline)
                sqlcmd.CommandText() = query
                sqlcmd.ExecuteNonQuery()

            End If
        Next
        sqlcmd.Connection.Close()

        ' An exception from any statement propagates out of the loop before Close is reached.
        Return True
    End Function
    ''' <summary>
    ''' With no declared return type, the function returns Object. The result is the cast identity
    ''' when the table has an AutoIncrement column, otherwise Nothing, because a plain INSERT
    ''' returns no rows.
    ''' </summary>
    Public Shared Function InsertDataRow(row As DataRow, connectionString As String)

        Dim command As System.Data.SqlClient.SqlCommand = CreateInsertCommand(row)
        Dim connection As SqlClient.SqlConnection = New SqlClient.SqlConnection(connectionString)
        With command
            .Connection = connection
            .CommandType = CommandType.Text
        End With
        connection.Open()
        Return command.ExecuteScalar()


    End Function
End Class
