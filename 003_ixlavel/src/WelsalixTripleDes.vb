Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Triple-DES encryption of the settings, admin and layout files and of the terminal messages.
''' New() uses the program's own file key; the second constructor takes the key and IV of a link.
''' </summary>
Public Class WelsalixTripleDes
    Private Const defaultKey As String = "ixlavel.setting.file.key"
    Private Const defaultIV As String = "ixl.iv.8"

    Private des As New TripleDESCryptoServiceProvider

    Public Sub New()
        Me.New(defaultKey, defaultIV, CipherMode.CBC, PaddingMode.PKCS7)
    End Sub

    Public Sub New(ByVal key As String, ByVal iv As String, ByVal mode As CipherMode, ByVal padding As PaddingMode)
        des.Key = Encoding.ASCII.GetBytes(key)
        des.IV = Encoding.ASCII.GetBytes(iv)
        des.Mode = mode
        des.Padding = padding
    End Sub

    Public Function Encrypt(ByVal plainText As String) As Byte()
        Dim plainBytes() As Byte = Encoding.UTF8.GetBytes(If(plainText, ""))
        Dim ms As New MemoryStream
        Dim cs As New CryptoStream(ms, des.CreateEncryptor(), CryptoStreamMode.Write)
        cs.Write(plainBytes, 0, plainBytes.Length)
        cs.FlushFinalBlock()
        Return ms.ToArray()
    End Function

    ''' <summary>
    ''' With zero padding the trailing zero bytes are padding, so they are removed from the text.
    ''' </summary>
    Public Function Decrypt(ByVal encryptedBytes() As Byte) As String
        Dim ms As New MemoryStream
        Dim cs As New CryptoStream(ms, des.CreateDecryptor(), CryptoStreamMode.Write)
        cs.Write(encryptedBytes, 0, encryptedBytes.Length)
        cs.FlushFinalBlock()
        Return Encoding.UTF8.GetString(ms.ToArray()).TrimEnd(ChrW(0))
    End Function

    ''' <summary>
    ''' Writes the bytes to the file, replacing it. A failure is thrown to the caller.
    ''' </summary>
    Public Function SaveToFile(ByVal data() As Byte, ByVal path As String) As Boolean
        File.WriteAllBytes(path, data)
        Return True
    End Function

    ''' <summary>
    ''' Reads and decrypts the file. A missing file gives ""; a file that cannot be read or
    ''' decrypted gives "" with the reason in ErrInfo.
    ''' </summary>
    Public Function ReadFile(ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As String
        If Not File.Exists(FullPath) Then Return ""
        Try
            Return Decrypt(File.ReadAllBytes(FullPath))
        Catch ex As Exception
            ErrInfo = ex.Message
            Return ""
        End Try
    End Function
End Class

''' <summary>
''' The older name of WelsalixTripleDes.
''' </summary>
Public Class BmoTripleDes
    Inherits WelsalixTripleDes

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal key As String, ByVal iv As String, ByVal mode As CipherMode, ByVal padding As PaddingMode)
        MyBase.New(key, iv, mode, padding)
    End Sub
End Class
