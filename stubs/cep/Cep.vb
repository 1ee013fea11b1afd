' Stand-in for the CEP web service (http://cep.republicavirtual.com.br/web_cep.php), which can't
' be reached here. It listens on 127.0.0.1 (port given as the first argument, 8089 by default) and
' answers the proxy-form request that a program sends through http_proxy, from ceps.xml beside
' it: a known CEP gets its reply (resultado 1 for a street, 2 for a city-wide CEP), any other
' resultado 0.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml.Linq

Module Cep
    Sub Main(ByVal argumentos() As String)
        Dim porta As Integer = If(argumentos.Length > 0, CInt(argumentos(0)), 8089)
        Dim dados As XDocument = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ceps.xml"))
        Dim ouvinte As New TcpListener(IPAddress.Loopback, porta)
        ouvinte.Start()
        Console.WriteLine("CEP stand-in on 127.0.0.1:" & porta)
        Do
            Using cliente As TcpClient = ouvinte.AcceptTcpClient(), fluxo As NetworkStream = cliente.GetStream()
                Try
                    Responder(fluxo, dados)
                Catch ex As IOException
                End Try
            End Using
        Loop
    End Sub

    ''' <summary>The reply for the cep parameter of a request line such as "GET http://host/web_cep.php?cep=01310100&amp;formato=xml HTTP/1.1".</summary>
    Function Resposta(ByVal linha As String, ByVal dados As XDocument) As String
        Dim cep As String = String.Empty
        Dim consulta As Integer = linha.IndexOf("?"c)
        If consulta >= 0 Then
            For Each parametro As String In linha.Substring(consulta + 1).Split(" "c)(0).Split("&"c)
                If parametro.StartsWith("cep=") Then cep = Uri.UnescapeDataString(parametro.Substring(4)).Replace("-", "")
            Next
        End If
        Dim achado As XElement = dados.Root.Elements("webservicecep").FirstOrDefault(Function(c) CStr(c.Attribute("cep")) = cep)
        If achado Is Nothing Then
            achado = New XElement("webservicecep", New XElement("uf", ""), New XElement("cidade", ""), New XElement("bairro", ""),
                                  New XElement("tipo_logradouro", ""), New XElement("logradouro", ""), New XElement("resultado", "0"),
                                  New XElement("resultado_txt", "servico indisponivel/cep inválido"))
        Else
            achado = New XElement(achado)
            achado.RemoveAttributes()
        End If
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & achado.ToString()
    End Function

    Sub Responder(ByVal fluxo As NetworkStream, ByVal dados As XDocument)
        Dim leitor As New StreamReader(fluxo, Encoding.ASCII)
        Dim linha As String = leitor.ReadLine()
        If linha Is Nothing Then Exit Sub
        While Not String.IsNullOrEmpty(leitor.ReadLine())
        End While
        Dim corpo() As Byte = Encoding.UTF8.GetBytes(Resposta(linha, dados))
        Dim cabecalho() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                                                          "Content-Length: " & corpo.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        fluxo.Write(cabecalho, 0, cabecalho.Length)
        fluxo.Write(corpo, 0, corpo.Length)
    End Sub
End Module
