' Stand-in for CDO for Windows (the COM class "CDO.Message"), which can't be had here: Visual
' Basic's CreateObject finds this class by its ProgId. Only the members QuotedPrintableDecode
' calls, decoding quoted-printable for real: text written to the encoded stream is taken in
' that stream's charset, and the decoded bytes are read back in the decoded stream's charset.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

<ProgId("CDO.Message")>
Public Class MensagemCdo
    Public ReadOnly Property BodyPart As New ParteCdo
End Class

Public Class ParteCdo
    Private ReadOnly codificado As New MemoryStream

    Public Property ContentTransferEncoding As String

    Public Function GetEncodedContentStream() As FluxoCdo
        Return New FluxoCdo(codificado)
    End Function

    ''' <summary>"=XX" becomes the byte XX and "=" at a line's end (a soft break) is dropped.</summary>
    Public Function GetDecodedContentStream() As FluxoCdo
        Dim dados() As Byte = codificado.ToArray()
        Dim decodificado As New MemoryStream
        Dim i As Integer = 0
        While i < dados.Length
            Dim resto As Integer = dados.Length - i - 1
            If dados(i) = AscW("="c) AndAlso resto >= 2 AndAlso dados(i + 1) = 13 AndAlso dados(i + 2) = 10 Then
                i += 3
            ElseIf dados(i) = AscW("="c) AndAlso resto >= 1 AndAlso dados(i + 1) = 10 Then
                i += 2
            ElseIf dados(i) = AscW("="c) AndAlso resto >= 2 AndAlso Uri.IsHexDigit(ChrW(dados(i + 1))) AndAlso Uri.IsHexDigit(ChrW(dados(i + 2))) Then
                decodificado.WriteByte(Convert.ToByte(ChrW(dados(i + 1)) & ChrW(dados(i + 2)), 16))
                i += 3
            Else
                decodificado.WriteByte(dados(i))
                i += 1
            End If
        End While
        Return New FluxoCdo(decodificado)
    End Function
End Class

Public Class FluxoCdo
    Private ReadOnly dados As MemoryStream

    Friend Sub New(ByVal dados As MemoryStream)
        Me.dados = dados
    End Sub

    Public Property Charset As String = "unicode"

    ''' <summary>1 for binary, 2 for text, as in ADO streams.</summary>
    Public Property Type As Integer = 2

    Public Sub WriteText(ByVal texto As String)
        Write(Encoding.GetEncoding(Charset).GetBytes(texto))
    End Sub

    Public Sub Write(ByVal bytes() As Byte)
        dados.Write(bytes, 0, bytes.Length)
    End Sub

    Public Sub Flush()
        dados.Flush()
    End Sub

    Public Function ReadText() As String
        Return Encoding.GetEncoding(Charset).GetString(dados.ToArray())
    End Function
End Class
