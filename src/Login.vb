Imports System.Data.OleDb

''' <summary>
''' Asks the user name and password of the agenda being opened. Success sets Tag and Principal.Tag
''' to 1; Cancel, or closing the window any other way, leaves both at 0.
''' </summary>
Public Class Login

    Private Sub Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The opener may put the agenda's file name in Tag; the title then names it.
        If TypeOf Me.Tag Is String AndAlso CStr(Me.Tag) <> String.Empty Then
            Me.Text = "Entre com o usuário e senha da agenda " & CStr(Me.Tag)
        End If
        Me.CancelButton = btnCancelar
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' While ImportarAgenda holds the source agenda open in conn1, its own login is checked.
        Dim agenda As OleDbConnection = If(conn1.State = ConnectionState.Open, conn1, conn)
        Dim comando As OleDbCommand = agenda.CreateCommand
        comando.CommandText = "Select Count(*) From Usuario Where Nome=? And Senha=?"
        comando.Parameters.AddWithValue("Nome", txtUsuario.Text)
        comando.Parameters.AddWithValue("Senha", Util.GeraHash(txtSenha.Text))
        Try
            If CInt(comando.ExecuteScalar) > 0 Then
                Principal.Tag = 1
                Me.Tag = 1
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            End If
        Catch ex As Exception
        End Try
        txtSenha.Clear()
        txtSenha.Focus()
        MessageBox.Show("Usuário ou senha incorretos, tente novamente!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Stop)
    End Sub

    Private Sub Login_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            Principal.Tag = 0
            Me.Tag = 0
        End If
    End Sub
End Class
