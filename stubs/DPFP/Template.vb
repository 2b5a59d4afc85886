' Stand-in for the DigitalPersona One Touch fingerprint SDK (DPFP), a device driver that cannot be had
' here. Only the members the code calls. A template is the stored bytes of an enrolled finger; no
' reader is ever attached, so no new finger is captured.
Imports System.IO

Namespace DPFP

    Public Class Template
        Private data As Byte()

        Public Sub New()
        End Sub

        ''' <summary>Reads a template saved to a file earlier.</summary>
        Public Sub New(ByVal stream As Stream)
            Using ms As New MemoryStream()
                stream.CopyTo(ms)
                DeSerialize(ms.ToArray())
            End Using
        End Sub

        ''' <summary>Loads a template from the bytes a previous Serialize gave.</summary>
        Public Sub DeSerialize(ByVal bytes As Byte())
            If bytes Is Nothing OrElse bytes.Length = 0 Then Throw New ArgumentException("The template is empty.")
            data = CType(bytes.Clone(), Byte())
        End Sub

        ''' <summary>Fills bytes with the template and returns them too (the callers use both forms).</summary>
        Public Function Serialize(ByRef bytes As Byte()) As Byte()
            bytes = If(data Is Nothing, New Byte() {}, CType(data.Clone(), Byte()))
            Return bytes
        End Function
    End Class

    ''' <summary>A fingerprint image as a reader delivers it. No reader is attached, so none is ever made.</summary>
    Public Class Sample
        Friend data As Byte()
    End Class

    ''' <summary>The features taken from one sample.</summary>
    Public Class FeatureSet
        Friend data As Byte()
    End Class

End Namespace
