Imports System.Drawing.Printing
Imports System.IO

''' <summary>
''' Checks that the print handler draws the title and then one line per filled field, by reading
''' dark pixels off a bitmap page.
''' </summary>
Public Class ImpressaoTests
    <Fact>
    Public Sub ImprimirDesenhaUmaLinhaPorCampoPreenchido()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, Path.Combine(NovaPasta(), "impressao.ltl"), "ana", "1")
                        IncluirRegistro("Lia", "3333-4444", " ", "9999-8888", " ", " ", "lia@exemplo.com", " ", "Rua A, 1", " ", "Recife", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ")
                        PreencherLista("Select * from Listel")
                        Principal.lv1.Items(0).Selected = True
                        ' Dropping the first of the text's lines gives the field count. Lia has
                        ' six non-blank values, counting the name.
                        Dim campos As Integer = CStr(Chamar(Principal, "obterDadosTexto", "Lia")).Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries).Length - 1
                        Using pagina As New Bitmap(850, 1100), grafico As Graphics = Graphics.FromImage(pagina)
                            grafico.Clear(Color.White)
                            Dim margens As New Rectangle(100, 100, 650, 900)
                            Chamar(Principal, "pdRelatorios_PrintPage", Nothing, New PrintPageEventArgs(grafico, margens, New Rectangle(0, 0, 850, 1100), New PageSettings()))
                            Dim altura As Single = New Font("Arial", 12).GetHeight(grafico)
                            ' escrita looks for a pixel whose red is below 128 in a band two
                            ' pixels inside one line height from topo, across x 200 to 699.
                            Dim escrita = Function(topo As Single) Enumerable.Range(CInt(topo) + 2, CInt(altura) - 4).Any(Function(y) Enumerable.Range(200, 500).Any(Function(x) pagina.GetPixel(x, y).R < 128))
                            ' The title line; below the top margin plus 100, the blank line that follows the
                            ' text's heading, then one line for each filled field.
                            Assert.Equal(6, campos)
                            Assert.True(escrita(120))
                            For linha As Integer = 0 To campos + 1
                                Assert.Equal(linha >= 1 AndAlso linha <= campos, escrita(200 + linha * altura))
                            Next
                        End Using
                    End Sub)
    End Sub
End Class
