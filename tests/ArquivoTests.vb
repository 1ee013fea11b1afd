Imports System.IO

''' <summary>Save as, remove all, details, copy, actions, birthdays, about.</summary>
Public Class ArquivoTests
    ''' <summary>
    ''' Builds a fresh agenda (user ana, password 1) in its own folder and returns its path. Tests
    ''' that check file names use it.
    ''' </summary>
    Private Shared Function AbrirAgenda(ByVal dialogos As Dialogos) As String
        Dim agenda As String = Path.Combine(NovaPasta(), "agenda.ltl")
        Iniciar(novo:=True)
        NovaAgenda(dialogos, agenda, "ana", "1")
        Return agenda
    End Function

    ''' <summary>
    ''' The second run starts from the files the first run left. This shows that the copy, not the
    ''' original, is the agenda reopened at the next start.
    ''' </summary>
    <Fact>
    Public Sub SalvarComoAbreACopiaQueVoltaNoProximoInicio()
        Dim copia As String = Path.Combine(NovaPasta(), "copia.ltl")
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Dim original As String = AbrirAgenda(dialogos)
                        Contato("Lia")
                        dialogos.Arquivo(copia)
                        ' PerformSelect raises the File menu's Select event, as opening the menu
                        ' would, before Save as is clicked.
                        Principal.Menu.MenuItems(0).PerformSelect()
                        Principal.Menu.MenuItems(0).MenuItems(2).PerformClick()
                        Assert.Equal(copia, dbArquivo)
                        Assert.EndsWith("copia.ltl", Principal.Text)
                        Contato("Rui")
                        ' Two rows: Lia came over with the copy and Rui was written to it. The
                        ' original file is still on disk.
                        Assert.Equal(2L, Valor("Select Count(*) From Listel"))
                        Assert.True(File.Exists(original))
                    End Sub)
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Entrar(dialogos, "ana", "1")
                        Iniciar(novo:=False)
                        Assert.Equal(copia, dbArquivo)
                        Assert.Equal({"Lia", "Rui"}, Nomes())
                    End Sub)
    End Sub

    <Fact>
    Public Sub RemoverTodosApagaOsContatos()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        Contato("Lia")
                        Contato("Rui")
                        PreencherLista("Select * from Listel")
                        ' The answer Yes is set before the click, so the confirmation of Remove
                        ' all is accepted. Afterwards the table, the list and the row total must
                        ' all be zero.
                        dialogos.Mensagem(DialogResult.Yes)
                        Principal.Menu.MenuItems(2).MenuItems(3).PerformClick()
                        Assert.Equal(0L, Valor("Select Count(*) From Listel"))
                        Assert.Empty(Nomes())
                        Assert.Equal(0, TotalLinhas)
                    End Sub)
    End Sub

    <Fact>
    Public Sub DetalhesECopiaMostramOsCamposPreenchidosEmOrdem()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        ' Each " " argument is a field left blank, and none of them shows up in
                        ' the expected details below. The filled ones include the birthday 10/05,
                        ' the country Brasil, carrier TIM for the first mobile, and the notes
                        ' "Cliente antigo".
                        IncluirRegistro("Lia", "3333-4444", " ", "9999-8888", "9999-7777", " ", "lia@exemplo.com", " ", "Rua A, 1", " ", "Recife", "PERNAMBUCO", " ", "10/05", "Cliente antigo", " ", "lia.com.br", " ", " ", " ", "Brasil", "TIM", " ", " ")
                        PreencherLista("Select * from Listel")
                        Principal.lv1.Items(0).Selected = True
                        Dim detalhes As String = Nothing
                        ' The handler for the Consulta window is registered before MostrarConsulta
                        ' opens it. It copies the text and cancels, so the test goes on.
                        dialogos.Janela(Of Consulta)(Sub(f)
                                                         detalhes = f.txtConsulta.Text
                                                         f.btnCancelar.PerformClick()
                                                     End Sub)
                        Chamar(Principal, "MostrarConsulta")
                        ' The first mobile is followed by 11 spaces and then " - Operadora: TIM",
                        ' so the line reads "Celular 1: 9999-8888", 11 spaces, " - Operadora:
                        ' TIM".
                        Dim celular As String = "Celular 1: 9999-8888" & Space(11) & " - Operadora: TIM"
                        ' The notes come last, on lines of their own; a blank carrier adds nothing.
                        Dim campos As String = String.Join(vbNewLine, "Nome: Lia", "Telefone Residencial: 3333-4444", celular, "Celular 2: 9999-7777", "E-mail: lia@exemplo.com",
                                                           "Web site: lia.com.br", "Logradouro: Rua A, 1", "Cidade: Recife", "Estado: PERNAMBUCO", "Aniversário: 10/05", "País: Brasil")
                        campos &= vbNewLine & "Observações: " & vbNewLine & "Cliente antigo"
                        Assert.Equal(campos, detalhes)
                        ' Copy puts a header line, two line breaks and then the same field text on
                        ' the clipboard.
                        Principal.Menu.MenuItems(1).MenuItems(0).PerformClick()
                        Assert.Equal("Agenda MIRIDEX Beta - Detalhe de contato" & vbNewLine & vbNewLine & campos, Clipboard.GetText())
                    End Sub)
    End Sub

    <Fact>
    Public Sub AcoesSoSeHabilitamComOCampoPreenchido()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        Contato("Com email", email:="c@exemplo.com")
                        Contato("Sem email")
                        PreencherLista("Select * from Listel")
                        Dim acoes As MenuItem = Principal.Menu.MenuItems(1)
                        Dim contexto As ContextMenu = Principal.lv1.ContextMenu
                        ' Each contact is chosen in turn, and then the Actions menu's Select and
                        ' the context menu's PopUp run. The e-mail entries (Actions item 1,
                        ' context item 3) are enabled only for the contact that has an e-mail.
                        ' Actions item 3 and context item 5 stay off for both contacts, and
                        ' context item 0 is always on.
                        For Each item As ListViewItem In Principal.lv1.Items
                            item.Selected = True
                            acoes.PerformSelect()
                            Chamar(Principal, "cMenu_PopUp")
                            Dim temEmail As Boolean = item.Text = "Com email"
                            Assert.Equal(temEmail, acoes.MenuItems(1).Enabled)
                            Assert.Equal(temEmail, contexto.MenuItems(3).Enabled)
                            Assert.False(acoes.MenuItems(3).Enabled)
                            Assert.False(contexto.MenuItems(5).Enabled)
                            Assert.True(contexto.MenuItems(0).Enabled)
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub AniversariantesDoMesEmOrdemDeDia()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        Contato("Tardio", aniversario:="28/03")
                        Contato("Cedo", aniversario:="05/03")
                        Contato("Outro mes", aniversario:="05/04")
                        Principal.Menu.MenuItems(3).MenuItems(0).PerformClick()
                        Dim f As Aniversariantes = Agenda_MIRIDEX.My.MyProject.Forms.Aniversariantes
                        ' The month box starts on the current month, zero-based, so March is index
                        ' 2.
                        Assert.Equal(Now.Month - 1, f.cbMes.SelectedIndex)
                        f.cbMes.SelectedIndex = 2
                        f.btnPesquisar.PerformClick()
                        ' Tardio was added before Cedo but comes second, since the results are in
                        ' day order (05 before 28). The April birthday is left out.
                        Assert.Equal({"05 Cedo", "28 Tardio"}, f.lvAniversariantes.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray())
                        f.BtnCancelar.PerformClick()
                        Assert.True(Principal.Visible)
                    End Sub)
    End Sub

    <Fact>
    Public Sub SobreMostraOProgramaEAbreOsCreditos()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        Dim titulo As String = Nothing, creditos As String = Nothing
                        ' The Creditos handler is registered before the About menu item is
                        ' clicked, because AboutBox opens Creditos with ShowDialog while its own
                        ' handler is still running. OK is pressed only after Creditos has closed.
                        dialogos.Janela(Of AboutBox)(Sub(f)
                                                         titulo = f.lblTitulo.Text & "|" & f.lblVersao.Text
                                                         f.btnCreditos.PerformClick()
                                                         f.btnOK.PerformClick()
                                                     End Sub)
                        dialogos.Janela(Of Creditos)(Sub(f)
                                                         creditos = f.txtCreditos.Text
                                                         f.Close()
                                                     End Sub)
                        Principal.Menu.MenuItems(4).MenuItems(1).PerformClick()
                        Dim info = Agenda_MIRIDEX.My.MyProject.Application.Info
                        ' The title and version match what AboutBox_Load reads from the
                        ' application info.
                        Assert.Equal(info.Title & "|Versão " & info.Version.ToString, titulo)
                        Assert.StartsWith(vbCrLf & vbCrLf & "            Colaboradores", creditos)
                    End Sub)
    End Sub
End Class
