Imports System.IO

Public Class ContatosTests
    ''' <summary>A new agenda with its options as created (every confirmation on).</summary>
    Private Shared Sub AbrirAgenda(ByVal dialogos As Dialogos)
        Iniciar(novo:=True)
        NovaAgenda(dialogos, Path.Combine(NovaPasta(), "contatos.ltl"), "ana", "1")
    End Sub

    ''' <summary>
    ''' A birthday has no year, so 31/04 is refused because April has 30 days, while 29/02 is
    ''' accepted. A blank day ("  /05") gives the other message. Nothing is stored until the
    ''' birthday and the e-mail are both valid.
    ''' </summary>
    <Fact>
    Public Sub AdicionarConfereAniversarioEEmailEOfereceSobrescrever()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        Principal.btnInserir.PerformClick()
                        Dim f As Formulario = Agenda_MIRIDEX.My.MyProject.Forms.Formulario
                        f.txtNome.Text = "Dora"
                        f.txtTelRes.Text = "3333-4444"
                        f.txtAniversario.Text = "31/04"
                        f.btnOK.PerformClick()
                        Assert.Contains("Data de aniversário inválida!" & vbNewLine & "O mês de Abril não tem 31 dias.", dialogos.Mensagens)
                        f.txtAniversario.Text = "  /05"
                        f.btnOK.PerformClick()
                        Assert.Contains("Data de aniversário inválida!" & vbNewLine & "Valores para dia ou mês incorretos.", dialogos.Mensagens)
                        f.txtAniversario.Text = "29/02"
                        f.txtEmail.Text = "dora@"
                        f.btnOK.PerformClick()
                        Assert.Equal("Há um erro no preenchimento do campo E-mail!", dialogos.Mensagens.Last())
                        Assert.Equal(0L, Valor("Select Count(*) From Listel"))
                        f.txtEmail.Text = "dora@exemplo.com.br"
                        f.cbxEstado.SelectedItem = "ACRE"
                        f.txtCel1.Text = "9999-0000"
                        f.cbxOp1.SelectedItem = "VIVO"
                        f.btnOK.PerformClick()
                        Assert.Equal("Dora|3333-4444|29/02|dora@exemplo.com.br|ACRE|VIVO", Valor("Select Nome||'|'||Telefone||'|'||Aniversario||'|'||Email||'|'||UF||'|'||Operadora1 From Listel"))
                        ' After a save the form clears its fields and stays open for the next
                        ' contact.
                        Assert.Equal(String.Empty, f.txtNome.Text)
                        ' The next contact in the same form, with no state and no mobile, gets neither.
                        f.txtNome.Text = "Caio"
                        f.txtTelRes.Text = "7777-8888"
                        f.btnOK.PerformClick()
                        ' " | " means both UF and Operadora1 were stored as a single space, not
                        ' left null.
                        Assert.Equal(" | ", Valor("Select UF||'|'||Operadora1 From Listel Where Nome='Caio'"))
                        ' The same name again: No keeps the stored contact, Yes overwrites it.
                        f.txtNome.Text = "Dora"
                        f.txtTelRes.Text = "5555-6666"
                        dialogos.Mensagem(DialogResult.No)
                        f.btnOK.PerformClick()
                        Assert.Equal("3333-4444", Valor("Select Telefone From Listel Where Nome='Dora'"))
                        dialogos.Mensagem(DialogResult.Yes)
                        f.btnOK.PerformClick()
                        ' The count of 1 shows that Yes replaces the stored Dora instead of adding
                        ' a second row.
                        Assert.Equal("5555-6666|1", Valor("Select Telefone||'|'||Count(*) From Listel Where Nome='Dora'"))
                        f.btnCancelar.PerformClick()
                        ' Cancel closes the form, and the list then shows both contacts in name
                        ' order.
                        Assert.Equal({"Caio", "Dora"}, Nomes())
                        Assert.True(Principal.Visible)
                    End Sub)
    End Sub

    <Fact>
    Public Sub EditarRenomeiaOContato()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        Contato("Eva", email:="eva@exemplo.com", aniversario:="15/03")
                        PreencherLista("Select * from Listel")
                        Principal.lv1.Items(0).Selected = True
                        Principal.BtnEditar.PerformClick()
                        Dim f As Formulario = Agenda_MIRIDEX.My.MyProject.Forms.Formulario
                        Assert.Equal("eva@exemplo.com", f.txtEmail.Text)
                        ' OK stays disabled until a field changes.
                        Assert.False(f.btnOK.Enabled)
                        f.txtFacebook.Text = "eva.lima"
                        Assert.True(f.btnOK.Enabled)
                        f.txtNome.Text = "Eva Lima"
                        dialogos.Mensagem(DialogResult.Yes)
                        f.btnOK.PerformClick()
                        Assert.Contains("Registro Alterado com sucesso!", dialogos.Mensagens)
                        ' Only the name changed. The e-mail and birthday are kept, the new
                        ' Facebook value is saved, and a count of 1 shows the row was renamed
                        ' rather than copied.
                        Assert.Equal("Eva Lima|eva@exemplo.com|eva.lima|15/03|1", Valor("Select Nome||'|'||Email||'|'||FaceBook||'|'||Aniversario||'|'||Count(*) From Listel"))
                        Assert.Equal({"Eva Lima"}, Nomes())
                        Assert.Equal("Eva Lima", Principal.lv1.SelectedItems(0).Text)
                        ' An update that fails leaves the contact listed and chosen under its old name.
                        Principal.BtnEditar.PerformClick()
                        f = Agenda_MIRIDEX.My.MyProject.Forms.Formulario
                        f.txtNome.Text = "Eva Souza"
                        Valor("Alter Table Listel Rename To Contatos")
                        dialogos.Mensagem(DialogResult.Yes)
                        f.btnOK.PerformClick()
                        Assert.StartsWith("Erro", dialogos.Mensagens.Last())
                        Assert.Equal("Eva Lima", Principal.lv1.SelectedItems(0).Text)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ListaMostraContatosComCamposNulos()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        ' An agenda's row may hold nulls where the program writes a blank.
                        Valor("Insert Into Listel (Nome, Celular1) Values ('Ivo', '9999-0000')")
                        Contato("Lia")
                        PreencherLista("Select * from Listel")
                        ' Ivo's nulls show as empty sub-items, so the raw row lists as
                        ' "Ivo||9999-0000|", next to Lia, who was saved by the program.
                        Assert.Equal({"Ivo||9999-0000|", "Lia|1111-2222||"}, Principal.lv1.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))).ToArray())
                        Assert.DoesNotContain(dialogos.Mensagens, Function(m) m.StartsWith("Erro"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub RemoverPedeConfirmacao()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        Contato("Fabio")
                        Contato("Gil")
                        PreencherLista("Select * from Listel")
                        Principal.lv1.Items(0).Selected = True
                        dialogos.Mensagem(DialogResult.No)
                        ' Item 0 is Fabio, the first in name order. No keeps both rows, and Yes
                        ' then removes only Fabio.
                        Principal.btnRemover.PerformClick()
                        Assert.Equal(2L, Valor("Select Count(*) From Listel"))
                        dialogos.Mensagem(DialogResult.Yes)
                        Principal.btnRemover.PerformClick()
                        Assert.Equal({"Gil"}, Nomes())
                        Assert.Equal("Gil", Valor("Select Nome From Listel"))
                        Assert.Equal(1, TotalLinhas)
                    End Sub)
    End Sub

    <Fact>
    Public Sub PesquisarFiltraEEscRestauraALista()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        AbrirAgenda(dialogos)
                        For Each nome As String In {"Helena", "Heitor", "Igor"}
                            Contato(nome)
                        Next
                        PreencherLista("Select * from Listel")
                        ' One Enter in the search box searches.
                        Principal.txtPesquisa.Focus()
                        Application.DoEvents()
                        Principal.txtPesquisa.Text = "hel"
                        Chamar(Principal, "ProcessDialogKey", Keys.Enter)
                        Application.DoEvents()
                        ' "hel" in lower case finds Helena but not Heitor, who does not contain
                        ' it, so the search ignores case.
                        Assert.Equal({"Helena"}, Nomes())
                        Principal.txtPesquisa.Text = "xyz"
                        Principal.BtnPesquisar.PerformClick()
                        Assert.Equal("Não foi encontrado nenhum registro", dialogos.Mensagens.Last())
                        ' A search with no result shows the message and leaves the previous
                        ' filtered list as it was.
                        Assert.Equal({"Helena"}, Nomes())
                        Chamar(Principal, "Principal_KeyDown", Principal, New KeyEventArgs(Keys.Escape))
                        ' Esc brings back every contact, in name order.
                        Assert.Equal({"Heitor", "Helena", "Igor"}, Nomes())
                    End Sub)
    End Sub
End Class
