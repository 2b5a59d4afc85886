''' <summary>
''' Shared helpers for file output, connectivity checks and decoding of web-service replies.
''' checkInternet and getMysqlPassword build their request addresses from the web link setting in
''' modGlobals and pass the reply text through Strip before using it. getMysqlPassword then turns
''' that text into bytes with StringToByteArray before decrypting it. checkClientServer reads the
''' server address setting from the same global object, so all three depend on those settings being
''' loaded first. Errors while sending requests or reading replies are caught and turned into a
''' False result rather than raised.
''' </summary>
Module generalFile
    ''' <summary>
    ''' Overwrites the file at FullPath (append is False) with strData followed by CRLF. It returns
    ''' True only when both the write and the close finish; any exception leaves the result False.
    ''' </summary>
    Public Function SaveLineToFile(ByVal strData As String, ByVal FullPath As String, Optional ByVal ErrInfo As String = "") As Boolean

        Dim bAns As Boolean = False
        Dim objReader As IO.StreamWriter
        Try
            objReader = New IO.StreamWriter(FullPath, False)

            objReader.Write(strData & vbCrLf)
            objReader.Close()
            bAns = True
        Catch ex As Exception
            ErrInfo = ex.Message
        End Try
        Return bAns
    End Function
    ''' <summary>
    ''' Checks connectivity in two stages. First it pings the web link's host up to twice. If
    ''' neither ping succeeds, or one throws, it POSTs to the service's internet-check script, whose
    ''' stripped reply must be exactly "success".
    ''' </summary>
    Public Function checkInternet() As Boolean
        Dim pinger As New System.Net.NetworkInformation.Ping()
        Try
            ' The host pinged is the web service's own (the web link setting), not a fixed address.
            Dim pingHost As String = New Uri(modGlobals.WELSALIXAdmin3x.varBMOLink).Host
            Dim reply As System.Net.NetworkInformation.PingReply = pinger.Send(pingHost)
            If reply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                Return True
            Else
                ' A second ping absorbs one lost reply before the slower HTTP fallback is tried.
                reply = pinger.Send(pingHost)
                If reply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                    Return True
                End If
            End If
        Catch ex As Exception
        End Try

        Try
            Dim streamOut As IO.Stream, streamIn As IO.StreamReader
            Dim asciiEnc As System.Text.ASCIIEncoding
            Dim postString As String, byteData() As Byte
            Dim reqPost As System.Net.WebRequest, respPost As System.Net.WebResponse
            ' The link is joined by plain concatenation, so it must end with a slash for the
            ' script path to land under it. A malformed link throws here, and the method returns
            ' False.
            Dim postuaUri As Uri = New Uri(modGlobals.WELSALIXAdmin3x.varBMOLink & "APIv2/get_internet.php")
            reqPost = System.Net.WebRequest.Create(postuaUri)
            ' The timeout is in milliseconds, so a silent server fails this check after about two
            ' seconds.
            reqPost.Timeout = 2000
            reqPost.ContentType = "application/x-www-form-urlencoded"
            reqPost.Method = "POST"

            postString = "key=" & "" & "&branchid=" & ""
            asciiEnc = New System.Text.ASCIIEncoding()
            byteData = asciiEnc.GetBytes(postString)
            ' ContentLength must equal the number of bytes written to the request stream below, or
            ' the request is rejected.
            reqPost.ContentLength = byteData.Length
            streamOut = reqPost.GetRequestStream()
            streamOut.Write(byteData, 0, byteData.Length)
            ' An error while closing the request stream is ignored; the response read below still
            ' decides the result.
            Try
                streamOut.Close()
            Catch ex As Exception
            End Try

            Dim strResult As String

            respPost = reqPost.GetResponse()
            streamIn = New IO.StreamReader(respPost.GetResponseStream())
            ' The reply is trimmed, stripped of tags and line breaks, then trimmed again. For
            ' example, "<p>success</p>" with a trailing newline becomes "<p>success</p>", then
            ' "success", and compares equal.
            strResult = Strip(streamIn.ReadToEnd().Trim()).Trim

            If strResult = "success" Then
                Return True
            End If
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Decides whether the configured server address is usable. An address with no letters must
    ''' answer one of two pings. One containing letters is accepted as a host name without any
    ''' network check. An empty setting gives False.
    ''' </summary>
    Public Function checkClientServer() As Boolean
        ' A dotted numeric address has no letters and is pinged, whereas a name such as "server1"
        ' matches [a-z] and goes to the ElseIf.
        If modGlobals.WELSALIXAdmin3x.varServerIP <> "" And Not System.Text.RegularExpressions.Regex.IsMatch(modGlobals.WELSALIXAdmin3x.varServerIP, "[a-z]", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Dim pinger As New System.Net.NetworkInformation.Ping()
            Try
                Dim reply As System.Net.NetworkInformation.PingReply = pinger.Send(modGlobals.WELSALIXAdmin3x.varServerIP)
                If reply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                    Return True
                Else
                    reply = pinger.Send(modGlobals.WELSALIXAdmin3x.varServerIP)
                    If reply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Catch ex As Exception
                ' A ping exception, such as an unreachable or invalid address, counts as not
                ' reachable.
                Return False
            End Try
        ElseIf modGlobals.WELSALIXAdmin3x.varServerIP <> "" And System.Text.RegularExpressions.Regex.IsMatch(modGlobals.WELSALIXAdmin3x.varServerIP, "[a-z\.]", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fetches a hex string from the access script under the web link and decodes it with
    ''' StringToByteArray. It decrypts the bytes with Triple DES in CBC mode, using a key and IV
    ''' taken from ASCII literals. It returns True when the first comma-separated field of the
    ''' plaintext is non-empty.
    ''' </summary>
    Public Function getMysqlPassword() As Boolean
        Dim request As System.Net.WebRequest
        Dim httpResponse As System.Net.WebResponse
        Dim requestUri As Uri = New Uri(modGlobals.WELSALIXAdmin3x.varBMOLink & "offlinepos_access_v24.php")
        request = System.Net.WebRequest.Create(requestUri)
        ' Four-second timeout; a timeout or HTTP error raises inside GetResponse and is returned
        ' as False.
        request.Timeout = 4000
        ' Get response
        Try
            httpResponse = request.GetResponse()
            Dim sr As IO.StreamReader = New IO.StreamReader(httpResponse.GetResponseStream())
            Dim responseFromServer As String = Trim(Strip(sr.ReadToEnd().Trim()))

            Dim key As Byte() = System.Text.Encoding.ASCII.GetBytes("YOUR_TRIPLEDES_KEY_24CHR")
            Dim IV As Byte() = System.Text.Encoding.ASCII.GetBytes("YOUR_IV8")
            ' The reply must be hex text, two characters per byte; an odd length or a non-hex
            ' character throws, giving False.
            Dim enc() As Byte = StringToByteArray(responseFromServer)
            Dim edc() As Byte = {0}
            Dim dec As System.Security.Cryptography.ICryptoTransform
            Dim enc2 As System.Security.Cryptography.ICryptoTransform

            Dim des3 As System.Security.Cryptography.TripleDES
            des3 = System.Security.Cryptography.TripleDES.Create()
            ' Key, IV, mode and padding are all set before CreateDecryptor, because the transform
            ' takes them at the moment it is created. A key or IV of the wrong size throws here.
            des3.IV = IV
            des3.Key = key
            des3.Mode = System.Security.Cryptography.CipherMode.CBC
            ' With zero padding the cipher text must be whole 8-byte blocks, and decryption
            ' removes nothing, so trailing zero bytes stay at the end of the decoded text.
            des3.Padding = System.Security.Cryptography.PaddingMode.Zeros

            enc2 = des3.CreateEncryptor()
            dec = des3.CreateDecryptor()

            edc = dec.TransformFinalBlock(enc, 0, enc.Length)

            Dim decodedValue As String = System.Text.Encoding.ASCII.GetString(edc)

            Dim response As String() = Split(decodedValue, ",")
            ' Split always yields at least one element, so response(0) exists even for empty
            ' plaintext, which is the False case.
            If response(0) = "" Then
                Return False
            End If

            httpResponse.Close()
            request = Nothing

            Return True
        Catch ex As Exception
            request = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decodes two hex digits per byte. For "0aff", the length is 4, so the upper bound is 1,
    ''' giving two bytes: 10 and 255. An empty string gives an empty array. For an odd length such
    ''' as 5, CInt(1.5) rounds to 2, so three slots are made, but Substring(4, 2) throws.
    ''' </summary>
    Function StringToByteArray(ByVal hex As String) As Byte()
        Dim NumberChars As Integer = hex.Length
        Dim bytes(CInt(NumberChars / 2 - 1)) As Byte

        For i As Integer = 0 To NumberChars - 1 Step 2
            bytes(CInt(i / 2)) = Convert.ToByte(hex.Substring(i, 2), 16)
        Next
        Return bytes
    End Function
    ''' <summary>
    ''' Removes anything between angle brackets with a lazy match, then turns line breaks, tabs and
    ''' ampersands into spaces without trimming. For example, "&lt;b&gt;ok&lt;/b&gt;&amp;x" becomes
    ''' "ok x".
    ''' </summary>
    Public Function Strip(ByVal text As String) As String

        text = System.Text.RegularExpressions.Regex.Replace(text, "", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        text = System.Text.RegularExpressions.Regex.Replace(text, "", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        text = System.Text.RegularExpressions.Regex.Replace(text, "<(.|\n)*?>", String.Empty)

        ' VB string literals have no escape sequences, so this line replaces literal backslash
        ' text such as the two characters \ and n. The next line handles the real control
        ' characters.
        text = text.Replace("\r\n\t", " ").Replace("\n", " ").Replace("\r", " ").Replace("\t", " ")
        text = text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("&", " ")

        Return text

    End Function
    ''' <summary>
    ''' Hex-encodes each byte as two lowercase digits, so {10, 255} gives "0aff". This is the form
    ''' StringToByteArray reads back.
    ''' </summary>
    Public Function Bin2Hex(ByVal bin() As Byte) As String
        Dim sb As New System.Text.StringBuilder(bin.Length * 2)  '/* predefined size */
        For Each b As Byte In bin                                '/* iterate trough values */
            sb = sb.Append(b.ToString("x").PadLeft(2, "0"c))    '/* convert to hex string for each value */
        Next
        Bin2Hex = sb.ToString
    End Function
End Module
