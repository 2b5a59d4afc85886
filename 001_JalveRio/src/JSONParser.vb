Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' Reads the flat JSON object the payment terminal answers with into a ResponseBean. Names the
''' bean lacks are skipped; a text that is no JSON object gives Nothing.
''' </summary>
Public Class JSONParser

    Public Function FromJson(ByVal json As String) As ResponseBean
        If json Is Nothing OrElse Not json.Trim.StartsWith("{") Then Return Nothing
        Dim bean As New ResponseBean
        Dim pair As New Regex("""(?<name>[^""]+)""\s*:\s*(?:""(?<text>(?:\\.|[^""\\])*)""|(?<value>[^,}\s]+))")
        For Each m As Match In pair.Matches(json)
            Dim fi As FieldInfo = GetType(ResponseBean).GetField(m.Groups("name").Value, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If fi Is Nothing Then Continue For
            Dim raw As String
            If m.Groups("text").Success Then
                raw = Regex.Unescape(m.Groups("text").Value)
            Else
                raw = m.Groups("value").Value
                If raw = "null" Then Continue For
            End If
            Try
                fi.SetValue(bean, Convert.ChangeType(raw, fi.FieldType, Globalization.CultureInfo.InvariantCulture))
            Catch ex As Exception
            End Try
        Next
        Return bean
    End Function

End Class
