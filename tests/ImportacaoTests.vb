Imports System.IO
Imports System.Text

''' <summary>Import from another agenda, Televox and VCF files; export as Televox and VCF.</summary>
Public Class ImportacaoTests
    ''' <summary>
    ''' Clicks the menu entry for importing from agenda files. The source path and any login answer
    ''' must already be queued on the dialogs.
    ''' </summary>
    Private Shared Sub Importar()
        Item("Ferramentas", "Importar Contatos", "Arquivos de agenda").PerformClick()
    End Sub

    ''' <summary>The list of the Importar window is kept in listados; marcados are checked and imported.</summary>
    Private Shared Sub Escolher(ByVal dialogos As Dialogos, ByVal listados As List(Of String), ParamArray marcados() As String)
        ' The handler is registered now and runs when the Importar window opens during the
        ' following import, which is why Escolher is called before Importar.
        dialogos.Janela(Of Agenda_MIRIDEX.Importar)(Sub(f)
                                                        For Each linha As ListViewItem In f.lv1.Items
                                                            ' Every listed row is recorded in order, checked or
                                                            ' not, so a test can assert which contacts were
                                                            ' offered.
                                                            listados.Add(linha.Text)
                                                            linha.Checked = marcados.Contains(linha.Text)
                                                        Next
                                                        f.btnImportar.PerformClick()
                                                    End Sub)
    End Sub

    ''' <summary>
    ''' Imports from a second agenda file. Its own login is asked, a cancelled login imports
    ''' nothing, and only contacts missing from the open agenda are offered.
    ''' </summary>
    <Fact>
    Public Sub ImportarDeOutraAgendaPedeOLoginDelaEListaSoOsNovos()
        Dim pasta As String = NovaPasta()
        Dim origem As String = Path.Combine(pasta, "origem.ltl")
        Dim destino As String = Path.Combine(pasta, "destino.ltl")
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, origem, "bia", "outra")
                        Contato("Ana", "1111-1111")
                        Contato("Bia", "2222-2222")
                        Contato("Caio", "3333-3333")
                        ' The destination is the agenda left open, and its Ana has a different
                        ' phone from the source's Ana.
                        NovaAgenda(dialogos, destino, "ana", "1")
                        Contato("Ana", "9999-9999")
                        ' A cancelled login imports nothing.
                        dialogos.Arquivo(origem)
                        ' Nothing for both the user and the password stands for a cancelled login.
                        Entrar(dialogos, Nothing, Nothing)
                        Importar()
                        ' The count stays at the destination's single Ana.
                        Assert.Equal(1L, Valor("Select Count(*) From Listel"))
                    End Sub)
        ' The next login checks the open agenda, not the source; were it refused, the cancel ends it.
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Entrar(dialogos, "ana", "1")
                        Entrar(dialogos, Nothing, Nothing)
                        Iniciar(novo:=False)
                        Assert.Equal(destino, dbArquivo)
                    End Sub)
        ' A third start reopens the destination normally, then imports with the source agenda's
        ' own login.
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Entrar(dialogos, "ana", "1")
                        Iniciar(novo:=False)
                        Dim listados As New List(Of String)
                        dialogos.Arquivo(origem)
                        ' bia and outra are the source agenda's credentials, not those of the open
                        ' agenda.
                        Entrar(dialogos, "bia", "outra")
                        Escolher(dialogos, listados, "Caio")
                        Importar()
                        ' Ana is not offered because a contact with that name already exists. Of
                        ' Bia and Caio, only Caio is checked.
                        Assert.Equal({"Bia", "Caio"}, listados)
                        ' Ana keeps 9999-9999 rather than the source's 1111-1111, and only Caio is
                        ' added.
                        Assert.Equal("Ana 9999-9999|Caio 3333-3333", Valor("Select group_concat(Nome||' '||Telefone, '|') From (Select * From Listel Order By Nome)"))
                        Assert.Equal({"Ana", "Caio"}, Nomes())
                    End Sub)
    End Sub

    ''' <summary>
    ''' Reads a Televox text of @-separated blocks, with a header block naming the fields and then
    ''' one block per contact, and refuses a file whose blocks do not match that layout.
    ''' </summary>
    <Fact>
    Public Sub ImportarTelevoxLeUmContatoPorBlocoERecusaOutroTexto()
        Dim pasta As String = NovaPasta()
        ' There are thirteen header lines, each made of a label, a TV code and the bracketed
        ' label, joined with CRLF.
        Dim cabecalho As String = String.Join(vbCrLf, "NOME|TVNOME|[NOME]", "TELEFONE|TVTELEF|[TELEFONE]", "CELULAR|TVCELULA|[CELULAR]", "E-MAIL|TVEMAIL|[E-MAIL]", "ENDEREÇO|TVENDER|[ENDEREÇO]", "CIDADE|TVCIDADE|[CIDADE]", "CEP|TVCEP|[CEP]", "1|TVOBS1|[1]", "2|TVOBS2|[2]", "3|TVOBS3|[3]", "4|TVOBS4|[4]", "5|TVOBS5|[5]", "6|TVOBS6|[6]")
        Dim televox As String = Path.Combine(pasta, "televox.txt")
        ' Caio fills the seven fields and two of the six notes. Duda has empty values and no
        ' notes, and the text closes with one line after the last @.
        File.WriteAllText(televox, "@" & vbCrLf & cabecalho & vbCrLf & "@" & vbCrLf &
                          String.Join(vbCrLf, "Caio", "3333-4444", "9999-0000", "caio@exemplo.com", "Rua B, 2", "Olinda", "53000-000", "primeira nota", "segunda nota") & vbCrLf & "@" & vbCrLf &
                          String.Join(vbCrLf, "Duda", "5555-6666", "", "", "", "", "59000-000") & vbCrLf & "@" & vbCrLf & "2", Encoding.UTF8)
        Dim outro As String = Path.Combine(pasta, "outro.txt")
        ' This file's header is a single NOME line, unlike the thirteen-line header above.
        File.WriteAllText(outro, "@" & vbCrLf & "NOME" & vbCrLf & "@" & vbCrLf & "Eva" & vbCrLf & "@" & vbCrLf & "1")
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, Path.Combine(pasta, "agenda.ltl"), "ana", "1")
                        Dim listados As New List(Of String)
                        dialogos.Arquivo(televox)
                        Escolher(dialogos, listados, "Caio", "Duda")
                        Importar()
                        Assert.Equal({"Caio", "Duda"}, listados)
                        ' The CEP loses its hyphen, so 53000-000 becomes 53000000, and the two
                        ' notes land in Observacao, each followed by CRLF.
                        Assert.Equal("3333-4444|9999-0000|caio@exemplo.com|Rua B, 2|Olinda|53000000|primeira nota" & vbCrLf & "segunda nota" & vbCrLf,
                                     Valor("Select Telefone||'|'||Celular1||'|'||Email||'|'||Endereco||'|'||Cidade||'|'||CEP||'|'||Observacao From Listel Where Nome='Caio'"))
                        ' The last record ends like the others.
                        Assert.Equal("5555-6666|59000000| ", Valor("Select Telefone||'|'||CEP||'|'||Observacao From Listel Where Nome='Duda'"))
                        dialogos.Arquivo(outro)
                        Importar()
                        ' The refused file adds no Eva, so the contacts stay as they were.
                        Assert.StartsWith("Não foi possível importar registros desse arquivo!", dialogos.Mensagens.Last())
                        Assert.Equal({"Caio", "Duda"}, Nomes())
                    End Sub)
    End Sub

    ''' <summary>
    ''' Imports VCF cards, covering quoted-printable names with soft line breaks, folded lines,
    ''' several TEL kinds, state abbreviations and birthdays.
    ''' </summary>
    <Fact>
    Public Sub ImportarVcfDecodificaQuotedPrintableEReconheceOsCampos()
        Dim pasta As String = NovaPasta()
        Dim vcf As String = Path.Combine(pasta, "joao.vcf")
        Dim simples As String = Path.Combine(pasta, "jose.vcf")
        ' The ADR value is folded: the line that starts with a space continues the one before it.
        File.WriteAllText(simples, String.Join(vbCrLf, "BEGIN:VCARD", "VERSION:2.1", "N;CHARSET=UTF-8:;José Araújo;;;", "TEL;CELL:9999-3333", "EMAIL;INTERNET:jose@exemplo.com",
                                                   "ADR;HOME:;;Rua X, 1;", " Rio Branco;AC;69900-970;Brasil", "END:VCARD", ""))
        ' The N value ends in = and goes on in the next line, a quoted-printable soft break, so
        ' the two pieces join into one name.
        File.WriteAllText(vcf, String.Join(vbCrLf, "BEGIN:VCARD", "VERSION:2.1", "N;ENCODING=QUOTED-PRINTABLE;CHARSET=UTF-8:;Jo=C3=A3o da Silva=", " Ara=C3=BAjo", "TEL;CELL:9999-1111", "TEL;CELL:9999-2222",
                                               "TEL;VOICE;HOME:3333-0000", "EMAIL:joao@exemplo.com", "ADR:;;Rua C, 3;Recife;pe;50000-000;brasil", "BDAY:19900723", "END:VCARD", ""))
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, Path.Combine(pasta, "agenda.ltl"), "ana", "1")
                        dialogos.Arquivo(vcf)
                        Item("Ferramentas", "Importar Contatos", "arquivos VCF - Celular").PerformClick()
                        ' Traced through: the two TEL;CELL lines fill Celular1 and Celular2 in
                        ' order, and TEL;VOICE;HOME fills Telefone. pe becomes PERNAMBUCO, brasil
                        ' becomes Brasil, and BDAY 19900723 keeps only the day and month as 23/07.
                        Assert.Equal("João da Silva Araújo|3333-0000|9999-1111|9999-2222|joao@exemplo.com|Rua C, 3|Recife|PERNAMBUCO|50000-000|Brasil|23/07",
                                     Valor("Select Nome||'|'||Telefone||'|'||Celular1||'|'||Celular2||'|'||Email||'|'||Endereco||'|'||Cidade||'|'||UF||'|'||CEP||'|'||pais||'|'||Aniversario From Listel"))
                        Assert.Equal({"João da Silva Araújo"}, Nomes())
                        ' The same file again finds the contact already there.
                        dialogos.Arquivo(vcf)
                        Item("Ferramentas", "Importar Contatos", "arquivos VCF - Celular").PerformClick()
                        ' The second import reports one existing contact instead of adding it
                        ' again.
                        Assert.Contains(dialogos.Mensagens, Function(m) m.EndsWith("Total de contatos já existentes na lista: 1."))
                        ' Plain UTF-8 text, an EMAIL;INTERNET line and an address folded over two lines.
                        dialogos.Arquivo(simples)
                        Item("Ferramentas", "Importar Contatos", "arquivos VCF - Celular").PerformClick()
                        ' AC becomes ACRE and, unlike the Televox import, the CEP keeps its
                        ' hyphen.
                        Assert.Equal("9999-3333|jose@exemplo.com|Rua X, 1|Rio Branco|ACRE|69900-970|Brasil",
                                     Valor("Select Celular1||'|'||Email||'|'||Endereco||'|'||Cidade||'|'||UF||'|'||CEP||'|'||pais From Listel Where Nome='José Araújo'"))
                    End Sub)
    End Sub

    ''' <summary>
    ''' Exports one contact as Televox and as VCF, then removes all contacts and reimports the VCF
    ''' to check that the fields survive the round trip.
    ''' </summary>
    <Fact>
    Public Sub ExportarTelevoxEVcfQueVoltaComOsMesmosCampos()
        Dim pasta As String = NovaPasta()
        Dim televox As String = Path.Combine(pasta, "exportado.txt")
        Dim vcfs As String = Path.Combine(pasta, "vcf")
        Directory.CreateDirectory(vcfs)
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, Path.Combine(pasta, "agenda.ltl"), "ana", "1")
                        ' Matched against the final query, the arguments land in Nome, Telefone,
                        ' TelefoneComercial and Celular1, then Email, Endereco, Cidade, UF, CEP
                        ' and Aniversario, with blanks between.
                        IncluirRegistro("Acre Araújo", "3333-4444", "2222-1111", "9999-8888", " ", " ", "acre@exemplo.com", " ", "Rua D, 4", " ", "Brasiléia", "ACRE", "69900-000", "07/09", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ")
                        ' TotalLinhas is set to the single row that was inserted directly, before
                        ' exporting.
                        TotalLinhas = 1
                        dialogos.Arquivo(televox)
                        Item("Ferramentas", "Exportar Contatos", "Exportar como arquivo Televox").PerformClick()
                        Assert.Equal("Exportação concluída com êxito", dialogos.Mensagens.Last())
                        Dim texto As String = File.ReadAllText(televox)
                        ' The exported header has a COMERCIAL line after TELEFONE, which the
                        ' imported header in the Televox test did not have.
                        Assert.StartsWith("@" & vbCrLf & "NOME|TVNOME|[NOME]" & vbCrLf & "TELEFONE|TVTELEF|[TELEFONE]" & vbCrLf & "COMERCIAL|TVCO|[COMERCIAL]", texto)
                        Assert.Contains("@" & vbCrLf & "Acre Araújo" & vbCrLf & "3333-4444" & vbCrLf & "2222-1111" & vbCrLf, texto)
                        ' For VCF the chosen path is a folder, and it receives one file per
                        ' contact.
                        dialogos.Arquivo(vcfs)
                        Item("Ferramentas", "Exportar Contatos", "Exportar como arquivos VCF - Celular").PerformClick()
                        Assert.StartsWith("Exportação concluída!", dialogos.Mensagens.Last())
                        Dim vcf As String = Directory.GetFiles(vcfs).Single()
                        ' The file is named after the contact, with an upper-case .VCF extension.
                        Assert.Equal("Acre Araújo.VCF", Path.GetFileName(vcf))
                        ' Yes answers the confirmation for removing all contacts, so the reimport
                        ' starts from an empty list.
                        dialogos.Mensagem(DialogResult.Yes)
                        Item("Contatos", "Remover todos os Contatos").PerformClick()
                        dialogos.Arquivo(vcf)
                        Item("Ferramentas", "Importar Contatos", "arquivos VCF - Celular").PerformClick()
                        ' Every exported field, UF and birthday included, comes back unchanged.
                        Assert.Equal("Acre Araújo|3333-4444|2222-1111|9999-8888|acre@exemplo.com|Rua D, 4|Brasiléia|ACRE|69900-000|07/09",
                                     Valor("Select Nome||'|'||Telefone||'|'||TelefoneComercial||'|'||Celular1||'|'||Email||'|'||Endereco||'|'||Cidade||'|'||UF||'|'||CEP||'|'||Aniversario From Listel"))
                    End Sub)
    End Sub
End Class
