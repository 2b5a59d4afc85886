' Declares instance fields for a partial class that imports SQL Server, SQL Server Compact and
' MySQL client namespaces.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlServerCe
Imports MySql.Data.MySqlClient

Partial Public Class clsSQLceUpdate
    Private sqlceFileLoc As String
    Dim db As dbComm
    Dim bmoadmin3x As clsAdmin3x
    Dim string_func_cls As String_func
    ''' <summary>
    ''' Holds zero until some code assigns it.
    ''' </summary>
    Dim varDatabaseVersion As Integer

End Class
