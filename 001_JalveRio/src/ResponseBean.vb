''' <summary>
''' Carries a transaction result as public fields with no behaviour, so any caller can read or set
''' each value directly. Apart from amount, held as Long, and transactionType and
''' transactionPlatform, held as Integer, every field is a String, so dates, times, codes and
''' numbers such as cardNum are kept as text.
''' </summary>
Public Class ResponseBean
    Public appId As String
    Public appType As String
    Public transType As String
    Public misId As String
    Public orderId As String
    Public platformId As String
    Public businessId As String
    Public amount As Long
    Public oriOrderId As String
    Public resultMsg As String
    Public resultCode As String
    Public model As String
    Public version As String
    Public transDate As String
    Public transTime As String
    Public operatorId As String
    Public terminalId As String
    Public merchantId As String
    Public merchantName As String
    Public cardNum As String
    Public cardType As String
    Public issuer As String
    Public acquirer As String
    Public accountType As String
    Public authNum As String
    Public batchNum As String
    Public voucherNum As String
    Public referenceNum As String
    Public platform As String
    Public transactionType As Integer
    Public transactionPlatform As Integer


End Class
