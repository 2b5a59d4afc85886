''' <summary>
''' Holds one receipt's customer, totals, payment and membership values as public fields with no
''' logic, so callers read and write them directly and nothing keeps related fields consistent.
''' </summary>
Public Class clsPOSReceipt
    Public posuuid As String
    Public receiptno As String
    Public customername As String
    Public customeruuid As String
    Public cust_credit_limit As Double
    Public pax_store_as_customerid As Integer
    Public email As String
    Public mobile As String
    Public grandTotal As Double
    Public extraDisc As Double
    ''' <summary>
    ''' Kept as text while srvcValue is a Double, so arithmetic needs a conversion.
    ''' </summary>
    Public srvcPct As String
    Public srvcValue As Double
    Public beforeTax As Double
    ''' <summary>
    ''' Text like srvcPct, beside the numeric tax field.
    ''' </summary>
    Public taxPct As String
    Public tax As Double
    Public roundUp As Double
    Public balance As Double
    Public paidHist As Double
    Public tendered As Double
    Public tendered_paymentType As String
    Public change As Double
    Public transRemark As String
    Public tableNo As Integer
    Public bankAmt As Double
    Public bankValue As Double
    Public currencyRate As Double
    Public curentPrepaid As Double
    Public otherValue As Double
    Public taxAmt As String
    Public tourismTax As Boolean
    Public tourismTax_value As Double
    Public isMember As Boolean
    Public memberCategory As String
    Public memberCreditBalance As Double
    Public memberRedeemBalance As Double
    ''' <summary>
    ''' Unset DateTime fields hold DateTime.MinValue, not Nothing, so a null check can't detect a
    ''' missing date.
    ''' </summary>
    Public memberBirthDate As DateTime
    Public memberActiveFr As DateTime
    Public memberActiveTo As DateTime
    Public memberStatus As String
    Public member_limit_prepaid_limit_day As Double
    Public picPath As String

End Class
