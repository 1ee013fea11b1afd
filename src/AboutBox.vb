''' <summary>
''' Shows the program's title, version and description from My.Application.Info, and opens the
''' credits.
''' </summary>
Public Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Sobre a " & My.Application.Info.Title
        lblTitulo.Text = My.Application.Info.Title
        lblVersao.Text = "Versão " & My.Application.Info.Version.ToString
        txtDescricao.Text = My.Application.Info.Description
        Me.AcceptButton = btnOK
        Me.CancelButton = btnOK
    End Sub

    Private Sub btnCreditos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreditos.Click
        Creditos.ShowDialog()
    End Sub
End Class
