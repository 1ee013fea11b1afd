Imports System.Text
Imports System.Security.Cryptography
Public Class Util

    ''' <summary>
    ''' Returns the MD5 of the text's UTF-16 bytes as 24 Base64 characters; equal texts give equal
    ''' strings, which the password lookup relies on.
    ''' </summary>
    Public Shared Function GeraHash(ByVal texto As String) As String
        Dim encoder As New UnicodeEncoding
        Dim data() As Byte = encoder.GetBytes(texto)
        Dim md5 As New MD5CryptoServiceProvider
        Dim result() As Byte = md5.ComputeHash(data)
        Return Convert.ToBase64String(result)
    End Function 'GeraHash

End Class 'Util
