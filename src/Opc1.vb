Imports System.Data.OleDb
Public Class Opc1
    ''' <summary>
    ''' The list is built from OpcoesExibicao on the first activation; later activations keep the
    ''' checks the user made.
    ''' </summary>
    Private Sub Opc1_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The list has one row per entry of OpcoesExibicao, labelled from campos at the same
        ' index, so the stored string and campos must stay in the same order.
        If lvCampos.Items.Count > 0 Then Exit Sub
        Dim campos(9) As String
        campos(0) = "Telefone Comercial"
        campos(1) = "Fax"
        campos(2) = "Celulares  adicionais"
        campos(3) = "Site"
        campos(4) = "Facebook"
        campos(5) = "Twitter"
        campos(6) = "Skype"
        campos(7) = "Campos relativos a endereço"
        campos(8) = "Aniversário"
        campos(9) = "Observações"
        Dim opEx As String() = Split(OpcoesExibicao, "|")

        With lvCampos
            .Scrollable = True
            .Items.Clear()
            .Columns.Clear()
            .Columns.Add("Campo", 270, HorizontalAlignment.Center)
        End With

        ' Each "|"-separated flag checks its row only when it is exactly "1". For example, "1|0|1"
        ' checks Telefone Comercial and Site and leaves Fax unchecked.
        For count As Integer = 0 To UBound(opEx)
            Dim li As New ListViewItem
            li.Text = campos(count)
            lvCampos.Items.Add(li)
            lvCampos.Items(count).Checked = opEx(count) = "1"
        Next
        ' Selecting and focusing row 0 assumes the loop added at least one row; Split returns one
        ' element even for an empty string.
        lvCampos.Items(0).Focused = True
        lvCampos.Items(0).Selected = True
    End Sub

    Private Sub Opc1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Opc1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CancelButton = Me.btnCancelar
        Me.AcceptButton = Me.btnOk
        ' ObterConfiguracao runs first so that the checkboxes below show the stored globals rather
        ' than values left in memory from an earlier dialog.
        ObterConfiguracao()
        chkAlertaAniversario.Checked = alertaAni
        chkAlteracao.Checked = ConfirmacaoAlteracao
        chkDicas.Checked = ExibirDica
        chkRemocao.Checked = confirmacaoRemocao
        chkLogon.Checked = exibirLogin
        chksair.Checked = confirmacaoSair
        cmbVoz.DropDownStyle = ComboBoxStyle.DropDownList
        lvCampos.Focus()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim valorAlerta As String
        Dim opcoes As String = "'"
        Dim i As Integer

        ' Rebuilds the flag string in list order, with a "|" only between items. Checked,
        ' unchecked, checked gives "'1|0|1". The leading apostrophe is the opening quote for the
        ' SQL below.
        For i = 0 To lvCampos.Items.Count - 1
            If lvCampos.Items(i).Checked = True Then
                opcoes = opcoes & "1"
            Else
                opcoes = opcoes & "0"
            End If
            If i < (lvCampos.Items.Count - 1) Then
                opcoes = opcoes & "|"
            End If
        Next i

        ' Nothing is written unless the list or one of the options differs from its global. The
        ' comparison strips the apostrophe so it matches the stored format; if nothing changed,
        ' the form just closes.
        If OpcoesExibicao <> Replace(opcoes, "'", "") Or alertaAni <> chkAlertaAniversario.Checked Or ExibirDica <> chkDicas.Checked Or ConfirmacaoAlteracao <> chkAlteracao.Checked Or confirmacaoRemocao <> chkRemocao.Checked Or exibirLogin <> chkLogon.Checked Or confirmacaoSair <> chksair.Checked Or cmbVoz.SelectedItem <> Nomevoz Then
            OpcoesExibicao = Replace(opcoes, "'", "")
            Dim valorDica, valorAlteracao, valorRemocao, valorLogon, valorSair As String
            If chkAlertaAniversario.Checked = True Then
                valorAlerta = "1"
                alertaAni = True
            Else
                valorAlerta = "0"
                alertaAni = False
            End If
            If chkDicas.Checked = True Then
                valorDica = "1"
                ExibirDica = True
            Else
                valorDica = "0"
                ExibirDica = False
            End If
            If chkAlteracao.Checked = True Then
                valorAlteracao = "1"
                ConfirmacaoAlteracao = True
            Else
                valorAlteracao = "0"
                ConfirmacaoAlteracao = False
            End If
            If chkRemocao.Checked = True Then
                valorRemocao = "1"
                confirmacaoRemocao = True
            Else
                valorRemocao = "0"
                confirmacaoRemocao = False
            End If
            If chkLogon.Checked = True Then
                valorLogon = "1"
                exibirLogin = True
            Else
                valorLogon = "0"
                exibirLogin = False
            End If
            If chksair.Checked = True Then
                valorSair = "1"
                confirmacaoSair = True
            Else
                valorSair = "0"
                confirmacaoSair = False
            End If
            ' A single UPDATE with no WHERE clause writes these values to every row of Config.
            ' Each flag is stored as the text "1" or "0".
            Dim comando = conn.CreateCommand()
            ' opcoes already begins with an apostrophe, so this concatenation produces
            ' Opcoes='1|0|1', with the closing quote supplied by the literal that follows.
            comando.CommandText = "Update Config Set Opcoes=" & opcoes & "', alertaAniversario ='" & valorAlerta & "', ExibirBalao='" & valorDica & "', ConfirmacaoAlteracao='" & valorAlteracao & "', ConfirmacaoRemocao='" & valorRemocao & "', ExibirLogin='" & valorLogon & "', ConfirmacaoSair='" & valorSair & "', Voz= ?"
            ' OleDb binds parameters by position, not by name, so this value fills the single ?
            ' for Voz.
            comando.Parameters.AddWithValue("@Voz", Convert.ToString(cmbVoz.SelectedItem))
            ' The globals above are already assigned when this runs. If it throws, the error is
            ' shown and they are read back from Config.
            Try
                comando.ExecuteNonQuery()
                ' Nomevoz and the layout refresh change only after the write succeeds.
                Nomevoz = CStr(cmbVoz.SelectedItem)
                ResetaControles()
                PosicionaControles()
                MessageBox.Show("Configurações alteradas com sucesso.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MsgBox(ex.ToString)
                ObterConfiguracao()
            End Try
        End If
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces the stored voice name in the Config rows whose Voz equals the current Nomevoz.
    ''' Nomevoz changes only if the update does not throw; a failure just shows the error.
    ''' </summary>
    Public Sub AtualizaVoz(ByVal nome As String)
        Dim comando = conn.CreateCommand()
        comando.CommandText = "Update Config Set Voz=? where Voz=?"
        ' The two ? placeholders are filled in the order added: the new name first, then the
        ' current one. A Nothing value on either side becomes an empty string.
        comando.Parameters.AddWithValue("@VozNova", If(nome, ""))
        comando.Parameters.AddWithValue("@VozAtual", If(Nomevoz, ""))
        Try
            comando.ExecuteNonQuery()
            Nomevoz = nome
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

End Class
