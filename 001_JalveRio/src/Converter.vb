''' <summary>
''' The amount in words of ixlavel.Converter, under the name JalveRio.Converter that the program's
''' reports use.
''' </summary>
Public Class Converter
    Inherits ixlavel.Converter

    Public Sub New(ByVal amount_dbl As Double, ByVal style_ As ixlavel.Converter.ConvertStyle)
        MyBase.New(amount_dbl, style_)
    End Sub
End Class
