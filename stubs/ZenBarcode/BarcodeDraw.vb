' Stand-in for Zen.Barcode (Zen Barcode Rendering Framework), which is not served. Only the members
' the code calls: BarcodeDrawFactory's symbologies and Draw. Bars come from ZXing.Net's writers;
' Code 11 and Standard 2 of 5, which ZXing lacks, are laid out here from their bar tables.
Imports ZXing
Imports ZXing.OneD

Namespace Zen.Barcode

    ''' <summary>Draws one symbology: bars one narrow module (times scale) wide, maxBarHeight high.</summary>
    Public MustInherit Class BarcodeDraw

        ''' <summary>The modules of the symbol, True = bar, for the text (check characters included).</summary>
        Protected MustOverride Function Encode(ByVal text As String) As Boolean()

        Public Overridable Function Draw(ByVal text As String, ByVal maxBarHeight As Integer) As Image
            Return Draw(text, maxBarHeight, 1)
        End Function

        Public Overridable Function Draw(ByVal text As String, ByVal maxBarHeight As Integer, ByVal scale As Integer) As Image
            If text Is Nothing OrElse text = "" Then Throw New ArgumentException("There is no text to draw.")
            If scale < 1 Then scale = 1
            If maxBarHeight < 1 Then maxBarHeight = 1
            Dim modules As Boolean() = Encode(text)
            Dim bmp As New Bitmap(modules.Length * scale, maxBarHeight)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                For i As Integer = 0 To modules.Length - 1
                    If modules(i) Then g.FillRectangle(Brushes.Black, i * scale, 0, scale, maxBarHeight)
                Next
            End Using
            Return bmp
        End Function

        ''' <summary>Mod-10 check digit with weights 3,1 from the right (2 of 5 codes).</summary>
        Friend Shared Function Mod10(ByVal digits As String) As Char
            Dim sum As Integer = 0
            For i As Integer = 0 To digits.Length - 1
                Dim d As Integer = AscW(digits(digits.Length - 1 - i)) - 48
                sum += If(i Mod 2 = 0, 3 * d, d)
            Next
            Return ChrW(48 + (10 - sum Mod 10) Mod 10)
        End Function

        Friend Shared Sub CheckDigits(ByVal text As String)
            For Each c As Char In text
                If c < "0"c OrElse c > "9"c Then Throw New ArgumentException("Only digits can be encoded: " & text)
            Next
        End Sub

        ''' <summary>Modules from element widths, alternating bar and space, starting with a bar.</summary>
        Friend Shared Function FromWidths(ByVal widths As List(Of Integer)) As Boolean()
            Dim result As New List(Of Boolean)
            For i As Integer = 0 To widths.Count - 1
                For j As Integer = 1 To widths(i)
                    result.Add(i Mod 2 = 0)
                Next
            Next
            Return result.ToArray()
        End Function
    End Class

    ''' <summary>Code 128 (its mod-103 check character is always part of the symbol).</summary>
    Public Class Code128BarcodeDraw
        Inherits BarcodeDraw

        Protected Overrides Function Encode(ByVal text As String) As Boolean()
            Return New Code128Writer().encode(text)
        End Function
    End Class

    ''' <summary>The one-dimensional symbologies that ZXing.Net writes.</summary>
    Friend Class ZXingBarcodeDraw
        Inherits BarcodeDraw
        Private ReadOnly writer As OneDimensionalCodeWriter
        Private ReadOnly prepare As Func(Of String, String)

        Friend Sub New(ByVal writer As OneDimensionalCodeWriter, ByVal prepare As Func(Of String, String))
            Me.writer = writer
            Me.prepare = prepare
        End Sub

        Protected Overrides Function Encode(ByVal text As String) As Boolean()
            Return writer.encode(If(prepare Is Nothing, text, prepare(text)))
        End Function
    End Class

    ''' <summary>Code 11: digits and "-", 3 bars and 2 spaces a character; check C (and K from 10 characters).</summary>
    Friend Class Code11BarcodeDraw
        Inherits BarcodeDraw
        Private Const Chars As String = "0123456789-"
        Private Shared ReadOnly Patterns As String() = {"00001", "10001", "01001", "11000", "00101", "10100", "01100", "00011", "10010", "10000", "00100"}
        Private Const StartStop As String = "00110"
        Private ReadOnly withChecksum As Boolean

        Friend Sub New(ByVal withChecksum As Boolean)
            Me.withChecksum = withChecksum
        End Sub

        Private Shared Function CheckChar(ByVal text As String, ByVal maxWeight As Integer) As Char
            Dim sum As Integer = 0
            For i As Integer = 0 To text.Length - 1
                sum += (i Mod maxWeight + 1) * Chars.IndexOf(text(text.Length - 1 - i))
            Next
            Return Chars(sum Mod 11)
        End Function

        Protected Overrides Function Encode(ByVal text As String) As Boolean()
            For Each c As Char In text
                If Chars.IndexOf(c) < 0 Then Throw New ArgumentException("Code 11 encodes only digits and '-': " & text)
            Next
            If withChecksum Then
                Dim c As Char = CheckChar(text, 10)
                text &= c
                If text.Length > 10 Then text &= CheckChar(text, 9)
            End If
            Dim widths As New List(Of Integer)
            Dim symbols As New List(Of String) From {StartStop}
            For Each c As Char In text
                symbols.Add(Patterns(Chars.IndexOf(c)))
            Next
            symbols.Add(StartStop)
            For s As Integer = 0 To symbols.Count - 1
                For Each e As Char In symbols(s)
                    widths.Add(If(e = "1"c, 2, 1))
                Next
                If s < symbols.Count - 1 Then widths.Add(1)
            Next
            Return FromWidths(widths)
        End Function
    End Class

    ''' <summary>Standard (industrial) 2 of 5: digits in the bars only, narrow spaces; optional mod-10 check digit.</summary>
    Friend Class Code25StandardBarcodeDraw
        Inherits BarcodeDraw
        Private Shared ReadOnly Patterns As String() = {"00110", "10001", "01001", "11000", "00101", "10100", "01100", "00011", "10010", "01010"}
        Private ReadOnly withChecksum As Boolean

        Friend Sub New(ByVal withChecksum As Boolean)
            Me.withChecksum = withChecksum
        End Sub

        Protected Overrides Function Encode(ByVal text As String) As Boolean()
            CheckDigits(text)
            If withChecksum Then text &= Mod10(text)
            Dim bars As New System.Text.StringBuilder("110")
            For Each c As Char In text
                bars.Append(Patterns(AscW(c) - 48))
            Next
            bars.Append("101")
            Dim widths As New List(Of Integer)
            For i As Integer = 0 To bars.Length - 1
                widths.Add(If(bars(i) = "1"c, 3, 1))
                If i < bars.Length - 1 Then widths.Add(1)
            Next
            Return FromWidths(widths)
        End Function
    End Class

    ''' <summary>PDF417, drawn from ZXing.Net's module matrix (scale pixels a module, rows stretched to maxBarHeight).</summary>
    Friend Class Pdf417BarcodeDraw
        Inherits BarcodeDraw

        Protected Overrides Function Encode(ByVal text As String) As Boolean()
            Throw New NotSupportedException()
        End Function

        Public Overrides Function Draw(ByVal text As String, ByVal maxBarHeight As Integer, ByVal scale As Integer) As Image
            If text Is Nothing OrElse text = "" Then Throw New ArgumentException("There is no text to draw.")
            If scale < 1 Then scale = 1
            Dim hints As New Dictionary(Of EncodeHintType, Object) From {{EncodeHintType.MARGIN, 0}}
            Dim m As Common.BitMatrix = New PDF417.PDF417Writer().encode(text, BarcodeFormat.PDF_417, 0, 0, hints)
            Dim rowHeight As Single = If(maxBarHeight > 0, CSng(maxBarHeight) / m.Height, scale)
            Dim bmp As New Bitmap(m.Width * scale, Math.Max(1, CInt(Math.Ceiling(rowHeight * m.Height))))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                For y As Integer = 0 To m.Height - 1
                    For x As Integer = 0 To m.Width - 1
                        If m(x, y) Then g.FillRectangle(Brushes.Black, x * scale, y * rowHeight, scale, rowHeight)
                    Next
                Next
            End Using
            Return bmp
        End Function
    End Class

    Public NotInheritable Class BarcodeDrawFactory
        Private Sub New()
        End Sub

        Private Shared Function Mod43(ByVal text As String) As String
            Const Chars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%"
            Dim sum As Integer = 0
            For Each c As Char In text
                Dim v As Integer = Chars.IndexOf(c)
                If v < 0 Then Throw New ArgumentException("Code 39 cannot encode '" & c & "'.")
                sum += v
            Next
            Return text & Chars(sum Mod 43)
        End Function

        ''' <summary>Interleaved 2 of 5 needs an even number of digits: a leading 0 makes it so.</summary>
        Private Shared Function EvenDigits(ByVal text As String) As String
            BarcodeDraw.CheckDigits(text)
            Return If(text.Length Mod 2 = 1, "0" & text, text)
        End Function

        Private Shared Function EvenDigitsWithCheck(ByVal text As String) As String
            BarcodeDraw.CheckDigits(text)
            Return EvenDigits(text & BarcodeDraw.Mod10(text))
        End Function

        Public Shared ReadOnly Property Code11WithChecksum As BarcodeDraw
            Get
                Return New Code11BarcodeDraw(True)
            End Get
        End Property

        Public Shared ReadOnly Property Code11WithoutChecksum As BarcodeDraw
            Get
                Return New Code11BarcodeDraw(False)
            End Get
        End Property

        Public Shared ReadOnly Property Code128WithChecksum As Code128BarcodeDraw
            Get
                Return New Code128BarcodeDraw()
            End Get
        End Property

        Public Shared ReadOnly Property Code25InterleavedWithChecksum As BarcodeDraw
            Get
                Return New ZXingBarcodeDraw(New ITFWriter(), AddressOf EvenDigitsWithCheck)
            End Get
        End Property

        Public Shared ReadOnly Property Code25InterleavedWithoutChecksum As BarcodeDraw
            Get
                Return New ZXingBarcodeDraw(New ITFWriter(), AddressOf EvenDigits)
            End Get
        End Property

        Public Shared ReadOnly Property Code25StandardWithChecksum As BarcodeDraw
            Get
                Return New Code25StandardBarcodeDraw(True)
            End Get
        End Property

        Public Shared ReadOnly Property Code25StandardWithoutChecksum As BarcodeDraw
            Get
                Return New Code25StandardBarcodeDraw(False)
            End Get
        End Property

        Public Shared ReadOnly Property Code39WithChecksum As BarcodeDraw
            Get
                Return New ZXingBarcodeDraw(New Code39Writer(), AddressOf Mod43)
            End Get
        End Property

        Public Shared ReadOnly Property Code39WithoutChecksum As BarcodeDraw
            Get
                Return New ZXingBarcodeDraw(New Code39Writer(), Nothing)
            End Get
        End Property

        ''' <summary>Code 93 (ZXing adds the C and K check characters).</summary>
        Public Shared ReadOnly Property Code93WithChecksum As BarcodeDraw
            Get
                Return New ZXingBarcodeDraw(New Code93Writer(), Nothing)
            End Get
        End Property

        ''' <summary>EAN-13 from 12 digits (the check digit is added) or 13 (it is checked).</summary>
        Public Shared ReadOnly Property CodeEan13WithChecksum As BarcodeDraw
            Get
                Return New ZXingBarcodeDraw(New EAN13Writer(), Nothing)
            End Get
        End Property

        Public Shared ReadOnly Property CodeEan8WithChecksum As BarcodeDraw
            Get
                Return New ZXingBarcodeDraw(New EAN8Writer(), Nothing)
            End Get
        End Property

        Public Shared ReadOnly Property CodePdf417WithChecksum As BarcodeDraw
            Get
                Return New Pdf417BarcodeDraw()
            End Get
        End Property
    End Class

End Namespace
