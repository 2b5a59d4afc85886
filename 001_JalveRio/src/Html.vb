''' <summary>
''' Builds the HTML of the program's e-mails from the main catalog and the settings.
''' </summary>
Public Class Html
    Private db As ixlavel.dbComm
    Private sqlceloc, sqlServerloc As String
    Private welsalix As ixlavel.WelsalixOnline
    Private admin As ixlavel.clsAdmin3x

    Public Sub New(ByVal _db As ixlavel.dbComm, ByVal _sqlceloc As String, ByVal _sqlServerloc As String, ByVal _welsalix As ixlavel.WelsalixOnline, ByVal _admin As ixlavel.clsAdmin3x)
        db = _db
        sqlceloc = _sqlceloc
        sqlServerloc = _sqlServerloc
        welsalix = _welsalix
        admin = _admin
    End Sub
End Class
