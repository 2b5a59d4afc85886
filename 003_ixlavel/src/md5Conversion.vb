Imports System.Security.Cryptography
Imports System.Text

Public Class md5Conversion
    ''' <summary>
    ''' Returns the lowercase 32-character hex MD5 of the UTF-8 bytes of the input.
    ''' </summary>
    Function convertToMD5(stringToConvert As String)
        Dim myMD5 As String = ""
        Dim source As String = stringToConvert

        ' Create a new instance of the MD5CryptoServiceProvider object.
        Using md5Hash As MD5 = MD5.Create()

            ' Hash the input.
            myMD5 = GetMd5Hash(md5Hash, source)

        End Using

        Return myMD5
    End Function

    Function GetMd5Hash(md5Hash As MD5, input As String) As String

        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As New StringBuilder()

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        For i = 0 To data.Length - 1
            ' "x2" gives two lowercase digits with zero padding, so a byte of 10 becomes "0a".
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string.
        Return sBuilder.ToString()

    End Function

    Function VerifyMd5Hash(md5Hash As MD5, input As String, hash As String) As Boolean
        ' Hash the input.
        Dim hashOfInput As String = GetMd5Hash(md5Hash, input)

        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        ' The compare ignores case, so uppercase hex hashes also match.
        If 0 = comparer.Compare(hashOfInput, hash) Then
            Return True
        Else
            Return False
        End If

    End Function
End Class
