''' <summary>
''' Defines flat record layouts for call history, cached on-hand stock, quotations, stock issues and
''' requests, and vendor bills. They are Structures holding only fields, and `Dim` inside a
''' Structure makes a field Public, so code elsewhere reads and fills them directly. Header and line
''' layouts come in pairs, and each line layout repeats its header's uuid field by name:
''' quotation/quotationdetail with quoteuuid, stockIssue/stockIssueDtl with issueuuid,
''' stockRequest/stockRequestDtl with requestuuid, and vendorbill/vendorbilldetail with billuuid.
''' Being value types, assigning one or passing it ByVal copies every field. Unset fields keep their
''' defaults: Nothing for String, 0 for numbers and DateTime.MinValue for dates.
''' </summary>
Public Structure crm_call_hist
    Dim call_id As Integer
    Dim companyid As Integer
    Dim call_uuid As String
    Dim customeruuid As String
    Dim call_date As DateTime
    Dim dest_no As String
    Dim adminuuid As String
    Dim admin_id As Integer
    Dim admin_username As String
    Dim call_start As DateTime
    Dim call_end As DateTime
    ''' <summary>
    ''' The duration is stored on its own, and nothing here keeps it equal to the gap between
    ''' call_start and call_end.
    ''' </summary>
    Dim call_duration As Double
    Dim call_status As String
    Dim avoip_account As String
    Dim remark As String
    Dim status As String
    Dim created_on As DateTime
    Dim updated_on As DateTime
    Dim custom_remark As String
    Dim dialled_no As String
    Dim src_no As String
    Dim call_type As String
End Structure

''' <summary>
''' This holds one quantity of one item at one location. Reading it from a List(Of onHandCacheList)
''' returns a copy, so changing qty only sticks if the element is written back.
''' </summary>
Public Structure onHandCacheList
    Dim itemuuid As String
    Dim qty As Double
    Dim location As String
End Structure

''' <summary>
''' Totals, tax, surcharge and rounding values are plain stored numbers, and no code here ties
''' totalamount to the line values in quotationdetail.
''' </summary>
Public Structure quotation
    Dim quoteuuid As String
    Dim parent_quote As String
    Dim quotationtitle As String
    Dim quoteno As String
    Dim quotedate As DateTime
    Dim customeruuid As String
    Dim related_to_type As String
    Dim related_to_name As String
    Dim related_to_id As Integer
    Dim personid As Integer
    Dim note As String
    Dim hidden_remark As String
    Dim attn As String
    Dim totalamount As Double
    Dim istemplate As Integer
    Dim currenciesuuid As String
    Dim custaddruuid As String
    Dim termcon As String
    Dim headeruuid As String
    Dim branch_id As String
    Dim department_id As Integer
    Dim section_id As Integer
    Dim datecreation As DateTime
    Dim insertby As Integer
    Dim dateupdate As DateTime
    Dim updateby As Integer
    Dim datedelete As DateTime
    Dim attn_id As Integer
    Dim disc_type As String
    ''' <summary>
    ''' rounding_enable is an Integer here, while vendorbill keeps a field of the same name as a
    ''' String, so code that copies between them must convert it.
    ''' </summary>
    Dim rounding_enable As Integer
    Dim rounding_value As Double
    Dim tax As Double
    Dim surcharge_value As Double
    Dim surcharge_percent As Double
    Dim surcharge_tax_rate As Double
    Dim approvedby As Integer
    Dim approvedbyuuid As String
    Dim approval1_adminuuid As String
    ''' <summary>
    ''' DateTime cannot be Nothing, so a missing approval leaves DateTime.MinValue, and a check for
    ''' "not yet approved" has to compare against that value.
    ''' </summary>
    Dim approval1_date As DateTime
    Dim approval2_adminuuid As String
    Dim approval2_date As DateTime
    Dim approve_status As String
    Dim display_item_image As String
    Dim decimal_point As Integer
    Dim report_uuid As String
    Dim invoice_uuid As String
    Dim invoice_no As String
    Dim statusuuid As String
    Dim expiry_date As DateTime
    Dim address1 As String
    Dim address2 As String
    Dim address3 As String
    Dim vhcuuid As String
    Dim mileage As Integer
    Dim next_serv_date As DateTime
    Dim next_serv_remark As String
    Dim next_serv_mileage As Integer
End Structure

''' <summary>
''' Each line points back to its quotation through quoteuuid. parent_quotedtluuid can point to
''' another line.
''' </summary>
Public Structure quotationdetail
    Dim quoteuuid As String
    Dim quotedetailuuid As String
    Dim parent_quotedtluuid As String
    Dim orderno As Integer
    Dim quoteno As String
    Dim itemuuid As String
    Dim locuuid As String
    Dim unituuid As String
    Dim itemdesc As String
    Dim remark As String
    Dim itemqty As Double
    Dim itemprice As Double
    Dim price_title As String
    Dim discount As Double
    Dim discount1 As Double
    Dim discount2 As Double
    Dim discounttype As String
    Dim up_net As Double
    Dim weight As Double
    Dim width As Double
    Dim length As Double
    Dim height As Double
    Dim headerid As Integer
    Dim priceid As Integer
    Dim priceuuid As String
    Dim tax_code As String
    ''' <summary>
    ''' tax_amount is a String while tax_value is a Double, so any arithmetic on the amount needs a
    ''' parse first. An empty or Nothing value would then fail, for example with Double.Parse.
    ''' </summary>
    Dim tax_amount As String
    Dim tax_value As Double
    Dim tax_type As String
    Dim datecreation As DateTime
    Dim insertby As Integer
