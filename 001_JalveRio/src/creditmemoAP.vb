''' <summary>
''' Holds one credit memo header as public mutable fields with no behavior or validation, so callers
''' may set them in any order. Every String field starts as an empty string, while numeric fields
''' start at zero and Date fields start at Date.MinValue.
''' </summary>
Public Class creditmemoAP
    Public creditmemoid As Integer
    Public companyid As Integer
    Public branchuuid As String = ""
    Public creditmemoapuuid As String = ""
    Public cnuuid As String = ""
    Public cnno As String = ""
    Public cndate As Date
    Public vendoruuid As String = ""
    Public totalamount As Double
    Public salesperson As Integer
    Public currency_id As Integer
    Public currency_rate As Double
    Public currencyuuid As String = ""
    Public termid As Integer
    Public attn As String = ""
    Public cntype As String = ""
    Public note As String = ""
    Public cncategory As String = ""
    Public datedelete As Date
    Public datecreation As Date
    Public dateupdate As Date
    Public insertby As Integer
    Public updateby As Integer
    Public billuuid As String = ""
End Class
