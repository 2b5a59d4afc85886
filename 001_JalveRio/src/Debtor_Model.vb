''' <summary>
''' Plain data holders for a debtor payment voucher header and its detail lines, with public fields
''' only and no behaviour. Both classes carry voucheruuid and companyid, so a detail record is
''' matched to its header by voucheruuid.
''' </summary>
Public Class debtorbillvoucher
    Public voucheruuid As String
    Public companyid As Integer
    Public branchuuid As String
    Public voucherno As String
    Public customeruuid As String
    Public attn As String
    Public voucherdate As Date
    Public description As String
    Public paymentperson As String
    Public payment_type As Integer
    Public totalamount As Double
    Public bankcode As String
    Public chequeno As String
    Public chequedate As Date
    Public glaccuuid As String
    Public insertby As Integer
    Public remark As String
    Public unappliedamount As Double
    Public glchargeuuid As String
    Public bank_charge As Double
    Public bank_charge_tax_gluuid As String
    Public bank_charge_tax_amount As String
    Public bank_charge_tax_value As Double
    Public is_RCHQ As String
    Public currencyuuid As String
    Public currency_rate As Double
    Public comname As String
End Class
''' <summary>
''' One line of a voucher: refuuid, reftype and refno point at the referenced document and amount is
''' the line's value.
''' </summary>
Public Class debtorbillvoucher_detail
    Public voucheruuid As String
    Public voucherdtluuid As String
    Public refuuid As String
    Public reftype As String
    Public refno As String
    Public amount As Double
    Public insertby As Integer
    Public companyid As Integer
End Class
