' Stand-in for ThoughtWorks.QRCode (QRCodeEncoder), which is not served. Only the members the code
' calls; the QR symbol is made and drawn by the QRCoder package.
Imports QRCoder

Namespace ThoughtWorks.QRCode.Codec

    Public Class QRCodeEncoder
        Public Enum ENCODE_MODE
            ALPHA_NUMERIC
            NUMERIC
            [BYTE]
        End Enum

        Public Enum ERROR_CORRECTION
            L
            M
            Q
            H
        End Enum

        Public Property QRCodeEncodeMode As ENCODE_MODE = ENCODE_MODE.BYTE
        Public Property QRCodeErrorCorrect As ERROR_CORRECTION = ERROR_CORRECTION.M
        ''' <summary>1 to 40; 0 lets the text's length choose the smallest version.</summary>
        Public Property QRCodeVersion As Integer = 7
        ''' <summary>Pixels a module.</summary>
        Public Property QRCodeScale As Integer = 4

        ''' <summary>The QR symbol of the text, black on white, with no quiet zone around it.</summary>
        Public Function Encode(ByVal content As String) As Bitmap
            If content Is Nothing OrElse content = "" Then Throw New ArgumentException("There is no text to encode.")
            Dim ecc As QRCodeGenerator.ECCLevel
            Select Case QRCodeErrorCorrect
                Case ERROR_CORRECTION.L : ecc = QRCodeGenerator.ECCLevel.L
                Case ERROR_CORRECTION.Q : ecc = QRCodeGenerator.ECCLevel.Q
                Case ERROR_CORRECTION.H : ecc = QRCodeGenerator.ECCLevel.H
                Case Else : ecc = QRCodeGenerator.ECCLevel.M
            End Select
            Dim version As Integer = If(QRCodeVersion <= 0, -1, QRCodeVersion)
            Using generator As New QRCodeGenerator()
                Using data As QRCodeData = generator.CreateQrCode(content, ecc, forceUtf8:=True, requestedVersion:=version)
                    Using code As New Global.QRCoder.QRCode(data)
                        Return code.GetGraphic(Math.Max(1, QRCodeScale), Color.Black, Color.White, drawQuietZones:=False)
                    End Using
                End Using
            End Using
        End Function
    End Class

End Namespace
