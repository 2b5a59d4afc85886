Imports System.Data.SqlClient

''' <summary>
''' Base of WelsalixOnline: the database plumbing its sync code calls bare. The connection string
''' comes from the derived class on every call, so re-pointing it takes effect at once.
''' </summary>
Public MustInherit Class DbConstring

    Protected MustOverride ReadOnly Property constring As String

    ''' <summary>
    ''' A new command on a new, closed connection. The caller opens and closes it.
    ''' </summary>
    Public Function getCmd() As SqlCommand
        Dim conn As New SqlConnection(constring)
        Return New SqlCommand("", conn)
    End Function

    Public Function getAdp(ByVal querystring As String) As SqlDataAdapter
        Return New SqlDataAdapter(querystring, constring)
    End Function

    ''' <summary>
    ''' Removes tags and line breaks from a service reply, as String_func.Strip does.
    ''' </summary>
    Public Function Strip(ByVal text As String) As String
        Dim sf As New String_func
        Return sf.Strip(text)
    End Function

    ''' <summary>
    ''' The hash of the last download of a sync step (syncdb.last_hash), or "" when none is kept.
    ''' </summary>
    Public Function getLastHash(ByVal function_name As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(last_hash,'') FROM syncdb WHERE function_name = @function_name"
        cmd.Parameters.AddWithValue("@function_name", If(function_name, ""))
        Dim r As Object = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If r Is Nothing OrElse IsDBNull(r) Then Return ""
        Return r.ToString
    End Function

    Public Sub setLastHash(ByVal hash As String, ByVal function_name As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "UPDATE syncdb SET last_hash = @last_hash WHERE function_name = @function_name"
        cmd.Parameters.AddWithValue("@last_hash", If(hash, ""))
        cmd.Parameters.AddWithValue("@function_name", If(function_name, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Runs a one-value query on the local database and gives the value as text ("" for no row).
    ''' </summary>
    Public Function getSQLiteDateTime(ByVal sql As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = sql
        Dim r As Object = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If r Is Nothing OrElse IsDBNull(r) Then Return ""
        Return r.ToString
    End Function

    ''' <summary>
    ''' Empties posdetail_temp, the scratch lines of receipts being built, before receipts are
    ''' synchronised.
    ''' </summary>
    Public Sub getClearPosDtl_temp()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "DELETE FROM posdetail_temp"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
End Class
