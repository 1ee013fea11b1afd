Imports System.IO

''' <summary>Reading a phone's digits aloud, and the keys of the details window.</summary>
Public Class VozTests
    ''' <summary>
    ''' A voice of its own, a copy of Padrao whose files look unread; Lidos then gives the digits
    ''' in the order their files were read.
    ''' </summary>
    Private Shared Function NovaVoz() As String
        ' The Teste folder is emptied and made again on each call, so no file left from an earlier
        ' run counts as read.
        Dim pasta As String = Path.Combine(Application.StartupPath, "Sons", "Numeros", "Teste")
        If Directory.Exists(pasta) Then Directory.Delete(pasta, True)
        Directory.CreateDirectory(pasta)
        For Each wav As String In Directory.GetFiles(Path.Combine(Application.StartupPath, "Sons", "Numeros", "Padrao"))
            Dim copia As String = Path.Combine(pasta, Path.GetFileName(wav))
            File.Copy(wav, copia)
            ' Every copy gets an access time in the year 2000, and Lidos takes a file as read only
            ' once its access time is past that year.
            File.SetLastAccessTimeUtc(copia, New Date(2000, 1, 1))
        Next
        ' This sets the program's Nomevoz to this folder's name.
        Nomevoz = "Teste"
        Return pasta
    End Function

    Private Shared Function Lidos(ByVal pasta As String) As String
        ' Files are named by what they sound, so the read ones, sorted by access time and joined
        ' by name without extension, spell the sequence. For example, "9" read before "8" gives
        ' "98".
        Return String.Concat(Directory.GetFiles(pasta).Where(Function(w) File.GetLastAccessTimeUtc(w).Year > 2000).OrderBy(Function(w) File.GetLastAccessTimeUtc(w)).Select(Function(w) Path.GetFileNameWithoutExtension(w)))
    End Function

    Private Shared Sub Esperar(ByVal relogio As Timer)
        ' This pumps messages for up to 20 seconds so the timer's ticks run on this thread, and
        ' returns as soon as the timer turns itself off.
        Dim limite As Date = Now.AddSeconds(20)
        While relogio.Enabled AndAlso Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Shared Sub AbrirAgenda(ByVal dialogos As Dialogos)
        ' The program starts as a first run, then makes a new agenda in a fresh temporary folder
        ' for the user ana with the password "1".
        Iniciar(novo:=True)
        NovaAgenda(dialogos, Path.Combine(NovaPasta(), "voz.ltl"), "ana", "1")
        ' The phone ends in a space, which the form accepts.
        IncluirRegistro("Lia", "9876-5432 ", " ", "9012-3456", " ", " ", "lia@exemplo.com", " ", " ", " ", " ", " ", " ", " ", "Cliente antigo" & vbCrLf & "desde 2001", " ", " ", " ", " ", " ", " ", " ", " ", " ")
        ' The list is filled and its first row selected, so the key handlers act on Lia.
        PreencherLista("Select * from Listel")
        Principal.lv1.Items(0).Selected = True
    End Sub

    <Fact>
    Public Sub AltUmNaListaLeOTelefoneDigitoADigitoEPara()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        Dim voz As String = NovaVoz()
                        Principal.ActiveControl = Principal.lv1
                        ' Alt+1 with the list focused starts reading the selected phone through
                        ' Timer2.
                        Chamar(Principal, "Principal_KeyDown", Principal, New KeyEventArgs(Keys.D1 Or Keys.Alt))
                        Esperar(Principal.Timer2)
                        Dim ordem As String = Lidos(voz)
                        Directory.Delete(voz, True)
                        Assert.False(Principal.Timer2.Enabled)
                        ' The reading stopped by itself, and the digits came in the phone's order.
                        Assert.Equal("9876-5432", ordem)
                        ' A shorter phone chosen while one is read ends the reading too.
                        Contato("Rui", "12")
                        PreencherLista("Select * from Listel")
                        Principal.lv1.Items(0).Selected = True
                        Chamar(Principal, "Principal_KeyDown", Principal, New KeyEventArgs(Keys.D1 Or Keys.Alt))
                        ' The ticks are driven by hand so that the selection can change partway
                        ' through the reading of the first row.
                        For vez As Integer = 1 To 4
                            Chamar(Principal, "Timer2_Tick", Principal.Timer2, EventArgs.Empty)
                        Next
                        Principal.lv1.Items(0).Selected = False
                        Principal.lv1.Items(1).Selected = True
                        ' This tick meets the other, shorter phone, and the reading must end
                        ' there.
                        Chamar(Principal, "Timer2_Tick", Principal.Timer2, EventArgs.Empty)
                        Assert.False(Principal.Timer2.Enabled)
                    End Sub)
    End Sub

    <Fact>
    Public Sub DetalhesEnterLeOTelefoneECtrlShiftCCopiaALinha()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        Dim voz As String = NovaVoz()
                        Dim copiados As New List(Of String)
                        dialogos.Janela(Of Consulta)(Sub(f)
                                                         Dim texto As String = f.txtConsulta.Text
                                                         ' The cursor goes three characters into the
                                                         ' "Telefone Residencial" line, so Enter reads that
                                                         ' line's phone while Esperar waits on the window's
                                                         ' own Timer1.
                                                         f.txtConsulta.SelectionStart = texto.IndexOf("Telefone Residencial") + 3
                                                         Chamar(f, "txtConsulta_KeyDown", f.txtConsulta, New KeyEventArgs(Keys.Enter))
                                                         Esperar(f.Timer1)
                                                         For Each linha As String In {"E-mail", "Celular 1", "desde"}
                                                             ' The cursor goes two characters into each line, and
                                                             ' Ctrl+Shift+C copies that line's value. For
                                                             ' "desde", the whole two-line note is copied.
                                                             f.txtConsulta.SelectionStart = texto.IndexOf(linha) + 2
                                                             Chamar(f, "txtConsulta_KeyDown", f.txtConsulta, New KeyEventArgs(Keys.C Or Keys.Control Or Keys.Shift))
                                                             copiados.Add(Clipboard.GetText())
                                                         Next
                                                         ' Cancel closes the details window, so
                                                         ' MostrarConsulta can return.
                                                         f.btnCancelar.PerformClick()
                                                     End Sub)
                        ' The queued answer runs once this opens Consulta as a modal window.
                        Chamar(Principal, "MostrarConsulta")
                        Dim ordem As String = Lidos(voz)
                        ' The voice folder is removed before the asserts, so a failing assert
                        ' leaves no Teste voice behind.
                        Directory.Delete(voz, True)
                        Assert.Equal("9876-5432", ordem)
                        Assert.Equal({"lia@exemplo.com", "9012-3456", "Cliente antigo" & vbCrLf & "desde 2001"}, copiados)
                    End Sub)
    End Sub
End Class
