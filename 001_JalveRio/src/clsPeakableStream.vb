''' <summary>
''' Reads a whole string into a queue of lines when built, then hands them out one at a time:
''' PeekLine shows the next line without removing it, and ReadLine removes it.
''' </summary>
Public Class clsPeakableStream
    Private Underlying_int As System.IO.StringReader
    Private BufferedLines As New Queue(Of String)


    Public Sub New(underlying As String)
        Underlying_int = New System.IO.StringReader(underlying)
        While Underlying_int.Peek() > 0
            Dim line As String = Underlying_int.ReadLine
            BufferedLines.Enqueue(line)
        End While


    End Sub

    Public Function PeekLine() As String
        If BufferedLines.Count > 0 Then

            Dim line As String = BufferedLines.Peek()
            ' A blank line comes back as a single space, so callers can tell it apart from the
            ' empty string returned once the queue is used up.
            If line = "" Then
                line = " "
            End If
            Return line
        Else
            Return ""
        End If
    End Function
    Public Function ReadLine() As String
        If BufferedLines.Count > 0 Then

            Dim line As String = BufferedLines.Dequeue()
            If line = "" Then
                line = " "
            End If
            Return line
        Else
            Return ""
        End If
    End Function


End Class
