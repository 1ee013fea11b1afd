''' <summary>
''' Credits window, closed with Escape.
''' </summary>
Public Class Creditos

    ''' <summary>
    ''' Any key other than Escape is left to the text box as usual, since e.Handled is never set.
    ''' </summary>
    Private Sub txtCreditos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCreditos.KeyDown
        ' Only Escape closes the window from the keyboard, and only while the text box has focus.
        If e.KeyCode = Keys.Escape Then
            ' Close raises the form's closing events, so a FormClosing handler could still cancel
            ' it.
            Me.Close()
        End If
    End Sub

    Private Sub txtCreditos_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCreditos.TextChanged

    End Sub

    ''' <summary>
    ''' Load runs before the form is first shown, so the larger size and the full text are in place
    ''' before the user sees anything; the text is added after what the box already holds rather
    ''' than replacing it.
    ''' </summary>
    Private Sub Creditos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Box and form grow by the same 200 so the box still fits inside.
        txtCreditos.Height = txtCreditos.Height + 200
        Me.Height = Me.Height + 200
        ' Two line breaks end whatever text the box starts with and leave one blank line before
        ' the first heading.
        txtCreditos.Text = txtCreditos.Text & vbCrLf
        txtCreditos.Text = txtCreditos.Text & vbCrLf
        txtCreditos.Text = txtCreditos.Text & "            Colaboradores"
        ' Each entry puts its line break first, so appending one more entry never needs to touch
        ' the one before it.
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Ana Pereira"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Bruno Costa"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Carla Mendes"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Diego Ramos"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Eduarda Lopes"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Felipe Souza"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Gabriela Rocha"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Hugo Pinto"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Isabela Moreira"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "João Cardoso"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Karina Dias"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Lucas Teixeira"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Mariana Freitas"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Nelson Gomes"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Otávio Ribeiro"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Paula Nunes"
        ' A lone break followed by a break-prefixed heading leaves exactly one blank line between
        ' sections.
        txtCreditos.Text = txtCreditos.Text & vbCrLf
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "            Agradecimentos"
        txtCreditos.Text = txtCreditos.Text & vbCrLf
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Renata Borges (Voz retirada do Projeto  Dosvox)"
        txtCreditos.Text = txtCreditos.Text & vbCrLf
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "            Progamador"
        txtCreditos.Text = txtCreditos.Text & vbCrLf
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Sérgio Campos"
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "programador@mail.example"
        txtCreditos.Text = txtCreditos.Text & vbCrLf
        txtCreditos.Text = txtCreditos.Text & vbCrLf
        ' This closing hint matches the Escape check in the KeyDown handler, which only reacts
        ' while the text box has focus.
        txtCreditos.Text = txtCreditos.Text & vbCrLf & "Pressione esc para fechar esta janela."

        ' The caret starts at the top with no selection, so reading begins at the first line.
        txtCreditos.Select(0, 0)
    End Sub
End Class
