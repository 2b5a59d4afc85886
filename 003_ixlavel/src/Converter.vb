''' <summary>
''' Writes an amount in words for invoices and receipts, e.g. 123.45 gives
''' "One Hundred Twenty Three And Cents Forty Five". The caller appends "only".
''' </summary>
Public Class Converter
    Public Enum ConvertStyle
        English
    End Enum

    Private amount As Double
    Private style As ConvertStyle

    Private Shared ReadOnly ones() As String = {"Zero", "One", "Two", "Three", "Four", "Five", "Six", "Seven", "Eight", "Nine", "Ten", _
        "Eleven", "Twelve", "Thirteen", "Fourteen", "Fifteen", "Sixteen", "Seventeen", "Eighteen", "Nineteen"}
    Private Shared ReadOnly tens() As String = {"", "", "Twenty", "Thirty", "Forty", "Fifty", "Sixty", "Seventy", "Eighty", "Ninety"}
    Private Shared ReadOnly scales() As String = {"", " Thousand", " Million", " Billion", " Trillion"}

    Public Sub New(ByVal amount_dbl As Double, ByVal style_ As ConvertStyle)
        amount = amount_dbl
        style = style_
    End Sub

    Public Function Convert() As String
        Dim whole As Long = CLng(Math.Truncate(Math.Abs(amount)))
        Dim cents As Integer = CInt(Math.Round((Math.Abs(amount) - whole) * 100))
        If cents = 100 Then
            whole += 1
            cents = 0
        End If
        Dim words As String = wholeToWords(whole)
        If cents > 0 Then
            words &= " And Cents " & wholeToWords(cents)
        End If
        If amount < 0 Then words = "Minus " & words
        Return words
    End Function

    Private Function wholeToWords(ByVal number As Long) As String
        If number = 0 Then Return ones(0)
        Dim result As String = ""
        Dim scaleIndex As Integer = 0
        Do While number > 0
            Dim group As Integer = CInt(number Mod 1000)
            If group > 0 Then
                Dim groupWords As String = hundredsToWords(group) & scales(scaleIndex)
                result = If(result = "", groupWords, groupWords & " " & result)
            End If
            number \= 1000
            scaleIndex += 1
        Loop
        Return result
    End Function

    Private Function hundredsToWords(ByVal number As Integer) As String
        Dim parts As New List(Of String)
        If number >= 100 Then
            parts.Add(ones(number \ 100) & " Hundred")
            number = number Mod 100
        End If
        If number >= 20 Then
            parts.Add(tens(number \ 10))
            number = number Mod 10
        End If
        If number > 0 Then parts.Add(ones(number))
        Return String.Join(" ", parts)
    End Function
End Class
