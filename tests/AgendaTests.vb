Imports System.IO

''' <summary>
''' The agenda file sits in a folder from NovaPasta, and its full path is what dbArquivo must equal
''' once the new agenda is open.
''' </summary>
Public Class AgendaTests
    <Fact>
    Public Sub NovaAgendaGuardaTabelasOperadorasESenhaCifrada()
        Dim agenda As String = Path.Combine(NovaPasta(), "nova.ltl")
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, agenda, "ana", "s3nha")
                        Assert.Contains("Agenda nova.ltl foi criada com sucesso", dialogos.Mensagens)
                        Assert.Equal("Agenda MIRIDEX Beta - nova.ltl", Principal.Text)
                        Assert.Equal(agenda, dbArquivo)
                        ' SQLite returns Count(*) as a 64-bit integer, hence 0L rather than 0; a
                        ' new agenda starts with no contacts.
                        Assert.Equal(0L, Valor("Select Count(*) From Listel"))
                        Assert.Equal("CLARO|NEXTEL|OI|TIM|VIVO", Valor("Select group_concat(Nome, '|') From (Select Nome From Operadoras Order By Nome)"))
                        ' Only the hash of the password is stored. Login compares the stored value
                        ' with Util.GeraHash of the typed text, so both must hash the same way.
                        Assert.Equal(Util.GeraHash("s3nha"), Valor("Select Senha From Usuario Where Nome='ana'"))
                        ' All ten display options of a new agenda are 1.
                        Assert.Equal("1|1|1|1|1|1|1|1|1|1", OpcoesExibicao)
                        Assert.True(Principal.btnInserir.Enabled)
                    End Sub)
    End Sub

    <Fact>
    Public Sub LoginAceitaASenhaCertaERecusaAErradaEOCancelamento()
        ' The first run makes segunda with one contact, then primeira last; the next start asks
        ' for user ana, primeira's login.
        Dim pasta As String = NovaPasta()
        Dim primeira As String = Path.Combine(pasta, "primeira.ltl")
        Dim segunda As String = Path.Combine(pasta, "segunda.ltl")
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, segunda, "bia", "outra")
                        Contato("Zeca")
                        NovaAgenda(dialogos, primeira, "ana", "s3nha")
                    End Sub)
        ' At start: a wrong password is refused and asked again; a cancel opens nothing.
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        ' A wrong password makes Login clear the password box and show the error
                        ' while its window stays open. The second Entrar, with no user, is what
                        ' closes it without OK, and Login_FormClosing then sets Principal.Tag to
                        ' 0.
                        Entrar(dialogos, "ana", "errada")
                        Entrar(dialogos, Nothing, Nothing)
                        Iniciar(novo:=False)
                        Assert.Contains("Usuário ou senha incorretos, tente novamente!", dialogos.Mensagens)
                        Assert.StartsWith("Não foi carregado nenhum arquivo!", dialogos.Mensagens.Last())
                        Assert.Equal(String.Empty, dbArquivo)
                        Assert.Equal(ConnectionState.Closed, conn.State)
                        Assert.False(Principal.btnInserir.Enabled)
                    End Sub)
        ' Abrir agenda: the right login opens it; a cancelled one leaves no agenda open.
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Entrar(dialogos, Nothing, Nothing)
                        Iniciar(novo:=False)
                        dialogos.Arquivo(segunda)
                        Entrar(dialogos, "bia", "outra")
                        Principal.Menu.MenuItems(0).MenuItems(1).PerformClick()
                        Assert.Equal(segunda, dbArquivo)
                        Assert.Equal({"Zeca"}, Nomes())
                        dialogos.Arquivo(primeira)
                        ' Cancelling the login for primeira does not keep segunda open: dbArquivo
                        ' ends empty, the list is empty and conn is closed.
                        Entrar(dialogos, Nothing, Nothing)
                        Principal.Menu.MenuItems(0).MenuItems(1).PerformClick()
                        Assert.Equal(String.Empty, dbArquivo)
                        Assert.Empty(Nomes())
                        Assert.Equal(ConnectionState.Closed, conn.State)
                    End Sub)
    End Sub
End Class
