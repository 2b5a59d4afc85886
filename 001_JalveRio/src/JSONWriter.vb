Imports System.Reflection
Imports System.Text

''' <summary>
''' Writes the public fields of a request to the payment terminal as one flat JSON object.
''' </summary>
Public Class JSONWriter

    Public Function ToJson(ByVal bean As RequestBean) As String
        Dim sb As New StringBuilder("{")
        Dim first As Boolean = True
        For Each fi As FieldInfo In GetType(RequestBean).GetFields(BindingFlags.Public Or BindingFlags.Instance)
            Dim value As Object = fi.GetValue(bean)
            If value Is Nothing Then Continue For
            If Not first Then sb.Append(",")
            first = False
            sb.Append("""").Append(fi.Name).Append(""":")
            If TypeOf value Is String Then
                sb.Append("""").Append(CStr(value).Replace("\", "\\").Replace("""", "\""")).Append("""")
            Else
                sb.Append(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        sb.Append("}")
        Return sb.ToString
    End Function

End Class
