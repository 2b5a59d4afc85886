Imports System.Data.SqlClient

''' <summary>
''' Hands out SQL Server commands and adapters for the data classes. Both locations are public and
''' may be re-pointed after construction, so every call reads them again and no connection is kept.
''' </summary>
Public Class dbComm
    Public sqlceloc As String
    Public sqlServerloc As String

    Public Sub New(ByVal sqlceloc_str As String, ByVal sqlServerloc_str As String)
        sqlceloc = sqlceloc_str
        sqlServerloc = sqlServerloc_str
    End Sub

    ''' <summary>
    ''' A new command on a new, closed connection. The caller opens and closes it.
    ''' </summary>
    Public Function getCmd() As SqlCommand
        Dim conn As New SqlConnection(sqlServerloc)
        Return New SqlCommand("", conn)
    End Function

    Public Function getAdp(ByVal querystring As String) As SqlDataAdapter
        Return New SqlDataAdapter(querystring, sqlServerloc)
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside a SQL string literal. Nothing is returned unchanged.
    ''' </summary>
    Public Function qualifySQL(ByVal data As String) As String
        If Not IsNothing(data) AndAlso data.Contains("'") Then
            data = data.Replace("'", "''")
        End If
        Return data
    End Function

    ''' <summary>
    ''' The stored value of a configuration key, or "" when the key has no row.
    ''' </summary>
    Public Function getConfigPara(ByVal confKey As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(configuration_value,'') FROM configuration WHERE configuration_key = @confKey"
        cmd.Parameters.AddWithValue("@confKey", If(confKey, ""))
        Dim r As Object = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If r Is Nothing OrElse IsDBNull(r) Then Return ""
        Return r.ToString
    End Function

    ''' <summary>
    ''' Updates the key's value, or inserts the key when it has no row yet. The row is flagged for
    ''' upload like the other configuration writes (1 new, 2 changed).
    ''' </summary>
    Public Sub setConfigPara(ByVal confKey As String, ByVal configuration_value As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COUNT(*) FROM configuration WHERE configuration_key = @confKey"
        cmd.Parameters.AddWithValue("@confKey", If(confKey, ""))
        Dim cnt As Integer = CInt(cmd.ExecuteScalar())
        If cnt = 0 Then
            cmd.CommandText = "INSERT INTO configuration (configuration_value, configuration_key, offline) values (@configuration_value, @confKey, 1)"
        Else
            cmd.CommandText = "UPDATE configuration set configuration_value = @configuration_value, offline = 2 where configuration_key = @confKey"
        End If
        cmd.Parameters.AddWithValue("@configuration_value", If(configuration_value, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
End Class
