Imports System.Text
Imports System.Security.Cryptography
Public Class Util

    Public Shared Function GeraHash(ByVal texto As String) As String
        Dim encoder As New UnicodeEncoding
        Dim data() As Byte = encoder.GetBytes(texto)
        Dim x As New MD5CryptoServiceProvider
        Dim result() As Byte = x.ComputeHash(data)
        Return Convert.ToBase64String(result)
    End Function 'GeraHash

End Class 'Util
