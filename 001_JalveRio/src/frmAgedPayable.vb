''' <summary>
''' Public class whose declaration body defines no members of its own.
''' </summary>
Public Class frmAgedPayable
End Class
