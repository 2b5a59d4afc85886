''' <summary>
''' Holds one receipt line as public fields: an invoice reference by uuid and number, an amount, a
''' remark and insert audit data, under the same oruuid field name that officialreceipt uses.
''' </summary>
Public Class officialreceiptdetail
    Public ordtlid As Integer
    Public ordtluuid As String
    Public oruuid As String
    Public invoiceuuid As String
    Public invoiceno As String
    Public customerglaccuuid As String
    Public amount As Double
    Public remark As String
    Public datecreation As Date
    Public insertby As Integer
    Public insertbyuuid As String
    Public companyid As Integer
End Class
