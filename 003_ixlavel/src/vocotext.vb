''' <summary>
''' Sends a report to one web endpoint and fetches an account balance from another, both over HTTP
''' with the caller's username and password. Both calls pass the response text through Strip, which
''' deletes angle-bracket tags and turns line breaks, tabs and ampersands into spaces. Any exception
''' raised during the request is caught inside the call rather than thrown to the caller.
''' </summary>
Public Class vocotext
    Public Function Strip(ByVal text As String) As String
        text = System.Text.RegularExpressions.Regex.Replace(text, "", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        text = System.Text.RegularExpressions.Regex.Replace(text, "", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        ' The lazy match runs from each < to the nearest >, across newlines through (.|\n), so
        ' "a<b>c" becomes "ac". A lone < with no closing > is kept.
        text = System.Text.RegularExpressions.Regex.Replace(text, "<(.|\n)*?>", String.Empty)
        ' VB string literals have no escape sequences, so these patterns match literal
        ' backslash-letter text. Real control characters are handled on the next line.
        text = text.Replace("\r\n\t", " ").Replace("\n", " ").Replace("\r", " ").Replace("\t", " ")
        text = text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("&", " ")
        Return text
    End Function

    Public Function sendReport(ByVal vtusername As String, ByVal vtpassword As String, ByVal dstno As String, ByVal subject As String, ByVal htmltext As String) As String
        Dim uri As New Uri("https://www.vocotext.com/vocotext/api_send_pos_report.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        ' Each value is URL-encoded so an & or = inside a password or the HTML cannot split the
        ' form fields. The encoded text is pure ASCII, so ASCII encoding loses nothing.
        Dim data As Byte() = encoding.GetBytes("un=" & System.Web.HttpUtility.UrlEncode(vtusername) & "&pwd=" & System.Web.HttpUtility.UrlEncode(vtpassword) & "&dstno=" & System.Web.HttpUtility.UrlEncode(dstno) & "&type=1&msg=" & System.Web.HttpUtility.UrlEncode(subject) & "&html=" & System.Web.HttpUtility.UrlEncode(htmltext))
        Try
            ' ContentLength has to be set before GetRequestStream opens the request body.
            request.ContentLength = data.Length
            Dim reqStream As System.IO.Stream = request.GetRequestStream
            reqStream.Write(data, 0, data.Length)
            Dim rsp As System.Net.WebResponse = request.GetResponse
            Dim reader As New System.IO.StreamReader(rsp.GetResponseStream())
            Dim returnvalue As String = Strip(reader.ReadToEnd.Trim).Trim

        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Function getBalance(vtusername As String, vtpassword As String) As String
        Dim uri As New Uri("https://www.isms.com.my/isms_balance.php?un=" & System.Web.HttpUtility.UrlEncode(vtusername) & "&pwd=" & System.Web.HttpUtility.UrlEncode(vtpassword))
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(uri)
        Dim result As String
        Try
            Dim response As System.Net.WebResponse = request.GetResponse()
            Dim reader As New System.IO.StreamReader(response.GetResponseStream)
            ' Any exception gives "", so a caller cannot tell a failed request from an empty
            ' reply.
            result = Trim(Strip(reader.ReadToEnd.Trim))
            response.Close()
            request = Nothing
            Return result
        Catch ex As Exception
            request = Nothing
            Return ""
        End Try

    End Function
End Class
