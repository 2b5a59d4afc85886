''' <summary>
''' Lists receipt states; values are implicit, so None is zero and each following member counts up
''' by one.
''' </summary>
Public Enum ReceiptStatus
    None
    Completed
    Dine_In
    In_Queue
    Rejected
    Pending
    Pick_Up
    Take_Away
    Urgent
    Not_Paid
    Delivery
End Enum
