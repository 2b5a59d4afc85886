''' <summary>
''' Holds one order line tied to its header through pouuid, with item, unit and vendor uuids and
''' Double quantity, price and conversion. It has two tax groups whose amounts are strings, while
''' tax_value and tax_adjust are Doubles.
''' </summary>
Public Structure podtl
   Dim podtluuid As String 'uuid
   Dim pouuid As String 'uuid
   Dim itemuuid As String 'uuid
   Dim itemqty As Double
   Dim unituuid As String 'uuid
   Dim itemprice As Double
   Dim invglacct As String
   Dim conversion As Double
   Dim vendoruuid As String  'uuid
   Dim itemdesc As String
   Dim remark As String
   Dim status As Integer
   Dim input_tax_code As String
   Dim input_tax_amount As String
   Dim input_tax_type As String
   Dim input_tax_gluuid As String 'uuid
   Dim tax_code As String
   Dim tax_amount As String
   Dim tax_value As Double
   Dim tax_adjust As Double
   Dim tax_type As String
   Dim tax_gluuid As String 'uuid
   Dim offline As Integer
   Dim insertby As Integer

End Structure
