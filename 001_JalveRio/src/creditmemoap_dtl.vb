''' <summary>
''' Holds one detail row's item, quantity, unit, location and tax values as public fields with no
''' logic. Every String field except tax_code starts empty, so tax_code stays Nothing until it is
''' assigned.
''' </summary>
Public Class creditmemoap_dtl
    Public ap_cnitemid As Integer
    Public ap_cnitemuuid As String = ""
    Public companyid As Integer
    Public ap_cnuuid As String = ""
    Public locuuid As String = ""
    Public refdtluuid As String = ""
    Public itemuuid As String = ""
    Public itemqty As Integer
    Public unituuid As String = ""
    Public datecreation As Date
    Public insertby As Integer
    Public taxableAmount As Double
    Public tax_gluuid As String = ""
    Public tax_value As Double
    Public tax_amount As Double
    Public tax_type As String = ""
    Public tax_code As String
    Public purchaseglaccuuid As String = ""
End Class
