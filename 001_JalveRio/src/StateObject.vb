Public Class StateObject
    ' Client socket.
    Public workSocket As System.Net.Sockets.Socket = Nothing
    ' Size of receive buffer.
    Public Const BufferSize As Integer = 10000
    ' Receive buffer.
    Public buffer() As Byte = New Byte(BufferSize) {}
    ' Received data string.
    Public sb As New System.Text.StringBuilder
    ''' <summary>
    ''' Untyped list; items are Object and need casting when read.
    ''' </summary>
    Public commBuf As New ArrayList
End Class
