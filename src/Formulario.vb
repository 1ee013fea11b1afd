Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' Dialog for adding (Tag 1) or editing a contact. It snapshots the fields in campos and enables
''' the OK button only when the required fields are filled and, when editing, something differs from
''' the snapshot.
''' </summary>
Public Class Formulario
    'Rotinas de alteração ou adição, alteração é a rotina padrão
    'a rotina de adição será definida pela propriedade Tag, sendo rotina de adição caso seja 1
    Private campos(23) As String
    'Array com 24 itens que será usado para verificar as alterações no form
    Private ultAdicao As String
    'Variavel que ira armazenar o nome do ultimo contato incluido
    Private Sub Formulario_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Set again on every activation, not only in the designer.
        txtCep.BeepOnError = True
        txtAniversario.BeepOnError = True
    End Sub

    Private Sub Formulario_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Stops the audio loop started after an insertion, then shows the main window again.
        TocarAudio(False, "Inserir")
        'Termina o loop da Musica.
        'mostrar Formulário principal
        Principal.Show()
    End Sub

    ''' <summary>
    ''' Form-level handler; it sees keys from every control because KeyPreview is set in the
    ''' designer. Enter in the CEP field runs the online lookup. The two control characters tested
    ''' first return before ActiveControl is read.
    ''' </summary>
    Private Sub Formulario_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        'Rotina para procurar o CEP nas bases online e preencher os campos bairro, endereço e cidade automaticamente
        If e.KeyChar = Convert.ToChar(22) Or e.KeyChar = Convert.ToChar(3) Then
            Exit Sub
        End If
        ' And evaluates both sides, so ActiveControl is read for every key.
        If Me.ActiveControl.Name = "txtCep" And e.KeyChar = ControlChars.Cr Then
            Dim EnderecoCEP As Hashtable 'Variavel de Endereço 
            Dim Logradouro As String     'Rua
            ' Without this, Enter in the masked box beeps.
            e.Handled = True             'Cancela o som de "bip" quando o botão Enter é apertado
            ' Switching the tooltip off and on drops any tip still showing before the new one.
            Principal.tt.Active = False
            Principal.tt.Active = True
            If ExibirDica = True Then
                Principal.MostrarToolTip("Agenda MIRIDEX Beta", "Buscando dados via CEP, aguarde...", lbCEP)
                Principal.tt.RemoveAll()
            End If
            ' Nothing here means the request or parsing failed, not that the CEP is unknown.
            EnderecoCEP = BuscaCep(txtCep.Text)
            If EnderecoCEP Is Nothing Then
                MessageBox.Show("Não foi possível verificar o CEP." & vbLf & "Verifique se o computador está conectado à internet.", _
                                "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If

            ' A Hashtable returns Nothing for a missing key, and only result "1" adds
            ' "logradouro". So results 2 and 0 both end in the error tooltip below.
            Logradouro = EnderecoCEP("logradouro")


            'confere se logradouro é nothing, caso seja, não preenche o endereço
            If Logradouro Is Nothing Then
                If ExibirDica = True Then
                    Principal.MostrarToolTip("Agenda MIRIDEX Beta", "Há um erro no CEP digitado ou não foi possível realizar a busca.", lbCEP)
                    Principal.tt.RemoveAll()
                End If
                Exit Sub
            End If

            'Verifica se já há algum endereço digitado, concatena a rua e o tipo logradouro caso haja
            If txtEndereco.Text = String.Empty Or InStr(txtEndereco.Text, Logradouro) = 0 Then
                ' Fills only when the field is empty or does not already contain the street, so
                ' text the user typed is kept. When the field is left as it is, bairro, cidade and
                ' the state are not filled either. For example, "Rua" and "Augusta" give "Rua
                ' Augusta".
                txtEndereco.Text = EnderecoCEP("tipologradouro") & " " & Logradouro
                'Preenche os outros campos
                txtBairro.Text = EnderecoCEP("bairro")
                txtCidade.Text = EnderecoCEP("cidade")
                'Pega a sigla do estado (ex. sp,es,rj), converte em estado nomeado por extenso e seleciona no combobox
                Dim NomeEst As String = EnderecoCEP("UF")
                ' The UF is searched first among the abbreviations and then among the full names.
                ' This relies on SiglaEstados and NomeEstados holding the same state at the same
                ' position.
                Dim indSigla As Integer = Array.IndexOf(Of String)(SiglaEstados, NomeEst, 0)
                Dim indEst As Integer = Array.IndexOf(Of String)(NomeEstados, NomeEst, 0)
                If indSigla >= 0 Then
                    NomeEst = NomeEstados(indSigla)
                Else
                    If indEst >= 0 Then
                        NomeEst = NomeEstados(indEst)
                    Else
                        NomeEst = " "
                    End If
                End If
                'Seleciona o estado no combobox
                cbxEstado.SelectedIndex = cbxEstado.FindString(NomeEst, 0)
                'Seleciona Brasil na combobox PAIS
                cbxPais.SelectedIndex = cbxPais.FindString("Brasil", 0)
                'Seta foco no campo logradouro
                txtEndereco.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When editing, a contact must already be selected in Principal.lv1, since its first column is
    ''' read for the title.
    ''' </summary>
    Private Sub Formulario_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Each form shown is a new one, so it takes the groups chosen in the options here.
        ResetaControles()
        PosicionaControles()

        'Neste procedimento, verifica-se o campo Tag do form
        'Caso == 0 = EDIÇÃO
        'Caso == 1 = ADICAO DE REGISTRO
        If Me.Tag = 1 Then
            btnOK.Text = "A&dicionar"
            Principal.tt.RemoveAll()
            cbxEstado.Text = "Selecione um estado"
            Me.Text = "Agenda MIRIDEX Beta - Adição de Registros"
        Else
            Me.Text = "Agenda MIRIDEX Beta - Edição de Registro <" & Principal.lv1.SelectedItems(0).SubItems(0).Text & ">"
            btnOK.Text = "A&Lterar"
        End If
        grpCel.ForeColor = Color.Blue
        grpEndereco.ForeColor = Color.Blue
        grpRedes.ForeColor = Color.Blue
        Me.CancelButton = btnCancelar
        ' Must run before btnOK is disabled below. It rewrites every field, which raises
        ' TextChanged and CheckMudancas, and then snapshots the trimmed values. A stored " "
        ' placeholder is trimmed first, so it does not count as a change.
        RetirarVazios()
        txtRamal.Enabled = (txtTelCom.Text <> String.Empty)
        cbxOp1.Enabled = (txtCel1.Text <> String.Empty)
        cbxOp2.Enabled = (txtCel2.Text <> String.Empty)
        cbxOp3.Enabled = (txtCel3.Text <> String.Empty)
        ' The birthday is day/month only; the mask supplies the slash. Mono's mask drops the text
        ' already there, so it is put back.
        Dim aniversario As String = txtAniversario.Text
        txtAniversario.Mask = "##/##"
        txtAniversario.Text = aniversario
        ' Disabled last, after every TextChanged raised during load, so the dialog always opens
        ' with saving off.
        btnOK.Enabled = False
        txtObs.Select(0, 0)
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        ' Asks for confirmation only when there are unsaved changes, which is exactly when OK is
        ' enabled.
        If btnOK.Enabled = True Then
            If MessageBox.Show("Tem certeza que deseja cancelar esta operação?", "Agenda MIRIDEX Beta", _
                                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
        End If
        'fecha a janela de edição, mostra o formulario principal e encontra o ultimo contato inserido
        If Me.Tag = 1 Then
            ' After additions in this session, the list is reloaded and the last added name is
            ' selected. Otherwise the first item is selected if none is.
            If ultAdicao <> String.Empty Then
                Principal.lv1.Items.Clear()
                PreencherLista("Select * From Listel")
                Dim li As ListViewItem = Principal.lv1.FindItemWithText(ultAdicao)
                Principal.lv1.Items(li.Index).Focused = True
                Principal.lv1.Items(li.Index).Selected = True
                li = Nothing
            Else
                If Principal.lv1.SelectedItems.Count = 0 And Principal.lv1.Items.Count > 0 Then Principal.lv1.Items(0).Selected = True
            End If
        End If
        Me.Close()
        Principal.Show()
    End Sub


    ''' <summary>
    ''' Left-trims each text field so the stored single-space placeholder becomes empty, then
    ''' records the starting state in campos. Combo boxes are snapshotted but not trimmed.
    ''' </summary>
    Private Sub RetirarVazios()
        'este procedimento servirá para remover o sinal de vazio nos campos de Edição do Formulário
        txtNome.Text = LTrim(txtNome.Text)
        txtTelRes.Text = LTrim(txtTelRes.Text)
        txtTelCom.Text = LTrim(txtTelCom.Text)
        txtCel1.Text = LTrim(txtCel1.Text)
        txtCel2.Text = LTrim(txtCel2.Text)
        txtCel3.Text = LTrim(txtCel3.Text)
        txtEmail.Text = LTrim(txtEmail.Text)
        txtEndereco.Text = LTrim(txtEndereco.Text)
        txtBairro.Text = LTrim(txtBairro.Text)
        txtCidade.Text = LTrim(txtCidade.Text)
        txtFacebook.Text = LTrim(txtFacebook.Text)
        txtObs.Text = LTrim(txtObs.Text)
        'Novas Alterações feitas no formulário
        txtFax.Text = LTrim(txtFax.Text)
        txtSite.Text = LTrim(txtSite.Text)
        txtTwitter.Text = LTrim(txtTwitter.Text)
        txtSkype.Text = LTrim(txtSkype.Text)
        txtRamal.Text = LTrim(txtRamal.Text)
        'a Rotina a seguir transfere os dados inseridos no formulário para o
        'array CAMPOS() que armazena as informações iniciais, o uso do array
        'será para verificar se foi ou não alterado um campo qualquer do formulário
        campos(0) = txtNome.Text
        campos(1) = txtTelRes.Text
        campos(2) = txtTelCom.Text
        campos(3) = txtCel1.Text
        campos(4) = txtCel2.Text
        campos(5) = txtCel3.Text
        campos(6) = txtEmail.Text
        campos(7) = txtEndereco.Text
        campos(8) = txtBairro.Text
        campos(9) = txtCidade.Text
        campos(10) = txtCep.Text
        campos(11) = txtAniversario.Text
        campos(12) = txtObs.Text
        campos(13) = txtFacebook.Text
        campos(14) = cbxEstado.SelectedItem
        campos(15) = txtFax.Text
        campos(16) = txtSite.Text
        campos(17) = txtTwitter.Text
        campos(18) = txtSkype.Text
        campos(19) = txtRamal.Text
        campos(20) = cbxPais.SelectedItem
        campos(21) = cbxOp1.SelectedItem
        campos(22) = cbxOp2.SelectedItem
        campos(23) = cbxOp3.SelectedItem
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        '### Monta tipo de retorno das diferentes versões ou
        'adições do registro
        'retorno = -1   Nome Adicionado com sucesso
        'retorno = 0    Nome não adicionado, falta forçar
        'retorno = 1    Nome já Existe, forçado sobrescrever
        ' Retorno = 2   Nome já adicionado, falta forçar a sobrescrita
        '### Monta para a parte de edição de registros

        Dim cep As String = Me.txtCep.Text
        Dim aniversario As String = Me.txtAniversario.Text
        Dim estado As String = Me.cbxEstado.SelectedItem
        Dim pais As String = Me.cbxPais.SelectedItem
        Dim op1 As String = Me.cbxOp1.SelectedItem
        Dim op2 As String = Me.cbxOp2.SelectedItem
        Dim op3 As String = Me.cbxOp3.SelectedItem
        'Verificar se os valores de CEP e Aniversário possuem apenas Números ou se não há um texto inválido
        If cep = "     -" Then cep = ""
        ' Same for the birthday mask: "  /" becomes empty, and ValidaAniversario accepts an empty
        ' string.
        If aniversario = "  /" Then aniversario = ""
        ' A combo with no selection returns Nothing, which VB compares equal to String.Empty. Such
        ' values are passed on as the single-space placeholder.
        If cbxEstado.SelectedItem = String.Empty Then estado = " "
        If cbxPais.SelectedItem = String.Empty Then pais = " "
        If cbxOp1.SelectedItem = String.Empty Then op1 = " "
        If cbxOp2.SelectedItem = String.Empty Then op2 = " "
        If cbxOp3.SelectedItem = String.Empty Then op3 = " "

        ' Tag 0 edits. Any other value takes the add path here, while Load treats only 1 as
        ' adding, so Tag is expected to be 0 or 1.
        If Me.Tag = 0 Then
            If ValidaAniversario(aniversario) = False Then
                MessageBox.Show("Há um erro no preenchimento do campo aniversário!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtAniversario.Focus()
                Exit Sub
            End If
            If CheckEmail(txtEmail.Text) = False Then
                MessageBox.Show("Há um erro no preenchimento do campo E-mail!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtEmail.Focus()
                Exit Sub
            End If
            If ConfirmacaoAlteracao = True Then
                If MessageBox.Show("Tem certeza que deseja alterar este registro?", "Agenda MIRIDEX Beta", _
                                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If
            ' The record is looked up by campos(0), the name as loaded, so a renamed contact
            ' updates the original record instead of adding one.
            Alteracao(campos(0), cep, aniversario, estado, pais, op1, op2, op3)
            'Retorna ao formulário principal
            Me.Close()
            Principal.Show()
            ' The list was rebuilt inside Alteracao, so the item is found again by the name kept
            ' in ultAdicao.
            Dim li As ListViewItem = Principal.lv1.FindItemWithText(ultAdicao)
            Principal.lv1.Items(li.Index).Focused = True
            Principal.lv1.Items(li.Index).Selected = True
            li = Nothing
        Else
            Adicao(cep, aniversario, estado, pais, op1, op2, op3)
        End If
    End Sub

    ''' <summary>
    ''' An existing name offers to overwrite, with No as the default, and the overwrite goes
    ''' straight to Alteracao. The birthday and e-mail checks below run only for a name not yet
    ''' stored.
    ''' </summary>
    Private Sub Adicao(ByVal cep As String, ByVal aniversario As String, ByVal estado As String, ByVal pais As String, ByVal op1 As String, ByVal op2 As String, ByVal op3 As String)
        'esta função seria a função padrão de edição
        Dim retorno As Integer

        If RegistroExiste(txtNome.Text) Then
            If MessageBox.Show("Já existe um registro para " & Me.txtNome.Text & "!" & vbCrLf & "Deseja sobrescrevê-lo?", "Agenda MIRIDEX Beta", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                'chama função para ALTERAR REGISTRO
                'Este processo funcionaria se este subprocedimento fosse executado
                'no evento Click do btnAlterar, e não do btnOK ou btnAdicionar
                Alteracao(txtNome.Text, cep, aniversario, estado, pais, op1, op2, op3)
                'Executa a substituição do registro já existente pelo que está sendo adicionado neste momento
                txtControles(False)
                'LimparForm - limparia os campos do Formulário, não apresento este requisito neste momento
                TocarAudio(True, "Inserir")
                If ExibirDica = True Then
                    Principal.MostrarToolTip("Agenda MIRIDEX Beta", "Insira Um novo Registro, esc para sair.", lbNome)
                    Principal.tt.RemoveAll()
                End If
                Me.txtNome.Focus()
            Else
                Exit Sub
            End If
        Else
            If ValidaAniversario(aniversario) = False Then
                MessageBox.Show("Há um erro no preenchimento do campo aniversário.!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtAniversario.Focus()
            Else
                If CheckEmail(txtEmail.Text) = False Then
                    MessageBox.Show("Há um erro no preenchimento do campo E-mail!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtEmail.Focus()
                Else
                    retorno = IncluirRegistro(Me.txtNome.Text, Me.txtTelRes.Text, Me.txtTelCom.Text, Me.txtCel1.Text, Me.txtCel2.Text, Me.txtCel3.Text, Me.txtEmail.Text, _
                                                                           Me.txtFacebook.Text, Me.txtEndereco.Text, Me.txtBairro.Text, _
                                                                           Me.txtCidade.Text, estado, cep, aniversario, _
                                                                           Me.txtObs.Text, Me.txtFax.Text, Me.txtSite.Text, Me.txtTwitter.Text, Me.txtSkype.Text, Me.txtRamal.Text, pais, op1, op2, op3)

                    ' IncluirRegistro returns an Integer, and True converts to -1 in VB, so this
                    ' branch runs only for the "-1 added" code listed in btnOK_Click. The 0, 1 and
                    ' 2 codes all fall to the error message.
                    If retorno = True Then
                        ultAdicao = Me.txtNome.Text
                        'Habilita botão de desfazer
                        Principal.Menu.MenuItems(3).MenuItems(2).Enabled = True
                        'Começa o loop da Musica
                        TocarAudio(True, "Inserir")
                        ' Fills blanks with a space and then clears everything at 997, so the form
                        ' ends empty, ready for the next entry.
                        txtControles(True)
                        'LimparForm - limparia os campos do Formulário, não apresento este requisito neste momento
                        If ExibirDica = True Then
                            Principal.MostrarToolTip("Agenda MIRIDEX Beta", "Insira Um novo Registro, esc para sair.", Me.lbNome)
                            Principal.tt.RemoveAll()
                        End If
                        txtControles(False)
                        Me.txtNome.Focus()
                    Else
                        MessageBox.Show("Houve um erro na adição do registro!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub Alteracao(ByVal nome As String, ByVal cep As String, ByVal aniversario As String, ByVal estado As String, ByVal pais As String, ByVal op1 As String, ByVal op2 As String, ByVal op3 As String)
        Dim retorno As Boolean
        ' Set before the update, so the caller can find the contact under its new name in the
        ' refreshed list. A failed update leaves the list as it was, so the old name is kept.
        ultAdicao = txtNome.Text
        ' Writes a single space into every empty text box before the values are read, so blank
        ' fields are stored as " ". RetirarVazios strips that space again when the record is next
        ' loaded, and CheckEmail accepts it.
        txtControles(True)
        retorno = AlterarRegistro(nome, Me.txtNome.Text, Me.txtTelRes.Text, Me.txtTelCom.Text, Me.txtCel1.Text, Me.txtCel2.Text, Me.txtCel3.Text, Me.txtEmail.Text, _
                                        Me.txtFacebook.Text, _
                                        Me.txtEndereco.Text, Me.txtBairro.Text, _
                                        Me.txtCidade.Text, estado, cep, _
                                        aniversario, Me.txtObs.Text, Me.txtFax.Text, Me.txtSite.Text, Me.txtTwitter.Text, Me.txtSkype.Text, Me.txtRamal.Text, pais, op1, op2, op3)

        ' The list is refreshed and the success message shown only when AlterarRegistro reports
        ' success. On failure nothing is shown here.
        If retorno Then
            'aqui reseta o ListView na Tela Principal
            Principal.lv1.Items.Clear()
            PreencherLista("Select * From Listel")
            MessageBox.Show("Registro Alterado com sucesso!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ultAdicao = nome
        End If


    End Sub

    Private Sub txtNome_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNome.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtNome_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged
        CheckMudancas()
    End Sub
    ''' <summary>
    ''' Enables saving only when a name and at least one phone (residential, commercial, fax or one
    ''' of the three mobiles) are filled. In edit mode at least one of the 24 snapshotted fields
    ''' must also differ. And/Or evaluate every operand.
    ''' </summary>
    Private Sub CheckMudancas()
        Dim mudanca As Boolean = False
        mudanca = ((txtNome.Text <> "") And ((txtTelRes.Text <> "") Or (txtTelCom.Text <> "") Or (txtFax.Text <> "") Or (txtCel1.Text <> "") Or (txtCel2.Text <> "") Or (txtCel3.Text <> "")))
        ' Edit mode is detected by the button caption set in Load, so changing that caption
        ' changes this check.
        If (btnOK.Text = "A&Lterar") Then
            mudanca = (mudanca And ((txtNome.Text <> campos(0)) Or (txtTelRes.Text <> campos(1)) Or (txtTelCom.Text <> campos(2)) _
                                    Or (txtCel1.Text <> campos(3)) Or (txtCel2.Text <> campos(4)) Or (txtCel3.Text <> campos(5)) _
                                    Or (txtEmail.Text <> campos(6)) Or (txtEndereco.Text <> campos(7)) Or (txtBairro.Text <> campos(8)) _
                                    Or (txtCidade.Text <> campos(9)) Or (txtCep.Text <> campos(10)) Or (txtAniversario.Text <> campos(11)) _
                                    Or (txtObs.Text <> campos(12)) Or (txtFacebook.Text <> campos(13)) Or (cbxEstado.SelectedItem <> campos(14)) _
                                    Or (txtFax.Text <> campos(15)) Or (txtSite.Text <> campos(16)) Or (txtTwitter.Text <> campos(17)) Or (txtSkype.Text <> campos(18)) Or (txtRamal.Text <> campos(19)) Or (cbxPais.SelectedItem <> campos(20)) Or (cbxOp1.SelectedItem <> campos(21)) Or (cbxOp2.SelectedItem <> campos(22)) Or (cbxOp3.SelectedItem <> campos(23))))
        End If

        If mudanca = True Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Character 1 (Ctrl+A) selects all and 24 (Ctrl+X) cuts. Other keys go through SoNumeros with
    ''' "-" as the extra allowed character, and a 0 result rejects the key with a beep.
    ''' </summary>
    Private Sub txtTelRes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTelRes.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = Convert.ToChar(24) Then
            DirectCast(sender, System.Windows.Forms.TextBox).Cut()
            e.Handled = True
            Exit Sub
        End If
        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros, hifen e parenteses
        conversor = SoNumeros(conversor, "-")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtTelRes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTelRes.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtTelCom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTelCom.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = Convert.ToChar(24) Then
            DirectCast(sender, System.Windows.Forms.TextBox).Cut()
            e.Handled = True
            Exit Sub
        End If
        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros, hifen e parenteses
        conversor = SoNumeros(conversor, "-")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtTelCom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTelCom.TextChanged
        CheckMudancas()
        ' An extension only makes sense with a commercial number, so the field is enabled only
        ' then.
        txtRamal.Enabled = (txtTelCom.Text <> String.Empty)
    End Sub

    Private Sub txtCel1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCel1.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = Convert.ToChar(24) Then
            DirectCast(sender, System.Windows.Forms.TextBox).Cut()
            e.Handled = True
            Exit Sub
        End If
        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros, hifen e parenteses
        conversor = SoNumeros(conversor, "-")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtCel1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCel1.TextChanged
        CheckMudancas()
        ' The carrier combo is enabled only while its mobile number has text.
        cbxOp1.Enabled = (txtCel1.Text <> String.Empty)
    End Sub

    Private Sub txtCel2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCel2.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = Convert.ToChar(24) Then
            DirectCast(sender, System.Windows.Forms.TextBox).Cut()
            e.Handled = True
            Exit Sub
        End If
        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros, hifen e parenteses
        conversor = SoNumeros(conversor, "-")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtCel2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCel2.TextChanged
        CheckMudancas()
        cbxOp2.Enabled = (txtCel2.Text <> String.Empty)
    End Sub

    Private Sub txtCel3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCel3.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = Convert.ToChar(24) Then
            DirectCast(sender, System.Windows.Forms.TextBox).Cut()
            e.Handled = True
            Exit Sub
        End If
        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros, hifen e parenteses
        conversor = SoNumeros(conversor, "-")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtCel3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCel3.TextChanged
        CheckMudancas()
        cbxOp3.Enabled = (txtCel3.Text <> String.Empty)
    End Sub

    Private Sub txtEndereco_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEndereco.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtEndereco_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndereco.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtBairro_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBairro.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtBairro_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBairro.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtCidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCidade.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtCidade_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCidade.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtEmail_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEmail.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtEmail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtFacebook_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFacebook.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtFacebook_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFacebook.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtCEP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckMudancas()
    End Sub

    Private Sub txtAniversario_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckMudancas()
    End Sub

    Private Sub txtObs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub
    Private Sub txtObs_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckMudancas()
    End Sub

    ''' <summary>
    ''' False clears the text, masked and combo boxes on the form and the text and masked boxes
    ''' inside group boxes. True writes " " into those that are empty. The combos sit inside group
    ''' boxes, where only text and masked boxes are touched, so cbxEstado and the carriers are reset
    ''' separately, by index too, since under Mono a new Text keeps the selection. Every change
    ''' raises TextChanged and CheckMudancas.
    ''' </summary>
    Private Sub txtControles(ByVal acao As Boolean)
        'Desativa e Ativa controles do Formulário conforme entrada da ação
        Dim contador As Integer = 0
        Dim contador2 As Integer = 0
        For contador = Me.Controls.Count - 1 To 0 Step -1
            If TypeOf Me.Controls.Item(contador) Is System.Windows.Forms.TextBox Or TypeOf Me.Controls.Item(contador) Is System.Windows.Forms.MaskedTextBox Or TypeOf Me.Controls.Item(contador) Is System.Windows.Forms.ComboBox Then
                If acao = False Then
                    Me.Controls.Item(contador).Text = ""
                    cbxEstado.SelectedIndex = -1
                    cbxEstado.ResetText()
                    cbxEstado.Text = "Selecione um estado"
                    For Each operadora As ComboBox In {cbxOp1, cbxOp2, cbxOp3}
                        operadora.SelectedIndex = -1
                        operadora.Text = "Selecione operadora"
                    Next
                Else
                    ' A single space is the stored marker for an empty field.
                    If Me.Controls.Item(contador).Text = "" Then Me.Controls.Item(contador).Text = " "
                End If
            ElseIf TypeOf Me.Controls.Item(contador) Is System.Windows.Forms.GroupBox Then

                For contador2 = Me.Controls.Item(contador).Controls.Count - 1 To 0 Step -1
                    If TypeOf Me.Controls.Item(contador).Controls.Item(contador2) Is System.Windows.Forms.TextBox Or TypeOf Me.Controls.Item(contador).Controls.Item(contador2) Is System.Windows.Forms.MaskedTextBox Then
                        If acao = False Then
                            Me.Controls.Item(contador).Controls.Item(contador2).Text = ""
                        Else
                            If Me.Controls.Item(contador).Controls.Item(contador2).Text = "" Then Me.Controls.Item(contador).Controls.Item(contador2).Text = " "
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same filter with no extra character, so only digits and the keys SoNumeros lets through
    ''' reach the mask.
    ''' </summary>
    Private Sub txtAniversario_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAniversario.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.MaskedTextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = Convert.ToChar(24) Then
            DirectCast(sender, System.Windows.Forms.MaskedTextBox).Cut()
            e.Handled = True
            Exit Sub
        End If
        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros
        conversor = SoNumeros(conversor, "")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtCep_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCep.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.MaskedTextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = Convert.ToChar(24) Then
            DirectCast(sender, System.Windows.Forms.MaskedTextBox).Cut()
            e.Handled = True
            Exit Sub
        End If
        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros
        conversor = SoNumeros(conversor, "")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtAniversario_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAniversario.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtCep_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCep.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtObs_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtObs.GotFocus
        txtObs.DeselectAll()
        ' The notes box fills the form while focused and returns to its place on LostFocus.
        txtObs.Dock = DockStyle.Fill
    End Sub

    Private Sub txtObs_KeyPress1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtObs.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtObs_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtObs.LostFocus
        txtObs.Dock = DockStyle.None
        ' Mono gives Bounds back without moving the box, so it is moved to them again.
        Dim lugar As Rectangle = txtObs.Bounds
        txtObs.Bounds = Rectangle.Empty
        txtObs.Bounds = lugar
    End Sub

    Private Sub txtObs_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtObs.TextChanged
        CheckMudancas()
    End Sub

    Private Sub cbxEstado_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxEstado.SelectedIndexChanged
        CheckMudancas()
    End Sub

    Private Sub grpEndereco_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpEndereco.Enter

    End Sub

    Private Sub lbBairro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbBairro.Click

    End Sub

    ''' <summary>
    ''' Accepts an empty value or "dd/mm". Both parts must have two characters, the day must be 1 to
    ''' 31 and the month 1 to 12. Day 31 is refused for April, June, September and November, and
    ''' February allows up to 29 because no year is kept. For example, "31/04" fails and "29/02"
    ''' passes. It shows its own message box before returning False.
    ''' </summary>
    Private Function ValidaAniversario(ByVal ani As String) As Boolean
        If ani = "" Then
            Return True
        End If
        ' Relies on the ##/## mask to put the slash in place; without it sep(1) does not exist.
        Dim sep() As String = Split(ani, "/")
        Dim textoDia As String
        Dim textoMes As String
        Dim dia As Byte
        Dim mes As Byte
        Dim meses As String() = {"Janeiro", "Fevereiro", "Março", "Abril", "Maio", "Junho", "Julho", "Agosto", "Setembro", "Outubro", "Novembro", "Dezembro"}
        textoDia = sep(0)
        textoMes = sep(1)
        Erase sep


        If Len(textoDia) <> 2 Or Len(textoMes) <> 2 Then
            MessageBox.Show("Atenção! No campo aniversário, dia e mês devem ter dois caracteres.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' "08" becomes 8; a day or month left blank becomes 0, which the check below refuses.
        dia = Val(textoDia)
        mes = Val(textoMes)
        If dia < 1 Or dia > 31 Or (mes < 1 Or mes > 12) Then
            MessageBox.Show("Data de aniversário inválida!" & vbNewLine & "Valores para dia ou mês incorretos.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        If ((mes = 4 Or mes = 6 Or mes = 9 Or mes = 11) And dia = 31) Then
            ' meses is zero-based, so month 4 reads meses(3).
            MessageBox.Show("Data de aniversário inválida!" & vbNewLine & "O mês de " & meses(mes - 1) & " não tem 31 dias.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Erase meses
            Return False
        End If
        If (mes = 2 And dia > 29) Then
            MessageBox.Show("Data de aniversário inválida!" & vbNewLine & "O mês de Fevereiro não possui mais de 29 dias.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function

    Private Sub txtFax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFax.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If

        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros, hifen e parenteses
        conversor = SoNumeros(conversor, "-")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtFax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFax.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtSite_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSite.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtSite_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSite.TextChanged
        CheckMudancas()
    End Sub


    Private Sub txtTwitter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTwitter.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtTwitter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTwitter.TextChanged
        CheckMudancas()
    End Sub

    Private Sub txtSkype_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSkype.KeyPress
        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtSkype_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSkype.TextChanged
        CheckMudancas()
    End Sub
    ''' <summary>
    ''' Queries the web service for the CEP with the hyphen removed, so "12345-678" is sent as
    ''' "12345678". Result "1" fills UF, cidade, bairro, tipologradouro, logradouro and tipo 1.
    ''' Result "2" gives only UF, cidade and tipo 2. Any other result gives only tipo 0. Any
    ''' exception returns Nothing.
    ''' </summary>
    Public Function BuscaCep(ByVal cep As String) As Hashtable
        Dim resultado As String
        Dim EnderecoCEP As Hashtable
        Dim ArquivoXML As DataSet
        Try
            ArquivoXML = New DataSet
            Dim configuracao As New XmlReaderSettings()
            ' DTDs are refused and no resolver is set, so the reply cannot pull in external
            ' documents.
            configuracao.DtdProcessing = DtdProcessing.Prohibit
            configuracao.XmlResolver = Nothing
            ' A synchronous request on the UI thread; the form does not respond until the reply
            ' arrives or the request fails.
            Using leitor As XmlReader = XmlReader.Create("http://cep.republicavirtual.com.br/web_cep.php?cep=" & cep.Replace("-", "").Trim() & "&formato=xml", configuracao)
                ArquivoXML.ReadXml(leitor)
            End Using
            If Not IsNothing(ArquivoXML) Then
                'verifique se o dataset e diferente de nulo
                If ArquivoXML.Tables(0).Rows.Count > 0 Then
                    'verifique a quantidade de linhas
                    resultado = ArquivoXML.Tables(0).Rows(0)("resultado").ToString()
                    EnderecoCEP = New Hashtable
                    Select Case resultado
                        'para cada resultado correto
                        Case "1"
                            EnderecoCEP.Add("UF", ArquivoXML.Tables(0).Rows(0)("uf").ToString().Trim())
                            EnderecoCEP.Add("cidade", ArquivoXML.Tables(0).Rows(0)("cidade").ToString().Trim())
                            EnderecoCEP.Add("bairro", ArquivoXML.Tables(0).Rows(0)("bairro").ToString().Trim())
                            EnderecoCEP.Add("tipologradouro", ArquivoXML.Tables(0).Rows(0)("tipo_logradouro").ToString().Trim())
                            EnderecoCEP.Add("logradouro", ArquivoXML.Tables(0).Rows(0)("logradouro").ToString().Trim())
                            EnderecoCEP.Add("tipo", 1)
                        Case "2"
                            EnderecoCEP.Add("UF", ArquivoXML.Tables(0).Rows(0)("uf").ToString().Trim())
                            EnderecoCEP.Add("cidade", ArquivoXML.Tables(0).Rows(0)("cidade").ToString().Trim())
                            EnderecoCEP.Add("tipo", 2)
                        Case Else
                            'caso seja 0, indica que o cep não foi encontrado
                            EnderecoCEP.Add("tipo", 0)
                    End Select
                End If
            End If
            ' When the reply has no rows, EnderecoCEP is never assigned and Nothing is returned.
            ' The caller reports that as a connection failure.
            Return EnderecoCEP
        Catch ex As Exception

            'em qualquer falha, retorne um valor nulo
            Return Nothing
        End Try
    End Function

    Private Sub lbRamal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbRamal.Click

    End Sub

    Private Sub cbxPais_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPais.SelectedIndexChanged
        CheckMudancas()
    End Sub

    Private Sub lbCEP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbCEP.Click

    End Sub

    Private Sub lbEndereco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbEndereco.Click

    End Sub

    Private Sub txtRamal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRamal.KeyPress
        Dim conversor As Short
        'Verifica combinações de teclas

        If e.KeyChar = Convert.ToChar(1) Then
            DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = Convert.ToChar(24) Then
            DirectCast(sender, System.Windows.Forms.TextBox).Cut()
            e.Handled = True
            Exit Sub
        End If
        'armazena o código da tecla (e.KeyChar) no variavel
        'KeyChar e passa pro KeyCode
        'ou seja pode-se determinar se foi pressionada letra ou não
        conversor = Asc(e.KeyChar)

        'comparação para permitido teclas ESC, DEL, etc... ou apenas numeros
        conversor = SoNumeros(conversor, "")

        'se keycode for > de 1 (ok) e 2 (NO) - se apertar NO, não faz nada
        If conversor = 0 Then
            'não aceita nenhuma outra tecla caso não seja uma das pré-determinadas acima
            Beep()
            e.Handled = True
            Exit Sub 'sai do loop e encerra o key press, não permitindo que digitem mais nada
        End If
    End Sub

    Private Sub txtRamal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRamal.TextChanged
        CheckMudancas()
    End Sub

    Private Sub lbPais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbPais.Click

    End Sub

    Private Sub lblOP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOP1.Click

    End Sub

    Private Sub cbxOp1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOp1.SelectedIndexChanged
        CheckMudancas()
    End Sub

    Private Sub cbxOp2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOp2.SelectedIndexChanged
        CheckMudancas()
    End Sub

    Private Sub cbxOp3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOp3.SelectedIndexChanged
        CheckMudancas()
    End Sub
    Private Function CheckEmail(ByVal emailAddress As String) As Boolean
        Dim pattern As String = "^[a-zA-Z0-9]([\w\.+-]*[a-zA-Z0-9])?@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        Dim emailAddressMatch = System.Text.RegularExpressions.Regex.Match(emailAddress, pattern)
        ' A blank or the single-space placeholder counts as valid, so the e-mail field is
        ' optional.
        If emailAddressMatch.Success = True Or emailAddress = " " Or emailAddress = String.Empty Then
            CheckEmail = True
        Else
            CheckEmail = False
        End If
    End Function
End Class
