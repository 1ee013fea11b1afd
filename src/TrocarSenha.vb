Imports System.Data.OleDb
Public Class TrocarSenha


    ''' <summary>
    ''' Runs the checks in order (current filled, new filled, the two differ, each at most 10
    ''' characters) and stops at the first failure with focus on that box; only then does it look up
    ''' the current hash in Usuario and replace it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If txtAtual.Text = String.Empty Then

            MessageBox.Show("O campo senha atual deve ser preenchido", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtAtual.Focus()
            Exit Sub

        End If

        If txtNova.Text = String.Empty Then

            MessageBox.Show("O campo Nova senha deve ser preenchido", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtNova.Focus()
            Exit Sub

        End If

        ' The comparison is on the raw text, so identical entries are rejected before any hashing
        ' or database access.
        If txtNova.Text = txtAtual.Text Then

            MessageBox.Show("A senha atual e a nova não podem ser iguais!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtNova.Clear()
            txtNova.Focus()

        Else

            ' Len counts characters, so an 11-character entry is refused here, although the stored
            ' hash always has a fixed length.
            If Len(txtAtual.Text) > 10 Then

                MessageBox.Show("O número máximo de caracteres para a senha é 10!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtAtual.Focus()

            Else

                If Len(txtNova.Text) > 10 Then

                    MessageBox.Show("O número máximo de caracteres para a senha é 10!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtNova.Focus()

                Else

                    Dim senha As String
                    Dim cmd As OleDbCommand

                    ' The hash of the typed current password is the lookup key; OleDb parameters
                    ' are positional, so the "?" name is only a placeholder.
                    senha = Util.GeraHash(txtAtual.Text)
                    cmd = conn.CreateCommand
                    cmd.CommandText = "Select Senha " & _
                            " From Usuario" & _
                            " Where Senha = ?"
                    cmd.Parameters.AddWithValue("?", senha)
                    Try

                        ' CStr turns a missing row (Nothing) into an empty string, which the next
                        ' test rejects.
                        senha = CStr(cmd.ExecuteScalar)
                        ' Requiring a non-empty result means the update runs only when a row
                        ' matched.
                        If (senha = Util.GeraHash(txtAtual.Text) And senha <> String.Empty) Then
                            cmd.CommandText = "Update Usuario set Senha=? Where Senha=?"
                            ' The same command is reused, so the old parameter is cleared; values
                            ' go in placeholder order, with the new hash for Set and the old hash
                            ' for Where.
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("?", Util.GeraHash(txtNova.Text))
                            cmd.Parameters.AddWithValue("?", senha)
                            cmd.ExecuteNonQuery()
                            MessageBox.Show("Senha alterada com sucesso!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.Close()
                        Else
                            MessageBox.Show("A senha atual não confere!" & vbNewLine & "Tente novamente", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            txtAtual.Clear()
                            txtNova.Clear()
                            txtAtual.Focus()

                        End If

                    Catch ex As System.Exception
                        ' Any exception from either query ends up here, and the form closes
                        ' without a retry.
                        MessageBox.Show("Houve um erro ao trocar a senha!" & vbNewLine & "A operação não foi efetivada.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()
                    End Try

                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Closes without changing anything.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()

    End Sub


End Class
