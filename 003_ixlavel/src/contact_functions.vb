''' <summary>
''' Small helpers for contact records.
''' </summary>
Public Class contact_functions
    ''' <summary>
    ''' Age in whole years on today's date, as text ("" for an unset date or one in the future).
    ''' </summary>
    Public Function getAge(ByVal dob As Date) As String
        If dob = Date.MinValue OrElse dob > Date.Today Then Return ""
        Dim age As Integer = Date.Today.Year - dob.Year
        If dob.AddYears(age) > Date.Today Then age -= 1
        Return age.ToString
    End Function
End Class
