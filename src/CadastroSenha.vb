' Saves a user name and password into the Usuario table through the shared OleDb connection conn,
' storing the value returned by Util.GeraHash instead of the typed text. OK stays disabled until
' all three boxes have text. A successful insert sets Principal.Tag to 1; cancelling or a failed
' insert sets it to 0. Either way the form closes.
Imports System.Windows.Forms
Imports System.Data.OleDb

Public Class CadastroSenha

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'verificando o número de caracteres da senha para evitar erro com o tamanho do campo 
        If txtSenha1.Text.Length > 10 Then
            txtSenha1.Clear()
            txtSenha2.Clear()
            txtSenha1.Focus()
            MessageBox.Show("O número máximo de caracteres para a senha é 10", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        ElseIf txtSenha2.Text.Length > 10 Then
            txtSenha2.Clear()
            txtSenha2.Focus()
            MessageBox.Show("O número máximo de caracteres para a senha é 10", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        If Me.txtSenha1.Text = Me.txtSenha2.Text Then

            Dim Comando As OleDbCommand = conn.CreateCommand

            Dim MinhaSenha As String = Util.GeraHash(Me.txtSenha1.Text)

            ' OleDb binds the "?" placeholders by position, so the parameters must be added in
            ' Nome, senha order; the names passed to AddWithValue don't decide the binding.
            Comando.CommandText = "Insert into Usuario(Nome, senha) Values (?, ?)"
            Comando.Parameters.AddWithValue("Nome", Me.txtUsuario.Text)
            Comando.Parameters.AddWithValue("senha", MinhaSenha)

            Try
                Comando.ExecuteNonQuery()

                Principal.Tag = 1

                Me.Close()

            Catch Ex As Exception
                ' After the error is shown the form still closes, so the user must reopen it to
                ' try again.
                MsgBox(Ex.ToString)
                Principal.Tag = 0
                Me.Close()
            End Try
        Else

            txtSenha1.Clear()
            txtSenha2.Clear()
            txtSenha1.Focus()
            MessageBox.Show("A senha não confere, tente novamente!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Stop)

            Exit Sub

        End If

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Principal.Tag = 0
        Me.Close()
    End Sub

    Private Sub txtSenha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSenha2.TextChanged
        ' The same expression is repeated in all three TextChanged handlers; a change to it must
        ' be made in each of them.
        btnOK.Enabled = ((Me.txtUsuario.Text <> String.Empty) And _
                         (Me.txtSenha1.Text <> String.Empty) And _
                         (Me.txtSenha2.Text <> String.Empty))
    End Sub

    Private Sub txtSenha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSenha1.TextChanged
        btnOK.Enabled = ((Me.txtUsuario.Text <> String.Empty) And _
                         (Me.txtSenha1.Text <> String.Empty) And _
                         (Me.txtSenha2.Text <> String.Empty))
    End Sub

    Private Sub txtUsuario_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUsuario.TextChanged
        btnOK.Enabled = ((Me.txtUsuario.Text <> String.Empty) And _
                         (Me.txtSenha1.Text <> String.Empty) And _
                         (Me.txtSenha2.Text <> String.Empty))
    End Sub

    Private Sub CadastroSenha_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub

    Private Sub CadastroSenha_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Agenda MIRIDEX Beta-  Cadastro de nome de usuário e senha"
        ' TextChanged has not fired yet when the form loads, so OK is disabled here until the user
        ' types.
        btnOK.Enabled = False
        ' Esc now runs btnCancelar_Click, which reports 0 through Principal.Tag.
        Me.CancelButton = btnCancelar
    End Sub
End Class
