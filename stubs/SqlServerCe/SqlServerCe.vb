' Stand-in for System.Data.SqlServerCe (SQL Server Compact, a native Windows engine that cannot run
' here). Only the members the code calls. Opening a connection refuses with a clear error; the code
' reaches these types only in its "standalone" mode, which the program's start turns off.
Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Implements IDisposable
        Public Property ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            Throw New PlatformNotSupportedException("SQL Server Compact is not supported on this platform.")
        End Sub

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeCommand
        Public Property CommandText As String
        Public Property Connection As SqlCeConnection

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Public Property SelectCommand As SqlCeCommand

        Public Sub New(ByVal selectCommandText As String, ByVal connectionString As String)
            SelectCommand = New SqlCeCommand(selectCommandText, New SqlCeConnection(connectionString))
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            SelectCommand.Connection.Open()
            Return 0
        End Function
    End Class

    Public Class SqlCeParameter
        Public Property ParameterName As String
        Public Property DbType As DbType
        Public Property Value As Object

        Public Sub New(ByVal parameterName As String, ByVal dbType As DbType)
            Me.ParameterName = parameterName
            Me.DbType = dbType
        End Sub
    End Class

End Namespace
