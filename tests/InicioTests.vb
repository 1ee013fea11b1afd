Imports System.IO

Public Class InicioTests
    ''' <summary>
    ''' On a first start the settings file and agendas folder are created. Later starts reopen the
    ''' last agenda behind its login and alert today's birthdays only on the first start of the day.
    ''' </summary>
    <Fact>
    Public Sub PrimeiroInicioCriaConfiguracaoEOProximoReabreAUltimaAgenda()
        Dim agenda As String = Path.Combine(NovaPasta(), "casa.ltl")
        ' The dd/MM format matches the day and month form used for birthdays, so Beatriz's
        ' birthday is today.
        Dim hoje As String = Now.ToString("dd/MM")
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        Assert.True(File.Exists(Configuracao))
                        Assert.True(Directory.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Agenda MIRIDEX - Agendas")))
                        ' On a first start, the only message says that no file was loaded.
                        Assert.StartsWith("Não foi carregado nenhum arquivo!", dialogos.Mensagens.Single())
                        NovaAgenda(dialogos, agenda, "ana", "s3nha")
                        Contato("Beatriz", aniversario:=hoje)
                        Contato("Carlos", aniversario:="01/01")
                    End Sub)
        ' Next start: the last agenda, behind its login; today's birthdays are alerted once a day.
        For Each vez As Integer In {1, 2}
            Ui.Executar(Sub()
                            Dim dialogos As New Dialogos
                            Entrar(dialogos, "ana", "s3nha")
                            Iniciar(novo:=False)
                            Assert.Equal(agenda, dbArquivo)
                            Assert.Equal("Agenda MIRIDEX Beta -  casa.ltl", Principal.Text)
                            Assert.Equal({"Beatriz", "Carlos"}, Nomes())
                            Dim alertas = dialogos.Mensagens.Where(Function(m) m.StartsWith("Aniversariantes de hoje:")).ToList()
                            If vez = 1 Then
                                ' The alert puts each name on its own line, ended by a period, and
                                ' joins the lines with vbLf.
                                Assert.Equal("Aniversariantes de hoje:" & vbLf & "Beatriz." & vbLf, alertas.Single())
                            Else
                                ' The second start on the same day shows no alert.
                                Assert.Empty(alertas)
                            End If
                        End Sub)
        Next
    End Sub

    ''' <summary>
    ''' Every way of closing asks the same question. No and Cancel keep the window, and Yes closes
    ''' it along with the database connection.
    ''' </summary>
    <Fact>
    Public Sub SairPedeConfirmacaoQuandoAOpcaoEstaLigada()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, Path.Combine(NovaPasta(), "sair.ltl"), "ana", "1")
                        ' A new agenda starts with the exit confirmation on.
                        Assert.True(confirmacaoSair)
                        dialogos.Mensagem(DialogResult.No)
                        Principal.BtnSair.PerformClick()
                        dialogos.Mensagem(DialogResult.Cancel)
                        Principal.Close()
                        dialogos.Mensagem(DialogResult.No)
                        Item("Arquivo", "Sair").PerformClick()
                        Assert.True(Principal.Visible)
                        ' The button, Close and the menu item each asked the question once.
                        Assert.Equal(3, dialogos.Mensagens.Where(Function(m) m = "Tem certeza que deseja fechar a Agenda MIRIDEX Beta?").Count())
                        dialogos.Mensagem(DialogResult.Yes)
                        Principal.Close()
                        Assert.Equal(ConnectionState.Closed, conn.State)
                    End Sub)
    End Sub
End Class
