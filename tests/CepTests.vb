Imports System.IO

''' <summary>Address by CEP, through the stand-in of the CEP web service that test.sh starts.</summary>
Public Class CepTests
    <Fact>
    Public Sub BuscaCepLeOsTresResultadosDoServico()
        Ui.Executar(Sub()
                        Using f As New Formulario
                            Dim rua As Hashtable = f.BuscaCep("01310-100")
                            Assert.Equal("1|SP|São Paulo|Bela Vista|Avenida|Paulista", String.Join("|", rua("tipo"), rua("UF"), rua("cidade"), rua("bairro"), rua("tipologradouro"), rua("logradouro")))
                            Dim cidade As Hashtable = f.BuscaCep("78175-000")
                            ' A city-wide CEP (resultado 2) gives a state and a city but no
                            ' logradouro key at all, hence True.
                            Assert.Equal("2|MT|Poconé|True", String.Join("|", cidade("tipo"), cidade("UF"), cidade("cidade"), cidade("logradouro") Is Nothing))
                            Dim desconhecido As Hashtable = f.BuscaCep("11111-111")
                            Assert.Equal(0, desconhecido("tipo"))
                            Assert.Equal(1, desconhecido.Count)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub EnterNoCepPreencheOEnderecoEMantemOJaDigitado()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, Path.Combine(NovaPasta(), "cep.ltl"), "ana", "1")
                        Principal.btnInserir.PerformClick()
                        Dim f As Formulario = Agenda_MIRIDEX.My.MyProject.Forms.Formulario
                        Dim enter = Sub(cep As String)
                                        f.txtCep.Text = cep
                                        ' The CEP box is made the active control before the Enter
                                        ' key press is passed to the form's KeyPress handler.
                                        f.ActiveControl = f.txtCep
                                        Chamar(f, "Formulario_KeyPress", f, New KeyPressEventArgs(ChrW(13)))
                                    End Sub
                        enter("69900970")
                        ' With the address fields empty, every one of them is filled from the
                        ' street reply.
                        Assert.Equal("Rua Rui Barbosa|Centro|Rio Branco|ACRE|Brasil", String.Join("|", f.txtEndereco.Text, f.txtBairro.Text, f.txtCidade.Text, f.cbxEstado.SelectedItem, f.cbxPais.SelectedItem))
                        f.txtEndereco.Text = "Avenida Paulista, 1000, apto 5"
                        f.txtBairro.Text = "Cerqueira César"
                        enter("01310100")
                        ' A second street CEP keeps the street and district already typed, and the
                        ' state also stays ACRE.
                        Assert.Equal("Avenida Paulista, 1000, apto 5|Cerqueira César|ACRE", String.Join("|", f.txtEndereco.Text, f.txtBairro.Text, f.cbxEstado.SelectedItem))
                        enter("78175000")
                        ' A city-wide CEP changes neither the typed street nor the city already
                        ' there.
                        Assert.Equal("Avenida Paulista, 1000, apto 5|Rio Branco", f.txtEndereco.Text & "|" & f.txtCidade.Text)
                    End Sub)
    End Sub
End Class
