' Stand-in for the media part of the Ozeki VoIP SIP SDK (Ozeki.Media: audio devices, codecs, media
' connections), a commercial Windows library. Only the members the code calls. No sound device is
' attached: the default microphone and speaker are Nothing, and nothing is ever played or recorded.
Namespace Ozeki.Media.Codec

    Public Enum CodecMediaType
        Audio
        Video
    End Enum

    Public Class CodecInfo
        Public ReadOnly Property PayloadType As Integer
        Public ReadOnly Property CodecName As String
        Public ReadOnly Property MediaType As CodecMediaType
        Public Property Enabled As Boolean = True

        Public Sub New(ByVal payloadType As Integer, ByVal codecName As String, ByVal mediaType As CodecMediaType)
            Me.PayloadType = payloadType
            Me.CodecName = codecName
            Me.MediaType = mediaType
        End Sub
    End Class

End Namespace

Namespace Ozeki.Media.MediaHandlers

    ''' <summary>A sound device; there is none here, so GetDefaultDevice gives Nothing.</summary>
    Public MustInherit Class AudioDevice
        Public Sub Start()
            Throw New InvalidOperationException("No sound device is attached.")
        End Sub

        Public Sub [Stop]()
            Throw New InvalidOperationException("No sound device is attached.")
        End Sub
    End Class

    Public Class Microphone
        Inherits AudioDevice

        Public Shared Function GetDefaultDevice() As Microphone
            Return Nothing
        End Function
    End Class

    Public Class Speaker
        Inherits AudioDevice

        Public Shared Function GetDefaultDevice() As Speaker
            Return Nothing
        End Function
    End Class

    ''' <summary>Which media handlers are wired to which.</summary>
    Public Class MediaConnector
        Private ReadOnly links As New List(Of Tuple(Of Object, Object))

        Public Sub Connect(ByVal source As Object, ByVal target As Object)
            If source Is Nothing OrElse target Is Nothing Then Throw New ArgumentNullException(If(source Is Nothing, "source", "target"))
            links.Add(Tuple.Create(source, target))
        End Sub

        Public Sub Disconnect(ByVal source As Object, ByVal target As Object)
            If source Is Nothing OrElse target Is Nothing Then Throw New ArgumentNullException(If(source Is Nothing, "source", "target"))
            links.RemoveAll(Function(l) l.Item1 Is source AndAlso l.Item2 Is target)
        End Sub
    End Class

    ''' <summary>The audio of a call, attached to it while it runs.</summary>
    Public MustInherit Class PhoneCallAudioHandler
        Private attached As Ozeki.VoIP.IPhoneCall

        Public Sub AttachToCall(ByVal phoneCall As Ozeki.VoIP.IPhoneCall)
            If phoneCall Is Nothing Then Throw New ArgumentNullException("phoneCall")
            attached = phoneCall
        End Sub

        Public Sub Detach()
            attached = Nothing
        End Sub
    End Class

    Public Class PhoneCallAudioSender
        Inherits PhoneCallAudioHandler
    End Class

    Public Class PhoneCallAudioReceiver
        Inherits PhoneCallAudioHandler
    End Class

    ''' <summary>An MP3 file to play; the file must exist, but there is no speaker to play it on.</summary>
    Public Class MP3StreamPlayback
        Private ReadOnly fileName As String

        Public Sub New(ByVal fileName As String)
            If Not IO.File.Exists(fileName) Then Throw New IO.FileNotFoundException("The sound file cannot be found.", fileName)
            Me.fileName = fileName
        End Sub

        Public Sub Start()
            Throw New InvalidOperationException("No sound device is attached.")
        End Sub

        Public Sub [Stop]()
        End Sub
    End Class

End Namespace
