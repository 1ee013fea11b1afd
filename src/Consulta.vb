''' <summary>
''' A form that shows one contact's details as lines of text and acts on the line holding the caret.
''' Pressing Enter on a site, e-mail or callto line hands the address to the system's default
''' handler. On a phone line, Enter looks up the number and starts Timer1, which plays one sound
''' file per character. Ctrl+Shift+C copies the current field's value, without its label, to the
''' clipboard. KeyDown fills DadoNumero and resets pLetra, then each tick reads and advances them
''' until the number is spoken.
''' </summary>
Public Class Consulta
    ''' <summary>
    ''' 1-based position of the last character of DadoNumero read aloud; 0 means the readout starts
    ''' from the first character.
    ''' </summary>
    Private pLetra As Integer = 0
    Private DadoNumero As String = String.Empty

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
        Me.Dispose()

        Principal.Refresh()
    End Sub

    Private Sub Consulta_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' Runs after Load, so whatever Tag holds overrides the height of 50 that Load sets.
        Me.txtConsulta.Height = Me.Tag
    End Sub

    Private Sub txtConsulta_Keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtConsulta.KeyPress
        ' Character 1 is what Ctrl+A produces in KeyPress, so this gives the box select-all.
        If e.KeyChar = Convert.ToChar(1) Then
            txtConsulta.SelectAll()
        End If
    End Sub

    Private Sub txtConsulta_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtConsulta.KeyDown
        Dim linhas() As String
        Dim NomesCampos() As String
        Dim vPosicao As Integer
        Dim ArrayCampos(), CampoSelecionado, endereco, DadoCampo As String, Pos As Integer
        Dim i As Integer
        Dim Valor As String

        ' Any key, Enter included, cuts off a readout still running.
        If Timer1.Enabled = True Then
            Timer1.Enabled = False
        End If

        If e.KeyCode = Keys.Enter Then
            ' The two arrays are parallel, so a label's index also picks the field name passed to
            ' campoPreenchido.
            ArrayCampos = New String() {"Telefone Residencial:", "Telefone Comercial:", "Celular 1:", "Celular 2:", "Celular 3:", "Fax:"}
            NomesCampos = {"Telefone", "TelefoneComercial", "Celular1", "Celular2", "Celular3", "Fax"}

            With Me.txtConsulta
                Valor = .Text
                Valor = Replace(Valor, vbCrLf, "|")
                linhas = Split(Valor, "|")

                ' Counting the line breaks before the caret gives the caret's line index. With the
                ' caret on the third line, two CRLFs come before it, Split gives three parts, and
                ' UBound is 2.
                vPosicao = UBound(Split(.Text.Substring(0, .SelectionStart), vbCrLf))
                CampoSelecionado = linhas(vPosicao)

                ' The label is taken up to and including the first colon. "Celular 1: 9999" gives
                ' "Celular 1:", index 2, so Pos is 3. A line with no colon or an unknown label
                ' gives -1+1, which is 0, so no phone case matches.
                Pos = Array.IndexOf(ArrayCampos, Mid(CampoSelecionado, 1, InStr(CampoSelecionado, ":")), 0) + 1

                ' A nonzero InStr counts as True, and the checks run in order, so a line matching
                ' an earlier test never reaches the phone branch.
                If InStr(CampoSelecionado, "Web site:") Then
                    endereco = Mid(CampoSelecionado, InStr(CampoSelecionado, ": ") + 2)
                    Try
                        If ExibirDica Then
                            Principal.tt.RemoveAll()
                            If ExibirDica Then
                                Principal.MostrarToolTip("Agenda MIRIDEX Beta", "abrindo página " & endereco, btnCancelar) : Principal.tt.RemoveAll()
                            End If
                        End If

                        Process.Start(endereco)
                    Catch ex As Exception
                        MessageBox.Show("Houve um erro ao tentar abrir o Navegador padrão do Windows." & vbLf & "Verifique se o  endereço do site foi digitado corretamente.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                ElseIf InStr(CampoSelecionado, "E-mail") Then
                    ' The address starts after the first space, so "E-mail: a@b" yields "a@b".
                    endereco = Mid(CampoSelecionado, InStr(CampoSelecionado, " ") + 1)
                    Try
                        If ExibirDica Then
                            If ExibirDica Then
                                Principal.MostrarToolTip("Agenda MIRIDEX Beta", "Abrindo cliente de E-mail para enviar uma mensagem", btnCancelar) : Principal.tt.RemoveAll()
                            End If
                        End If
                        Process.Start("mailto:" & endereco)
                    Catch ex As Exception
                        MessageBox.Show("Houve um erro ao tentar abrir o cliente de E-mail padrão do Windows.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                ElseIf InStr(CampoSelecionado, "skype:") And System.IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\skype\phone\skype.exe") Then
                    Dim auxNome As String
                    auxNome = Replace(linhas(0), "Nome:", String.Empty)
                    endereco = Mid(CampoSelecionado, InStr(CampoSelecionado, " ") + 1)
                    Try
                        Process.Start("callto:" & endereco)
                        If ExibirDica Then
                            Principal.MostrarToolTip("Agenda MIRIDEX Beta", "Ligando para " & auxNome & "via Skype.", btnCancelar) : Principal.tt.RemoveAll()
                        End If
                    Catch ex As Exception
                        MessageBox.Show("Houve um erro ao tentar chamar o contato no Skype", "Agenda MIRIDEX Beta", MessageBoxButtons.OK)
                    End Try

                ElseIf Pos >= 1 And Pos <= 6 Then
                    ' The first SubItem text of the first selected row in lv1 picks the contact,
                    ' so a row must be selected here.
                    DadoNumero = Principal.campoPreenchido(Principal.lv1.SelectedItems(0).SubItems(0).Text, NomesCampos(Pos - 1))
                    pLetra = 0
                    Timer1.Interval = 100
                    ' The UI thread pauses 300 ms before the first tick.
                    System.Threading.Thread.Sleep(300)
                    Timer1.Enabled = True

                End If
            End With
        ElseIf e.KeyCode = Keys.C And e.Control = True And e.Shift = True Then
            Dim SeqCampoSelecionado As Integer = 0
            Principal.tt.ShowAlways = False
            With Me.txtConsulta
                Valor = .Text
                Valor = Replace(Valor, vbCrLf, "|")
                linhas = Split(Valor, "|")

                vPosicao = UBound(Split(.Text.Substring(0, .SelectionStart), vbCrLf))
                DadoCampo = linhas(vPosicao)

                If DadoCampo <> String.Empty Then
                    ' Labels are matched in this order, and the first one that starts the line
                    ' wins.
                    ArrayCampos = Split("Nome|Telefone Residencial|Telefone Comercial|Ramal|Fax|Celular 1|Celular 2|Celular 3|E-mail|Web site|Facebook|Twitter|Skype|Logradouro|Bairro|Cidade|Estado|CEP|País|Aniversário", "|")

                    For i = LBound(ArrayCampos) To UBound(ArrayCampos)
                        If InStr(DadoCampo, ArrayCampos(i)) = 1 Then
                            CampoSelecionado = ArrayCampos(i)
                            Exit For
                        End If
                    Next

                    ' CampoSelecionado was never initialised, and VB compares Nothing as equal to
                    ' an empty string, so an unmatched line takes the Else branch.
                    If CampoSelecionado <> String.Empty Then
                        ' Strips "Label: ", so "Fax: 1234" becomes "1234".
                        DadoCampo = Replace(DadoCampo, CampoSelecionado & ": ", String.Empty)

                        DadoCampo = Replace(DadoCampo, vbLf, "")
                    Else
                        CampoSelecionado = "Observações"
                        ' The notes are the last lines, so they run from their label to the end.
                        SeqCampoSelecionado = InStr(.Text, "Observações: " & vbCrLf)
                        ' The 13 characters of "Observações: " plus the 2 of CRLF make 15, so Mid
                        ' starts just past the label. The length .TextLength takes everything to
                        ' the end.
                        DadoCampo = Mid(.Text, SeqCampoSelecionado + 15, .TextLength)
                    End If

                    If ExibirDica Then
                        Principal.MostrarToolTip("", "O dado do campo " & CampoSelecionado & "  foi enviado para a área de transferência.", btnCancelar) : Principal.tt.RemoveAll()
                    End If

                    Clipboard.SetText(DadoCampo)
                    ' Handled, or Mono's text box copies its own text over it on Ctrl+Shift+C.
                    e.Handled = True

                End If
            End With
        End If
    End Sub

    Private Sub Consulta_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The timer is stopped before disposal so no tick can run against a closed form.
        Me.Timer1.Enabled = False
        Me.Timer1.Dispose()
    End Sub

    Private Sub Consulta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtConsulta.ForeColor = Color.Blue
        txtConsulta.BackColor = Me.BackColor
        txtConsulta.BorderStyle = BorderStyle.None
        Me.txtConsulta.Left = 30
        Me.Width = 500
        ' The 30-pixel left offset and the 60 taken from the width leave a 30-pixel margin on each
        ' side, giving a 440-pixel box.
        Me.txtConsulta.Width = Me.Width - 60

        Me.txtConsulta.Height = 50

        ' Leaves the caret at the start with nothing selected.
        Me.txtConsulta.Select(0, 0)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim Letra As String
        Dim Arquivo As String
        pLetra = pLetra + 1
        Letra = Mid(DadoNumero, pLetra, 1)
        ' Each character maps to a file named after it, inside the folder of the voice set in
        ' Nomevoz.
        Arquivo = Application.StartupPath & "\Sons\Numeros\" & Nomevoz & "\" & Letra & ".wav"
        ' Only the hyphen and digits are spoken. Spaces, brackets and characters without a file
        ' are skipped silently but still take a tick.
        If InStr("-0123456789", Letra) > 0 And System.IO.File.Exists(Arquivo) Then
            Try
                ' WaitToComplete blocks until the clip ends, so the 100 ms ticks cannot overlap
                ' and the digits play one after another.
                My.Computer.Audio.Play(Arquivo, AudioPlayMode.WaitToComplete)
            Catch ex As Exception
                MessageBox.Show("Houve um erro ao reproduzir o arquivo " & Arquivo & "." & vbCrLf & "Verifique o arquivo.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        ' For "55-12", of length 5, the fifth tick plays "2" and then stops the timer.
        If pLetra >= Len(DadoNumero) Then
            Timer1.Enabled = False
            pLetra = 0
        End If
    End Sub
End Class
