' Stand-in for LazopSdk (the Lazada Open Platform SDK), which is not served. Only the members the
' code calls: it builds the platform's signed request (sorted parameters, HMAC-SHA256 of the API
' name and the name/value pairs, upper-case hex "sign"), sends it and hands back the reply body.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.Script.Serialization

Namespace Lazop.Api

    Public Class LazopRequest
        Friend ApiName As String = ""
        Friend HttpMethod As String = "POST"
        Friend ReadOnly ApiParams As New SortedDictionary(Of String, String)(StringComparer.Ordinal)

        Public Sub SetApiName(ByVal apiName As String)
            Me.ApiName = apiName
        End Sub

        Public Sub SetHttpMethod(ByVal httpMethod As String)
            Me.HttpMethod = httpMethod.ToUpperInvariant()
        End Sub

        Public Sub AddApiParameter(ByVal key As String, ByVal value As String)
            ApiParams(key) = value
        End Sub
    End Class

    Public Class LazopResponse
        Public Property Body As String = ""

        ''' <summary>The platform answers "code":"0" on success; anything else, or no code, is an error.</summary>
        Public Function IsError() As Boolean
            Try
                Dim reply As Dictionary(Of String, Object) = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(Body)
                Return reply Is Nothing OrElse Not reply.ContainsKey("code") OrElse Convert.ToString(reply("code")) <> "0"
            Catch ex As ArgumentException
                Return True
            End Try
        End Function
    End Class

    Public Class LazopClient
        Private ReadOnly serverUrl As String
        Private ReadOnly appKey As String
        Private ReadOnly appSecret As String

        Public Sub New(ByVal serverUrl As String, ByVal appKey As String, ByVal appSecret As String)
            Me.serverUrl = serverUrl.TrimEnd("/"c)
            Me.appKey = appKey
            Me.appSecret = appSecret
        End Sub

        ''' <summary>HMAC-SHA256 (key = app secret) of the API name followed by every name and value in name order.</summary>
        Friend Function Sign(ByVal apiName As String, ByVal params As SortedDictionary(Of String, String)) As String
            Dim text As New StringBuilder(apiName)
            For Each kv As KeyValuePair(Of String, String) In params
                text.Append(kv.Key).Append(kv.Value)
            Next
            Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(appSecret))
                Dim hash As Byte() = hmac.ComputeHash(Encoding.UTF8.GetBytes(text.ToString()))
                Return BitConverter.ToString(hash).Replace("-", "").ToUpperInvariant()
            End Using
        End Function

        Public Function Execute(ByVal request As LazopRequest) As LazopResponse
            Dim params As New SortedDictionary(Of String, String)(request.ApiParams, StringComparer.Ordinal)
            params("app_key") = appKey
            params("sign_method") = "sha256"
            params("timestamp") = CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds).ToString()
            params("sign") = Sign(request.ApiName, params)

            Dim query As New StringBuilder()
            For Each kv As KeyValuePair(Of String, String) In params
                If query.Length > 0 Then query.Append("&")
                query.Append(Uri.EscapeDataString(kv.Key)).Append("=").Append(Uri.EscapeDataString(If(kv.Value, "")))
            Next

            Dim url As String = serverUrl & request.ApiName
            Dim web As HttpWebRequest
            If request.HttpMethod = "GET" Then
                web = CType(WebRequest.Create(url & "?" & query.ToString()), HttpWebRequest)
                web.Method = "GET"
            Else
                web = CType(WebRequest.Create(url), HttpWebRequest)
                web.Method = "POST"
                web.ContentType = "application/x-www-form-urlencoded;charset=utf-8"
                Dim data As Byte() = Encoding.UTF8.GetBytes(query.ToString())
                Using s As IO.Stream = web.GetRequestStream()
                    s.Write(data, 0, data.Length)
                End Using
            End If

            Dim response As New LazopResponse()
            Try
                Using reply As WebResponse = web.GetResponse()
                    Using reader As New IO.StreamReader(reply.GetResponseStream(), Encoding.UTF8)
                        response.Body = reader.ReadToEnd()
                    End Using
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing
                Using reader As New IO.StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)
                    response.Body = reader.ReadToEnd()
                End Using
            End Try
            Return response
        End Function
    End Class

End Namespace
