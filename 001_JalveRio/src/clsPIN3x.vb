' Fetches prepaid reload data from a remote web API and submits PIN purchases through it, using
' plain HTTP GET calls. Every public method follows the same pattern. It builds a query URL on
' WELSALIXAdmin3x.varWELSALIXLink with each value escaped by Q. It then reads the whole response
' body as text, trims it, passes it through Strip and trims it again. Failures are swallowed, so
' callers get a fallback value instead of an exception.
Imports System.Net
Imports JalveRio.generalFile
Imports JalveRio.modGlobals

Public Class clsPIN3x
    Public Function getCredit(un As String, pwd As String, companycode As String) As Double

        Dim myWebRequest00 As WebRequest
        Dim myWebResponse00 As WebResponse
        ' Q percent-encodes each value, so a password such as "a&b" is sent as "a%26b" and cannot
        ' split into an extra query parameter.
        Dim ReqURL00 As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/get_prepaid_credit.php?un=" & Q(un) & "&pwd=" & Q(pwd) & "&cc=" & Q(companycode))
        myWebRequest00 = WebRequest.Create(ReqURL00)
        Try
            myWebResponse00 = myWebRequest00.GetResponse()
            Dim sIn00 As IO.Stream = myWebResponse00.GetResponseStream()
            Dim sRd00 As New IO.StreamReader(sIn00)

            Dim sLine00 As String = ""
            ' The body is trimmed before and after Strip, so surrounding whitespace or line breaks
            ' from the server never reach the conversion or the caller.
            sLine00 = Trim(Strip(sRd00.ReadToEnd.Trim()))

            myWebResponse00.Close()

            myWebRequest00 = Nothing

            ' CDbl throws on empty or non-numeric text, and the Catch below turns that into 0, the
            ' same value returned when the request itself fails.
            Return CDbl(sLine00)
        Catch ex As Exception
            myWebRequest00 = Nothing
            ' A returned 0 cannot be told apart from a real zero balance.
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns the cleaned response body unparsed, or "" on any error, so an empty reply and a
    ''' failed call look the same to the caller.
    ''' </summary>
    Public Function getDeno(un As String, pwd As String, companycode As String) As String

        Dim myWebRequest00 As WebRequest
        Dim myWebResponse00 As WebResponse
        Dim ReqURL00 As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/get_reload_category.php?un=" & Q(un) & "&pwd=" & Q(pwd) & "&cc=" & Q(companycode))
        myWebRequest00 = WebRequest.Create(ReqURL00)
        Try
            myWebResponse00 = myWebRequest00.GetResponse()
            Dim sIn00 As IO.Stream = myWebResponse00.GetResponseStream()
            Dim sRd00 As New IO.StreamReader(sIn00)

            Dim sLine00 As String = ""
            sLine00 = Trim(Strip(sRd00.ReadToEnd.Trim()))

            myWebResponse00.Close()

            myWebRequest00 = Nothing

            Return sLine00
        Catch ex As Exception
            myWebRequest00 = Nothing
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same request shape as getDeno, with the category identifier added as a filter parameter; ""
    ''' means an empty reply or a failure.
    ''' </summary>
    Public Function getItem(un As String, pwd As String, companycode As String, categoryuuid As String) As String

        Dim myWebRequest00 As WebRequest
        Dim myWebResponse00 As WebResponse
        Dim ReqURL00 As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/get_reload_item.php?un=" & Q(un) & "&pwd=" & Q(pwd) & "&cc=" & Q(companycode) & "&categoryuuid=" & Q(categoryuuid))
        myWebRequest00 = WebRequest.Create(ReqURL00)
        Try
            myWebResponse00 = myWebRequest00.GetResponse()
            Dim sIn00 As IO.Stream = myWebResponse00.GetResponseStream()
            Dim sRd00 As New IO.StreamReader(sIn00)

            Dim sLine00 As String = ""
            sLine00 = Trim(Strip(sRd00.ReadToEnd.Trim()))

            myWebResponse00.Close()

            myWebRequest00 = Nothing

            Return sLine00
        Catch ex As Exception
            myWebRequest00 = Nothing
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The price comes back as text rather than a number, so any numeric conversion is left to the
    ''' caller.
    ''' </summary>
    Public Function getItemPrice(un As String, pwd As String, companycode As String, itemuuid As String) As String

        Dim myWebRequest00 As WebRequest
        Dim myWebResponse00 As WebResponse
        Dim ReqURL00 As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/get_item_price.php?un=" & Q(un) & "&pwd=" & Q(pwd) & "&cc=" & Q(companycode) & "&itemuuid=" & Q(itemuuid))
        myWebRequest00 = WebRequest.Create(ReqURL00)
        Try
            myWebResponse00 = myWebRequest00.GetResponse()
            Dim sIn00 As IO.Stream = myWebResponse00.GetResponseStream()
            Dim sRd00 As New IO.StreamReader(sIn00)

            Dim sLine00 As String = ""
            sLine00 = Trim(Strip(sRd00.ReadToEnd.Trim()))

            myWebResponse00.Close()

            myWebRequest00 = Nothing

            Return sLine00
        Catch ex As Exception
            myWebRequest00 = Nothing
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' This call authenticates with the shared WELSALIXAdmin3x.varAPIKey rather than the user name
    ''' and password. The server's reply text is returned as is, or "" if anything fails.
    ''' </summary>
    Public Function PurchasePIN(un As String, pwd As String, companycode As String, itemuuid As String, locuuid As String, posno As String, customeruuid As String, price As String, phoneno As String, total_amt As String, tendered_amt As String, sql As String) As String

        Dim myWebRequest00 As WebRequest
        Dim myWebResponse00 As WebResponse
        Dim ReqURL00 As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/purchase_Reload_PIN.php?key=" & Q(WELSALIXAdmin3x.varAPIKey) & "&itemuuid=" & Q(itemuuid) & "&locuuid=" & Q(locuuid) & "&posno=" & Q(posno) & "&customeruuid=" & Q(customeruuid) & "&price=" & Q(price) & "&phoneno=" & Q(phoneno) & "&total_amt=" & Q(total_amt) & "&tendered_amt=" & Q(tendered_amt) & "&sql=" & Q(sql))
        myWebRequest00 = WebRequest.Create(ReqURL00)
        Try
            myWebResponse00 = myWebRequest00.GetResponse()
            Dim sIn00 As IO.Stream = myWebResponse00.GetResponseStream()
            Dim sRd00 As New IO.StreamReader(sIn00)

            Dim sLine00 As String = ""
            sLine00 = Trim(Strip(sRd00.ReadToEnd.Trim()))

            myWebResponse00.Close()

            myWebRequest00 = Nothing

            Return sLine00
        Catch ex As Exception
            myWebRequest00 = Nothing
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Shared helper for all query values: Nothing becomes an empty parameter instead of throwing,
    ''' and any other value is converted with CStr before escaping.
    ''' </summary>
    Private Shared Function Q(value As Object) As String
        If value Is Nothing Then Return ""
        Return System.Uri.EscapeDataString(CStr(value))
    End Function
End Class