End Structure

''' <summary>
''' issueperson and receiveperson are Strings, but requestperson further down is an Integer,
''' matching stockRequest.requestperson.
''' </summary>
Public Structure stockIssue
    Dim issueuuid As String
    Dim branchuuid As String
    Dim issueno As String
    Dim issuedate As DateTime
    Dim issueperson As String
    Dim receiveno As String
    Dim receivedate As DateTime
    Dim receiveperson As String
    Dim requestno As String
    Dim requestuuid As String
    Dim requestdate As DateTime
    Dim requestperson As Integer
    Dim salesorderno As String
    Dim souuid As String
    Dim fr_locuuid As String
    Dim to_locuuid As String
    Dim description As String
    Dim notes As String
    Dim status As String
    Dim internal_use As Integer
    Dim insertby As Integer
    Dim datecreation As DateTime
    Dim updateby As Integer
    Dim dateupdate As DateTime
    Dim datedelete As DateTime
    Dim approval1_adminuuid As String
    Dim approval1_date As DateTime
    Dim approval2_adminuuid As String
    Dim approval2_date As DateTime
    ''' <summary>
    ''' The stock_recover fields are independent of the issue and receive fields, and their dates
    ''' stay DateTime.MinValue until set.
    ''' </summary>
    Dim stock_recovery_alert As DateTime
    Dim stock_recover_by_adminuuid As String
    Dim stock_recover_received_by As String
    Dim stock_recovery_refno As String
    Dim stock_recovery_refuuid As String
    Dim stock_recovered_date As DateTime
    Dim stock_recovery_remark As String
End Structure

''' <summary>
''' Lines link to their issue by issueuuid and can carry a requestuuid back to a stockRequest.
''' serialuuid and serialno describe a single serial per line.
''' </summary>
Public Structure stockIssueDtl
    Dim issuedtluuid As String
    Dim issueuuid As String
    Dim itemuuid As String
    Dim fr_locuuid As String
    Dim to_locuuid As String
    Dim itemqty As Double
    Dim qtyunituuid As String
    Dim itemprice As Double
    Dim remark As String
    Dim parentid As Integer
    Dim requestuuid As String
    ''' <summary>
    ''' requestedqty is text while itemqty is a Double, so comparing issued against requested
    ''' quantity needs a numeric parse.
    ''' </summary>
    Dim requestedqty As String
    Dim serialctrl As String
    Dim serialuuid As String
    Dim serialno As String
End Structure

''' <summary>
''' Request header whose lines in stockRequestDtl share requestuuid. Its from and to locations are
''' repeated on each line, and nothing here keeps the two in step.
''' </summary>
Public Structure stockRequest
    Dim requestuuid As String
    Dim branchuuid As String
    Dim requestno As String
    Dim requestdate As DateTime
    Dim requestperson As Integer
    Dim fr_locuuid As String
    Dim to_locuuid As String
    Dim description As String
    Dim usage As Integer
    Dim status As String
    Dim termcon As String
    Dim insertby As Integer
    Dim datecreation As DateTime
    Dim updateby As Integer
    Dim dateupdate As DateTime
    Dim datedelete As DateTime
End Structure

Public Structure stockRequestDtl
    Dim requestdtluuid As String
    Dim requestuuid As String
    Dim itemuuid As String
    Dim itemqty As Double
    Dim qtyunituuid As String
    Dim remark As String
    Dim fr_locuuid As String
    Dim to_locuuid As String
    Dim datecreation As DateTime
    Dim insertby As Integer
End Structure

''' <summary>
''' paidamount and totalamount are stored side by side. Any outstanding balance is their difference,
''' and nothing here keeps it.
''' </summary>
Public Structure vendorbill
    Dim billuuid As String
    Dim companyid As Integer
    Dim branchuuid As String
    Dim pino As String
    Dim pouuid As String
    Dim invoiceno As String
    Dim refno2 As String
    Dim importdeclarationno As String
    Dim dono As String
    Dim vendoruuid As String
    Dim invoicedate As DateTime
    Dim duedate As DateTime
    Dim description As String
    Dim hidden_remark As String
    Dim totalamount As Double
    Dim paidamount As Double
    Dim status As String
    Dim glaccuuid As String
    Dim termid As Integer
    Dim ap_invoice As Integer
    Dim datedelete As DateTime
    Dim datecreation As DateTime
    Dim dateupdate As DateTime
    Dim insertby As Integer
    Dim updateby As Integer
    Dim currency_id As Integer
    Dim currencies_uuid As String
    ''' <summary>
    ''' Stored as a String, unlike quotation.rounding_enable, so a numeric test on it needs a
    ''' conversion first.
    ''' </summary>
    Dim rounding_enable As String
    Dim rounding_value As Double
End Structure

''' <summary>
''' Each bill line carries billuuid for its bill and can carry podtluuid for a purchase-order line.
''' </summary>
Public Structure vendorbilldetail
    Dim billuuid As String
    Dim companyid As Integer
    Dim itemuuid As String
    Dim itemqty As Double
    Dim itemprice As Double
    Dim glacc As String
    Dim itemdesc As String
    Dim remark As String
    Dim datecreation As DateTime
    Dim insertby As Integer
    Dim vbilldtluuid As String
    Dim unituuid As String
    Dim podtluuid As String
    Dim dateupdate As DateTime
End Structure
