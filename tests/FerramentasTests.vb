Imports System.IO

''' <summary>Change password, mobile carriers and options.</summary>
Public Class FerramentasTests
    ''' <summary>
    ''' Checks that a wrong current password is refused while the window stays open, and that the
    ''' new password is the one the agenda accepts at the next start.
    ''' </summary>
    <Fact>
    Public Sub TrocarSenhaExigeASenhaAtual()
        ' The path is built outside both blocks so the second block can compare it with dbArquivo
        ' after reopening.
        Dim agenda As String = Path.Combine(NovaPasta(), "senha.ltl")
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, agenda, "ana", "velha")
                        ' Both attempts run in one handler. The first uses the wrong current
                        ' password and must leave the window open, so the second, with the right
                        ' password, can still be made on it.
                        dialogos.Janela(Of TrocarSenha)(Sub(f)
                                                            f.txtAtual.Text = "errada"
                                                            f.txtNova.Text = "nova"
                                                            f.btnOK.PerformClick()
                                                            f.txtAtual.Text = "velha"
                                                            f.txtNova.Text = "nova"
                                                            f.btnOK.PerformClick()
                                                        End Sub)
                        Item("Ferramentas", "Trocar senha").PerformClick()
                        ' After the first two recorded messages, exactly the mismatch warning and
                        ' then the success message must follow, in that order. The warning joins
                        ' its two lines with vbNewLine.
                        Assert.Equal({"A senha atual não confere!" & vbNewLine & "Tente novamente", "Senha alterada com sucesso!"}, dialogos.Mensagens.Skip(2))
                    End Sub)
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        ' The login answers are queued before Iniciar, and the agenda has to open
                        ' with nova, so the changed password must have been kept in the file.
                        Entrar(dialogos, "ana", "nova")
                        Iniciar(novo:=False)
                        ' Equal paths show that the last agenda was reopened after logging in with
                        ' the new password.
                        Assert.Equal(agenda, dbArquivo)
                    End Sub)
    End Sub

    ''' <summary>
    ''' Drives the carriers window: it adds a carrier, has a duplicate and a too-long name refused,
    ''' renames a stock carrier and a new one, removes one, and checks that the contact's carrier
    ''' columns follow.
    ''' </summary>
    <Fact>
    Public Sub OperadorasAdicionaRenomeiaERemoveTambemNosContatos()
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Dim ligados As Boolean
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, Path.Combine(NovaPasta(), "operadoras.ltl"), "ana", "1")
                        ' Lia is stored with TIM and VIVO as her two carriers, which the final
                        ' check reads back as Operadora1 and Operadora2.
                        IncluirRegistro("Lia", "1", " ", "9", "8", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", " ", "TIM", "VIVO", " ")
                        dialogos.Janela(Of Operadoras)(Sub(f)
                                                           ' Digitar supplies the text for the name prompt that
                                                           ' the next btnAdicionar click raises.
                                                           Digitar(dialogos, "Correios")
                                                           f.btnAdicionar.PerformClick()
                                                           ' claro matches the stored CLARO, so case is ignored
                                                           ' and this add is refused as already registered.
                                                           Digitar(dialogos, "claro")
                                                           f.btnAdicionar.PerformClick()
                                                           ' This name has 23 characters, over the 20 allowed,
                                                           ' so it is refused and never reaches the table.
                                                           Digitar(dialogos, "Operadora de nome longo")
                                                           f.btnAdicionar.PerformClick()
                                                           ' Renomear edits the chosen carrier; the edit box's text then arrives.
                                                           f.lvOP.SelectedItems.Clear()
                                                           Dim tim As ListViewItem = f.lvOP.FindItemWithText("TIM")
                                                           tim.Selected = True
                                                           f.btnRenomear.PerformClick()
                                                           ' The handler is called directly with the new label
                                                           ' text, because no real edit box is typed into here.
                                                           Chamar(f, "lvOP_AfterLabelEdit", f.lvOP, New LabelEditEventArgs(tim.Index, "TIM BRASIL"))
                                                           ' The carrier added in this session, shown upper-cased, renamed by its label.
                                                           Dim correios As ListViewItem = f.lvOP.FindItemWithText("CORREIOS")
                                                           f.lvOP.SelectedItems.Clear()
                                                           correios.Selected = True
                                                           ' Unlike the TIM rename, this edit is started
                                                           ' through the BeforeLabelEdit handler rather than
                                                           ' through btnRenomear.
                                                           Chamar(f, "lvOP_BeforeLabelEdit", f.lvOP, New LabelEditEventArgs(correios.Index))
                                                           Chamar(f, "lvOP_AfterLabelEdit", f.lvOP, New LabelEditEventArgs(correios.Index, "PAC"))
                                                           f.lvOP.SelectedItems.Clear()
                                                           f.lvOP.FindItemWithText("VIVO").Selected = True
                                                           ' Yes is queued as the answer to the removal
                                                           ' confirmation that the next click shows.
                                                           dialogos.Mensagem(DialogResult.Yes)
                                                           f.btnRemover.PerformClick()
                                                           ' ligados gathers both button checks so that one
                                                           ' Assert.True covers them. Right after the removal,
                                                           ' both buttons must be on.
                                                           ligados = f.btnRenomear.Enabled And f.btnRemover.Enabled
                                                           ' With no carrier chosen, neither button stays on.
                                                           f.lvOP.SelectedItems.Clear()
                                                           ligados = ligados And Not (f.btnRenomear.Enabled Or f.btnRemover.Enabled)
                                                           f.btnCancelar.PerformClick()
                                                       End Sub)
                        Item("Ferramentas", "Operadoras de telefonia móvel...").PerformClick()
                        ' The rename and the removal raise no message of their own here. Only the
                        ' add success, the duplicate, the length limit and the removal
                        ' confirmation follow the first two messages.
                        Assert.Equal({"A  operadora Correiosfoi adicionada com sucesso.", "Esta operadora já está cadastrada!", "O nome da operadora deve ter no máximo 20 caracteres.", "Tem certeza que deseja remover a operadora VIVO?"}, dialogos.Mensagens.Skip(2))
                        ' Traced through: CLARO, NEXTEL, OI, TIM and VIVO were already there.
                        ' CORREIOS came in and became PAC, TIM became TIM BRASIL and VIVO left,
                        ' which gives five names in alphabetical order.
                        Assert.Equal("CLARO|NEXTEL|OI|PAC|TIM BRASIL", Valor("Select group_concat(Nome, '|') From (Select Nome From Operadoras Order By Nome)"))
                        Assert.True(ligados)
                        ' The rename carries into Lia's first carrier, and the removed carrier
                        ' leaves a single space in her second.
                        Assert.Equal("TIM BRASIL| ", Valor("Select Operadora1||'|'||Operadora2 From Listel"))
                    End Sub)
    End Sub

    ''' <summary>
    ''' Checks that the display options and the two flags are saved in the agenda's Config table,
    ''' that a failed save leaves them unchanged, and that a reopened form shows only the chosen
    ''' fields.
    ''' </summary>
    <Fact>
    Public Sub OpcoesFicamNaAgendaEOFormularioMostraSoOsCamposEscolhidos()
        Dim agenda As String = Path.Combine(NovaPasta(), "opcoes.ltl")
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        Iniciar(novo:=True)
                        NovaAgenda(dialogos, agenda, "ana", "1")
                        dialogos.Janela(Of Opc1)(Sub(f)
                                                     ' The list is filled when the window is activated; a display with no
                                                     ' window manager may not activate it.
                                                     Application.DoEvents()
                                                     If f.lvCampos.Items.Count = 0 Then Chamar(f, "Opc1_Activated", f, EventArgs.Empty)
                                                     For Each campo As ListViewItem In f.lvCampos.Items
                                                         ' Only the fields at index 1 and 8 are ticked. The
                                                         ' stored Opcoes string shows this as
                                                         ' 0|1|0|0|0|0|0|0|1|0, one digit per field in list
                                                         ' order.
                                                         campo.Checked = campo.Index = 1 OrElse campo.Index = 8
                                                     Next
                                                     f.chkLogon.Checked = False
                                                     f.chksair.Checked = False
                                                     f.btnOk.PerformClick()
                                                 End Sub)
                        Item("Ferramentas", "Opções").PerformClick()
                        Assert.Equal("Configurações alteradas com sucesso.", dialogos.Mensagens.Last())
                        ' ExibirLogin and ConfirmacaoSair come out 0 from the two cleared boxes,
                        ' and Voz stays Padrao because the test left it alone.
                        Assert.Equal("0|1|0|0|0|0|0|0|1|0 0 0 Padrao", Valor("Select Opcoes||' '||ExibirLogin||' '||ConfirmacaoSair||' '||Voz From Config"))
                        ' A save that fails is shown, and the options stay as stored.
                        Valor("Alter Table Config Rename Column Voz To Som")
                        ' Checking chksair here must not take effect, since this save fails.
                        dialogos.Janela(Of Opc1)(Sub(f)
                                                     f.chksair.Checked = True
                                                     f.btnOk.PerformClick()
                                                 End Sub)
                        Item("Ferramentas", "Opções").PerformClick()
                        ' The failure message names the Voz column, which the table no longer has
                        ' under that name.
                        Assert.Contains("Voz", dialogos.Mensagens.Last())
                        ' confirmacaoSair keeps the False saved before, even though chksair was
                        ' checked.
                        Assert.False(confirmacaoSair)
                        ' The column gets its name back so that the next start can read Config.
                        Valor("Alter Table Config Rename Column Som To Voz")
                    End Sub)
        ' Read back at the next start: no login, and every contact form shows fax and birthday only.
        Ui.Executar(Sub()
                        Dim dialogos As New Dialogos
                        ' No Entrar answer is queued, since the saved ExibirLogin of 0 lets the
                        ' start go on without a login.
                        Iniciar(novo:=False)
                        Assert.Equal(agenda, dbArquivo)
                        Assert.Equal("0|1|0|0|0|0|0|0|1|0", OpcoesExibicao)
                        ' The form is opened, cancelled and opened again, and the checks use the
                        ' instance from the second opening.
                        Principal.btnInserir.PerformClick()
                        Agenda_MIRIDEX.My.MyProject.Forms.Formulario.btnCancelar.PerformClick()
                        Principal.btnInserir.PerformClick()
                        Dim f As Formulario = Agenda_MIRIDEX.My.MyProject.Forms.Formulario
                        Assert.True(f.txtFax.Visible)
                        Assert.True(f.txtAniversario.Visible)
                        Assert.False(f.txtTelCom.Visible)
                        Assert.False(f.txtSite.Visible)
                        Assert.False(f.grpEndereco.Visible)
                        Assert.False(f.txtObs.Visible)
                        ' The birthday box moves up to the site label's row, so the hidden fields
                        ' above it take no space.
                        Assert.Equal(f.lbSite.Top, f.txtAniversario.Top)
                    End Sub)
    End Sub
End Class
