' Stands in for Microsoft SQL Server: a TDS server on 127.0.0.1 for Mono's System.Data.SqlClient, which keeps every
' catalog in a SQLite file (<data folder>/<catalog>.db) and runs the program's T-SQL there after translating it.
' Usage: mono SqlServer.exe [port (1433)] [data folder (./data)] [-v: print each statement]
Imports System.Net
Imports System.Net.Sockets

Module Program
    Public Verbose As Boolean

    Sub Main(ByVal args As String())
        Dim port As Integer = 1433
        Catalogs.DataDir = "data"
        For Each a In args
            If a = "-v" Then
                Verbose = True
            ElseIf IsNumeric(a) Then
                port = CInt(a)
            Else
                Catalogs.DataDir = a
            End If
        Next
        Catalogs.DataDir = IO.Path.GetFullPath(Catalogs.DataDir)
        IO.Directory.CreateDirectory(Catalogs.DataDir)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & port & ", data in " & Catalogs.DataDir)
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim s As New Session(client)
            Dim th As New Threading.Thread(AddressOf s.Run) With {.IsBackground = True}
            th.Start()
        Loop
    End Sub
End Module
