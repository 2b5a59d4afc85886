''' <summary>
''' Holds one item transaction, with customer, location, balance, item and price mostly linked by
''' uuid strings. Quantities itemqty and currentqty are Doubles, dates are kept as strings, and four
''' refuuid slots point to related records.
''' </summary>
Public Structure transaction
    Dim transactionuuid As String   'uuid
    Dim customeruuid As String 'uuid
    Dim locid As Integer
    Dim locuuid As String  'uuid
    Dim itemid As Integer
    Dim balanceuuid As String  'uuid
    Dim itemuuid As String  'uuid
    Dim priceuuid As String 'uuid
    Dim itemqty As Double
    Dim currentqty As Double
    Dim transactiondate As String    'datetime
    Dim companyid As Integer
    Dim itemprice As Double
    Dim description As String
    Dim currency As String
    Dim refuuid As String    'uuid
    Dim refuuid1 As String    'uuid
    Dim refuuid2 As String    'uuid
    Dim refuuid3 As String    'uuid
    Dim datecreation As String    'datetime
    Dim offline As Integer
End Structure
