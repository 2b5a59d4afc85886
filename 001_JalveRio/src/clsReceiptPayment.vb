''' <summary>
''' The payment details a transaction-info form holds for the receipt it shows.
''' </summary>
Public Class clsReceiptPayment
End Class
