''' <summary>
''' Carries request values as public fields, with amount held as Long and every other field as a
''' String.
''' </summary>
Public Class RequestBean
    Public appId As String
    Public appType As String
    Public transType As String
    Public amount As Long
    Public payCode As String
    Public orderId As String
    Public oriOrderId As String

End Class
