' Stand-in for System.Data.SqlServerCe (SQL Server Compact, a native Windows engine that cannot run
' here). Only the members the code calls. Opening a connection or touching a database file refuses
' with a clear "not supported" error; the code reaches these types in its "standalone" mode (which
' the program's start turns off), in the old .sdf migration forms and in the .sdf repair tool.
Imports System.Data.Common
Imports System.IO

Namespace System.Data.SqlServerCe

    Friend Module SqlCeEngineState
        Friend Function NotSupported() As Exception
            Return New PlatformNotSupportedException("SQL Server Compact is not supported on this platform.")
        End Function

        ''' <summary>The file named by "Data Source=" in a connection string.</summary>
        Friend Function DataSourceOf(ByVal connectionString As String) As String
            Dim b As New DbConnectionStringBuilder()
            b.ConnectionString = connectionString
            For Each key As String In New String() {"Data Source", "DataSource"}
                If b.ContainsKey(key) Then Return CStr(b(key)).Trim()
            Next
            Return ""
        End Function
    End Module

    Public Class SqlCeConnection
        Inherits DbConnection
        Private cs As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return cs
            End Get
            Set(value As String)
                cs = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return DataSourceOf(cs)
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return DataSourceOf(cs)
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Throw NotSupported()
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return ConnectionState.Closed
            End Get
        End Property

        Public Overrides Sub Open()
            Throw NotSupported()
        End Sub

        Public Overrides Sub Close()
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw NotSupported()
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Throw NotSupported()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New SqlCeCommand("", Me)
        End Function
    End Class

    Public Class SqlCeParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal parameterName As String, ByVal dbType As DbType)
            Me.ParameterName = parameterName
            Me.DbType = dbType
        End Sub

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub

        Public Overrides Property DbType As DbType = DbType.String
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.String
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits DbParameterCollection
        Private ReadOnly items As New List(Of SqlCeParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As SqlCeParameter
            Dim p As New SqlCeParameter(parameterName, value)
            items.Add(p)
            Return p
        End Function

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return items
            End Get
        End Property

        Public Overrides Function Add(value As Object) As Integer
            items.Add(DirectCast(value, SqlCeParameter))
            Return items.Count - 1
        End Function

        Public Overrides Sub AddRange(values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            items.Clear()
        End Sub

        Public Overrides Function Contains(value As Object) As Boolean
            Return items.Contains(TryCast(value, SqlCeParameter))
        End Function

        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            CType(items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return items.GetEnumerator()
        End Function

        Public Overrides Function IndexOf(value As Object) As Integer
            Return items.IndexOf(TryCast(value, SqlCeParameter))
        End Function

        Public Overrides Function IndexOf(parameterName As String) As Integer
            Return items.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(index As Integer, value As Object)
            items.Insert(index, DirectCast(value, SqlCeParameter))
        End Sub

        Public Overrides Sub Remove(value As Object)
            items.Remove(TryCast(value, SqlCeParameter))
        End Sub

        Public Overrides Sub RemoveAt(index As Integer)
            items.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(parameterName As String)
            RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return items(index)
        End Function

        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return items(IndexOf(parameterName))
        End Function

        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            items(index) = DirectCast(value, SqlCeParameter)
        End Sub

        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            items(IndexOf(parameterName)) = DirectCast(value, SqlCeParameter)
        End Sub
    End Class

    Public Class SqlCeCommand
        Inherits DbCommand
        Private ReadOnly params As New SqlCeParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Public Shadows Property Connection As SqlCeConnection

        Public Shadows ReadOnly Property Parameters As SqlCeParameterCollection
            Get
                Return params
            End Get
        End Property

        Public Shadows Function ExecuteReader() As SqlCeDataReader
            Return DirectCast(ExecuteDbDataReader(CommandBehavior.Default), SqlCeDataReader)
        End Function

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return Connection
            End Get
            Set(value As DbConnection)
                Connection = DirectCast(value, SqlCeConnection)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return params
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
            Throw NotSupported()
        End Sub

        Public Overrides Function ExecuteNonQuery() As Integer
            Throw NotSupported()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Throw NotSupported()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqlCeParameter()
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Throw NotSupported()
        End Function
    End Class

    ''' <summary>Rows read from a SQL CE file. No file can be opened here, so no reader is ever handed out.</summary>
    Public MustInherit Class SqlCeDataReader
        Inherits DbDataReader
    End Class

    Public Class SqlCeDataAdapter
        Inherits DbDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal connectionString As String)
            SelectCommand = New SqlCeCommand(selectCommandText, New SqlCeConnection(connectionString))
        End Sub
    End Class

    Public Enum RepairOption
        DeleteCorruptedRows = 0
        RecoverCorruptedRows = 1
        RecoverAllPossibleRows = 2
        RecoverAllOrFail = 3
    End Enum

    ''' <summary>Verify, repair and shrink of a .sdf file. The file must exist; the engine that reads it does not.</summary>
    Public Class SqlCeEngine
        Private ReadOnly cs As String

        Public Sub New(ByVal connectionString As String)
            cs = connectionString
        End Sub

        Private Sub CheckFile()
            Dim path As String = DataSourceOf(cs)
            If path = "" Then Throw New ArgumentException("The connection string names no Data Source.")
            If Not File.Exists(path) Then Throw New FileNotFoundException("The database file cannot be found.", path)
            Throw NotSupported()
        End Sub

        Public Function Verify() As Boolean
            CheckFile()
            Return False
        End Function

        Public Sub Repair(ByVal destinationConnectionString As String, ByVal options As RepairOption)
            CheckFile()
        End Sub

        Public Sub Shrink()
            CheckFile()
        End Sub
    End Class

End Namespace
