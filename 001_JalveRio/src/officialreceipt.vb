''' <summary>
''' Holds one receipt record as plain public fields with no methods or validation, so callers set
''' and read every value directly. The fields cover integer ids beside string uuid references to
''' customer, branch, currency, accounts and users, plus cheque, card and bank charge details and
''' amounts with discount and unapplied parts. It also holds a status string and creation, update
''' and deletion dates, and any date left unset keeps the default Date value.
''' </summary>
Public Class officialreceipt
    Public orid As Integer
    Public oruuid As String
    Public companyid As Integer
    Public orno As String
    Public customeruuid As String
    Public branchuuid As String
    Public ordate As Date
    Public description As String
    Public receiveperson As Integer
    Public discountamount As Double
    Public discountdate As Date
    Public payment_type As Integer
    Public paymenttype As String
    Public card_type As String
    Public totalamount As Double
    Public unappliedamount As Double
    Public bank_name As String
    Public chequeno As String
    Public chequedate As Date
    Public glaccuuid As String
    Public glchargeuuid As String
    Public bank_charge As Double
    Public currency_id As Integer
    Public currencyuuid As String
    Public currency_rate As Double
    Public status As String
    Public RCHQdate As Date
    Public datedelete As Date
    Public datecreation As Date
    Public dateupdate As Date
    Public insertby As Integer
    Public updateby As Integer
    Public insertbyuuid As String
    Public updatebyuuid As String
    Public refund As String
    Public ar_refund_voucheruuid As String
    Public tax_jvuuid As String
    Public posuuid As String
    Public pos_payment_hist_uuid As String
    Public comname As String
    Public adminuuid As String
End Class
