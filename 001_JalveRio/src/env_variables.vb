''' <summary>
''' Values the program keeps while it runs (modGlobals.env): the date range last chosen for the
''' receipt list, so the list opens on it again.
''' </summary>
Public Class env_variables
    Public receiptList_from As Date = Today
    Public receiptList_to As Date = Today.AddDays(1).AddSeconds(-1)
End Class
