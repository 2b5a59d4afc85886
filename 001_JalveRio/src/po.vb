''' <summary>
''' Holds one order header as mutable fields. Linked records such as the vendor, terms, shipping
''' method, status and glaccuuid are referenced by uuid strings. Currency appears both as
''' currency_id and as currency_uuid, and users appear as integer ids. Most dates are Date values,
''' but delivery_order_date is a string and totalamount is a Double.
''' </summary>
Public Structure po
 Dim pouuid As String 'uuid
 Dim vendoruuid As String  'uuid
 Dim vendor_addr As String
 Dim contact As String
 Dim shipto As Integer
 Dim refno As String
 Dim pono As String
 Dim duedate As Date
 Dim vendortermsuuid As String 'uuid
 Dim shippingmethoduuid As String 'uuid
 Dim trackingno As Integer
 Dim note As String
 Dim hidden_remark As String
 Dim statusuuid As String  'uuid
 Dim status As String
 Dim delivery_order_no As String
 Dim delivery_order_date As String
 Dim delivery_order_terms As String
 Dim inv_no As String
 Dim glaccuuid As String     'uuid
 Dim totalamount As Double
 Dim datedelete As Date
 Dim datecreation As Date
 Dim dateupdate As Date
 Dim insertby As Integer
 Dim updateby As Integer
 Dim podate As Date
 Dim currency_id As Integer
 Dim termcon As String
 Dim offline As Integer
 Dim prepared_by As Integer
 Dim approved_by As Integer
 Dim currency_uuid As String
 Dim requestbyuuid As String
 Dim locuuid As String
 Dim vendorcode As String
End Structure
