' Text, date, tax and service-charge helpers, plus a host reachability check. The methods work
' only on their arguments and keep no state between calls. Amount helpers read a rate from strings
' such as "7%" or "7 incl", where a % sign selects a percentage and its absence a flat amount.
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions
Public Class String_func
    Function Strip(ByVal text As String) As String
        text = Regex.Replace(text, "", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        text = Regex.Replace(text, "", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ' Removes anything between angle brackets, shortest match, across line breaks; with the
        ' replacements below, "<p>a&b</p>" ends as "a b".
        text = Regex.Replace(text, "<(.|\n)*?>", String.Empty)
        ' Visual Basic strings have no backslash escapes, so these replace literal
        ' backslash-letter pairs in the text; the next line handles real line breaks.
        text = text.Replace("\r\n\t", " ").Replace("\n", " ").Replace("\r", " ").Replace("\t", " ")
        text = text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("&", " ")
        Return text
    End Function
    ''' <summary>
    ''' Example: ("id=[42];", "[", "]") gives "42"; matching is case-insensitive under the current
    ''' culture and uses the first starttext found.
    ''' </summary>
    Public Shared Function GetStringBetween(ByVal InputText As String, ByVal starttext As String, ByVal endtext As String) As String
        Dim startPos As Integer
        Dim endPos As Integer
        ' First, search for beginning of text we want to extract:
        startPos = InputText.IndexOf(starttext, StringComparison.CurrentCultureIgnoreCase)
        If startPos >= 0 Then
            ' If found, we calculate where the text really begins (Move start position):
            startPos = startPos + starttext.Length
            ' Then we search for the end text AFTER the start of the text:
            endPos = InputText.IndexOf(endtext, startPos, StringComparison.CurrentCultureIgnoreCase)
            If endPos >= 0 Then
                ' If found, we return the text between:
                Return InputText.Substring(startPos, endPos - startPos)
            End If
        End If
        ' If not found, we return empty string ...
        Return ""
    End Function
    ''' <summary>
    ''' Appends str with separator between pieces, never before the first: dest "a", separator ",",
    ''' str "b" gives "a,b". An empty str is skipped unless skipifempty is False, in which case "a"
    ''' becomes "a," while an empty dest stays empty.
    ''' </summary>
    Sub concat(ByRef dest_str As String, ByVal separator As String, ByVal str As String, Optional ByVal skipifempty As Boolean = True)
        If str <> "" Then
            If dest_str = "" Then
                dest_str = str
            Else
                dest_str = dest_str & separator & str
            End If
        ElseIf str = "" And skipifempty = False Then
            If dest_str = "" Then
                dest_str = str
            Else
                dest_str = dest_str & separator & str
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns yyyy-MM-dd HH:mm:ss text. A failed TryParse leaves the year at 1, and any year below
    ''' 1900 returns defaultdate as passed, even when it is empty.
    ''' </summary>
    Function parseDateTime(ByVal dateinput As String, Optional ByVal defaultdate As String = "1949-01-01 00:00:01") As String
        parseDateTime = "1949-01-01 00:00:01"
        If defaultdate <> "" Then parseDateTime = defaultdate
        Dim datevar As Date

        Try
            Date.TryParse(dateinput, datevar)
            parseDateTime = datevar.ToString("yyyy-MM-dd HH:mm:ss")
            If datevar.Year < 1900 Then
                parseDateTime = defaultdate
                Exit Function
            End If
            parseDateTime = datevar.ToString("yyyy-MM-dd HH:mm:ss")
        Catch ex As Exception
        End Try


    End Function
    ''' <summary>
    ''' Like parseDateTime but formatted with outputFormat, and unparseable or pre-1900 input always
    ''' returns the fixed default, e.g. "not a date".
    ''' </summary>
    Function parseDate(ByVal dateinput As String, Optional ByVal outputFormat As String = "yyyy-MM-dd") As String
        parseDate = "1949-01-01"
        Dim datevar As Date

        Try
            Date.TryParse(dateinput, datevar)
            parseDate = datevar.ToString("yyyy-MM-dd HH:mm:ss")

            If datevar.Year < 1900 Then
                parseDate = "1949-01-01"
                Exit Function
            End If
            parseDate = datevar.ToString(outputFormat)
        Catch ex As Exception
        End Try


    End Function
    ''' <summary>
    ''' Converts hex text, two digits per byte in either letter case: "0aFF" gives 10 and 255. The
    ''' length must be even; with an odd length the last Substring reads past the end and throws.
    ''' </summary>
    Function StringToByteArray(ByVal hex As String) As [Byte]()
        Dim NumberChars As Integer = hex.Length
        Dim bytes As Byte() = New Byte(NumberChars / 2 - 1) {}
        For i As Integer = 0 To NumberChars - 1 Step 2
            bytes(i / 2) = Convert.ToByte(hex.Substring(i, 2), 16)
        Next
        Return bytes
    End Function
    ''' <summary>
    ''' Text without letters, such as an IPv4 address, is pinged up to twice and counts as reachable
    ''' on the first success; a ping exception gives False. Text with letters is taken as a host
    ''' name and returns True without pinging; empty input returns False.
    ''' </summary>
    Function checkClientServer(ByVal ServerIP As String) As Boolean

        If ServerIP <> "" And Not (Regex.IsMatch(ServerIP, "[a-z]", RegexOptions.IgnoreCase)) Then
            Dim Server_find As New Ping
            Try
                Dim ServerReply As PingReply = Server_find.Send(ServerIP)
                If ServerReply.Status = IPStatus.Success Then
                    Return True
                Else
                    ServerReply = Server_find.Send(ServerIP)
                    If ServerReply.Status = IPStatus.Success Then
                        Return True
                    Else
                        Return False
                    End If

                End If
            Catch ex As Exception
                Return False
            End Try
        ElseIf ServerIP <> "" And Regex.IsMatch(ServerIP, "[a-z\.]", RegexOptions.IgnoreCase) Then
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Removes tax using c, the number left after stripping "incl" and "%": a percentage divides,
    ''' so 107 with "7%" gives 100, otherwise c is subtracted, so 107 with "7" gives 100. Val stops
    ''' at the first non-numeric character, so "GST 7%" reads as 0 and the amount comes back
    ''' unchanged.
    ''' </summary>
    Function tax_before(ByVal amount2reduce As Double, ByVal tax_charged As String) As Double

        Dim tax_charged_value As String = tax_charged.Replace("incl", "")
        tax_charged_value = tax_charged_value.Replace("%", "")
        Dim c As Double = Val(tax_charged_value)

        If c > 0 Then
            If tax_charged.Contains("incl") Then
                If tax_charged.Contains("%") Then
                    tax_before = Val(amount2reduce) / (1 + (c / 100))
                Else
                    tax_before = Val(amount2reduce) - Val(c)
                End If

            ElseIf tax_charged.Contains("%") Then
                tax_before = Val(amount2reduce) / (1 + (c / 100))
            Else
                tax_before = Val(amount2reduce) - Val(c)
            End If
        Else
            tax_before = amount2reduce
        End If

    End Function
    ''' <summary>
    ''' Inverse of tax_before: 100 with "7%" or with "7" gives 107; a zero or unreadable rate
    ''' returns the amount unchanged.
    ''' </summary>
    Function tax_after(ByVal amount2add As Double, ByVal tax_to_charge As String) As Double

        Dim tax_to_charge_value As String = tax_to_charge.Replace("incl", "")
        tax_to_charge_value = tax_to_charge_value.Replace("%", "")
        Dim c As Double = Val(tax_to_charge_value)

        If c > 0 Then
            If tax_to_charge.Contains("%") Then
                tax_after = Val(amount2add) * (1 + (c / 100))
            Else
                tax_after = Val(amount2add) + Val(c)
            End If
        Else
            tax_after = amount2add
        End If

    End Function
    ''' <summary>
    ''' Returns amount plus service charge as two-decimal text and writes the charge to srvc_value:
    ''' 200 with "10%" sets "20.00" and returns "220.00". A zero or unreadable rate returns the
    ''' amount with srvc_value "0.00"; a total at or below zero returns "0".
    ''' </summary>
    Function srvc_add(ByVal amount2Add As Double, ByRef srvc_value As String, ByVal srvcString As String) As String
        srvc_add = "0"
        Dim srvc_string As String = srvcString
        Dim srvc_value_str As String = srvc_string.Replace("%", "")
        Dim srvc_tester As Double = Val(srvc_value_str)
        If srvc_tester > 0 Then
            If srvc_string.Contains("%") Then
                srvc_value = (Val(amount2Add) * Val(srvc_value_str) / 100).ToString("0.00")
            Else
                srvc_value = (Val(amount2Add) + Val(srvc_value_str)).ToString("0.00")
            End If
            srvc_add = (Val(amount2Add) + Val(srvc_value)).ToString("0.00")
        Else
            srvc_add = amount2Add.ToString("0.00")
            srvc_value = "0.00"
        End If
        If Val(srvc_add) <= 0 Then srvc_add = "0"
    End Function
    ''' <summary>
    ''' Doubles each single quote for use inside a quoted SQL literal, so O'Neil becomes O''Neil;
    ''' Nothing comes back as Nothing.
    ''' </summary>
    Function qualifySQL(ByVal data As String) As String
        If data IsNot Nothing Then
            If data.Contains("'") Then
                data = data.Replace("'", "''")
            End If
        End If
        Return data
    End Function
End Class
