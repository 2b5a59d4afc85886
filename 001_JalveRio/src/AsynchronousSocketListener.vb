' Accepts TCP connections on one port and turns what each client sends into a request string in
' one of three ways. Text tagged "selfservice(^P^)" from the loopback address is taken as plain
' text. Text wrapped in "[API]" tags is unwrapped. Anything else is decrypted with the shared
' Triple DES cipher. Requests that contain "<EOF>" are split into messages for tcpAPI.apiMsg, and
' the reply goes back through Senddata, which closes the socket. Requests marked "API:" go to a
' new clsAPI instead. Anything else keeps the connection reading. The accept loop re-arms itself
' from AcceptCallback, and no request is handled unless modGlobals.WELSALIX3x is set.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Imports System.IO
Public Class AsynchronousSocketListener
    ''' <summary>
    ''' Shared by every connection: it goes up by one on each decoded read and goes back to 0 when
    ''' an "&lt;EOF&gt;" or "API:" request is recognised.
    ''' </summary>
    Private Shared ge As Int32
    Public Shared allDone As New ManualResetEvent(False)
    Public Shared sd(100) As String
    ''' <summary>
    ''' One cipher instance shared by all connections. It decrypts untagged input and encrypts
    ''' replies. Because it uses zero padding, decrypted text can end in zero bytes, which
    ''' ReadCallback trims.
    ''' </summary>
    Private Shared pEnc As New ixlavel.WelsalixTripleDes("<3DES-KEY-24-CHARACTERS>", "<IV-8CH>", System.Security.Cryptography.CipherMode.CBC, System.Security.Cryptography.PaddingMode.Zeros)
    ''' <summary>
    ''' Shared handler for every "&lt;EOF&gt;" message, whichever connection it arrived on.
    ''' </summary>
    Private Shared tcpAPI As New clsTcpAPI3x
    Private Shared timer As System.Threading.Timer
    ''' <summary>
    ''' Returns the text before the first colon, for example "host:8080" gives "host". Input with no
    ''' colon comes back unchanged.
    ''' </summary>
    Public Shared Function endpointIP(remoteEndPoint As String) As String
        Dim localIP As String = remoteEndPoint
        Dim ipParts As String() = localIP.Split(New Char(0) {":"c})
        Return ipParts(0)
    End Function
    Private listenThread As Thread
    Public readdone As Boolean
    Public runListener As Boolean = True
    Dim listener As System.Net.Sockets.Socket

    ''' <summary>
    ''' Binds to every local IPv4 interface on the port with a backlog of 100, then starts the
    ''' listen thread. If binding fails, the exception is caught and no thread is started.
    ''' </summary>
    Public Sub New(portNumber As Integer)

        ' Establish the local endpoint for the socket.
        Dim localEndPoint = New IPEndPoint(IPAddress.Any, portNumber)
        Try
            ' Create a TCP/IP socket.
            listener = New Socket(AddressFamily.InterNetwork, _
                SocketType.Stream, ProtocolType.Tcp)

            ' Bind the socket to the local endpoint and 
            ' listen for incoming connections.
            listener.Bind(localEndPoint)
            listener.Listen(100)

            ' The thread only issues the first BeginAccept and then ends. Each later accept is
            ' chained from AcceptCallback.
            listenThread = New Thread(AddressOf listen)
            listenThread.Start()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub listen()
        ' Start an asynchronous socket to listen for connections.
        Console.WriteLine("Waiting for a connection...")
        readdone = False

        listener.BeginAccept( _
            New AsyncCallback(AddressOf AcceptCallback), _
            listener)
    End Sub
    Public Sub terminateloop()
        readdone = True
    End Sub
    ''' <summary>
    ''' Keeps the bytes from the first non-zero byte to the last non-zero byte. For example,
    ''' {0,65,66,0} gives start 1 and end 2, so it returns {65,66}. If every byte is zero, both
    ''' indices stay 0 and the result is the single byte by(0).
    ''' </summary>
    Private Shared Function trimEmptyByte(by As Byte()) As Byte()
        Dim startIndex As Int32, endIndex As Int32, i As Int32, j As Int32

        For i = 0 To by.Length - 1
            If (by(i) <> Nothing) Then
                startIndex = i
                Exit For
            End If
        Next

        For j = by.Length - 1 To 0 Step -1
            If (by(j) <> Nothing) Then
                endIndex = j
                Exit For
            End If
        Next

        Dim dataBuffer(endIndex - startIndex + 1 - 1) As Byte
        Array.Copy(by, startIndex, dataBuffer, 0, dataBuffer.Length)
        Return dataBuffer
    End Function
   
    ''' <summary>
    ''' Gives each client its own StateObject, so its received bytes build up apart from other
    ''' clients. It starts a receive of up to 10000 bytes, then re-arms the accept so the next
    ''' client can connect.
    ''' </summary>
    Public Sub AcceptCallback(ar As IAsyncResult)
        ' Get the socket that handles the client request.
        Dim listener As Socket = CType(ar.AsyncState, Socket)
        Dim handler As Socket = listener.EndAccept(ar)

        ' Create the state object.
        Dim state As New StateObject
        state.workSocket = handler

        Dim result As IAsyncResult = handler.BeginReceive(state.buffer, 0, 10000, 0, _
            New AsyncCallback(AddressOf ReadCallback), state)
        listener.BeginAccept( _
            New AsyncCallback(AddressOf AcceptCallback), _
            listener)

    End Sub 'AcceptCallback
    ''' <summary>
    ''' Shuts down and closes the socket passed as the timer state, then disposes the shared timer.
    ''' Any exception is swallowed.
    ''' </summary>
    Private Shared Sub OnTimer(obj As Object)
        Dim handler As Socket = CType(obj, Socket)
        Try
            handler.Shutdown(SocketShutdown.Both)
            handler.Close()
            timer.Dispose()
        Catch ex As Exception
            Dim casd As Int32 = 1
        End Try
    End Sub
    ''' <summary>
    ''' Runs once per completed receive. It decodes the whole buffer built up so far and either
    ''' answers, or issues another receive on the same state so more bytes can arrive.
    ''' </summary>
    Public Shared Sub ReadCallback(ByVal ar As IAsyncResult)
        ' Retrieve the state object and the handler socket
        ' from the asynchronous state object.
        Dim state As StateObject = CType(ar.AsyncState, StateObject)
        Dim handler As Socket = state.workSocket
        Dim readsuccess As Boolean = False
        ' Read data from the client socket. 
        Dim bytesRead As Int32 = handler.EndReceive(ar)
        Dim dataReceivied As Byte()
        Dim tempstr As String
        ' Zero bytes read means the peer closed its side, so the else branch shuts the socket
        ' down.
        If bytesRead > 0 Then
            ' There  might be more data, so store the data received so far.
            ' Check for end-of-file tag. If it is not there, read 
            ' more data.
            Dim i As Integer
            ' New bytes are added to commBuf, and dataReceivied is rebuilt from all of commBuf.
            ' Each pass therefore decodes the entire request so far, not just the latest chunk.
            For i = 0 To bytesRead - 1
                state.commBuf.Add(state.buffer(i))
            Next
            Dim tempByte As Byte()
            dataReceivied = New Byte(state.commBuf.Count - 1) {}
            For i = 0 To state.commBuf.Count - 1
                dataReceivied(i) = state.commBuf(i)
            Next
            Dim receivedString As String = Encoding.ASCII.GetString(dataReceivied)
          
            Dim remoteIP As String = CType(handler.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString
            tempstr = ""
            ' The plain-text path is honoured only when the remote address is 127.0.0.1. The same
            ' tag from any other host falls through to the API check or to decryption.
            If receivedString.Contains("selfservice(^P^)") And remoteIP = "127.0.0.1" Then
                tempstr = receivedString.Replace("selfservice(^P^)", "")
            ElseIf receivedString.Contains("[API]") Then
                Dim sf As New ixlavel.String_func
                ' Takes the text between the tags and adds an "API:" prefix so the branch further
                ' down can recognise it. Only "%20" is decoded.
                tempstr = ixlavel.String_func.GetStringBetween(receivedString, "[API]", "[/API]")
                tempstr = "API:" + tempstr
                tempstr = Replace(tempstr, "%20", " ")
            Else
                tempstr = pEnc.Decrypt(dataReceivied)
            End If
            ' An empty result means nothing usable has been decoded yet. The read is re-armed with
            ' commBuf kept, so the next chunk is added to it.
            If tempstr = "" Then
                handler.BeginReceive(state.buffer, 0, 10000, 0, _
                                                 New AsyncCallback(AddressOf ReadCallback), state)
                Return
            End If
            tempByte = Encoding.ASCII.GetBytes(tempstr)
            Dim endIndex As Int32, x As Int32
            ' Finds the last non-zero byte so that trailing zero padding is dropped. For example,
            ' "AB" followed by two zero bytes gives endIndex 1 and a two-byte buffer.
            For x = tempByte.Length - 1 To 0 Step -1
                If (tempByte(x) <> Nothing) Then
                    endIndex = x
                    Exit For
                End If
            Next
            Dim dataBuffer(endIndex) As Byte
            Array.Copy(tempByte, dataBuffer, endIndex + 1)
            Dim ddd As String = Encoding.ASCII.GetString(dataBuffer)

            ge += 1
            Dim localPortInt As String = CType(handler.LocalEndPoint, System.Net.IPEndPoint).Port.ToString
            Dim outputStr As String = ""


            If tempstr.IndexOf("<EOF>") > -1 Then
                ge = 0
                If Not modGlobals.WELSALIX3x Is Nothing Then
                    ' Each "<EOF>" ends one message, so "a<EOF>b<EOF>" gives "a", "b" and an empty
                    ' piece, which is skipped.
                    For Each strTemp In Split(tempstr, "<EOF>")
                        If strTemp = "" Then Continue For
                        Dim byteString As Byte() = Encoding.ASCII.GetBytes(strTemp)
                        Dim dataBufferAddAPI As Byte() = trimEmptyByte(byteString)
                        strTemp = Encoding.ASCII.GetString(dataBufferAddAPI)
                        strTemp = strTemp.Replace("<EOF>", "")
                        ' For an "@login" command, the message is rebuilt from its first two
                        ' "(^|^)" fields with the client IP and local port added. It expects a
                        ' second field to be present.
                        Dim strTempSplitMark As String() = Split(strTemp.Replace("<EOF>", ""), "(^|^)")
                        If strTempSplitMark(0) = "@login" Or strTempSplitMark(0).Contains("@login") Then
                            strTemp = strTempSplitMark(0) & "(^|^)" & strTempSplitMark(1) & "~~remoteip=" & remoteIP & "~~localport=" & localPortInt & "<EOF>"
                        End If
                        Dim strcheck As String = ""
                        If strTempSplitMark.Count > 2 Then
                            strcheck = strTempSplitMark(2)
                        End If

                        ' Messages of three characters or fewer are not dispatched.
                        If strTemp.Length > 3 Then
                            outputStr = tcpAPI.apiMsg(strTemp)
                            Dim byteDataWrite As Byte()
                            ' The reply is plain only for loopback self-service requests. Every
                            ' other reply is encrypted.
                            If receivedString.Contains("selfservice(^P^)") And remoteIP = "127.0.0.1" Then
                                byteDataWrite = Encoding.ASCII.GetBytes(outputStr)
                            Else
                                byteDataWrite = pEnc.Encrypt(outputStr)
                            End If
                            ' Senddata closes the socket after sending.
                            Senddata(handler, byteDataWrite)
                            If Not byteDataWrite Is Nothing Then
                                Console.WriteLine("sending " + byteDataWrite.Length.ToString)
                            End If
                        End If


                    Next
                End If
            ElseIf tempstr.StartsWith("API:") Then
                tempstr = Replace(tempstr, "API:", "")
                ge = 0
                If Not modGlobals.WELSALIX3x Is Nothing Then

                    Dim APIAsync As New clsAPI
                    outputStr = APIAsync.apiMsg(tempstr)
                    If outputStr <> "" Then

                        Dim byteDatas As Byte()
                        byteDatas = Encoding.ASCII.GetBytes(outputStr)
                        handler.Send(byteDatas)
                        If Not byteDatas Is Nothing Then
                            Console.WriteLine("sending " + byteDatas.Length.ToString)
                        End If

                    End If


                End If

                Console.WriteLine("Read {0} bytes from socket. " + vbLf + " Data : {1}", tempstr.Length, tempstr)


            Else

                ' The decoded text has neither marker yet, so the read continues and keeps
                ' building the request.
                handler.BeginReceive(state.buffer, 0, 10000, 0, _
                  New AsyncCallback(AddressOf ReadCallback), state)
            End If
        Else
            handler.Shutdown(SocketShutdown.Both)
            handler.Close()
        End If

    End Sub 'ReadCallback


    ''' <summary>
    ''' Sends asynchronously. SendCallbackEnd then ends the send and closes the socket.
    ''' </summary>
    Private Shared Sub SendEnd(ByVal handler As Socket, ByVal data As Byte())
        Dim byteData As Byte() = data

        ' Begin sending the data to the remote device.
        Dim result As IAsyncResult = handler.BeginSend(byteData, 0, byteData.Length, 0, _
            New AsyncCallback(AddressOf SendCallbackEnd), handler)


    End Sub 'SendEnd
    ''' <summary>
    ''' Sends in a blocking call and shuts the socket down. Errors are swallowed, and the socket is
    ''' closed on either path.
    ''' </summary>
    Private Shared Sub Senddata(ByVal handler As Socket, ByVal data As Byte())
        Dim byteData As Byte() = data
        Try
            Dim bytesSent As Integer = handler.Send(byteData)
            handler.Shutdown(SocketShutdown.Both)
        Catch ex As Exception

        End Try

        handler.Close()
    End Sub


    Private Shared Sub SendCallbackEnd(ByVal ar As IAsyncResult)
        ' Retrieve the socket from the state object.
        Dim handler As Socket = CType(ar.AsyncState, Socket)

        ' Complete sending the data to the remote device.
        Dim bytesSent As Integer = handler.EndSend(ar)
        Console.WriteLine("Sent {0} bytes to client.", bytesSent)

        handler.Shutdown(SocketShutdown.Both)
        handler.Close()
    End Sub 'SendCallbackEnd


    ''' <summary>
    ''' Appends one line to a file whose path is SettingLoc followed by the remote IP. The writer is
    ''' closed whether or not the write succeeds.
    ''' </summary>
    Public Sub recordData(ByVal remoteIP As String, data As String)
        Dim fullSaveloc As String = ""

        Dim objStreamWriter As StreamWriter

        objStreamWriter = Nothing
        Try
            objStreamWriter = New StreamWriter(SettingLoc & remoteIP, True)
            objStreamWriter.WriteLine(data)
            objStreamWriter.Close()
        Catch ex As Exception
            If Not objStreamWriter Is Nothing Then objStreamWriter.Close()
        End Try
    End Sub
  
End Class
