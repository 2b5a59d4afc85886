''' <summary>
''' Plain data holders for a credit note header and its detail lines, linked through cnuuid and
''' filled and read by other code. Each string field starts as an empty string, so an unset text
''' field is never Nothing, while numeric and date fields keep their type defaults.
''' </summary>
Public Class creditmemo
    Public creditmemoid As Integer
    Public companyid As Integer
    Public branchuuid As String = ""
    Public cnuuid As String = ""
    Public cnno As String = ""
    Public cndate As Date
    Public invoiceno As String = ""
    Public invoiceuuid As String = ""
    Public customeruuid As String = ""
    Public totalamount As Double
    Public salesperson As Integer
    Public currency_id As Integer
    Public currencyrate As Double
    Public currencyuuid As String = ""
    Public termid As Integer
    Public attn As String = ""
    Public cntype As String = ""
    Public refund As Integer
    Public note As String = ""
    Public cncategory As String = ""
    Public refdtluuid As String = ""
    Public itemuuid As String = ""
    Public itemqty As Integer
    Public datedelete As Date
    Public datecreation As Date
    Public dateupdate As Date
    Public insertby As Integer
    Public updateby As Integer
    Public comname As String = ""
    Public add1 As String = ""
    Public add2 As String = ""
    Public add3 As String = ""
    Public add4 As String = ""
End Class

''' <summary>
''' One detail line of a credit note. cnuuid ties it to its creditmemo, and refdtluuid and refno
''' hold the line's source reference.
''' </summary>
Public Class creditmemodtl
    Public creditmemodetailid As Integer
    Public creditmemodetailuuid As String = ""
    Public companyid As Integer
    Public cnuuid As String = ""
    Public locuuid As String = ""
    Public refdtluuid As String = ""
    Public refno As String = ""
    Public gluuid As String = ""
    Public itemuuid As String = ""
    Public description As String = ""
    Public itemcode As String = ""
    Public itemqty As Integer
    Public uprice As Double
    Public unituuid As String = ""
    Public datecreation As Date
    Public insertby As Integer
    Public tax As String = ""
    Public tax_uuid As String = ""
    Public tax_code As String = ""
    ''' <summary>
    ''' tax_amount is held as text, while tax_value and tax_adjust are numeric.
    ''' </summary>
    Public tax_amount As String = ""
    Public tax_value As Double
    Public tax_adjust As Double
    Public tax_type As String = ""
    Public tax_gluuid As String = ""
    Public subtotal As Double
    Public total As Double
    Public glacc As String = ""
End Class
