' Stand-in for the MyKad (Malaysian identity card) smart-card reader library. Only the members the
' code calls. No card reader is attached: the reader list answers the PC/SC "no readers available"
' code, and nothing is ever read from a card.
Imports System.IO

Public Class MyKad
    ''' <summary>PC/SC SCARD_E_NO_READERS_AVAILABLE.</summary>
    Private Const NoReadersAvailable As Integer = &H8010002E

    ''' <summary>Whether the card's JPN1 file is held in memory; it never is without a reader.</summary>
    Public Shared Property cachedJPN1 As Boolean

    Private Shared Function NoReader() As Exception
        Return New InvalidOperationException("No MyKad card reader is connected.")
    End Function

    ''' <summary>Fills readers with the names of the attached readers and returns a PC/SC result code.</summary>
    Public Shared Function GetReaders(ByRef readers As Char()()) As Integer
        readers = New Char()() {}
        Return NoReadersAvailable
    End Function

    Public Shared Function SelectReader(ByVal readerName As String) As Boolean
        Return False
    End Function

    Public Shared Sub ClearReader()
        cachedJPN1 = False
    End Sub

    Public Shared Sub DisconnectFromReader()
        cachedJPN1 = False
    End Sub

    Public Shared Sub CacheJPN1()
        Throw NoReader()
    End Sub

    Public Shared Function ReadInfo(ByVal field As Char()) As String
        Throw NoReader()
    End Function

    Public Shared Sub ReadPhoto(ByVal output As Stream)
        Throw NoReader()
    End Sub
End Class
