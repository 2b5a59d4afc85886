Imports Xunit
Imports ixlavel

''' <summary>
''' The amount in words printed on invoices and quotations.
''' </summary>
Public Class ConverterTests
    <Theory>
    <InlineData(123.45, "One Hundred Twenty Three And Cents Forty Five")>
    <InlineData(1000000, "One Million")>
    <InlineData(2019.5, "Two Thousand Nineteen And Cents Fifty")>
    <InlineData(0, "Zero")>
    Public Sub amountIsWrittenInWords(ByVal amount As Double, ByVal words As String)
        Assert.Equal(words, New Converter(amount, Converter.ConvertStyle.English).Convert())
    End Sub
End Class
