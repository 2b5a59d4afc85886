' Sends encrypted commands to a TCP server and, on the listening side, reassembles encrypted
' requests, splits them at "<EOF>" markers and answers each one through the shared tcpAPI handler.
' The client path and the listener path use the same shared cipher object pEnc, so what Encrypt
' produces on one side must be what Decrypt accepts on the other. sendMsg opens one connection per
' call and returns the decrypted reply. ReadCallback is an asynchronous receive callback. It
' re-arms BeginReceive with the same StateObject until the bytes gathered so far decrypt to text
' containing "<EOF>". It then replies through Senddata, which closes the socket.
Option Explicit On
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Security.Cryptography
Imports ixlavel
Imports System.Threading
Public Class clsTCPClient

    Dim _ip As String
    ''' <summary>
    ''' 18100 is only the initial value; the constructor shown overwrites it with the caller's port.
    ''' </summary>
    Dim _port As Integer = 18100
    ''' <summary>
    ''' Shared by every instance and by the shared listener methods; with zero padding, decrypted
    ''' text can end in NUL characters, which ReadCallback and trimEmptyByte strip before parsing.
    ''' </summary>
    Private Shared pEnc As New WelsalixTripleDes("REPLACE_WITH_24_CHAR_KEY", "IVHOLDER", CipherMode.CBC, PaddingMode.Zeros)
    Private Shared tcpAPI As New clsTcpAPI3x
    Public Sub New(ByVal ip As String, ByVal port As Integer)
        _ip = ip
        _port = port
    End Sub
    'TCP Client
    Public Function sendMsg(ByVal command As String) As String
        Dim client As New TcpClient
        client.Connect(_ip, _port)
        ' Set after Connect, so it governs the later Write, not the connection attempt.
        client.SendTimeout = 10000
        Dim serverStr As String = ""
        Dim stream As NetworkStream = client.GetStream()

        If stream.CanWrite And stream.CanRead Then

            Dim sendBytes As [Byte]() = pEnc.Encrypt(command)
            stream.Write(sendBytes, 0, sendBytes.Length)
            Dim counter As Integer = 1
            ' Polls for the reply: counter starts at 1 and stops below 500, so there are at most
            ' 499 sleeps of 10 ms, about 5 seconds; if nothing arrives, the read loop below reads
            ' nothing and rByte stays 0.
            Do While (Not stream.DataAvailable And counter < 500)
                counter += 1
                Thread.Sleep(10)
            Loop
            ' VB array bounds are inclusive, so this buffer holds 1025 bytes.
            Dim readBuff(1024) As Byte

            Dim byCmd() As Byte = New Byte(-1) {}
            Dim rByte As Integer = 0

            If stream.CanRead = True Then

                Dim myComplatedMessage As New StringBuilder
                Dim numberOfBytesRead As Integer = 0
                ' Reads until no bytes are waiting; rByte totals the bytes actually read, while
                ' byCmd grows by the whole buffer on each pass.
                Do While stream.DataAvailable
                    rByte = rByte + stream.Read(readBuff, 0, readBuff.Length)
                    byCmd = byCmd.Concat(readBuff).ToArray()
                Loop

            End If


            ' Copies the first rByte bytes into an exact-size array for decryption; with rByte 0
            ' this is an empty array.
            Dim byCmd2(rByte - 1) As Byte
            For zet As Integer = 0 To rByte - 1
                byCmd2(zet) = byCmd(zet)
            Next

            serverStr = DirectCast(pEnc.Decrypt(byCmd2), String)

        ElseIf stream.CanRead = False Then
            client.Close()
        ElseIf stream.CanWrite = False Then
            client.Close()
        End If

        Return serverStr
    End Function
    'TCP LISTENER
    ' State object for reading client data asynchronously
    Public Class StateObject
        ' Client  socket.
        Public workSocket As Socket = Nothing
        ' Size of receive buffer.
        Public Const BufferSize As Integer = 10000
        ' Receive buffer.
        Public buffer(BufferSize) As [Byte]
        ' Received data string.
        Public sb As New StringBuilder
        ' Arraylist to store incoming data
        Public commBuf As New ArrayList
    End Class ' StateObject


    Private Shared hk As Integer
    ''' <summary>
    ''' Runs on each completed receive. Every chunk is appended to state.commBuf, and the whole
    ''' accumulated buffer is decrypted again, so a request split across several receives is handled
    ''' once its bytes decrypt to text holding "&lt;EOF&gt;". A zero-byte read means the peer
    ''' closed, and the socket is shut down.
    ''' </summary>
    Public Shared Sub ReadCallback(ByVal ar As IAsyncResult)
        Dim content As String
        Dim state As StateObject = DirectCast(ar.AsyncState, StateObject)
        Dim handler As Socket = state.workSocket
        Dim read As Boolean = False
        ' Read data from the client socket. 
        Dim bytesRead As Integer = handler.EndReceive(ar)
        If bytesRead > 0 Then
            For i As Integer = 0 To bytesRead - 1
                state.commBuf.Add(state.buffer(i))
            Next i
            Dim byCmd2(state.commBuf.Count - 1) As Byte
            For zet As Integer = 0 To state.commBuf.Count - 1
                byCmd2(zet) = state.commBuf(zet)
            Next

            content = DirectCast(pEnc.Decrypt(byCmd2), String)
            Dim remoteIP As String = DirectCast(handler.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString


            ' Empty decrypted text means the request is incomplete; wait for more bytes on the
            ' same state.
            If (content = "") Then

                handler.BeginReceive(state.buffer, 0, clsTCPClient.StateObject.BufferSize, SocketFlags.None, New AsyncCallback(AddressOf ReadCallback), state)

            Else
                ' Finds the index of the last nonzero byte of content's ASCII form; ePos stays 0
                ' when every byte is zero.
                Dim ePos As Integer
                Dim zb As Byte() = ASCIIEncoding.ASCII.GetBytes(content)

                For i As Integer = zb.Length - 1 To 0 Step -1
                    If zb(i) <> 0 Then
                        ePos = i
                        Exit For
                    End If
                Next

                Dim [cByte](ePos) As Byte
                Array.Copy(zb, [cByte], ePos + 1)

                Dim [sByte] As String = ASCIIEncoding.ASCII.GetString([cByte])

                ' Counts nonempty receives since the last "<EOF>"; reset to 0 when one arrives.
                hk = hk + 1

                If content.IndexOf("<EOF>") > -1 Then
                    hk = 0
                    Dim localPort As String = DirectCast(handler.LocalEndPoint, System.Net.IPEndPoint).Port.ToString
                    Dim msg As String = ""
                    If WELSALIX3x IsNot Nothing Then

                        ' Splitting "a<EOF>b<EOF>" gives "a", "b" and a trailing "", which is
                        ' skipped.
                        Dim tttt As String() = Strings.Split(content, "<EOF>")
                        For Each ct As String In tttt
                            If (ct = "") Then
                                Continue For
                            End If
                            Dim acinfo() As String
                            Dim xb As Byte() = ASCIIEncoding.ASCII.GetBytes(ct)
                            ' Removes leading and trailing zero bytes left by padding before the
                            ' segment is parsed.
                            Dim yb As Byte() = trimEmptyByte(xb)
                            ct = ASCIIEncoding.ASCII.GetString(yb)
                            ct = ct.Replace("<EOF>", "")
                            ' Fields are separated by "(^|^)"; field 0 is the command.
                            acinfo = Strings.Split(ct.Replace("<EOF>", ""), "(^|^)")
                            ' Login messages are rebuilt with the caller's address and this
                            ' listener's port. For example, "@login(^|^)u1" from remote address R
                            ' on port 18100 becomes
                            ' "@login(^|^)u1~~remoteip=R~~localport=18100<EOF>", and any fields
                            ' after the second are dropped.
                            If (acinfo(0) = "@login") Or acinfo(0).Contains("@login") Then
                                ct = acinfo(0) & "(^|^)" & acinfo(1) & "~~remoteip=" & remoteIP & "~~localport=" & localPort & "<EOF>"
                            End If

                            Dim aShopID As String = ""
                            If acinfo.Count > 2 Then aShopID = acinfo(2)
                            ' Segments of three characters or fewer get no reply.
                            If ct.Length > 3 Then
                                msg = tcpAPI.apiMsg(ct)
                                Dim cb As [Byte]() = pEnc.Encrypt(msg)
                                Senddata(handler, cb)
                                Console.WriteLine("sending " + cb.Length.ToString)
                            End If

                        Next

                    End If

                    Console.WriteLine("Read {0} bytes from socket. " & vbLf & " Data : {1}", content.Length, content)
                Else
                    ' No "<EOF>" yet: keep receiving into the same buffer, while commBuf keeps the
                    ' earlier bytes.
                    handler.BeginReceive(state.buffer, 0, clsTCPClient.StateObject.BufferSize, SocketFlags.None, New AsyncCallback(AddressOf ReadCallback), state)
                End If

            End If

        Else
            handler.Shutdown(SocketShutdown.Both)
            handler.Close()
        End If

    End Sub
    ''' <summary>
    ''' Sends the reply synchronously, then shuts down and closes the socket. Exceptions from Send
    ''' or Shutdown are ignored and Close runs in every case, so one reply ends the connection.
    ''' </summary>
    Private Shared Sub Senddata(ByVal handler As Socket, ByVal data As Byte())
        Dim byteData As Byte() = data

        ' Begin sending the data to the remote device.
        Try
            Dim bytesSent As Integer = handler.Send(byteData)
            handler.Shutdown(SocketShutdown.Both)
        Catch e As Exception
        End Try

        handler.Close()
    End Sub
    ''' <summary>
    ''' Returns the slice between the first and last nonzero byte: {0,65,66,0,0} gives stByte 1,
    ''' enByte 2 and the result {65,66}. An all-zero input leaves both indexes at 0 and returns the
    ''' single byte {0}.
    ''' </summary>
    Private Shared Function trimEmptyByte(ByVal by As Byte()) As Byte()
        Dim stByte = 0, enByte As Integer
        Dim kByte() As Byte
        For i As Integer = 0 To by.Length - 1
            If by(i) <> 0 Then
                stByte = i
                Exit For
            End If
        Next
        For i As Integer = by.Length - 1 To 0 Step -1
            If by(i) <> 0 Then
                enByte = i
                Exit For
            End If
        Next
        ReDim kByte(enByte - stByte)
        Array.Copy(by, stByte, kByte, 0, kByte.Length)
        Return kByte
    End Function
End Class
