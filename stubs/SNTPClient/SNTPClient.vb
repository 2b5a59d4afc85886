' Stand-in for the sample-code SNTPClient class (internet time). Only the members the code calls:
' one SNTP (RFC 4330) query over UDP port 123 to the named server, giving the server's time as local
' time. The system clock is not changed here: on Linux the system's own time service keeps it.
Imports System.Net
Imports System.Net.Sockets

Public Class SNTPClient
    Private ReadOnly host As String
    Public Property TimeoutMilliseconds As Integer = 5000

    Public Sub New(ByVal host As String)
        Me.host = host
    End Sub

    ''' <summary>NTP timestamp (seconds since 1900 as 32.32 fixed point) at the given offset, as UTC.</summary>
    Private Shared Function ReadTimestamp(ByVal data As Byte(), ByVal offset As Integer) As DateTime
        Dim seconds As ULong = 0, fraction As ULong = 0
        For i As Integer = 0 To 3
            seconds = (seconds << 8) Or data(offset + i)
            fraction = (fraction << 8) Or data(offset + 4 + i)
        Next
        Dim ms As Double = seconds * 1000.0 + fraction * 1000.0 / 4294967296.0
        Return New DateTime(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddMilliseconds(ms)
    End Function

    ''' <summary>Asks the server for the time and returns it as local time (corrected for half the round trip).</summary>
    Public Function Connect(ByVal updateSystemTime As Boolean) As DateTime
        Dim request(47) As Byte
        request(0) = &H1B   ' leap indicator 0, version 3, mode 3 (client)
        Using udp As New UdpClient()
            udp.Client.ReceiveTimeout = TimeoutMilliseconds
            udp.Connect(host, 123)
            Dim sent As DateTime = DateTime.UtcNow
            udp.Send(request, request.Length)
            Dim remote As New IPEndPoint(IPAddress.Any, 0)
            Dim reply As Byte() = udp.Receive(remote)
            Dim received As DateTime = DateTime.UtcNow
            If reply.Length < 48 Then Throw New InvalidOperationException("The time server sent a short reply.")
            If (reply(0) And &H7) <> 4 Then Throw New InvalidOperationException("The reply is not from a time server.")
            Dim serverReceived As DateTime = ReadTimestamp(reply, 32)
            Dim serverSent As DateTime = ReadTimestamp(reply, 40)
            Dim offset As TimeSpan = TimeSpan.FromTicks(((serverReceived - sent) + (serverSent - received)).Ticks \ 2)
            Return received.Add(offset).ToLocalTime()
        End Using
    End Function
End Class
