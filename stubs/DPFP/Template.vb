' Stand-in for the DigitalPersona One Touch fingerprint SDK (DPFP), a device driver that cannot be had
' here. Only the members the code calls. A template is the stored bytes of an enrolled finger; no
' reader is ever attached, so no new finger is captured.
Namespace DPFP

    Public Class Template
        Private data As Byte()

        Public Sub New()
        End Sub

        ''' <summary>Loads a template from the bytes a previous Serialize gave.</summary>
        Public Sub DeSerialize(ByVal bytes As Byte())
            If bytes Is Nothing OrElse bytes.Length = 0 Then Throw New ArgumentException("The template is empty.")
            data = CType(bytes.Clone(), Byte())
        End Sub

        Public Sub Serialize(ByRef bytes As Byte())
            bytes = If(data Is Nothing, New Byte() {}, CType(data.Clone(), Byte()))
        End Sub
    End Class

End Namespace
